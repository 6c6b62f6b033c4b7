Partial Class M_Entity
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle10 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle11 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle13 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle12 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle14 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle15 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabDetails = New System.Windows.Forms.TabControl()
        Me.TabpEntity = New System.Windows.Forms.TabPage()
        Me.bpnlEntity = New VbPowerPack.BlendPanel()
        Me.txtCompRegNo = New DrateTix.FMerge_TextBox()
        Me.lblCompRegNo = New System.Windows.Forms.Label()
        Me.lblForReference = New System.Windows.Forms.Label()
        Me.dtpActualAcqDate = New System.Windows.Forms.DateTimePicker()
        Me.lblActualAcqDate = New System.Windows.Forms.Label()
        Me.lblEntitySign = New System.Windows.Forms.Label()
        Me.txtEntityID = New DrateTix.FMerge_TextBox()
        Me.lblEntityID = New System.Windows.Forms.Label()
        Me.grbxCurrency = New System.Windows.Forms.GroupBox()
        Me.rbtnYTDRate = New System.Windows.Forms.RadioButton()
        Me.rbtnMovementRate = New System.Windows.Forms.RadioButton()
        Me.lblCurrConversion = New System.Windows.Forms.Label()
        Me.lblTotalInvestmentCost = New System.Windows.Forms.Label()
        Me.lblExchangeRate = New System.Windows.Forms.Label()
        Me.txtTotalInvestmentCost = New DrateTix.FMerge_NumberBox()
        Me.txtExchangeRate = New DrateTix.FMerge_NumberBox()
        Me.lblUltimateSign = New System.Windows.Forms.Label()
        Me.lblIntermediateSign = New System.Windows.Forms.Label()
        Me.lblImediateSign = New System.Windows.Forms.Label()
        Me.txtUltimateHolding = New DrateTix.FMerge_NumberBox()
        Me.txtIntermediateHolding = New DrateTix.FMerge_NumberBox()
        Me.txtImmediateHolding = New DrateTix.FMerge_NumberBox()
        Me.lblUltimate = New System.Windows.Forms.Label()
        Me.lblIntermediate = New System.Windows.Forms.Label()
        Me.lblImediate = New System.Windows.Forms.Label()
        Me.lblDirectShareLine = New System.Windows.Forms.Label()
        Me.lblDirectShare = New System.Windows.Forms.Label()
        Me.txtAssociateCost = New DrateTix.FMerge_NumberBox()
        Me.txtEntityAssociateCost = New System.Windows.Forms.Label()
        Me.txtEntityCostLine = New System.Windows.Forms.Label()
        Me.txtEntityCost = New System.Windows.Forms.Label()
        Me.txtParvalue = New DrateTix.FMerge_NumberBox()
        Me.lblParvalue = New System.Windows.Forms.Label()
        Me.cboCurrency = New DrateTix.FMerge_LookUp()
        Me.lblcur = New System.Windows.Forms.Label()
        Me.lblCurrencyLine = New System.Windows.Forms.Label()
        Me.lblCurrency = New System.Windows.Forms.Label()
        Me.txtGroupName = New DrateTix.FMerge_TextBox()
        Me.cboInvestingCompanyName = New DrateTix.FMerge_LookUp()
        Me.lblInvestCompName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtGroupShortName = New DrateTix.FMerge_TextBox()
        Me.lblGroupShortName = New System.Windows.Forms.Label()
        Me.txtShortName = New DrateTix.FMerge_TextBox()
        Me.lblCompShortName = New System.Windows.Forms.Label()
        Me.txtNoofShare = New DrateTix.FMerge_NumberBox()
        Me.txtTotalShare = New DrateTix.FMerge_NumberBox()
        Me.cboEntityType = New DrateTix.FMerge_LookUp()
        Me.lblEntityType = New System.Windows.Forms.Label()
        Me.lblNoofShare = New System.Windows.Forms.Label()
        Me.lblTotalShare = New System.Windows.Forms.Label()
        Me.lblEntityTypeHeader = New System.Windows.Forms.Label()
        Me.lblEntityTypeHeaderLine = New System.Windows.Forms.Label()
        Me.lblGroupName = New System.Windows.Forms.Label()
        Me.chkShowDetail = New System.Windows.Forms.CheckBox()
        Me.chkIsGroup = New System.Windows.Forms.CheckBox()
        Me.lblInvestingCompany = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.lblDescriptionSign = New System.Windows.Forms.Label()
        Me.dtpStart = New System.Windows.Forms.DateTimePicker()
        Me.lblEntityLine = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblTrxDate = New System.Windows.Forms.Label()
        Me.lblPeriodLine = New System.Windows.Forms.Label()
        Me.cbogroup = New DrateTix.FMerge_LookUp()
        Me.lblEntityPercentage = New System.Windows.Forms.Label()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.txtName = New DrateTix.FMerge_TextBox()
        Me.lblEntityPercentageLine = New System.Windows.Forms.Label()
        Me.dgvInvestingCompanyName = New DrateTix.FMerge_DataGridView(Me.components)
        Me.TabpIndustries = New System.Windows.Forms.TabPage()
        Me.bpnlIndustries = New VbPowerPack.BlendPanel()
        Me.chkLockUnselectBusi = New System.Windows.Forms.CheckBox()
        Me.chkShowAllBusi = New System.Windows.Forms.CheckBox()
        Me.lblSelectBusinessType = New System.Windows.Forms.Label()
        Me.dgvBusinessType = New DrateTix.FMerge_DataGridView(Me.components)
        Me.TabpCountryLocation = New System.Windows.Forms.TabPage()
        Me.bpnlRegion = New VbPowerPack.BlendPanel()
        Me.chkLockUnselectLoc = New System.Windows.Forms.CheckBox()
        Me.chkShowAllCustLoc = New System.Windows.Forms.CheckBox()
        Me.lblSelectRegion = New System.Windows.Forms.Label()
        Me.dgvRegion = New DrateTix.FMerge_DataGridView(Me.components)
        Me.TabpCountryAssets = New System.Windows.Forms.TabPage()
        Me.bpnlCountry = New VbPowerPack.BlendPanel()
        Me.chkLockUnselectAsLoc = New System.Windows.Forms.CheckBox()
        Me.chkShowAllAsLoc = New System.Windows.Forms.CheckBox()
        Me.lblSelectCountry = New System.Windows.Forms.Label()
        Me.dgvCountry = New DrateTix.FMerge_DataGridView(Me.components)
        Me.TabpSetDefault = New System.Windows.Forms.TabPage()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.cboDefaultBusiness = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboDefaultCustAssets = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboDefaultCustLoc = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboBusinessSegment = New System.Windows.Forms.ComboBox()
        Me.cboCustomerAssets = New System.Windows.Forms.ComboBox()
        Me.cboCustomerLocation = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblBusinessSegment = New System.Windows.Forms.Label()
        Me.lblCustomerAssets = New System.Windows.Forms.Label()
        Me.lblCustomerLocation = New System.Windows.Forms.Label()
        Me.TabpAdvSetting = New System.Windows.Forms.TabPage()
        Me.BlendPanel3 = New VbPowerPack.BlendPanel()
        Me.cboSOPLAsso = New DrateTix.FMerge_LookUp()
        Me.cboAssoSOPF = New DrateTix.FMerge_LookUp()
        Me.chkDefaualtSegmentJEAsso = New System.Windows.Forms.CheckBox()
        Me.lblAssoSOPF = New System.Windows.Forms.Label()
        Me.lblAdvSettingLine = New System.Windows.Forms.Label()
        Me.lblSOPLAsso = New System.Windows.Forms.Label()
        Me.lblAdvSetting = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BpnlBg = New VbPowerPack.BlendPanel()
        Me.BlendPanel2 = New VbPowerPack.BlendPanel()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.TabDetails.SuspendLayout()
        Me.TabpEntity.SuspendLayout()
        Me.bpnlEntity.SuspendLayout()
        Me.grbxCurrency.SuspendLayout()
        CType(Me.dgvInvestingCompanyName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpIndustries.SuspendLayout()
        Me.bpnlIndustries.SuspendLayout()
        CType(Me.dgvBusinessType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCountryLocation.SuspendLayout()
        Me.bpnlRegion.SuspendLayout()
        CType(Me.dgvRegion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCountryAssets.SuspendLayout()
        Me.bpnlCountry.SuspendLayout()
        CType(Me.dgvCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpSetDefault.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.TabpAdvSetting.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(889, 519)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(881, 493)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(881, 493)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.TabDetails)
        Me.bpnlTabPage.Controls.Add(Me.BpnlBg)
        Me.bpnlTabPage.Size = New System.Drawing.Size(875, 487)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.BpnlBg, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(875, 25)
        Me.tlbBsForm.TabIndex = 64
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(889, 519)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Entity"
        Me.dgvSummary.AddFormName = "Entity Setup"
        Me.dgvSummary.DGVTitle = "Entity Setup"
        Me.dgvSummary.Size = New System.Drawing.Size(875, 487)
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.TabpEntity)
        Me.TabDetails.Controls.Add(Me.TabpIndustries)
        Me.TabDetails.Controls.Add(Me.TabpCountryLocation)
        Me.TabDetails.Controls.Add(Me.TabpCountryAssets)
        Me.TabDetails.Controls.Add(Me.TabpSetDefault)
        Me.TabDetails.Controls.Add(Me.TabpAdvSetting)
        Me.TabDetails.Location = New System.Drawing.Point(0, 24)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.SelectedIndex = 0
        Me.TabDetails.Size = New System.Drawing.Size(875, 463)
        Me.TabDetails.TabIndex = 1
        Me.TabDetails.TabStop = False
        '
        'TabpEntity
        '
        Me.TabpEntity.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabpEntity.Controls.Add(Me.bpnlEntity)
        Me.TabpEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabpEntity.Name = "TabpEntity"
        Me.TabpEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpEntity.Size = New System.Drawing.Size(867, 437)
        Me.TabpEntity.TabIndex = 0
        Me.TabpEntity.Text = "Entity"
        Me.TabpEntity.UseVisualStyleBackColor = True
        '
        'bpnlEntity
        '
        Me.bpnlEntity.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlEntity.Controls.Add(Me.txtCompRegNo)
        Me.bpnlEntity.Controls.Add(Me.lblCompRegNo)
        Me.bpnlEntity.Controls.Add(Me.lblForReference)
        Me.bpnlEntity.Controls.Add(Me.dtpActualAcqDate)
        Me.bpnlEntity.Controls.Add(Me.lblActualAcqDate)
        Me.bpnlEntity.Controls.Add(Me.lblEntitySign)
        Me.bpnlEntity.Controls.Add(Me.txtEntityID)
        Me.bpnlEntity.Controls.Add(Me.lblEntityID)
        Me.bpnlEntity.Controls.Add(Me.grbxCurrency)
        Me.bpnlEntity.Controls.Add(Me.lblTotalInvestmentCost)
        Me.bpnlEntity.Controls.Add(Me.lblExchangeRate)
        Me.bpnlEntity.Controls.Add(Me.txtTotalInvestmentCost)
        Me.bpnlEntity.Controls.Add(Me.txtExchangeRate)
        Me.bpnlEntity.Controls.Add(Me.lblUltimateSign)
        Me.bpnlEntity.Controls.Add(Me.lblIntermediateSign)
        Me.bpnlEntity.Controls.Add(Me.lblImediateSign)
        Me.bpnlEntity.Controls.Add(Me.txtUltimateHolding)
        Me.bpnlEntity.Controls.Add(Me.txtIntermediateHolding)
        Me.bpnlEntity.Controls.Add(Me.txtImmediateHolding)
        Me.bpnlEntity.Controls.Add(Me.lblUltimate)
        Me.bpnlEntity.Controls.Add(Me.lblIntermediate)
        Me.bpnlEntity.Controls.Add(Me.lblImediate)
        Me.bpnlEntity.Controls.Add(Me.lblDirectShareLine)
        Me.bpnlEntity.Controls.Add(Me.lblDirectShare)
        Me.bpnlEntity.Controls.Add(Me.txtAssociateCost)
        Me.bpnlEntity.Controls.Add(Me.txtEntityAssociateCost)
        Me.bpnlEntity.Controls.Add(Me.txtEntityCostLine)
        Me.bpnlEntity.Controls.Add(Me.txtEntityCost)
        Me.bpnlEntity.Controls.Add(Me.txtParvalue)
        Me.bpnlEntity.Controls.Add(Me.lblParvalue)
        Me.bpnlEntity.Controls.Add(Me.cboCurrency)
        Me.bpnlEntity.Controls.Add(Me.lblcur)
        Me.bpnlEntity.Controls.Add(Me.lblCurrencyLine)
        Me.bpnlEntity.Controls.Add(Me.lblCurrency)
        Me.bpnlEntity.Controls.Add(Me.txtGroupName)
        Me.bpnlEntity.Controls.Add(Me.cboInvestingCompanyName)
        Me.bpnlEntity.Controls.Add(Me.lblInvestCompName)
        Me.bpnlEntity.Controls.Add(Me.Label1)
        Me.bpnlEntity.Controls.Add(Me.Label4)
        Me.bpnlEntity.Controls.Add(Me.txtGroupShortName)
        Me.bpnlEntity.Controls.Add(Me.lblGroupShortName)
        Me.bpnlEntity.Controls.Add(Me.txtShortName)
        Me.bpnlEntity.Controls.Add(Me.lblCompShortName)
        Me.bpnlEntity.Controls.Add(Me.txtNoofShare)
        Me.bpnlEntity.Controls.Add(Me.txtTotalShare)
        Me.bpnlEntity.Controls.Add(Me.cboEntityType)
        Me.bpnlEntity.Controls.Add(Me.lblEntityType)
        Me.bpnlEntity.Controls.Add(Me.lblNoofShare)
        Me.bpnlEntity.Controls.Add(Me.lblTotalShare)
        Me.bpnlEntity.Controls.Add(Me.lblEntityTypeHeader)
        Me.bpnlEntity.Controls.Add(Me.lblEntityTypeHeaderLine)
        Me.bpnlEntity.Controls.Add(Me.lblGroupName)
        Me.bpnlEntity.Controls.Add(Me.chkShowDetail)
        Me.bpnlEntity.Controls.Add(Me.chkIsGroup)
        Me.bpnlEntity.Controls.Add(Me.lblInvestingCompany)
        Me.bpnlEntity.Controls.Add(Me.lblEntity)
        Me.bpnlEntity.Controls.Add(Me.lblDescriptionSign)
        Me.bpnlEntity.Controls.Add(Me.dtpStart)
        Me.bpnlEntity.Controls.Add(Me.lblEntityLine)
        Me.bpnlEntity.Controls.Add(Me.lblDescription)
        Me.bpnlEntity.Controls.Add(Me.lblTrxDate)
        Me.bpnlEntity.Controls.Add(Me.lblPeriodLine)
        Me.bpnlEntity.Controls.Add(Me.cbogroup)
        Me.bpnlEntity.Controls.Add(Me.lblEntityPercentage)
        Me.bpnlEntity.Controls.Add(Me.lblPeriod)
        Me.bpnlEntity.Controls.Add(Me.txtName)
        Me.bpnlEntity.Controls.Add(Me.lblEntityPercentageLine)
        Me.bpnlEntity.Controls.Add(Me.dgvInvestingCompanyName)
        Me.bpnlEntity.Location = New System.Drawing.Point(0, 3)
        Me.bpnlEntity.Name = "bpnlEntity"
        Me.bpnlEntity.Size = New System.Drawing.Size(864, 430)
        Me.bpnlEntity.TabIndex = 43
        '
        'txtCompRegNo
        '
        Me.txtCompRegNo.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCompRegNo.Location = New System.Drawing.Point(189, 50)
        Me.txtCompRegNo.MaxLength = 50
        Me.txtCompRegNo.Name = "txtCompRegNo"
        Me.txtCompRegNo.Size = New System.Drawing.Size(214, 20)
        Me.txtCompRegNo.TabIndex = 7
        Me.txtCompRegNo.Tag = ""
        '
        'lblCompRegNo
        '
        Me.lblCompRegNo.AutoSize = True
        Me.lblCompRegNo.BackColor = System.Drawing.Color.Transparent
        Me.lblCompRegNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCompRegNo.Location = New System.Drawing.Point(22, 53)
        Me.lblCompRegNo.Name = "lblCompRegNo"
        Me.lblCompRegNo.Size = New System.Drawing.Size(104, 15)
        Me.lblCompRegNo.TabIndex = 6
        Me.lblCompRegNo.Text = "Company Reg No"
        '
        'lblForReference
        '
        Me.lblForReference.AutoSize = True
        Me.lblForReference.BackColor = System.Drawing.Color.Transparent
        Me.lblForReference.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblForReference.Location = New System.Drawing.Point(742, 58)
        Me.lblForReference.Name = "lblForReference"
        Me.lblForReference.Size = New System.Drawing.Size(120, 15)
        Me.lblForReference.TabIndex = 36
        Me.lblForReference.Text = "(For Reference Only)"
        '
        'dtpActualAcqDate
        '
        Me.dtpActualAcqDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpActualAcqDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpActualAcqDate.Location = New System.Drawing.Point(599, 56)
        Me.dtpActualAcqDate.Name = "dtpActualAcqDate"
        Me.dtpActualAcqDate.Size = New System.Drawing.Size(140, 20)
        Me.dtpActualAcqDate.TabIndex = 35
        Me.dtpActualAcqDate.Tag = ""
        '
        'lblActualAcqDate
        '
        Me.lblActualAcqDate.AutoSize = True
        Me.lblActualAcqDate.BackColor = System.Drawing.Color.Transparent
        Me.lblActualAcqDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblActualAcqDate.Location = New System.Drawing.Point(443, 57)
        Me.lblActualAcqDate.Name = "lblActualAcqDate"
        Me.lblActualAcqDate.Size = New System.Drawing.Size(92, 15)
        Me.lblActualAcqDate.TabIndex = 34
        Me.lblActualAcqDate.Text = "Actual Acq Date"
        '
        'lblEntitySign
        '
        Me.lblEntitySign.AutoSize = True
        Me.lblEntitySign.BackColor = System.Drawing.Color.Transparent
        Me.lblEntitySign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntitySign.ForeColor = System.Drawing.Color.Red
        Me.lblEntitySign.Location = New System.Drawing.Point(7, 29)
        Me.lblEntitySign.Name = "lblEntitySign"
        Me.lblEntitySign.Size = New System.Drawing.Size(12, 13)
        Me.lblEntitySign.TabIndex = 3
        Me.lblEntitySign.Text = "*"
        '
        'txtEntityID
        '
        Me.txtEntityID.BackColor = System.Drawing.Color.LightYellow
        Me.txtEntityID.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEntityID.Location = New System.Drawing.Point(189, 26)
        Me.txtEntityID.MaxLength = 8
        Me.txtEntityID.Name = "txtEntityID"
        Me.txtEntityID.Size = New System.Drawing.Size(135, 20)
        Me.txtEntityID.TabIndex = 5
        Me.txtEntityID.Tag = ""
        '
        'lblEntityID
        '
        Me.lblEntityID.AutoSize = True
        Me.lblEntityID.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.lblEntityID.Location = New System.Drawing.Point(22, 29)
        Me.lblEntityID.Name = "lblEntityID"
        Me.lblEntityID.Size = New System.Drawing.Size(65, 13)
        Me.lblEntityID.TabIndex = 4
        Me.lblEntityID.Text = "Company ID"
        '
        'grbxCurrency
        '
        Me.grbxCurrency.BackColor = System.Drawing.Color.Transparent
        Me.grbxCurrency.Controls.Add(Me.rbtnYTDRate)
        Me.grbxCurrency.Controls.Add(Me.rbtnMovementRate)
        Me.grbxCurrency.Controls.Add(Me.lblCurrConversion)
        Me.grbxCurrency.Location = New System.Drawing.Point(10, 338)
        Me.grbxCurrency.Name = "grbxCurrency"
        Me.grbxCurrency.Size = New System.Drawing.Size(396, 80)
        Me.grbxCurrency.TabIndex = 29
        Me.grbxCurrency.TabStop = False
        Me.grbxCurrency.Text = "Currency Conversion Method"
        '
        'rbtnYTDRate
        '
        Me.rbtnYTDRate.AutoSize = True
        Me.rbtnYTDRate.Location = New System.Drawing.Point(50, 53)
        Me.rbtnYTDRate.Name = "rbtnYTDRate"
        Me.rbtnYTDRate.Size = New System.Drawing.Size(176, 17)
        Me.rbtnYTDRate.TabIndex = 3
        Me.rbtnYTDRate.TabStop = True
        Me.rbtnYTDRate.Text = "(CYTD X Rate) - (PYTD X Rate)"
        Me.rbtnYTDRate.UseVisualStyleBackColor = True
        '
        'rbtnMovementRate
        '
        Me.rbtnMovementRate.AutoSize = True
        Me.rbtnMovementRate.Checked = True
        Me.rbtnMovementRate.Location = New System.Drawing.Point(50, 34)
        Me.rbtnMovementRate.Name = "rbtnMovementRate"
        Me.rbtnMovementRate.Size = New System.Drawing.Size(111, 17)
        Me.rbtnMovementRate.TabIndex = 2
        Me.rbtnMovementRate.TabStop = True
        Me.rbtnMovementRate.Text = "Movement X Rate"
        Me.rbtnMovementRate.UseVisualStyleBackColor = True
        '
        'lblCurrConversion
        '
        Me.lblCurrConversion.AutoSize = True
        Me.lblCurrConversion.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrConversion.Location = New System.Drawing.Point(9, 17)
        Me.lblCurrConversion.Name = "lblCurrConversion"
        Me.lblCurrConversion.Size = New System.Drawing.Size(194, 13)
        Me.lblCurrConversion.TabIndex = 1
        Me.lblCurrConversion.Text = " (Applicable to Income Statement Items)"
        '
        'lblTotalInvestmentCost
        '
        Me.lblTotalInvestmentCost.AutoSize = True
        Me.lblTotalInvestmentCost.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalInvestmentCost.Location = New System.Drawing.Point(448, 273)
        Me.lblTotalInvestmentCost.Name = "lblTotalInvestmentCost"
        Me.lblTotalInvestmentCost.Size = New System.Drawing.Size(123, 15)
        Me.lblTotalInvestmentCost.TabIndex = 51
        Me.lblTotalInvestmentCost.Text = "Total Investment Cost"
        '
        'lblExchangeRate
        '
        Me.lblExchangeRate.AutoSize = True
        Me.lblExchangeRate.BackColor = System.Drawing.Color.Transparent
        Me.lblExchangeRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExchangeRate.Location = New System.Drawing.Point(448, 247)
        Me.lblExchangeRate.Name = "lblExchangeRate"
        Me.lblExchangeRate.Size = New System.Drawing.Size(91, 15)
        Me.lblExchangeRate.TabIndex = 49
        Me.lblExchangeRate.Text = "Exchange Rate"
        '
        'txtTotalInvestmentCost
        '
        Me.txtTotalInvestmentCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalInvestmentCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtTotalInvestmentCost.DecimalPoint = 0
        Me.txtTotalInvestmentCost.Enabled = False
        Me.txtTotalInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalInvestmentCost.Location = New System.Drawing.Point(599, 270)
        Me.txtTotalInvestmentCost.Name = "txtTotalInvestmentCost"
        Me.txtTotalInvestmentCost.Size = New System.Drawing.Size(140, 21)
        Me.txtTotalInvestmentCost.TabIndex = 52
        Me.txtTotalInvestmentCost.Tag = ""
        Me.txtTotalInvestmentCost.Text = "0"
        Me.txtTotalInvestmentCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtExchangeRate
        '
        Me.txtExchangeRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtExchangeRate.DataType = DrateTix.FMerge_NumberBox.intDataType.[Decimal]
        Me.txtExchangeRate.DecimalPoint = 13
        Me.txtExchangeRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExchangeRate.Location = New System.Drawing.Point(599, 244)
        Me.txtExchangeRate.Name = "txtExchangeRate"
        Me.txtExchangeRate.Size = New System.Drawing.Size(140, 21)
        Me.txtExchangeRate.TabIndex = 50
        Me.txtExchangeRate.Tag = ""
        Me.txtExchangeRate.Text = "0"
        Me.txtExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUltimateSign
        '
        Me.lblUltimateSign.AutoSize = True
        Me.lblUltimateSign.BackColor = System.Drawing.Color.Transparent
        Me.lblUltimateSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUltimateSign.Location = New System.Drawing.Point(749, 393)
        Me.lblUltimateSign.Name = "lblUltimateSign"
        Me.lblUltimateSign.Size = New System.Drawing.Size(18, 15)
        Me.lblUltimateSign.TabIndex = 63
        Me.lblUltimateSign.Text = "%"
        '
        'lblIntermediateSign
        '
        Me.lblIntermediateSign.AutoSize = True
        Me.lblIntermediateSign.BackColor = System.Drawing.Color.Transparent
        Me.lblIntermediateSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntermediateSign.Location = New System.Drawing.Point(749, 363)
        Me.lblIntermediateSign.Name = "lblIntermediateSign"
        Me.lblIntermediateSign.Size = New System.Drawing.Size(18, 15)
        Me.lblIntermediateSign.TabIndex = 60
        Me.lblIntermediateSign.Text = "%"
        '
        'lblImediateSign
        '
        Me.lblImediateSign.AutoSize = True
        Me.lblImediateSign.BackColor = System.Drawing.Color.Transparent
        Me.lblImediateSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImediateSign.Location = New System.Drawing.Point(749, 334)
        Me.lblImediateSign.Name = "lblImediateSign"
        Me.lblImediateSign.Size = New System.Drawing.Size(18, 15)
        Me.lblImediateSign.TabIndex = 57
        Me.lblImediateSign.Text = "%"
        '
        'txtUltimateHolding
        '
        Me.txtUltimateHolding.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtUltimateHolding.DataType = DrateTix.FMerge_NumberBox.intDataType.[Decimal]
        Me.txtUltimateHolding.DecimalPoint = 12
        Me.txtUltimateHolding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUltimateHolding.Location = New System.Drawing.Point(599, 390)
        Me.txtUltimateHolding.Name = "txtUltimateHolding"
        Me.txtUltimateHolding.Size = New System.Drawing.Size(140, 21)
        Me.txtUltimateHolding.TabIndex = 62
        Me.txtUltimateHolding.Tag = "UltimateHolding"
        Me.txtUltimateHolding.Text = "0"
        Me.txtUltimateHolding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtIntermediateHolding
        '
        Me.txtIntermediateHolding.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtIntermediateHolding.DataType = DrateTix.FMerge_NumberBox.intDataType.[Decimal]
        Me.txtIntermediateHolding.DecimalPoint = 12
        Me.txtIntermediateHolding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntermediateHolding.Location = New System.Drawing.Point(599, 360)
        Me.txtIntermediateHolding.Name = "txtIntermediateHolding"
        Me.txtIntermediateHolding.Size = New System.Drawing.Size(140, 21)
        Me.txtIntermediateHolding.TabIndex = 59
        Me.txtIntermediateHolding.Tag = "IntermediateHolding"
        Me.txtIntermediateHolding.Text = "0"
        Me.txtIntermediateHolding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtImmediateHolding
        '
        Me.txtImmediateHolding.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtImmediateHolding.DataType = DrateTix.FMerge_NumberBox.intDataType.[Decimal]
        Me.txtImmediateHolding.DecimalPoint = 12
        Me.txtImmediateHolding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImmediateHolding.Location = New System.Drawing.Point(599, 330)
        Me.txtImmediateHolding.Name = "txtImmediateHolding"
        Me.txtImmediateHolding.Size = New System.Drawing.Size(140, 21)
        Me.txtImmediateHolding.TabIndex = 56
        Me.txtImmediateHolding.Tag = "ImmediateHolding"
        Me.txtImmediateHolding.Text = "0"
        Me.txtImmediateHolding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUltimate
        '
        Me.lblUltimate.AutoSize = True
        Me.lblUltimate.BackColor = System.Drawing.Color.Transparent
        Me.lblUltimate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUltimate.Location = New System.Drawing.Point(448, 393)
        Me.lblUltimate.Name = "lblUltimate"
        Me.lblUltimate.Size = New System.Drawing.Size(91, 15)
        Me.lblUltimate.TabIndex = 61
        Me.lblUltimate.Text = "Shareholding 3"
        '
        'lblIntermediate
        '
        Me.lblIntermediate.AutoSize = True
        Me.lblIntermediate.BackColor = System.Drawing.Color.Transparent
        Me.lblIntermediate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntermediate.Location = New System.Drawing.Point(448, 363)
        Me.lblIntermediate.Name = "lblIntermediate"
        Me.lblIntermediate.Size = New System.Drawing.Size(91, 15)
        Me.lblIntermediate.TabIndex = 58
        Me.lblIntermediate.Text = "Shareholding 2"
        '
        'lblImediate
        '
        Me.lblImediate.AutoSize = True
        Me.lblImediate.BackColor = System.Drawing.Color.Transparent
        Me.lblImediate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImediate.Location = New System.Drawing.Point(448, 334)
        Me.lblImediate.Name = "lblImediate"
        Me.lblImediate.Size = New System.Drawing.Size(91, 15)
        Me.lblImediate.TabIndex = 55
        Me.lblImediate.Text = "Shareholding 1"
        '
        'lblDirectShareLine
        '
        Me.lblDirectShareLine.AutoSize = True
        Me.lblDirectShareLine.BackColor = System.Drawing.Color.Transparent
        Me.lblDirectShareLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDirectShareLine.Location = New System.Drawing.Point(653, 304)
        Me.lblDirectShareLine.Name = "lblDirectShareLine"
        Me.lblDirectShareLine.Size = New System.Drawing.Size(199, 13)
        Me.lblDirectShareLine.TabIndex = 54
        Me.lblDirectShareLine.Text = "________________________________"
        '
        'lblDirectShare
        '
        Me.lblDirectShare.AutoSize = True
        Me.lblDirectShare.BackColor = System.Drawing.Color.Transparent
        Me.lblDirectShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDirectShare.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDirectShare.Location = New System.Drawing.Point(429, 304)
        Me.lblDirectShare.Name = "lblDirectShare"
        Me.lblDirectShare.Size = New System.Drawing.Size(215, 15)
        Me.lblDirectShare.TabIndex = 53
        Me.lblDirectShare.Text = "Direct and Indirect Shareholding"
        '
        'txtAssociateCost
        '
        Me.txtAssociateCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtAssociateCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtAssociateCost.DecimalPoint = 0
        Me.txtAssociateCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAssociateCost.Location = New System.Drawing.Point(599, 219)
        Me.txtAssociateCost.Name = "txtAssociateCost"
        Me.txtAssociateCost.Size = New System.Drawing.Size(140, 21)
        Me.txtAssociateCost.TabIndex = 48
        Me.txtAssociateCost.Tag = "txtEntityAssociateCost"
        Me.txtAssociateCost.Text = "0"
        Me.txtAssociateCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEntityAssociateCost
        '
        Me.txtEntityAssociateCost.AutoSize = True
        Me.txtEntityAssociateCost.BackColor = System.Drawing.Color.Transparent
        Me.txtEntityAssociateCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEntityAssociateCost.Location = New System.Drawing.Point(448, 222)
        Me.txtEntityAssociateCost.Name = "txtEntityAssociateCost"
        Me.txtEntityAssociateCost.Size = New System.Drawing.Size(93, 15)
        Me.txtEntityAssociateCost.TabIndex = 47
        Me.txtEntityAssociateCost.Text = "Investment Cost"
        '
        'txtEntityCostLine
        '
        Me.txtEntityCostLine.AutoSize = True
        Me.txtEntityCostLine.BackColor = System.Drawing.Color.Transparent
        Me.txtEntityCostLine.ForeColor = System.Drawing.Color.Gray
        Me.txtEntityCostLine.Location = New System.Drawing.Point(543, 195)
        Me.txtEntityCostLine.Name = "txtEntityCostLine"
        Me.txtEntityCostLine.Size = New System.Drawing.Size(307, 13)
        Me.txtEntityCostLine.TabIndex = 46
        Me.txtEntityCostLine.Text = "__________________________________________________"
        '
        'txtEntityCost
        '
        Me.txtEntityCost.AutoSize = True
        Me.txtEntityCost.BackColor = System.Drawing.Color.Transparent
        Me.txtEntityCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtEntityCost.ForeColor = System.Drawing.Color.MidnightBlue
        Me.txtEntityCost.Location = New System.Drawing.Point(429, 193)
        Me.txtEntityCost.Name = "txtEntityCost"
        Me.txtEntityCost.Size = New System.Drawing.Size(108, 15)
        Me.txtEntityCost.TabIndex = 45
        Me.txtEntityCost.Text = "Investment Cost"
        '
        'txtParvalue
        '
        Me.txtParvalue.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtParvalue.DataType = DrateTix.FMerge_NumberBox.intDataType.[Decimal]
        Me.txtParvalue.DecimalPoint = 6
        Me.txtParvalue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtParvalue.Location = New System.Drawing.Point(599, 161)
        Me.txtParvalue.Name = "txtParvalue"
        Me.txtParvalue.Size = New System.Drawing.Size(140, 21)
        Me.txtParvalue.TabIndex = 44
        Me.txtParvalue.Text = "0.00"
        Me.txtParvalue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblParvalue
        '
        Me.lblParvalue.AutoSize = True
        Me.lblParvalue.BackColor = System.Drawing.Color.Transparent
        Me.lblParvalue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParvalue.Location = New System.Drawing.Point(445, 164)
        Me.lblParvalue.Name = "lblParvalue"
        Me.lblParvalue.Size = New System.Drawing.Size(60, 15)
        Me.lblParvalue.TabIndex = 43
        Me.lblParvalue.Text = "Par Value"
        '
        'cboCurrency
        '
        Me.cboCurrency.AddFormDescription = Nothing
        Me.cboCurrency.AddFormName = Nothing
        Me.cboCurrency.AllowTextValidating = True
        Me.cboCurrency.assemblyName = Nothing
        Me.cboCurrency.BackColor = System.Drawing.Color.Transparent
        Me.cboCurrency.ConnectionString = Nothing
        Me.cboCurrency.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCurrency.DecimalPoint = 0
        Me.cboCurrency.IncludeField = Nothing
        Me.cboCurrency.IncludeID = False
        Me.cboCurrency.Location = New System.Drawing.Point(189, 302)
        Me.cboCurrency.LookupDataBinding = Nothing
        Me.cboCurrency.MaxLength = Nothing
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.OrderBy = Nothing
        Me.cboCurrency.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCurrency.ReturnValue = Nothing
        Me.cboCurrency.RowsPerPage = 0
        Me.cboCurrency.SetQuerry = Nothing
        Me.cboCurrency.Size = New System.Drawing.Size(214, 21)
        Me.cboCurrency.StarRankingField = Nothing
        Me.cboCurrency.TabIndex = 28
        Me.cboCurrency.WhereClause = Nothing
        '
        'lblcur
        '
        Me.lblcur.AutoSize = True
        Me.lblcur.BackColor = System.Drawing.Color.Transparent
        Me.lblcur.Location = New System.Drawing.Point(22, 306)
        Me.lblcur.Name = "lblcur"
        Me.lblcur.Size = New System.Drawing.Size(49, 13)
        Me.lblcur.TabIndex = 27
        Me.lblcur.Text = "Currency"
        '
        'lblCurrencyLine
        '
        Me.lblCurrencyLine.AutoSize = True
        Me.lblCurrencyLine.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrencyLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCurrencyLine.Location = New System.Drawing.Point(87, 277)
        Me.lblCurrencyLine.Name = "lblCurrencyLine"
        Me.lblCurrencyLine.Size = New System.Drawing.Size(319, 13)
        Me.lblCurrencyLine.TabIndex = 26
        Me.lblCurrencyLine.Text = "____________________________________________________"
        '
        'lblCurrency
        '
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrency.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCurrency.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCurrency.Location = New System.Drawing.Point(8, 279)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(63, 15)
        Me.lblCurrency.TabIndex = 25
        Me.lblCurrency.Text = "Currency"
        '
        'txtGroupName
        '
        Me.txtGroupName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtGroupName.Location = New System.Drawing.Point(189, 173)
        Me.txtGroupName.MaxLength = 100
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(214, 20)
        Me.txtGroupName.TabIndex = 18
        Me.txtGroupName.Tag = "Description"
        '
        'cboInvestingCompanyName
        '
        Me.cboInvestingCompanyName.AddFormDescription = Nothing
        Me.cboInvestingCompanyName.AddFormName = Nothing
        Me.cboInvestingCompanyName.AllowTextValidating = True
        Me.cboInvestingCompanyName.assemblyName = Nothing
        Me.cboInvestingCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestingCompanyName.ConnectionString = Nothing
        Me.cboInvestingCompanyName.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestingCompanyName.DecimalPoint = 0
        Me.cboInvestingCompanyName.Enabled = False
        Me.cboInvestingCompanyName.IncludeField = Nothing
        Me.cboInvestingCompanyName.IncludeID = False
        Me.cboInvestingCompanyName.Location = New System.Drawing.Point(204, 601)
        Me.cboInvestingCompanyName.LookupDataBinding = Nothing
        Me.cboInvestingCompanyName.MaxLength = Nothing
        Me.cboInvestingCompanyName.Name = "cboInvestingCompanyName"
        Me.cboInvestingCompanyName.OrderBy = Nothing
        Me.cboInvestingCompanyName.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestingCompanyName.ReturnValue = Nothing
        Me.cboInvestingCompanyName.RowsPerPage = 0
        Me.cboInvestingCompanyName.SetQuerry = Nothing
        Me.cboInvestingCompanyName.Size = New System.Drawing.Size(328, 21)
        Me.cboInvestingCompanyName.StarRankingField = Nothing
        Me.cboInvestingCompanyName.TabIndex = 14
        Me.cboInvestingCompanyName.TabStop = False
        Me.cboInvestingCompanyName.Visible = False
        Me.cboInvestingCompanyName.WhereClause = Nothing
        '
        'lblInvestCompName
        '
        Me.lblInvestCompName.AutoSize = True
        Me.lblInvestCompName.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestCompName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestCompName.Location = New System.Drawing.Point(33, 601)
        Me.lblInvestCompName.Name = "lblInvestCompName"
        Me.lblInvestCompName.Size = New System.Drawing.Size(147, 15)
        Me.lblInvestCompName.TabIndex = 59
        Me.lblInvestCompName.Text = "Investing Company Name"
        Me.lblInvestCompName.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label1.Location = New System.Drawing.Point(22, 585)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 15)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "Investing Company"
        Me.Label1.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Silver
        Me.Label4.Location = New System.Drawing.Point(149, 584)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(379, 13)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "______________________________________________________________"
        Me.Label4.Visible = False
        '
        'txtGroupShortName
        '
        Me.txtGroupShortName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtGroupShortName.Location = New System.Drawing.Point(189, 199)
        Me.txtGroupShortName.Name = "txtGroupShortName"
        Me.txtGroupShortName.Size = New System.Drawing.Size(214, 20)
        Me.txtGroupShortName.TabIndex = 20
        Me.txtGroupShortName.Tag = "Short_Description"
        '
        'lblGroupShortName
        '
        Me.lblGroupShortName.AutoSize = True
        Me.lblGroupShortName.BackColor = System.Drawing.Color.Transparent
        Me.lblGroupShortName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupShortName.Location = New System.Drawing.Point(22, 202)
        Me.lblGroupShortName.Name = "lblGroupShortName"
        Me.lblGroupShortName.Size = New System.Drawing.Size(110, 15)
        Me.lblGroupShortName.TabIndex = 19
        Me.lblGroupShortName.Text = "Group Short Name"
        '
        'txtShortName
        '
        Me.txtShortName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtShortName.Location = New System.Drawing.Point(189, 98)
        Me.txtShortName.Name = "txtShortName"
        Me.txtShortName.Size = New System.Drawing.Size(214, 20)
        Me.txtShortName.TabIndex = 12
        Me.txtShortName.Tag = "Short_Description"
        '
        'lblCompShortName
        '
        Me.lblCompShortName.AutoSize = True
        Me.lblCompShortName.BackColor = System.Drawing.Color.Transparent
        Me.lblCompShortName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCompShortName.Location = New System.Drawing.Point(22, 101)
        Me.lblCompShortName.Name = "lblCompShortName"
        Me.lblCompShortName.Size = New System.Drawing.Size(128, 15)
        Me.lblCompShortName.TabIndex = 11
        Me.lblCompShortName.Text = "Company Short Name"
        '
        'txtNoofShare
        '
        Me.txtNoofShare.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtNoofShare.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtNoofShare.DecimalPoint = 0
        Me.txtNoofShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoofShare.Location = New System.Drawing.Point(599, 136)
        Me.txtNoofShare.Name = "txtNoofShare"
        Me.txtNoofShare.Size = New System.Drawing.Size(140, 21)
        Me.txtNoofShare.TabIndex = 42
        Me.txtNoofShare.Tag = "NoOfSharePurchased"
        Me.txtNoofShare.Text = "0"
        Me.txtNoofShare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalShare
        '
        Me.txtTotalShare.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalShare.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtTotalShare.DecimalPoint = 0
        Me.txtTotalShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalShare.Location = New System.Drawing.Point(599, 112)
        Me.txtTotalShare.Name = "txtTotalShare"
        Me.txtTotalShare.Size = New System.Drawing.Size(140, 21)
        Me.txtTotalShare.TabIndex = 40
        Me.txtTotalShare.Tag = "TotalShareIssued"
        Me.txtTotalShare.Text = "0"
        Me.txtTotalShare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboEntityType
        '
        Me.cboEntityType.AddFormDescription = Nothing
        Me.cboEntityType.AddFormName = Nothing
        Me.cboEntityType.AllowTextValidating = True
        Me.cboEntityType.assemblyName = Nothing
        Me.cboEntityType.BackColor = System.Drawing.Color.Transparent
        Me.cboEntityType.ConnectionString = Nothing
        Me.cboEntityType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntityType.DecimalPoint = 0
        Me.cboEntityType.IncludeField = Nothing
        Me.cboEntityType.IncludeID = False
        Me.cboEntityType.Location = New System.Drawing.Point(189, 249)
        Me.cboEntityType.LookupDataBinding = Nothing
        Me.cboEntityType.MaxLength = Nothing
        Me.cboEntityType.Name = "cboEntityType"
        Me.cboEntityType.OrderBy = Nothing
        Me.cboEntityType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntityType.ReturnValue = Nothing
        Me.cboEntityType.RowsPerPage = 0
        Me.cboEntityType.SetQuerry = Nothing
        Me.cboEntityType.Size = New System.Drawing.Size(214, 21)
        Me.cboEntityType.StarRankingField = Nothing
        Me.cboEntityType.TabIndex = 24
        Me.cboEntityType.WhereClause = Nothing
        '
        'lblEntityType
        '
        Me.lblEntityType.AutoSize = True
        Me.lblEntityType.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityType.Location = New System.Drawing.Point(22, 255)
        Me.lblEntityType.Name = "lblEntityType"
        Me.lblEntityType.Size = New System.Drawing.Size(65, 15)
        Me.lblEntityType.TabIndex = 23
        Me.lblEntityType.Text = "Entity Type"
        '
        'lblNoofShare
        '
        Me.lblNoofShare.AutoSize = True
        Me.lblNoofShare.BackColor = System.Drawing.Color.Transparent
        Me.lblNoofShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoofShare.Location = New System.Drawing.Point(445, 140)
        Me.lblNoofShare.Name = "lblNoofShare"
        Me.lblNoofShare.Size = New System.Drawing.Size(152, 15)
        Me.lblNoofShare.TabIndex = 41
        Me.lblNoofShare.Text = "Number of Share Acquired"
        '
        'lblTotalShare
        '
        Me.lblTotalShare.AutoSize = True
        Me.lblTotalShare.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalShare.Location = New System.Drawing.Point(445, 115)
        Me.lblTotalShare.Name = "lblTotalShare"
        Me.lblTotalShare.Size = New System.Drawing.Size(115, 15)
        Me.lblTotalShare.TabIndex = 39
        Me.lblTotalShare.Text = "Total Shares Issued"
        '
        'lblEntityTypeHeader
        '
        Me.lblEntityTypeHeader.AutoSize = True
        Me.lblEntityTypeHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityTypeHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityTypeHeader.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityTypeHeader.Location = New System.Drawing.Point(8, 228)
        Me.lblEntityTypeHeader.Name = "lblEntityTypeHeader"
        Me.lblEntityTypeHeader.Size = New System.Drawing.Size(76, 15)
        Me.lblEntityTypeHeader.TabIndex = 21
        Me.lblEntityTypeHeader.Text = "Entity Type"
        '
        'lblEntityTypeHeaderLine
        '
        Me.lblEntityTypeHeaderLine.AutoSize = True
        Me.lblEntityTypeHeaderLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityTypeHeaderLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityTypeHeaderLine.Location = New System.Drawing.Point(98, 224)
        Me.lblEntityTypeHeaderLine.Name = "lblEntityTypeHeaderLine"
        Me.lblEntityTypeHeaderLine.Size = New System.Drawing.Size(301, 13)
        Me.lblEntityTypeHeaderLine.TabIndex = 22
        Me.lblEntityTypeHeaderLine.Text = "_________________________________________________"
        '
        'lblGroupName
        '
        Me.lblGroupName.AutoSize = True
        Me.lblGroupName.BackColor = System.Drawing.Color.Transparent
        Me.lblGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupName.Location = New System.Drawing.Point(22, 176)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Size = New System.Drawing.Size(78, 15)
        Me.lblGroupName.TabIndex = 17
        Me.lblGroupName.Text = "Group Name"
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail.Location = New System.Drawing.Point(281, 149)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(127, 19)
        Me.chkShowDetail.TabIndex = 16
        Me.chkShowDetail.TabStop = False
        Me.chkShowDetail.Tag = "IsGroup"
        Me.chkShowDetail.Text = "Sub-Group Consol"
        Me.chkShowDetail.UseVisualStyleBackColor = False
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = True
        Me.chkIsGroup.BackColor = System.Drawing.Color.Transparent
        Me.chkIsGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsGroup.Location = New System.Drawing.Point(189, 149)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(70, 19)
        Me.chkIsGroup.TabIndex = 15
        Me.chkIsGroup.TabStop = False
        Me.chkIsGroup.Tag = "IsGroup"
        Me.chkIsGroup.Text = "Group ?"
        Me.chkIsGroup.UseVisualStyleBackColor = False
        '
        'lblInvestingCompany
        '
        Me.lblInvestingCompany.AutoSize = True
        Me.lblInvestingCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestingCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInvestingCompany.Location = New System.Drawing.Point(22, 125)
        Me.lblInvestingCompany.Name = "lblInvestingCompany"
        Me.lblInvestingCompany.Size = New System.Drawing.Size(167, 15)
        Me.lblInvestingCompany.TabIndex = 13
        Me.lblInvestingCompany.Text = "Immediate Holding Company"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntity.Location = New System.Drawing.Point(8, 6)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(42, 15)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity"
        '
        'lblDescriptionSign
        '
        Me.lblDescriptionSign.AutoSize = True
        Me.lblDescriptionSign.BackColor = System.Drawing.Color.Transparent
        Me.lblDescriptionSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescriptionSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescriptionSign.Location = New System.Drawing.Point(7, 81)
        Me.lblDescriptionSign.Name = "lblDescriptionSign"
        Me.lblDescriptionSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescriptionSign.TabIndex = 8
        Me.lblDescriptionSign.Text = "*"
        '
        'dtpStart
        '
        Me.dtpStart.CustomFormat = "dd/MMM/yyyy"
        Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStart.Location = New System.Drawing.Point(599, 30)
        Me.dtpStart.Name = "dtpStart"
        Me.dtpStart.Size = New System.Drawing.Size(140, 20)
        Me.dtpStart.TabIndex = 33
        Me.dtpStart.Tag = "TrxDate"
        '
        'lblEntityLine
        '
        Me.lblEntityLine.AutoSize = True
        Me.lblEntityLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityLine.Location = New System.Drawing.Point(63, 3)
        Me.lblEntityLine.Name = "lblEntityLine"
        Me.lblEntityLine.Size = New System.Drawing.Size(343, 13)
        Me.lblEntityLine.TabIndex = 2
        Me.lblEntityLine.Text = "________________________________________________________"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(22, 77)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(96, 15)
        Me.lblDescription.TabIndex = 9
        Me.lblDescription.Text = "Company Name"
        '
        'lblTrxDate
        '
        Me.lblTrxDate.AutoSize = True
        Me.lblTrxDate.BackColor = System.Drawing.Color.Transparent
        Me.lblTrxDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTrxDate.Location = New System.Drawing.Point(443, 31)
        Me.lblTrxDate.Name = "lblTrxDate"
        Me.lblTrxDate.Size = New System.Drawing.Size(100, 15)
        Me.lblTrxDate.TabIndex = 32
        Me.lblTrxDate.Text = "Transaction Date"
        '
        'lblPeriodLine
        '
        Me.lblPeriodLine.AutoSize = True
        Me.lblPeriodLine.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriodLine.ForeColor = System.Drawing.Color.Gray
        Me.lblPeriodLine.Location = New System.Drawing.Point(557, 3)
        Me.lblPeriodLine.Name = "lblPeriodLine"
        Me.lblPeriodLine.Size = New System.Drawing.Size(295, 13)
        Me.lblPeriodLine.TabIndex = 31
        Me.lblPeriodLine.Text = "________________________________________________"
        '
        'cbogroup
        '
        Me.cbogroup.AddFormDescription = Nothing
        Me.cbogroup.AddFormName = Nothing
        Me.cbogroup.AllowTextValidating = True
        Me.cbogroup.assemblyName = Nothing
        Me.cbogroup.BackColor = System.Drawing.Color.Transparent
        Me.cbogroup.ConnectionString = Nothing
        Me.cbogroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cbogroup.DecimalPoint = 0
        Me.cbogroup.IncludeField = Nothing
        Me.cbogroup.IncludeID = False
        Me.cbogroup.Location = New System.Drawing.Point(189, 122)
        Me.cbogroup.LookupDataBinding = Nothing
        Me.cbogroup.MaxLength = Nothing
        Me.cbogroup.Name = "cbogroup"
        Me.cbogroup.OrderBy = Nothing
        Me.cbogroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cbogroup.ReturnValue = Nothing
        Me.cbogroup.RowsPerPage = 0
        Me.cbogroup.SetQuerry = Nothing
        Me.cbogroup.Size = New System.Drawing.Size(214, 21)
        Me.cbogroup.StarRankingField = Nothing
        Me.cbogroup.TabIndex = 14
        Me.cbogroup.Tag = "SubGroup_Code"
        Me.cbogroup.WhereClause = Nothing
        '
        'lblEntityPercentage
        '
        Me.lblEntityPercentage.AutoSize = True
        Me.lblEntityPercentage.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityPercentage.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityPercentage.Location = New System.Drawing.Point(429, 86)
        Me.lblEntityPercentage.Name = "lblEntityPercentage"
        Me.lblEntityPercentage.Size = New System.Drawing.Size(93, 15)
        Me.lblEntityPercentage.TabIndex = 37
        Me.lblEntityPercentage.Text = "Shareholding"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblPeriod.Location = New System.Drawing.Point(429, 6)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(127, 15)
        Me.lblPeriod.TabIndex = 30
        Me.lblPeriod.Text = "Date of Acquisition"
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.Color.LightYellow
        Me.txtName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtName.Location = New System.Drawing.Point(189, 74)
        Me.txtName.MaxLength = 100
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(214, 20)
        Me.txtName.TabIndex = 10
        Me.txtName.Tag = "Description"
        '
        'lblEntityPercentageLine
        '
        Me.lblEntityPercentageLine.AutoSize = True
        Me.lblEntityPercentageLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityPercentageLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityPercentageLine.Location = New System.Drawing.Point(528, 83)
        Me.lblEntityPercentageLine.Name = "lblEntityPercentageLine"
        Me.lblEntityPercentageLine.Size = New System.Drawing.Size(319, 13)
        Me.lblEntityPercentageLine.TabIndex = 38
        Me.lblEntityPercentageLine.Text = "____________________________________________________"
        '
        'dgvInvestingCompanyName
        '
        Me.dgvInvestingCompanyName.AllowUserToAddRows = False
        Me.dgvInvestingCompanyName.AllowUserToDeleteRows = False
        Me.dgvInvestingCompanyName.AllowUserToResizeColumns = False
        Me.dgvInvestingCompanyName.AllowUserToResizeRows = False
        Me.dgvInvestingCompanyName.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvInvestingCompanyName.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvInvestingCompanyName.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvInvestingCompanyName.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvInvestingCompanyName.Location = New System.Drawing.Point(199, 633)
        Me.dgvInvestingCompanyName.MultiSelect = False
        Me.dgvInvestingCompanyName.Name = "dgvInvestingCompanyName"
        Me.dgvInvestingCompanyName.ReadOnly = True
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvInvestingCompanyName.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvInvestingCompanyName.RowHeadersWidth = 20
        Me.dgvInvestingCompanyName.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvInvestingCompanyName.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInvestingCompanyName.Size = New System.Drawing.Size(329, 30)
        Me.dgvInvestingCompanyName.TabIndex = 15
        Me.dgvInvestingCompanyName.TabStop = False
        Me.dgvInvestingCompanyName.Visible = False
        '
        'TabpIndustries
        '
        Me.TabpIndustries.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TabpIndustries.Controls.Add(Me.bpnlIndustries)
        Me.TabpIndustries.Location = New System.Drawing.Point(4, 22)
        Me.TabpIndustries.Name = "TabpIndustries"
        Me.TabpIndustries.Size = New System.Drawing.Size(867, 437)
        Me.TabpIndustries.TabIndex = 4
        Me.TabpIndustries.Text = "Business Segment Data Entry"
        Me.TabpIndustries.UseVisualStyleBackColor = True
        '
        'bpnlIndustries
        '
        Me.bpnlIndustries.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlIndustries.Controls.Add(Me.chkLockUnselectBusi)
        Me.bpnlIndustries.Controls.Add(Me.chkShowAllBusi)
        Me.bpnlIndustries.Controls.Add(Me.lblSelectBusinessType)
        Me.bpnlIndustries.Controls.Add(Me.dgvBusinessType)
        Me.bpnlIndustries.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlIndustries.Location = New System.Drawing.Point(0, 0)
        Me.bpnlIndustries.Name = "bpnlIndustries"
        Me.bpnlIndustries.Size = New System.Drawing.Size(867, 437)
        Me.bpnlIndustries.TabIndex = 7
        '
        'chkLockUnselectBusi
        '
        Me.chkLockUnselectBusi.AutoSize = True
        Me.chkLockUnselectBusi.BackColor = System.Drawing.Color.Transparent
        Me.chkLockUnselectBusi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockUnselectBusi.Location = New System.Drawing.Point(658, 7)
        Me.chkLockUnselectBusi.Name = "chkLockUnselectBusi"
        Me.chkLockUnselectBusi.Size = New System.Drawing.Size(117, 17)
        Me.chkLockUnselectBusi.TabIndex = 1
        Me.chkLockUnselectBusi.TabStop = False
        Me.chkLockUnselectBusi.Text = "Segment Validation"
        Me.chkLockUnselectBusi.UseVisualStyleBackColor = False
        '
        'chkShowAllBusi
        '
        Me.chkShowAllBusi.AutoSize = True
        Me.chkShowAllBusi.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAllBusi.Location = New System.Drawing.Point(793, 7)
        Me.chkShowAllBusi.Name = "chkShowAllBusi"
        Me.chkShowAllBusi.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAllBusi.TabIndex = 2
        Me.chkShowAllBusi.TabStop = False
        Me.chkShowAllBusi.Text = "Show All"
        Me.chkShowAllBusi.UseVisualStyleBackColor = False
        '
        'lblSelectBusinessType
        '
        Me.lblSelectBusinessType.AutoSize = True
        Me.lblSelectBusinessType.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectBusinessType.Location = New System.Drawing.Point(0, 11)
        Me.lblSelectBusinessType.Name = "lblSelectBusinessType"
        Me.lblSelectBusinessType.Size = New System.Drawing.Size(174, 13)
        Me.lblSelectBusinessType.TabIndex = 5
        Me.lblSelectBusinessType.Text = "Please tick to select Business Type"
        '
        'dgvBusinessType
        '
        Me.dgvBusinessType.AllowUserToAddRows = False
        Me.dgvBusinessType.AllowUserToDeleteRows = False
        Me.dgvBusinessType.AllowUserToResizeColumns = False
        Me.dgvBusinessType.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        Me.dgvBusinessType.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvBusinessType.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvBusinessType.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBusinessType.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvBusinessType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBusinessType.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvBusinessType.Location = New System.Drawing.Point(3, 27)
        Me.dgvBusinessType.MultiSelect = False
        Me.dgvBusinessType.Name = "dgvBusinessType"
        Me.dgvBusinessType.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBusinessType.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvBusinessType.RowHeadersVisible = False
        Me.dgvBusinessType.RowHeadersWidth = 20
        Me.dgvBusinessType.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvBusinessType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBusinessType.Size = New System.Drawing.Size(861, 406)
        Me.dgvBusinessType.TabIndex = 3
        '
        'TabpCountryLocation
        '
        Me.TabpCountryLocation.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TabpCountryLocation.Controls.Add(Me.bpnlRegion)
        Me.TabpCountryLocation.Location = New System.Drawing.Point(4, 22)
        Me.TabpCountryLocation.Name = "TabpCountryLocation"
        Me.TabpCountryLocation.Size = New System.Drawing.Size(867, 437)
        Me.TabpCountryLocation.TabIndex = 2
        Me.TabpCountryLocation.Text = "Customer Location Data Entry"
        Me.TabpCountryLocation.UseVisualStyleBackColor = True
        '
        'bpnlRegion
        '
        Me.bpnlRegion.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlRegion.Controls.Add(Me.chkLockUnselectLoc)
        Me.bpnlRegion.Controls.Add(Me.chkShowAllCustLoc)
        Me.bpnlRegion.Controls.Add(Me.lblSelectRegion)
        Me.bpnlRegion.Controls.Add(Me.dgvRegion)
        Me.bpnlRegion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlRegion.Location = New System.Drawing.Point(0, 0)
        Me.bpnlRegion.Name = "bpnlRegion"
        Me.bpnlRegion.Size = New System.Drawing.Size(867, 437)
        Me.bpnlRegion.TabIndex = 6
        '
        'chkLockUnselectLoc
        '
        Me.chkLockUnselectLoc.AutoSize = True
        Me.chkLockUnselectLoc.BackColor = System.Drawing.Color.Transparent
        Me.chkLockUnselectLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockUnselectLoc.Location = New System.Drawing.Point(658, 7)
        Me.chkLockUnselectLoc.Name = "chkLockUnselectLoc"
        Me.chkLockUnselectLoc.Size = New System.Drawing.Size(117, 17)
        Me.chkLockUnselectLoc.TabIndex = 1
        Me.chkLockUnselectLoc.TabStop = False
        Me.chkLockUnselectLoc.Text = "Segment Validation"
        Me.chkLockUnselectLoc.UseVisualStyleBackColor = False
        '
        'chkShowAllCustLoc
        '
        Me.chkShowAllCustLoc.AutoSize = True
        Me.chkShowAllCustLoc.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAllCustLoc.Location = New System.Drawing.Point(793, 7)
        Me.chkShowAllCustLoc.Name = "chkShowAllCustLoc"
        Me.chkShowAllCustLoc.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAllCustLoc.TabIndex = 2
        Me.chkShowAllCustLoc.TabStop = False
        Me.chkShowAllCustLoc.Text = "Show All"
        Me.chkShowAllCustLoc.UseVisualStyleBackColor = False
        '
        'lblSelectRegion
        '
        Me.lblSelectRegion.AutoSize = True
        Me.lblSelectRegion.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectRegion.Location = New System.Drawing.Point(3, 11)
        Me.lblSelectRegion.Name = "lblSelectRegion"
        Me.lblSelectRegion.Size = New System.Drawing.Size(141, 13)
        Me.lblSelectRegion.TabIndex = 5
        Me.lblSelectRegion.Text = "Please tick to select Country"
        '
        'dgvRegion
        '
        Me.dgvRegion.AllowUserToAddRows = False
        Me.dgvRegion.AllowUserToDeleteRows = False
        Me.dgvRegion.AllowUserToResizeColumns = False
        Me.dgvRegion.AllowUserToResizeRows = False
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
        Me.dgvRegion.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvRegion.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRegion.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegion.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvRegion.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegion.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvRegion.Location = New System.Drawing.Point(3, 27)
        Me.dgvRegion.MultiSelect = False
        Me.dgvRegion.Name = "dgvRegion"
        Me.dgvRegion.ReadOnly = True
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegion.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvRegion.RowHeadersVisible = False
        Me.dgvRegion.RowHeadersWidth = 20
        Me.dgvRegion.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvRegion.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvRegion.Size = New System.Drawing.Size(861, 406)
        Me.dgvRegion.TabIndex = 3
        '
        'TabpCountryAssets
        '
        Me.TabpCountryAssets.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TabpCountryAssets.Controls.Add(Me.bpnlCountry)
        Me.TabpCountryAssets.Location = New System.Drawing.Point(4, 22)
        Me.TabpCountryAssets.Name = "TabpCountryAssets"
        Me.TabpCountryAssets.Size = New System.Drawing.Size(867, 437)
        Me.TabpCountryAssets.TabIndex = 3
        Me.TabpCountryAssets.Text = "Assets Location Data Entry"
        Me.TabpCountryAssets.UseVisualStyleBackColor = True
        '
        'bpnlCountry
        '
        Me.bpnlCountry.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCountry.Controls.Add(Me.chkLockUnselectAsLoc)
        Me.bpnlCountry.Controls.Add(Me.chkShowAllAsLoc)
        Me.bpnlCountry.Controls.Add(Me.lblSelectCountry)
        Me.bpnlCountry.Controls.Add(Me.dgvCountry)
        Me.bpnlCountry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCountry.Location = New System.Drawing.Point(0, 0)
        Me.bpnlCountry.Name = "bpnlCountry"
        Me.bpnlCountry.Size = New System.Drawing.Size(867, 437)
        Me.bpnlCountry.TabIndex = 6
        '
        'chkLockUnselectAsLoc
        '
        Me.chkLockUnselectAsLoc.AutoSize = True
        Me.chkLockUnselectAsLoc.BackColor = System.Drawing.Color.Transparent
        Me.chkLockUnselectAsLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockUnselectAsLoc.Location = New System.Drawing.Point(658, 7)
        Me.chkLockUnselectAsLoc.Name = "chkLockUnselectAsLoc"
        Me.chkLockUnselectAsLoc.Size = New System.Drawing.Size(117, 17)
        Me.chkLockUnselectAsLoc.TabIndex = 1
        Me.chkLockUnselectAsLoc.TabStop = False
        Me.chkLockUnselectAsLoc.Text = "Segment Validation"
        Me.chkLockUnselectAsLoc.UseVisualStyleBackColor = False
        '
        'chkShowAllAsLoc
        '
        Me.chkShowAllAsLoc.AutoSize = True
        Me.chkShowAllAsLoc.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAllAsLoc.Location = New System.Drawing.Point(793, 7)
        Me.chkShowAllAsLoc.Name = "chkShowAllAsLoc"
        Me.chkShowAllAsLoc.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAllAsLoc.TabIndex = 2
        Me.chkShowAllAsLoc.TabStop = False
        Me.chkShowAllAsLoc.Text = "Show All"
        Me.chkShowAllAsLoc.UseVisualStyleBackColor = False
        '
        'lblSelectCountry
        '
        Me.lblSelectCountry.AutoSize = True
        Me.lblSelectCountry.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectCountry.Location = New System.Drawing.Point(3, 11)
        Me.lblSelectCountry.Name = "lblSelectCountry"
        Me.lblSelectCountry.Size = New System.Drawing.Size(141, 13)
        Me.lblSelectCountry.TabIndex = 5
        Me.lblSelectCountry.Text = "Please tick to select Country"
        '
        'dgvCountry
        '
        Me.dgvCountry.AllowUserToAddRows = False
        Me.dgvCountry.AllowUserToDeleteRows = False
        Me.dgvCountry.AllowUserToResizeColumns = False
        Me.dgvCountry.AllowUserToResizeRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.White
        Me.dgvCountry.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvCountry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCountry.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvCountry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.DefaultCellStyle = DataGridViewCellStyle14
        Me.dgvCountry.Location = New System.Drawing.Point(3, 27)
        Me.dgvCountry.MultiSelect = False
        Me.dgvCountry.Name = "dgvCountry"
        Me.dgvCountry.ReadOnly = True
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.dgvCountry.RowHeadersVisible = False
        Me.dgvCountry.RowHeadersWidth = 20
        Me.dgvCountry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCountry.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCountry.Size = New System.Drawing.Size(861, 406)
        Me.dgvCountry.TabIndex = 3
        '
        'TabpSetDefault
        '
        Me.TabpSetDefault.Controls.Add(Me.BlendPanel1)
        Me.TabpSetDefault.Location = New System.Drawing.Point(4, 22)
        Me.TabpSetDefault.Name = "TabpSetDefault"
        Me.TabpSetDefault.Size = New System.Drawing.Size(867, 437)
        Me.TabpSetDefault.TabIndex = 5
        Me.TabpSetDefault.Text = "Default Setting"
        Me.TabpSetDefault.UseVisualStyleBackColor = True
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.cboDefaultBusiness)
        Me.BlendPanel1.Controls.Add(Me.Label18)
        Me.BlendPanel1.Controls.Add(Me.cboDefaultCustAssets)
        Me.BlendPanel1.Controls.Add(Me.Label16)
        Me.BlendPanel1.Controls.Add(Me.cboDefaultCustLoc)
        Me.BlendPanel1.Controls.Add(Me.Label14)
        Me.BlendPanel1.Controls.Add(Me.cboBusinessSegment)
        Me.BlendPanel1.Controls.Add(Me.cboCustomerAssets)
        Me.BlendPanel1.Controls.Add(Me.cboCustomerLocation)
        Me.BlendPanel1.Controls.Add(Me.Label12)
        Me.BlendPanel1.Controls.Add(Me.Label11)
        Me.BlendPanel1.Controls.Add(Me.Label10)
        Me.BlendPanel1.Controls.Add(Me.Label9)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.lblBusinessSegment)
        Me.BlendPanel1.Controls.Add(Me.lblCustomerAssets)
        Me.BlendPanel1.Controls.Add(Me.lblCustomerLocation)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(867, 437)
        Me.BlendPanel1.TabIndex = 0
        '
        'cboDefaultBusiness
        '
        Me.cboDefaultBusiness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultBusiness.FormattingEnabled = True
        Me.cboDefaultBusiness.Items.AddRange(New Object() {"All", "Default"})
        Me.cboDefaultBusiness.Location = New System.Drawing.Point(359, 78)
        Me.cboDefaultBusiness.Name = "cboDefaultBusiness"
        Me.cboDefaultBusiness.Size = New System.Drawing.Size(268, 21)
        Me.cboDefaultBusiness.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(207, 82)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(136, 13)
        Me.Label18.TabIndex = 69
        Me.Label18.Text = "Business Segment Setting :"
        '
        'cboDefaultCustAssets
        '
        Me.cboDefaultCustAssets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultCustAssets.FormattingEnabled = True
        Me.cboDefaultCustAssets.Items.AddRange(New Object() {"All", "Default"})
        Me.cboDefaultCustAssets.Location = New System.Drawing.Point(359, 309)
        Me.cboDefaultCustAssets.Name = "cboDefaultCustAssets"
        Me.cboDefaultCustAssets.Size = New System.Drawing.Size(268, 21)
        Me.cboDefaultCustAssets.TabIndex = 5
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(207, 313)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(119, 13)
        Me.Label16.TabIndex = 67
        Me.Label16.Text = "Asset Location Setting :"
        '
        'cboDefaultCustLoc
        '
        Me.cboDefaultCustLoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultCustLoc.FormattingEnabled = True
        Me.cboDefaultCustLoc.Items.AddRange(New Object() {"All", "Default"})
        Me.cboDefaultCustLoc.Location = New System.Drawing.Point(359, 190)
        Me.cboDefaultCustLoc.Name = "cboDefaultCustLoc"
        Me.cboDefaultCustLoc.Size = New System.Drawing.Size(268, 21)
        Me.cboDefaultCustLoc.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(207, 193)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(137, 13)
        Me.Label14.TabIndex = 65
        Me.Label14.Text = "Customer Location Setting :"
        '
        'cboBusinessSegment
        '
        Me.cboBusinessSegment.FormattingEnabled = True
        Me.cboBusinessSegment.Location = New System.Drawing.Point(359, 112)
        Me.cboBusinessSegment.Name = "cboBusinessSegment"
        Me.cboBusinessSegment.Size = New System.Drawing.Size(268, 21)
        Me.cboBusinessSegment.TabIndex = 2
        '
        'cboCustomerAssets
        '
        Me.cboCustomerAssets.FormattingEnabled = True
        Me.cboCustomerAssets.Location = New System.Drawing.Point(359, 341)
        Me.cboCustomerAssets.Name = "cboCustomerAssets"
        Me.cboCustomerAssets.Size = New System.Drawing.Size(268, 21)
        Me.cboCustomerAssets.TabIndex = 6
        '
        'cboCustomerLocation
        '
        Me.cboCustomerLocation.FormattingEnabled = True
        Me.cboCustomerLocation.Location = New System.Drawing.Point(359, 224)
        Me.cboCustomerLocation.Name = "cboCustomerLocation"
        Me.cboCustomerLocation.Size = New System.Drawing.Size(268, 21)
        Me.cboCustomerLocation.TabIndex = 4
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Silver
        Me.Label12.Location = New System.Drawing.Point(283, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(379, 13)
        Me.Label12.TabIndex = 61
        Me.Label12.Text = "______________________________________________________________"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.Silver
        Me.Label11.Location = New System.Drawing.Point(271, 278)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(379, 13)
        Me.Label11.TabIndex = 60
        Me.Label11.Text = "______________________________________________________________"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Silver
        Me.Label10.Location = New System.Drawing.Point(276, 160)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(379, 13)
        Me.Label10.TabIndex = 59
        Me.Label10.Text = "______________________________________________________________"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(207, 116)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(137, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Default Business Segment :"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(207, 344)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Default Asset Location :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(207, 228)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(141, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Default Customer Location : "
        '
        'lblBusinessSegment
        '
        Me.lblBusinessSegment.AutoSize = True
        Me.lblBusinessSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBusinessSegment.ForeColor = System.Drawing.Color.Blue
        Me.lblBusinessSegment.Location = New System.Drawing.Point(154, 51)
        Me.lblBusinessSegment.Name = "lblBusinessSegment"
        Me.lblBusinessSegment.Size = New System.Drawing.Size(126, 15)
        Me.lblBusinessSegment.TabIndex = 2
        Me.lblBusinessSegment.Text = "Business Segment"
        '
        'lblCustomerAssets
        '
        Me.lblCustomerAssets.AutoSize = True
        Me.lblCustomerAssets.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerAssets.ForeColor = System.Drawing.Color.Blue
        Me.lblCustomerAssets.Location = New System.Drawing.Point(154, 279)
        Me.lblCustomerAssets.Name = "lblCustomerAssets"
        Me.lblCustomerAssets.Size = New System.Drawing.Size(100, 15)
        Me.lblCustomerAssets.TabIndex = 1
        Me.lblCustomerAssets.Text = "Asset Location"
        '
        'lblCustomerLocation
        '
        Me.lblCustomerLocation.AutoSize = True
        Me.lblCustomerLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerLocation.ForeColor = System.Drawing.Color.Blue
        Me.lblCustomerLocation.Location = New System.Drawing.Point(154, 163)
        Me.lblCustomerLocation.Name = "lblCustomerLocation"
        Me.lblCustomerLocation.Size = New System.Drawing.Size(127, 15)
        Me.lblCustomerLocation.TabIndex = 0
        Me.lblCustomerLocation.Text = "Customer Location"
        '
        'TabpAdvSetting
        '
        Me.TabpAdvSetting.Controls.Add(Me.BlendPanel3)
        Me.TabpAdvSetting.Location = New System.Drawing.Point(4, 22)
        Me.TabpAdvSetting.Name = "TabpAdvSetting"
        Me.TabpAdvSetting.Size = New System.Drawing.Size(867, 437)
        Me.TabpAdvSetting.TabIndex = 6
        Me.TabpAdvSetting.Text = "Advanced Setting"
        Me.TabpAdvSetting.UseVisualStyleBackColor = True
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.cboSOPLAsso)
        Me.BlendPanel3.Controls.Add(Me.cboAssoSOPF)
        Me.BlendPanel3.Controls.Add(Me.chkDefaualtSegmentJEAsso)
        Me.BlendPanel3.Controls.Add(Me.lblAssoSOPF)
        Me.BlendPanel3.Controls.Add(Me.lblAdvSettingLine)
        Me.BlendPanel3.Controls.Add(Me.lblSOPLAsso)
        Me.BlendPanel3.Controls.Add(Me.lblAdvSetting)
        Me.BlendPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel3.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(867, 437)
        Me.BlendPanel3.TabIndex = 0
        '
        'cboSOPLAsso
        '
        Me.cboSOPLAsso.AddFormDescription = Nothing
        Me.cboSOPLAsso.AddFormName = Nothing
        Me.cboSOPLAsso.AllowTextValidating = True
        Me.cboSOPLAsso.assemblyName = Nothing
        Me.cboSOPLAsso.BackColor = System.Drawing.Color.Transparent
        Me.cboSOPLAsso.ConnectionString = Nothing
        Me.cboSOPLAsso.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSOPLAsso.DecimalPoint = 0
        Me.cboSOPLAsso.IncludeField = Nothing
        Me.cboSOPLAsso.IncludeID = False
        Me.cboSOPLAsso.Location = New System.Drawing.Point(347, 144)
        Me.cboSOPLAsso.LookupDataBinding = Nothing
        Me.cboSOPLAsso.MaxLength = Nothing
        Me.cboSOPLAsso.Name = "cboSOPLAsso"
        Me.cboSOPLAsso.OrderBy = Nothing
        Me.cboSOPLAsso.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSOPLAsso.ReturnValue = Nothing
        Me.cboSOPLAsso.RowsPerPage = 0
        Me.cboSOPLAsso.SetQuerry = Nothing
        Me.cboSOPLAsso.Size = New System.Drawing.Size(230, 21)
        Me.cboSOPLAsso.StarRankingField = Nothing
        Me.cboSOPLAsso.TabIndex = 7
        Me.cboSOPLAsso.WhereClause = Nothing
        '
        'cboAssoSOPF
        '
        Me.cboAssoSOPF.AddFormDescription = Nothing
        Me.cboAssoSOPF.AddFormName = Nothing
        Me.cboAssoSOPF.AllowTextValidating = True
        Me.cboAssoSOPF.assemblyName = Nothing
        Me.cboAssoSOPF.BackColor = System.Drawing.Color.Transparent
        Me.cboAssoSOPF.ConnectionString = Nothing
        Me.cboAssoSOPF.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAssoSOPF.DecimalPoint = 0
        Me.cboAssoSOPF.IncludeField = Nothing
        Me.cboAssoSOPF.IncludeID = False
        Me.cboAssoSOPF.Location = New System.Drawing.Point(347, 117)
        Me.cboAssoSOPF.LookupDataBinding = Nothing
        Me.cboAssoSOPF.MaxLength = Nothing
        Me.cboAssoSOPF.Name = "cboAssoSOPF"
        Me.cboAssoSOPF.OrderBy = Nothing
        Me.cboAssoSOPF.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAssoSOPF.ReturnValue = Nothing
        Me.cboAssoSOPF.RowsPerPage = 0
        Me.cboAssoSOPF.SetQuerry = Nothing
        Me.cboAssoSOPF.Size = New System.Drawing.Size(230, 21)
        Me.cboAssoSOPF.StarRankingField = Nothing
        Me.cboAssoSOPF.TabIndex = 5
        Me.cboAssoSOPF.WhereClause = Nothing
        '
        'chkDefaualtSegmentJEAsso
        '
        Me.chkDefaualtSegmentJEAsso.AutoSize = True
        Me.chkDefaualtSegmentJEAsso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaualtSegmentJEAsso.Location = New System.Drawing.Point(210, 79)
        Me.chkDefaualtSegmentJEAsso.Name = "chkDefaualtSegmentJEAsso"
        Me.chkDefaualtSegmentJEAsso.Size = New System.Drawing.Size(430, 19)
        Me.chkDefaualtSegmentJEAsso.TabIndex = 3
        Me.chkDefaualtSegmentJEAsso.Text = "Edit default segment for journal entry (Associates/JV's share of results only)"
        Me.chkDefaualtSegmentJEAsso.UseVisualStyleBackColor = True
        '
        'lblAssoSOPF
        '
        Me.lblAssoSOPF.AutoSize = True
        Me.lblAssoSOPF.Location = New System.Drawing.Point(210, 121)
        Me.lblAssoSOPF.Name = "lblAssoSOPF"
        Me.lblAssoSOPF.Size = New System.Drawing.Size(64, 13)
        Me.lblAssoSOPF.TabIndex = 4
        Me.lblAssoSOPF.Text = "SOFP Item :"
        '
        'lblAdvSettingLine
        '
        Me.lblAdvSettingLine.AutoSize = True
        Me.lblAdvSettingLine.BackColor = System.Drawing.Color.Transparent
        Me.lblAdvSettingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblAdvSettingLine.Location = New System.Drawing.Point(283, 48)
        Me.lblAdvSettingLine.Name = "lblAdvSettingLine"
        Me.lblAdvSettingLine.Size = New System.Drawing.Size(379, 13)
        Me.lblAdvSettingLine.TabIndex = 2
        Me.lblAdvSettingLine.Text = "______________________________________________________________"
        '
        'lblSOPLAsso
        '
        Me.lblSOPLAsso.AutoSize = True
        Me.lblSOPLAsso.Location = New System.Drawing.Point(210, 148)
        Me.lblSOPLAsso.Name = "lblSOPLAsso"
        Me.lblSOPLAsso.Size = New System.Drawing.Size(64, 13)
        Me.lblSOPLAsso.TabIndex = 6
        Me.lblSOPLAsso.Text = "SOPL Item :"
        '
        'lblAdvSetting
        '
        Me.lblAdvSetting.AutoSize = True
        Me.lblAdvSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdvSetting.ForeColor = System.Drawing.Color.Blue
        Me.lblAdvSetting.Location = New System.Drawing.Point(154, 51)
        Me.lblAdvSetting.Name = "lblAdvSetting"
        Me.lblAdvSetting.Size = New System.Drawing.Size(117, 15)
        Me.lblAdvSetting.TabIndex = 1
        Me.lblAdvSetting.Text = "Advanced Setting"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(57, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 15)
        Me.Label6.TabIndex = 52
        Me.Label6.Text = "Entity Type"
        '
        'BpnlBg
        '
        Me.BpnlBg.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BpnlBg.Location = New System.Drawing.Point(4, 0)
        Me.BpnlBg.Name = "BpnlBg"
        Me.BpnlBg.Size = New System.Drawing.Size(871, 487)
        Me.BpnlBg.TabIndex = 71
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Location = New System.Drawing.Point(500, 44)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(200, 100)
        Me.BlendPanel2.TabIndex = 71
        '
        'M_Entity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(889, 519)
        Me.Name = "M_Entity"
        Me.Text = "Entity Setup"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlBsForm.ResumeLayout(False)
        Me.TabDetails.ResumeLayout(False)
        Me.TabpEntity.ResumeLayout(False)
        Me.bpnlEntity.ResumeLayout(False)
        Me.bpnlEntity.PerformLayout()
        Me.grbxCurrency.ResumeLayout(False)
        Me.grbxCurrency.PerformLayout()
        CType(Me.dgvInvestingCompanyName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpIndustries.ResumeLayout(False)
        Me.bpnlIndustries.ResumeLayout(False)
        Me.bpnlIndustries.PerformLayout()
        CType(Me.dgvBusinessType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCountryLocation.ResumeLayout(False)
        Me.bpnlRegion.ResumeLayout(False)
        Me.bpnlRegion.PerformLayout()
        CType(Me.dgvRegion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCountryAssets.ResumeLayout(False)
        Me.bpnlCountry.ResumeLayout(False)
        Me.bpnlCountry.PerformLayout()
        CType(Me.dgvCountry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpSetDefault.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.TabpAdvSetting.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
