Partial Class M_EntityReference
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1_1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5_1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6_1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3_1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblDescriptionSign = New System.Windows.Forms.Label
        Me.lblCodeSign = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblHeaderLine = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.txtShortDescription = New DrateTix.FMerge_TextBox
        Me.lblShortDescSign = New System.Windows.Forms.Label
        Me.lblShortDesc = New System.Windows.Forms.Label
        Me.TabDetails = New System.Windows.Forms.TabControl
        Me.TabpEntity = New System.Windows.Forms.TabPage
        Me.bpnlEntity = New VbPowerPack.BlendPanel
        Me.grbxCurrency = New System.Windows.Forms.GroupBox
        Me.rbtnYTDRate = New System.Windows.Forms.RadioButton
        Me.rbtnMovementRate = New System.Windows.Forms.RadioButton
        Me.lblCurrConversion = New System.Windows.Forms.Label
        Me.cboCurrency = New DrateTix.FMerge_LookUp
        Me.lblcur = New System.Windows.Forms.Label
        Me.lblCurrencyLine = New System.Windows.Forms.Label
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.cboInvestingCompanyName = New DrateTix.FMerge_LookUp
        Me.lblInvestCompName = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.dgvInvestingCompanyName = New DrateTix.FMerge_DataGridView(Me.components)
        Me.TabpIndustries = New System.Windows.Forms.TabPage
        Me.bpnlIndustries = New VbPowerPack.BlendPanel
        Me.chkLockUnselectBusi = New System.Windows.Forms.CheckBox
        Me.chkShowAllBusi = New System.Windows.Forms.CheckBox
        Me.lblSelectBusinessType = New System.Windows.Forms.Label
        Me.dgvBusinessType = New DrateTix.FMerge_DataGridView(Me.components)
        Me.TabpCountryLocation = New System.Windows.Forms.TabPage
        Me.bpnlRegion = New VbPowerPack.BlendPanel
        Me.chkLockUnselectLoc = New System.Windows.Forms.CheckBox
        Me.chkShowAllCustLoc = New System.Windows.Forms.CheckBox
        Me.lblSelectRegion = New System.Windows.Forms.Label
        Me.dgvRegion = New DrateTix.FMerge_DataGridView(Me.components)
        Me.TabpCountryAssets = New System.Windows.Forms.TabPage
        Me.bpnlCountry = New VbPowerPack.BlendPanel
        Me.chkLockUnselectAsLoc = New System.Windows.Forms.CheckBox
        Me.chkShowAllAsLoc = New System.Windows.Forms.CheckBox
        Me.lblSelectCountry = New System.Windows.Forms.Label
        Me.dgvCountry = New DrateTix.FMerge_DataGridView(Me.components)
        Me.TabpSetDefault = New System.Windows.Forms.TabPage
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.cboDefaultBusiness = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboDefaultCustAssets = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cboDefaultCustLoc = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cboBusinessSegment = New System.Windows.Forms.ComboBox
        Me.cboCustomerAssets = New System.Windows.Forms.ComboBox
        Me.cboCustomerLocation = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblBusinessSegment = New System.Windows.Forms.Label
        Me.lblCustomerAssets = New System.Windows.Forms.Label
        Me.lblCustomerLocation = New System.Windows.Forms.Label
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
        Me.SuspendLayout()
        'tabInfomation
        Me.tabInfomation.Size = New System.Drawing.Size(864, 497)
        Me.tabInfomation.TabStop = False
        'tabpSummary
        Me.tabpSummary.Size = New System.Drawing.Size(856, 471)
        'tabpDetails
        Me.tabpDetails.Size = New System.Drawing.Size(856, 471)
        'bpnlTabPage
        Me.bpnlTabPage.Controls.Add(Me.TabDetails)
        Me.bpnlTabPage.Size = New System.Drawing.Size(850, 465)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabDetails, 0)
        'tlbBsForm
        Me.tlbBsForm.Size = New System.Drawing.Size(850, 25)
        Me.tlbBsForm.TabIndex = 16
        'bpnlBsForm
        Me.bpnlBsForm.Size = New System.Drawing.Size(864, 497)
        'dgvSummary
        Me.dgvSummary.AddFormDescription = "Reference Entity"
        Me.dgvSummary.AddFormName = "Reference Entity"
        Me.dgvSummary.DGVTitle = "Reference Entity"
        Me.dgvSummary.Size = New System.Drawing.Size(850, 465)
        'lblDescriptionSign
        Me.lblDescriptionSign.AutoSize = True
        Me.lblDescriptionSign.BackColor = System.Drawing.Color.Transparent
        Me.lblDescriptionSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescriptionSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescriptionSign.Location = New System.Drawing.Point(42, 95)
        Me.lblDescriptionSign.Name = "lblDescriptionSign"
        Me.lblDescriptionSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescriptionSign.TabIndex = 6
        Me.lblDescriptionSign.Text = "*"
        'lblCodeSign
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.BackColor = System.Drawing.Color.Transparent
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(42, 61)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        'lblCode
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.Color.Transparent
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(60, 61)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "Code"
        'lblDescription
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(60, 97)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(96, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Company Name"
        'lblHeaderLine
        Me.lblHeaderLine.AutoSize = True
        Me.lblHeaderLine.BackColor = System.Drawing.Color.Transparent
        Me.lblHeaderLine.ForeColor = System.Drawing.Color.Gray
        Me.lblHeaderLine.Location = New System.Drawing.Point(151, 26)
        Me.lblHeaderLine.Name = "lblHeaderLine"
        Me.lblHeaderLine.Size = New System.Drawing.Size(511, 13)
        Me.lblHeaderLine.TabIndex = 2
        Me.lblHeaderLine.Text = "____________________________________________________________________________________"
        'lblHeader
        Me.lblHeader.AutoSize = True
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblHeader.Location = New System.Drawing.Point(33, 27)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(112, 15)
        Me.lblHeader.TabIndex = 1
        Me.lblHeader.Text = "Reference Entity"
        'txtCode
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(200, 58)
        Me.txtCode.MaxLength = 10
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(398, 21)
        Me.txtCode.TabIndex = 5
        Me.txtCode.Tag = "Code"
        'txtDescription
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(200, 94)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(398, 21)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = "Description"
        'txtShortDescription
        Me.txtShortDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtShortDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtShortDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtShortDescription.Location = New System.Drawing.Point(200, 130)
        Me.txtShortDescription.MaxLength = 10
        Me.txtShortDescription.Name = "txtShortDescription"
        Me.txtShortDescription.Size = New System.Drawing.Size(398, 21)
        Me.txtShortDescription.TabIndex = 11
        Me.txtShortDescription.Tag = "Short_Description"
        'lblShortDescSign
        Me.lblShortDescSign.AutoSize = True
        Me.lblShortDescSign.BackColor = System.Drawing.Color.Transparent
        Me.lblShortDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblShortDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblShortDescSign.Location = New System.Drawing.Point(42, 135)
        Me.lblShortDescSign.Name = "lblShortDescSign"
        Me.lblShortDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblShortDescSign.TabIndex = 9
        Me.lblShortDescSign.Text = "*"
        'lblShortDesc
        Me.lblShortDesc.AutoSize = True
        Me.lblShortDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblShortDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShortDesc.Location = New System.Drawing.Point(60, 134)
        Me.lblShortDesc.Name = "lblShortDesc"
        Me.lblShortDesc.Size = New System.Drawing.Size(128, 15)
        Me.lblShortDesc.TabIndex = 10
        Me.lblShortDesc.Text = "Company Short Name"
        'TabDetails
        Me.TabDetails.Controls.Add(Me.TabpEntity)
        Me.TabDetails.Controls.Add(Me.TabpIndustries)
        Me.TabDetails.Controls.Add(Me.TabpCountryLocation)
        Me.TabDetails.Controls.Add(Me.TabpCountryAssets)
        Me.TabDetails.Controls.Add(Me.TabpSetDefault)
        Me.TabDetails.Location = New System.Drawing.Point(0, 24)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.SelectedIndex = 0
        Me.TabDetails.Size = New System.Drawing.Size(845, 440)
        Me.TabDetails.TabIndex = 13
        Me.TabDetails.TabStop = False
        'TabpEntity
        Me.TabpEntity.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabpEntity.Controls.Add(Me.bpnlEntity)
        Me.TabpEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabpEntity.Name = "TabpEntity"
        Me.TabpEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpEntity.Size = New System.Drawing.Size(837, 414)
        Me.TabpEntity.TabIndex = 0
        Me.TabpEntity.Text = "Entity Reference"
        Me.TabpEntity.UseVisualStyleBackColor = True
        'bpnlEntity
        Me.bpnlEntity.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlEntity.Controls.Add(Me.grbxCurrency)
        Me.bpnlEntity.Controls.Add(Me.cboCurrency)
        Me.bpnlEntity.Controls.Add(Me.lblcur)
        Me.bpnlEntity.Controls.Add(Me.lblCurrencyLine)
        Me.bpnlEntity.Controls.Add(Me.lblCurrency)
        Me.bpnlEntity.Controls.Add(Me.cboInvestingCompanyName)
        Me.bpnlEntity.Controls.Add(Me.txtShortDescription)
        Me.bpnlEntity.Controls.Add(Me.lblInvestCompName)
        Me.bpnlEntity.Controls.Add(Me.lblShortDescSign)
        Me.bpnlEntity.Controls.Add(Me.Label1)
        Me.bpnlEntity.Controls.Add(Me.lblShortDesc)
        Me.bpnlEntity.Controls.Add(Me.Label4)
        Me.bpnlEntity.Controls.Add(Me.txtDescription)
        Me.bpnlEntity.Controls.Add(Me.dgvInvestingCompanyName)
        Me.bpnlEntity.Controls.Add(Me.txtCode)
        Me.bpnlEntity.Controls.Add(Me.lblHeader)
        Me.bpnlEntity.Controls.Add(Me.lblDescriptionSign)
        Me.bpnlEntity.Controls.Add(Me.lblHeaderLine)
        Me.bpnlEntity.Controls.Add(Me.lblCodeSign)
        Me.bpnlEntity.Controls.Add(Me.lblDescription)
        Me.bpnlEntity.Controls.Add(Me.lblCode)
        Me.bpnlEntity.Location = New System.Drawing.Point(0, 3)
        Me.bpnlEntity.Name = "bpnlEntity"
        Me.bpnlEntity.Size = New System.Drawing.Size(864, 430)
        Me.bpnlEntity.TabIndex = 43
        'grbxCurrency
        Me.grbxCurrency.BackColor = System.Drawing.Color.Transparent
        Me.grbxCurrency.Controls.Add(Me.rbtnYTDRate)
        Me.grbxCurrency.Controls.Add(Me.rbtnMovementRate)
        Me.grbxCurrency.Controls.Add(Me.lblCurrConversion)
        Me.grbxCurrency.Location = New System.Drawing.Point(50, 250)
        Me.grbxCurrency.Name = "grbxCurrency"
        Me.grbxCurrency.Size = New System.Drawing.Size(574, 80)
        Me.grbxCurrency.TabIndex = 16
        Me.grbxCurrency.TabStop = False
        Me.grbxCurrency.Text = "Currency Conversion Method"
        'rbtnYTDRate
        Me.rbtnYTDRate.AutoSize = True
        Me.rbtnYTDRate.Location = New System.Drawing.Point(50, 53)
        Me.rbtnYTDRate.Name = "rbtnYTDRate"
        Me.rbtnYTDRate.Size = New System.Drawing.Size(176, 17)
        Me.rbtnYTDRate.TabIndex = 3
        Me.rbtnYTDRate.TabStop = True
        Me.rbtnYTDRate.Text = "(CYTD X Rate) - (PYTD X Rate)"
        Me.rbtnYTDRate.UseVisualStyleBackColor = True
        'rbtnMovementRate
        Me.rbtnMovementRate.AutoSize = True
        Me.rbtnMovementRate.Checked = True
        Me.rbtnMovementRate.Location = New System.Drawing.Point(50, 34)
        Me.rbtnMovementRate.Name = "rbtnMovementRate"
        Me.rbtnMovementRate.Size = New System.Drawing.Size(111, 17)
        Me.rbtnMovementRate.TabIndex = 2
        Me.rbtnMovementRate.TabStop = True
        Me.rbtnMovementRate.Text = "Movement X Rate"
        Me.rbtnMovementRate.UseVisualStyleBackColor = True
        'lblCurrConversion
        Me.lblCurrConversion.AutoSize = True
        Me.lblCurrConversion.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrConversion.Location = New System.Drawing.Point(9, 17)
        Me.lblCurrConversion.Name = "lblCurrConversion"
        Me.lblCurrConversion.Size = New System.Drawing.Size(194, 13)
        Me.lblCurrConversion.TabIndex = 1
        Me.lblCurrConversion.Text = " (Applicable to Income Statement Items)"
        'cboCurrency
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
        Me.cboCurrency.Location = New System.Drawing.Point(200, 208)
        Me.cboCurrency.LookupDataBinding = Nothing
        Me.cboCurrency.MaxLength = Nothing
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.OrderBy = Nothing
        Me.cboCurrency.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCurrency.ReturnValue = Nothing
        Me.cboCurrency.RowsPerPage = 0
        Me.cboCurrency.SetQuerry = Nothing
        Me.cboCurrency.Size = New System.Drawing.Size(398, 21)
        Me.cboCurrency.StarRankingField = Nothing
        Me.cboCurrency.TabIndex = 15
        Me.cboCurrency.WhereClause = Nothing
        'lblcur
        Me.lblcur.AutoSize = True
        Me.lblcur.BackColor = System.Drawing.Color.Transparent
        Me.lblcur.Location = New System.Drawing.Point(60, 212)
        Me.lblcur.Name = "lblcur"
        Me.lblcur.Size = New System.Drawing.Size(49, 13)
        Me.lblcur.TabIndex = 14
        Me.lblcur.Text = "Currency"
        'lblCurrencyLine
        Me.lblCurrencyLine.AutoSize = True
        Me.lblCurrencyLine.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrencyLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCurrencyLine.Location = New System.Drawing.Point(112, 180)
        Me.lblCurrencyLine.Name = "lblCurrencyLine"
        Me.lblCurrencyLine.Size = New System.Drawing.Size(547, 13)
        Me.lblCurrencyLine.TabIndex = 13
        Me.lblCurrencyLine.Text = "__________________________________________________________________________________________"
        'lblCurrency
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrency.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCurrency.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCurrency.Location = New System.Drawing.Point(33, 182)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(63, 15)
        Me.lblCurrency.TabIndex = 12
        Me.lblCurrency.Text = "Currency"
        'cboInvestingCompanyName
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
        'lblInvestCompName
        Me.lblInvestCompName.AutoSize = True
        Me.lblInvestCompName.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestCompName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestCompName.Location = New System.Drawing.Point(33, 601)
        Me.lblInvestCompName.Name = "lblInvestCompName"
        Me.lblInvestCompName.Size = New System.Drawing.Size(147, 15)
        Me.lblInvestCompName.TabIndex = 59
        Me.lblInvestCompName.Text = "Investing Company Name"
        Me.lblInvestCompName.Visible = False
        'Label1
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
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Silver
        Me.Label4.Location = New System.Drawing.Point(149, 584)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(379, 13)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "______________________________________________________________"
        Me.Label4.Visible = False
        'dgvInvestingCompanyName
        Me.dgvInvestingCompanyName.AllowUserToAddRows = False
        Me.dgvInvestingCompanyName.AllowUserToDeleteRows = False
        Me.dgvInvestingCompanyName.AllowUserToResizeColumns = False
        Me.dgvInvestingCompanyName.AllowUserToResizeRows = False
        Me.dgvInvestingCompanyName.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvInvestingCompanyName.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvInvestingCompanyName.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvInvestingCompanyName.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvInvestingCompanyName.Location = New System.Drawing.Point(199, 633)
        Me.dgvInvestingCompanyName.MultiSelect = False
        Me.dgvInvestingCompanyName.Name = "dgvInvestingCompanyName"
        Me.dgvInvestingCompanyName.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvInvestingCompanyName.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvInvestingCompanyName.RowHeadersWidth = 20
        Me.dgvInvestingCompanyName.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvInvestingCompanyName.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInvestingCompanyName.Size = New System.Drawing.Size(329, 30)
        Me.dgvInvestingCompanyName.TabIndex = 15
        Me.dgvInvestingCompanyName.TabStop = False
        Me.dgvInvestingCompanyName.Visible = False
        'TabpIndustries
        Me.TabpIndustries.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TabpIndustries.Controls.Add(Me.bpnlIndustries)
        Me.TabpIndustries.Location = New System.Drawing.Point(4, 22)
        Me.TabpIndustries.Name = "TabpIndustries"
        Me.TabpIndustries.Size = New System.Drawing.Size(837, 414)
        Me.TabpIndustries.TabIndex = 4
        Me.TabpIndustries.Text = "Business Segment Data Entry"
        Me.TabpIndustries.UseVisualStyleBackColor = True
        'bpnlIndustries
        Me.bpnlIndustries.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlIndustries.Controls.Add(Me.chkLockUnselectBusi)
        Me.bpnlIndustries.Controls.Add(Me.chkShowAllBusi)
        Me.bpnlIndustries.Controls.Add(Me.lblSelectBusinessType)
        Me.bpnlIndustries.Controls.Add(Me.dgvBusinessType)
        Me.bpnlIndustries.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlIndustries.Location = New System.Drawing.Point(0, 0)
        Me.bpnlIndustries.Name = "bpnlIndustries"
        Me.bpnlIndustries.Size = New System.Drawing.Size(837, 414)
        Me.bpnlIndustries.TabIndex = 7
        'chkLockUnselectBusi
        Me.chkLockUnselectBusi.AutoSize = True
        Me.chkLockUnselectBusi.BackColor = System.Drawing.Color.Transparent
        Me.chkLockUnselectBusi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockUnselectBusi.Location = New System.Drawing.Point(620, 7)
        Me.chkLockUnselectBusi.Name = "chkLockUnselectBusi"
        Me.chkLockUnselectBusi.Size = New System.Drawing.Size(117, 17)
        Me.chkLockUnselectBusi.TabIndex = 1
        Me.chkLockUnselectBusi.TabStop = False
        Me.chkLockUnselectBusi.Text = "Segment Validation"
        Me.chkLockUnselectBusi.UseVisualStyleBackColor = False
        'chkShowAllBusi
        Me.chkShowAllBusi.AutoSize = True
        Me.chkShowAllBusi.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAllBusi.Location = New System.Drawing.Point(760, 7)
        Me.chkShowAllBusi.Name = "chkShowAllBusi"
        Me.chkShowAllBusi.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAllBusi.TabIndex = 2
        Me.chkShowAllBusi.TabStop = False
        Me.chkShowAllBusi.Text = "Show All"
        Me.chkShowAllBusi.UseVisualStyleBackColor = False
        'lblSelectBusinessType
        Me.lblSelectBusinessType.AutoSize = True
        Me.lblSelectBusinessType.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectBusinessType.Location = New System.Drawing.Point(0, 11)
        Me.lblSelectBusinessType.Name = "lblSelectBusinessType"
        Me.lblSelectBusinessType.Size = New System.Drawing.Size(174, 13)
        Me.lblSelectBusinessType.TabIndex = 5
        Me.lblSelectBusinessType.Text = "Please tick to select Business Type"
        'dgvBusinessType
        Me.dgvBusinessType.AllowUserToAddRows = False
        Me.dgvBusinessType.AllowUserToDeleteRows = False
        Me.dgvBusinessType.AllowUserToResizeColumns = False
        Me.dgvBusinessType.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        Me.dgvBusinessType.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvBusinessType.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvBusinessType.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBusinessType.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvBusinessType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBusinessType.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvBusinessType.Location = New System.Drawing.Point(3, 27)
        Me.dgvBusinessType.MultiSelect = False
        Me.dgvBusinessType.Name = "dgvBusinessType"
        Me.dgvBusinessType.ReadOnly = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBusinessType.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvBusinessType.RowHeadersVisible = False
        Me.dgvBusinessType.RowHeadersWidth = 20
        Me.dgvBusinessType.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvBusinessType.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvBusinessType.Size = New System.Drawing.Size(830, 380)
        Me.dgvBusinessType.TabIndex = 3
        'TabpCountryLocation
        Me.TabpCountryLocation.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TabpCountryLocation.Controls.Add(Me.bpnlRegion)
        Me.TabpCountryLocation.Location = New System.Drawing.Point(4, 22)
        Me.TabpCountryLocation.Name = "TabpCountryLocation"
        Me.TabpCountryLocation.Size = New System.Drawing.Size(837, 414)
        Me.TabpCountryLocation.TabIndex = 2
        Me.TabpCountryLocation.Text = "Customer Location Data Entry"
        Me.TabpCountryLocation.UseVisualStyleBackColor = True
        'bpnlRegion
        Me.bpnlRegion.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlRegion.Controls.Add(Me.chkLockUnselectLoc)
        Me.bpnlRegion.Controls.Add(Me.chkShowAllCustLoc)
        Me.bpnlRegion.Controls.Add(Me.lblSelectRegion)
        Me.bpnlRegion.Controls.Add(Me.dgvRegion)
        Me.bpnlRegion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlRegion.Location = New System.Drawing.Point(0, 0)
        Me.bpnlRegion.Name = "bpnlRegion"
        Me.bpnlRegion.Size = New System.Drawing.Size(837, 414)
        Me.bpnlRegion.TabIndex = 6
        'chkLockUnselectLoc
        Me.chkLockUnselectLoc.AutoSize = True
        Me.chkLockUnselectLoc.BackColor = System.Drawing.Color.Transparent
        Me.chkLockUnselectLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockUnselectLoc.Location = New System.Drawing.Point(620, 7)
        Me.chkLockUnselectLoc.Name = "chkLockUnselectLoc"
        Me.chkLockUnselectLoc.Size = New System.Drawing.Size(117, 17)
        Me.chkLockUnselectLoc.TabIndex = 1
        Me.chkLockUnselectLoc.TabStop = False
        Me.chkLockUnselectLoc.Text = "Segment Validation"
        Me.chkLockUnselectLoc.UseVisualStyleBackColor = False
        'chkShowAllCustLoc
        Me.chkShowAllCustLoc.AutoSize = True
        Me.chkShowAllCustLoc.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAllCustLoc.Location = New System.Drawing.Point(760, 7)
        Me.chkShowAllCustLoc.Name = "chkShowAllCustLoc"
        Me.chkShowAllCustLoc.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAllCustLoc.TabIndex = 2
        Me.chkShowAllCustLoc.TabStop = False
        Me.chkShowAllCustLoc.Text = "Show All"
        Me.chkShowAllCustLoc.UseVisualStyleBackColor = False
        'lblSelectRegion
        Me.lblSelectRegion.AutoSize = True
        Me.lblSelectRegion.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectRegion.Location = New System.Drawing.Point(3, 11)
        Me.lblSelectRegion.Name = "lblSelectRegion"
        Me.lblSelectRegion.Size = New System.Drawing.Size(141, 13)
        Me.lblSelectRegion.TabIndex = 5
        Me.lblSelectRegion.Text = "Please tick to select Country"
        'dgvRegion
        Me.dgvRegion.AllowUserToAddRows = False
        Me.dgvRegion.AllowUserToDeleteRows = False
        Me.dgvRegion.AllowUserToResizeColumns = False
        Me.dgvRegion.AllowUserToResizeRows = False
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.White
        Me.dgvRegion.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvRegion.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRegion.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegion.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvRegion.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegion.DefaultCellStyle = DataGridViewCellStyle14
        Me.dgvRegion.Location = New System.Drawing.Point(3, 27)
        Me.dgvRegion.MultiSelect = False
        Me.dgvRegion.Name = "dgvRegion"
        Me.dgvRegion.ReadOnly = True
        DataGridViewCellStyle1_1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1_1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1_1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1_1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1_1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1_1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegion.RowHeadersDefaultCellStyle = DataGridViewCellStyle1_1
        Me.dgvRegion.RowHeadersVisible = False
        Me.dgvRegion.RowHeadersWidth = 20
        Me.dgvRegion.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvRegion.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvRegion.Size = New System.Drawing.Size(830, 380)
        Me.dgvRegion.TabIndex = 3
        'TabpCountryAssets
        Me.TabpCountryAssets.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TabpCountryAssets.Controls.Add(Me.bpnlCountry)
        Me.TabpCountryAssets.Location = New System.Drawing.Point(4, 22)
        Me.TabpCountryAssets.Name = "TabpCountryAssets"
        Me.TabpCountryAssets.Size = New System.Drawing.Size(837, 414)
        Me.TabpCountryAssets.TabIndex = 3
        Me.TabpCountryAssets.Text = "Assets Location Data Entry"
        Me.TabpCountryAssets.UseVisualStyleBackColor = True
        'bpnlCountry
        Me.bpnlCountry.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCountry.Controls.Add(Me.chkLockUnselectAsLoc)
        Me.bpnlCountry.Controls.Add(Me.chkShowAllAsLoc)
        Me.bpnlCountry.Controls.Add(Me.lblSelectCountry)
        Me.bpnlCountry.Controls.Add(Me.dgvCountry)
        Me.bpnlCountry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCountry.Location = New System.Drawing.Point(0, 0)
        Me.bpnlCountry.Name = "bpnlCountry"
        Me.bpnlCountry.Size = New System.Drawing.Size(837, 414)
        Me.bpnlCountry.TabIndex = 6
        'chkLockUnselectAsLoc
        Me.chkLockUnselectAsLoc.AutoSize = True
        Me.chkLockUnselectAsLoc.BackColor = System.Drawing.Color.Transparent
        Me.chkLockUnselectAsLoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockUnselectAsLoc.Location = New System.Drawing.Point(620, 7)
        Me.chkLockUnselectAsLoc.Name = "chkLockUnselectAsLoc"
        Me.chkLockUnselectAsLoc.Size = New System.Drawing.Size(117, 17)
        Me.chkLockUnselectAsLoc.TabIndex = 1
        Me.chkLockUnselectAsLoc.TabStop = False
        Me.chkLockUnselectAsLoc.Text = "Segment Validation"
        Me.chkLockUnselectAsLoc.UseVisualStyleBackColor = False
        'chkShowAllAsLoc
        Me.chkShowAllAsLoc.AutoSize = True
        Me.chkShowAllAsLoc.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAllAsLoc.Location = New System.Drawing.Point(760, 7)
        Me.chkShowAllAsLoc.Name = "chkShowAllAsLoc"
        Me.chkShowAllAsLoc.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAllAsLoc.TabIndex = 2
        Me.chkShowAllAsLoc.TabStop = False
        Me.chkShowAllAsLoc.Text = "Show All"
        Me.chkShowAllAsLoc.UseVisualStyleBackColor = False
        'lblSelectCountry
        Me.lblSelectCountry.AutoSize = True
        Me.lblSelectCountry.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectCountry.Location = New System.Drawing.Point(3, 11)
        Me.lblSelectCountry.Name = "lblSelectCountry"
        Me.lblSelectCountry.Size = New System.Drawing.Size(141, 13)
        Me.lblSelectCountry.TabIndex = 5
        Me.lblSelectCountry.Text = "Please tick to select Country"
        'dgvCountry
        Me.dgvCountry.AllowUserToAddRows = False
        Me.dgvCountry.AllowUserToDeleteRows = False
        Me.dgvCountry.AllowUserToResizeColumns = False
        Me.dgvCountry.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        Me.dgvCountry.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCountry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCountry.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle5_1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5_1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5_1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5_1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5_1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5_1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5_1
        Me.dgvCountry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6_1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6_1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6_1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6_1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6_1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6_1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.DefaultCellStyle = DataGridViewCellStyle6_1
        Me.dgvCountry.Location = New System.Drawing.Point(3, 27)
        Me.dgvCountry.MultiSelect = False
        Me.dgvCountry.Name = "dgvCountry"
        Me.dgvCountry.ReadOnly = True
        DataGridViewCellStyle3_1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3_1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3_1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3_1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3_1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3_1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.RowHeadersDefaultCellStyle = DataGridViewCellStyle3_1
        Me.dgvCountry.RowHeadersVisible = False
        Me.dgvCountry.RowHeadersWidth = 20
        Me.dgvCountry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCountry.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCountry.Size = New System.Drawing.Size(830, 380)
        Me.dgvCountry.TabIndex = 3
        'TabpSetDefault
        Me.TabpSetDefault.Controls.Add(Me.BlendPanel1)
        Me.TabpSetDefault.Location = New System.Drawing.Point(4, 22)
        Me.TabpSetDefault.Name = "TabpSetDefault"
        Me.TabpSetDefault.Size = New System.Drawing.Size(837, 414)
        Me.TabpSetDefault.TabIndex = 5
        Me.TabpSetDefault.Text = "Default Setting"
        Me.TabpSetDefault.UseVisualStyleBackColor = True
        'BlendPanel1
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
        Me.BlendPanel1.Controls.Add(Me.Label6)
        Me.BlendPanel1.Controls.Add(Me.lblBusinessSegment)
        Me.BlendPanel1.Controls.Add(Me.lblCustomerAssets)
        Me.BlendPanel1.Controls.Add(Me.lblCustomerLocation)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(837, 414)
        Me.BlendPanel1.TabIndex = 0
        'cboDefaultBusiness
        Me.cboDefaultBusiness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultBusiness.FormattingEnabled = True
        Me.cboDefaultBusiness.Items.AddRange(New Object() {"All", "Default"})
        Me.cboDefaultBusiness.Location = New System.Drawing.Point(359, 60)
        Me.cboDefaultBusiness.Name = "cboDefaultBusiness"
        Me.cboDefaultBusiness.Size = New System.Drawing.Size(268, 21)
        Me.cboDefaultBusiness.TabIndex = 1
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(207, 64)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(148, 13)
        Me.Label18.TabIndex = 69
        Me.Label18.Text = "Select Business Segment As :"
        'cboDefaultCustAssets
        Me.cboDefaultCustAssets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultCustAssets.FormattingEnabled = True
        Me.cboDefaultCustAssets.Items.AddRange(New Object() {"All", "Default"})
        Me.cboDefaultCustAssets.Location = New System.Drawing.Point(359, 291)
        Me.cboDefaultCustAssets.Name = "cboDefaultCustAssets"
        Me.cboDefaultCustAssets.Size = New System.Drawing.Size(268, 21)
        Me.cboDefaultCustAssets.TabIndex = 5
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(207, 291)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(131, 13)
        Me.Label16.TabIndex = 67
        Me.Label16.Text = "Select Asset Location As :"
        'cboDefaultCustLoc
        Me.cboDefaultCustLoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultCustLoc.FormattingEnabled = True
        Me.cboDefaultCustLoc.Items.AddRange(New Object() {"All", "Default"})
        Me.cboDefaultCustLoc.Location = New System.Drawing.Point(359, 172)
        Me.cboDefaultCustLoc.Name = "cboDefaultCustLoc"
        Me.cboDefaultCustLoc.Size = New System.Drawing.Size(268, 21)
        Me.cboDefaultCustLoc.TabIndex = 3
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(207, 175)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(149, 13)
        Me.Label14.TabIndex = 65
        Me.Label14.Text = "Select Customer Location As :"
        'cboBusinessSegment
        Me.cboBusinessSegment.FormattingEnabled = True
        Me.cboBusinessSegment.Location = New System.Drawing.Point(359, 94)
        Me.cboBusinessSegment.Name = "cboBusinessSegment"
        Me.cboBusinessSegment.Size = New System.Drawing.Size(268, 21)
        Me.cboBusinessSegment.TabIndex = 2
        'cboCustomerAssets
        Me.cboCustomerAssets.FormattingEnabled = True
        Me.cboCustomerAssets.Location = New System.Drawing.Point(359, 323)
        Me.cboCustomerAssets.Name = "cboCustomerAssets"
        Me.cboCustomerAssets.Size = New System.Drawing.Size(268, 21)
        Me.cboCustomerAssets.TabIndex = 6
        'cboCustomerLocation
        Me.cboCustomerLocation.FormattingEnabled = True
        Me.cboCustomerLocation.Location = New System.Drawing.Point(359, 206)
        Me.cboCustomerLocation.Name = "cboCustomerLocation"
        Me.cboCustomerLocation.Size = New System.Drawing.Size(268, 21)
        Me.cboCustomerLocation.TabIndex = 4
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Silver
        Me.Label12.Location = New System.Drawing.Point(283, 30)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(379, 13)
        Me.Label12.TabIndex = 61
        Me.Label12.Text = "______________________________________________________________"
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.Silver
        Me.Label11.Location = New System.Drawing.Point(271, 260)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(379, 13)
        Me.Label11.TabIndex = 60
        Me.Label11.Text = "______________________________________________________________"
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Silver
        Me.Label10.Location = New System.Drawing.Point(276, 142)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(379, 13)
        Me.Label10.TabIndex = 59
        Me.Label10.Text = "______________________________________________________________"
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(207, 97)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Business Segment :"
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(207, 326)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(83, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Asset Location :"
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(207, 209)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Customer Location : "
        'lblBusinessSegment
        Me.lblBusinessSegment.AutoSize = True
        Me.lblBusinessSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBusinessSegment.ForeColor = System.Drawing.Color.Blue
        Me.lblBusinessSegment.Location = New System.Drawing.Point(154, 33)
        Me.lblBusinessSegment.Name = "lblBusinessSegment"
        Me.lblBusinessSegment.Size = New System.Drawing.Size(126, 15)
        Me.lblBusinessSegment.TabIndex = 2
        Me.lblBusinessSegment.Text = "Business Segment"
        'lblCustomerAssets
        Me.lblCustomerAssets.AutoSize = True
        Me.lblCustomerAssets.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerAssets.ForeColor = System.Drawing.Color.Blue
        Me.lblCustomerAssets.Location = New System.Drawing.Point(154, 261)
        Me.lblCustomerAssets.Name = "lblCustomerAssets"
        Me.lblCustomerAssets.Size = New System.Drawing.Size(100, 15)
        Me.lblCustomerAssets.TabIndex = 1
        Me.lblCustomerAssets.Text = "Asset Location"
        'lblCustomerLocation
        Me.lblCustomerLocation.AutoSize = True
        Me.lblCustomerLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerLocation.ForeColor = System.Drawing.Color.Blue
        Me.lblCustomerLocation.Location = New System.Drawing.Point(154, 145)
        Me.lblCustomerLocation.Name = "lblCustomerLocation"
        Me.lblCustomerLocation.Size = New System.Drawing.Size(127, 15)
        Me.lblCustomerLocation.TabIndex = 0
        Me.lblCustomerLocation.Text = "Customer Location"
        'M_EntityReference
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.CornflowerBlue
        Me.ClientSize = New System.Drawing.Size(864, 497)
        Me.Name = "M_EntityReference"
        Me.Text = "Entity Reference Setup"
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
        Me.ResumeLayout(False)

    End Sub
End Class
