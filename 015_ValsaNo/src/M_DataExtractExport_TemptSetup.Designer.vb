Partial Class M_DataExtractExport_TemptSetup
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblDataSource = New System.Windows.Forms.Label
        Me.cboDataSource = New DrateTix.FMerge_LookUp
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblRuleCode = New System.Windows.Forms.Label
        Me.lblDetailSeperator = New System.Windows.Forms.Label
        Me.lblDetail = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.lblCodeSign = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescriptionSign = New System.Windows.Forms.Label
        Me.cboPrimary = New DrateTix.FMerge_LookUp
        Me.lblPrimary = New System.Windows.Forms.Label
        Me.lblDataFormat = New System.Windows.Forms.Label
        Me.cboDataFormat = New DrateTix.FMerge_LookUp
        Me.lblDataSourceSign = New System.Windows.Forms.Label
        Me.lblDataFormatSign = New System.Windows.Forms.Label
        Me.lblPrimarySign = New System.Windows.Forms.Label
        Me.cboSecondary = New DrateTix.FMerge_LookUp
        Me.lblSecondary = New System.Windows.Forms.Label
        Me.txtNumber = New DrateTix.FMerge_NumberBox
        Me.lblNumber = New System.Windows.Forms.Label
        Me.cboSegmentType = New DrateTix.FMerge_LookUp
        Me.lblSegmentType = New System.Windows.Forms.Label
        Me.cboSegmentListing = New DrateTix.FMerge_LookUp
        Me.lblSegmentListing = New System.Windows.Forms.Label
        Me.chkCurrentYrDataOnly = New System.Windows.Forms.CheckBox
        Me.chkYearLeft = New System.Windows.Forms.CheckBox
        Me.cboSegment = New DrateTix.FMerge_LookUp
        Me.lblSegment = New System.Windows.Forms.Label
        Me.cboBudgetPlan = New DrateTix.FMerge_LookUp
        Me.lblBudgetPlan = New System.Windows.Forms.Label
        Me.tabSetting = New System.Windows.Forms.TabControl
        Me.TabSegment = New System.Windows.Forms.TabPage
        Me.bpnlSegment = New VbPowerPack.BlendPanel
        Me.lblSegmentSettingLine = New System.Windows.Forms.Label
        Me.lblSegmentSetting = New System.Windows.Forms.Label
        Me.TabBudget = New System.Windows.Forms.TabPage
        Me.bpnlBudget = New VbPowerPack.BlendPanel
        Me.cboBudgetJrActual2 = New DrateTix.FMerge_LookUp
        Me.lblBudgetJrActual2 = New System.Windows.Forms.Label
        Me.cboBudgetJrActual1 = New DrateTix.FMerge_LookUp
        Me.lblBudgetJrActual1 = New System.Windows.Forms.Label
        Me.lblBudgetSettingLine = New System.Windows.Forms.Label
        Me.lblBudgetSetting = New System.Windows.Forms.Label
        Me.TabCashFlow = New System.Windows.Forms.TabPage
        Me.bpnlCashFlow = New VbPowerPack.BlendPanel
        Me.lbCFlTranxExcludeText = New System.Windows.Forms.Label
        Me.pnlPrimaryCFInterco = New System.Windows.Forms.Panel
        Me.lblPrimaryCFInterCo = New System.Windows.Forms.Label
        Me.chkPrimaryIntercoCF6 = New System.Windows.Forms.CheckBox
        Me.chkPrimaryIntercoCF1 = New System.Windows.Forms.CheckBox
        Me.chkPrimaryIntercoCF3 = New System.Windows.Forms.CheckBox
        Me.chkPrimaryIntercoCF2 = New System.Windows.Forms.CheckBox
        Me.chkPrimaryIntercoCF9 = New System.Windows.Forms.CheckBox
        Me.chkPrimaryIntercoCF4 = New System.Windows.Forms.CheckBox
        Me.chkPrimaryIntercoCF8 = New System.Windows.Forms.CheckBox
        Me.chkPrimaryIntercoCF5 = New System.Windows.Forms.CheckBox
        Me.chkPrimaryIntercoCF7 = New System.Windows.Forms.CheckBox
        Me.chkPrimaryCFExcludeAll = New System.Windows.Forms.CheckBox
        Me.cboCFMethod = New DrateTix.FMerge_LookUp
        Me.lblCFMethod = New System.Windows.Forms.Label
        Me.lblCFSettingLine = New System.Windows.Forms.Label
        Me.lblCFSetting = New System.Windows.Forms.Label
        Me.TabNTFS = New System.Windows.Forms.TabPage
        Me.bpnlNTFS = New VbPowerPack.BlendPanel
        Me.chkNTFSSelectAll = New System.Windows.Forms.CheckBox
        Me.dgvNTFS = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblNTFSSettingLine = New System.Windows.Forms.Label
        Me.lblNTFSSetting = New System.Windows.Forms.Label
        Me.TabInterCo = New System.Windows.Forms.TabPage
        Me.bpnlInterCo = New VbPowerPack.BlendPanel
        Me.chkInterCoExcludeGrpJr = New System.Windows.Forms.CheckBox
        Me.lblInterCoSettingLine = New System.Windows.Forms.Label
        Me.lblInterCoSetting = New System.Windows.Forms.Label
        Me.TabJr = New System.Windows.Forms.TabPage
        Me.bpnlJr = New VbPowerPack.BlendPanel
        Me.chkExcludeAutoReversal = New System.Windows.Forms.CheckBox
        Me.chkChangePLDivtoRE = New System.Windows.Forms.CheckBox
        Me.lblJrSettingLine = New System.Windows.Forms.Label
        Me.lblJrSetting = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabSetting.SuspendLayout()
        Me.TabSegment.SuspendLayout()
        Me.bpnlSegment.SuspendLayout()
        Me.TabBudget.SuspendLayout()
        Me.bpnlBudget.SuspendLayout()
        Me.TabCashFlow.SuspendLayout()
        Me.bpnlCashFlow.SuspendLayout()
        Me.pnlPrimaryCFInterco.SuspendLayout()
        Me.TabNTFS.SuspendLayout()
        Me.bpnlNTFS.SuspendLayout()
        CType(Me.dgvNTFS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabInterCo.SuspendLayout()
        Me.bpnlInterCo.SuspendLayout()
        Me.TabJr.SuspendLayout()
        Me.bpnlJr.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(674, 571)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(666, 545)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(666, 545)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.tabSetting)
        Me.bpnlTabPage.Controls.Add(Me.chkYearLeft)
        Me.bpnlTabPage.Controls.Add(Me.chkCurrentYrDataOnly)
        Me.bpnlTabPage.Controls.Add(Me.lblNumber)
        Me.bpnlTabPage.Controls.Add(Me.txtNumber)
        Me.bpnlTabPage.Controls.Add(Me.cboSecondary)
        Me.bpnlTabPage.Controls.Add(Me.lblSecondary)
        Me.bpnlTabPage.Controls.Add(Me.lblPrimarySign)
        Me.bpnlTabPage.Controls.Add(Me.lblDataFormatSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDataSourceSign)
        Me.bpnlTabPage.Controls.Add(Me.cboPrimary)
        Me.bpnlTabPage.Controls.Add(Me.lblPrimary)
        Me.bpnlTabPage.Controls.Add(Me.lblDataFormat)
        Me.bpnlTabPage.Controls.Add(Me.cboDataFormat)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescriptionSign)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblDataSource)
        Me.bpnlTabPage.Controls.Add(Me.cboDataSource)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblRuleCode)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailSeperator)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Size = New System.Drawing.Size(660, 539)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailSeperator, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRuleCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboDataSource, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDataSource, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescriptionSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboDataFormat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDataFormat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPrimary, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPrimary, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDataSourceSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDataFormatSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPrimarySign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSecondary, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSecondary, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtNumber, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNumber, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkCurrentYrDataOnly, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkYearLeft, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabSetting, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(660, 25)
        Me.tlbBsForm.TabIndex = 25
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(674, 571)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "DEnE Worksheet Template Setup"
        Me.dgvSummary.AddFormName = "DEnE Worksheet Template Setup"
        Me.dgvSummary.DGVTitle = "DEnE Worksheet Template Setup"
        Me.dgvSummary.Size = New System.Drawing.Size(660, 539)
        '
        'lblDataSource
        '
        Me.lblDataSource.AutoSize = True
        Me.lblDataSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataSource.Location = New System.Drawing.Point(34, 111)
        Me.lblDataSource.Name = "lblDataSource"
        Me.lblDataSource.Size = New System.Drawing.Size(75, 15)
        Me.lblDataSource.TabIndex = 10
        Me.lblDataSource.Text = "Data Source"
        '
        'cboDataSource
        '
        Me.cboDataSource.AddFormDescription = ""
        Me.cboDataSource.AddFormName = ""
        Me.cboDataSource.AllowTextValidating = True
        Me.cboDataSource.assemblyName = ""
        Me.cboDataSource.BackColor = System.Drawing.Color.Transparent
        Me.cboDataSource.ConnectionString = Nothing
        Me.cboDataSource.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDataSource.DecimalPoint = 0
        Me.cboDataSource.IncludeField = Nothing
        Me.cboDataSource.IncludeID = False
        Me.cboDataSource.Location = New System.Drawing.Point(249, 107)
        Me.cboDataSource.LookupDataBinding = Nothing
        Me.cboDataSource.MaxLength = Nothing
        Me.cboDataSource.Name = "cboDataSource"
        Me.cboDataSource.OrderBy = Nothing
        Me.cboDataSource.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDataSource.ReturnValue = Nothing
        Me.cboDataSource.RowsPerPage = Nothing
        Me.cboDataSource.SetQuerry = Nothing
        Me.cboDataSource.Size = New System.Drawing.Size(310, 21)
        Me.cboDataSource.StarRankingField = Nothing
        Me.cboDataSource.TabIndex = 11
        Me.cboDataSource.WhereClause = Nothing
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(34, 84)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(173, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description / Worksheet Name"
        '
        'lblRuleCode
        '
        Me.lblRuleCode.AutoSize = True
        Me.lblRuleCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRuleCode.Location = New System.Drawing.Point(34, 56)
        Me.lblRuleCode.Name = "lblRuleCode"
        Me.lblRuleCode.Size = New System.Drawing.Size(36, 15)
        Me.lblRuleCode.TabIndex = 4
        Me.lblRuleCode.Text = "Code"
        '
        'lblDetailSeperator
        '
        Me.lblDetailSeperator.AutoSize = True
        Me.lblDetailSeperator.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailSeperator.Location = New System.Drawing.Point(227, 33)
        Me.lblDetailSeperator.Name = "lblDetailSeperator"
        Me.lblDetailSeperator.Size = New System.Drawing.Size(379, 13)
        Me.lblDetailSeperator.TabIndex = 2
        Me.lblDetailSeperator.Text = "______________________________________________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(12, 31)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(219, 15)
        Me.lblDetail.TabIndex = 1
        Me.lblDetail.Text = "DEnE Worksheet Template Setup" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(249, 53)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(100, 21)
        Me.txtCode.TabIndex = 5
        Me.txtCode.Tag = ""
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(16, 55)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(249, 80)
        Me.txtDescription.MaxLength = 31
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(310, 21)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = ""
        '
        'lblDescriptionSign
        '
        Me.lblDescriptionSign.AutoSize = True
        Me.lblDescriptionSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescriptionSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescriptionSign.Location = New System.Drawing.Point(16, 83)
        Me.lblDescriptionSign.Name = "lblDescriptionSign"
        Me.lblDescriptionSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescriptionSign.TabIndex = 6
        Me.lblDescriptionSign.Text = "*"
        '
        'cboPrimary
        '
        Me.cboPrimary.AddFormDescription = Nothing
        Me.cboPrimary.AddFormName = Nothing
        Me.cboPrimary.AllowTextValidating = True
        Me.cboPrimary.assemblyName = Nothing
        Me.cboPrimary.BackColor = System.Drawing.Color.Transparent
        Me.cboPrimary.ConnectionString = Nothing
        Me.cboPrimary.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPrimary.DecimalPoint = 0
        Me.cboPrimary.IncludeField = Nothing
        Me.cboPrimary.IncludeID = False
        Me.cboPrimary.Location = New System.Drawing.Point(249, 161)
        Me.cboPrimary.LookupDataBinding = Nothing
        Me.cboPrimary.MaxLength = Nothing
        Me.cboPrimary.Name = "cboPrimary"
        Me.cboPrimary.OrderBy = Nothing
        Me.cboPrimary.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPrimary.ReturnValue = Nothing
        Me.cboPrimary.RowsPerPage = Nothing
        Me.cboPrimary.SetQuerry = Nothing
        Me.cboPrimary.Size = New System.Drawing.Size(310, 21)
        Me.cboPrimary.StarRankingField = Nothing
        Me.cboPrimary.TabIndex = 17
        Me.cboPrimary.WhereClause = Nothing
        '
        'lblPrimary
        '
        Me.lblPrimary.AutoSize = True
        Me.lblPrimary.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPrimary.Location = New System.Drawing.Point(34, 165)
        Me.lblPrimary.Name = "lblPrimary"
        Me.lblPrimary.Size = New System.Drawing.Size(181, 15)
        Me.lblPrimary.TabIndex = 16
        Me.lblPrimary.Text = "Primary Reporting Group / Entity"
        '
        'lblDataFormat
        '
        Me.lblDataFormat.AutoSize = True
        Me.lblDataFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataFormat.Location = New System.Drawing.Point(34, 137)
        Me.lblDataFormat.Name = "lblDataFormat"
        Me.lblDataFormat.Size = New System.Drawing.Size(75, 15)
        Me.lblDataFormat.TabIndex = 13
        Me.lblDataFormat.Text = "Data Format"
        '
        'cboDataFormat
        '
        Me.cboDataFormat.AddFormDescription = ""
        Me.cboDataFormat.AddFormName = ""
        Me.cboDataFormat.AllowTextValidating = True
        Me.cboDataFormat.assemblyName = ""
        Me.cboDataFormat.BackColor = System.Drawing.Color.Transparent
        Me.cboDataFormat.ConnectionString = Nothing
        Me.cboDataFormat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDataFormat.DecimalPoint = 0
        Me.cboDataFormat.IncludeField = Nothing
        Me.cboDataFormat.IncludeID = False
        Me.cboDataFormat.Location = New System.Drawing.Point(249, 134)
        Me.cboDataFormat.LookupDataBinding = Nothing
        Me.cboDataFormat.MaxLength = Nothing
        Me.cboDataFormat.Name = "cboDataFormat"
        Me.cboDataFormat.OrderBy = Nothing
        Me.cboDataFormat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDataFormat.ReturnValue = Nothing
        Me.cboDataFormat.RowsPerPage = Nothing
        Me.cboDataFormat.SetQuerry = Nothing
        Me.cboDataFormat.Size = New System.Drawing.Size(310, 21)
        Me.cboDataFormat.StarRankingField = Nothing
        Me.cboDataFormat.TabIndex = 14
        Me.cboDataFormat.WhereClause = Nothing
        '
        'lblDataSourceSign
        '
        Me.lblDataSourceSign.AutoSize = True
        Me.lblDataSourceSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDataSourceSign.ForeColor = System.Drawing.Color.Red
        Me.lblDataSourceSign.Location = New System.Drawing.Point(16, 110)
        Me.lblDataSourceSign.Name = "lblDataSourceSign"
        Me.lblDataSourceSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDataSourceSign.TabIndex = 9
        Me.lblDataSourceSign.Text = "*"
        '
        'lblDataFormatSign
        '
        Me.lblDataFormatSign.AutoSize = True
        Me.lblDataFormatSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDataFormatSign.ForeColor = System.Drawing.Color.Red
        Me.lblDataFormatSign.Location = New System.Drawing.Point(16, 136)
        Me.lblDataFormatSign.Name = "lblDataFormatSign"
        Me.lblDataFormatSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDataFormatSign.TabIndex = 12
        Me.lblDataFormatSign.Text = "*"
        '
        'lblPrimarySign
        '
        Me.lblPrimarySign.AutoSize = True
        Me.lblPrimarySign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPrimarySign.ForeColor = System.Drawing.Color.Red
        Me.lblPrimarySign.Location = New System.Drawing.Point(16, 164)
        Me.lblPrimarySign.Name = "lblPrimarySign"
        Me.lblPrimarySign.Size = New System.Drawing.Size(12, 13)
        Me.lblPrimarySign.TabIndex = 15
        Me.lblPrimarySign.Text = "*"
        '
        'cboSecondary
        '
        Me.cboSecondary.AddFormDescription = Nothing
        Me.cboSecondary.AddFormName = Nothing
        Me.cboSecondary.AllowTextValidating = True
        Me.cboSecondary.assemblyName = Nothing
        Me.cboSecondary.BackColor = System.Drawing.Color.Transparent
        Me.cboSecondary.ConnectionString = Nothing
        Me.cboSecondary.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSecondary.DecimalPoint = 0
        Me.cboSecondary.IncludeField = Nothing
        Me.cboSecondary.IncludeID = False
        Me.cboSecondary.Location = New System.Drawing.Point(249, 188)
        Me.cboSecondary.LookupDataBinding = Nothing
        Me.cboSecondary.MaxLength = Nothing
        Me.cboSecondary.Name = "cboSecondary"
        Me.cboSecondary.OrderBy = Nothing
        Me.cboSecondary.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSecondary.ReturnValue = Nothing
        Me.cboSecondary.RowsPerPage = Nothing
        Me.cboSecondary.SetQuerry = Nothing
        Me.cboSecondary.Size = New System.Drawing.Size(310, 21)
        Me.cboSecondary.StarRankingField = Nothing
        Me.cboSecondary.TabIndex = 19
        Me.cboSecondary.WhereClause = Nothing
        '
        'lblSecondary
        '
        Me.lblSecondary.AutoSize = True
        Me.lblSecondary.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSecondary.Location = New System.Drawing.Point(34, 190)
        Me.lblSecondary.Name = "lblSecondary"
        Me.lblSecondary.Size = New System.Drawing.Size(197, 15)
        Me.lblSecondary.TabIndex = 18
        Me.lblSecondary.Text = "Secondary Reporting Group / Entity"
        '
        'txtNumber
        '
        Me.txtNumber.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtNumber.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtNumber.DecimalPoint = 0
        Me.txtNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumber.Location = New System.Drawing.Point(249, 215)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(100, 21)
        Me.txtNumber.TabIndex = 21
        Me.txtNumber.Text = "0"
        Me.txtNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNumber
        '
        Me.lblNumber.AutoSize = True
        Me.lblNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNumber.Location = New System.Drawing.Point(34, 219)
        Me.lblNumber.Name = "lblNumber"
        Me.lblNumber.Size = New System.Drawing.Size(188, 15)
        Me.lblNumber.TabIndex = 20
        Me.lblNumber.Text = "Number of Year / Quarter / Period"
        '
        'cboSegmentType
        '
        Me.cboSegmentType.AddFormDescription = Nothing
        Me.cboSegmentType.AddFormName = Nothing
        Me.cboSegmentType.AllowTextValidating = True
        Me.cboSegmentType.assemblyName = Nothing
        Me.cboSegmentType.BackColor = System.Drawing.Color.Transparent
        Me.cboSegmentType.ConnectionString = Nothing
        Me.cboSegmentType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSegmentType.DecimalPoint = 0
        Me.cboSegmentType.IncludeField = Nothing
        Me.cboSegmentType.IncludeID = False
        Me.cboSegmentType.Location = New System.Drawing.Point(237, 27)
        Me.cboSegmentType.LookupDataBinding = Nothing
        Me.cboSegmentType.MaxLength = Nothing
        Me.cboSegmentType.Name = "cboSegmentType"
        Me.cboSegmentType.OrderBy = Nothing
        Me.cboSegmentType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSegmentType.ReturnValue = Nothing
        Me.cboSegmentType.RowsPerPage = Nothing
        Me.cboSegmentType.SetQuerry = Nothing
        Me.cboSegmentType.Size = New System.Drawing.Size(310, 21)
        Me.cboSegmentType.StarRankingField = Nothing
        Me.cboSegmentType.TabIndex = 4
        Me.cboSegmentType.WhereClause = Nothing
        '
        'lblSegmentType
        '
        Me.lblSegmentType.AutoSize = True
        Me.lblSegmentType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSegmentType.Location = New System.Drawing.Point(22, 31)
        Me.lblSegmentType.Name = "lblSegmentType"
        Me.lblSegmentType.Size = New System.Drawing.Size(86, 15)
        Me.lblSegmentType.TabIndex = 2
        Me.lblSegmentType.Text = "Segment Type"
        '
        'cboSegmentListing
        '
        Me.cboSegmentListing.AddFormDescription = Nothing
        Me.cboSegmentListing.AddFormName = Nothing
        Me.cboSegmentListing.AllowTextValidating = True
        Me.cboSegmentListing.assemblyName = Nothing
        Me.cboSegmentListing.BackColor = System.Drawing.Color.Transparent
        Me.cboSegmentListing.ConnectionString = Nothing
        Me.cboSegmentListing.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSegmentListing.DecimalPoint = 0
        Me.cboSegmentListing.IncludeField = Nothing
        Me.cboSegmentListing.IncludeID = False
        Me.cboSegmentListing.Location = New System.Drawing.Point(237, 85)
        Me.cboSegmentListing.LookupDataBinding = Nothing
        Me.cboSegmentListing.MaxLength = Nothing
        Me.cboSegmentListing.Name = "cboSegmentListing"
        Me.cboSegmentListing.OrderBy = Nothing
        Me.cboSegmentListing.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSegmentListing.ReturnValue = Nothing
        Me.cboSegmentListing.RowsPerPage = Nothing
        Me.cboSegmentListing.SetQuerry = Nothing
        Me.cboSegmentListing.Size = New System.Drawing.Size(310, 21)
        Me.cboSegmentListing.StarRankingField = Nothing
        Me.cboSegmentListing.TabIndex = 8
        Me.cboSegmentListing.WhereClause = Nothing
        '
        'lblSegmentListing
        '
        Me.lblSegmentListing.AutoSize = True
        Me.lblSegmentListing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSegmentListing.Location = New System.Drawing.Point(22, 87)
        Me.lblSegmentListing.Name = "lblSegmentListing"
        Me.lblSegmentListing.Size = New System.Drawing.Size(96, 15)
        Me.lblSegmentListing.TabIndex = 7
        Me.lblSegmentListing.Text = "Segment Listing"
        '
        'chkCurrentYrDataOnly
        '
        Me.chkCurrentYrDataOnly.AutoSize = True
        Me.chkCurrentYrDataOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCurrentYrDataOnly.Location = New System.Drawing.Point(387, 217)
        Me.chkCurrentYrDataOnly.Name = "chkCurrentYrDataOnly"
        Me.chkCurrentYrDataOnly.Size = New System.Drawing.Size(144, 19)
        Me.chkCurrentYrDataOnly.TabIndex = 22
        Me.chkCurrentYrDataOnly.Text = "Current year data only"
        Me.chkCurrentYrDataOnly.UseVisualStyleBackColor = True
        '
        'chkYearLeft
        '
        Me.chkYearLeft.AutoSize = True
        Me.chkYearLeft.BackColor = System.Drawing.Color.Transparent
        Me.chkYearLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkYearLeft.Location = New System.Drawing.Point(249, 242)
        Me.chkYearLeft.Name = "chkYearLeft"
        Me.chkYearLeft.Size = New System.Drawing.Size(217, 19)
        Me.chkYearLeft.TabIndex = 23
        Me.chkYearLeft.TabStop = False
        Me.chkYearLeft.Text = "Latest Year / Qtr / Period on the Left"
        Me.chkYearLeft.UseVisualStyleBackColor = False
        '
        'cboSegment
        '
        Me.cboSegment.AddFormDescription = Nothing
        Me.cboSegment.AddFormName = Nothing
        Me.cboSegment.AllowTextValidating = True
        Me.cboSegment.assemblyName = Nothing
        Me.cboSegment.BackColor = System.Drawing.Color.Transparent
        Me.cboSegment.ConnectionString = Nothing
        Me.cboSegment.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSegment.DecimalPoint = 0
        Me.cboSegment.IncludeField = Nothing
        Me.cboSegment.IncludeID = False
        Me.cboSegment.Location = New System.Drawing.Point(237, 56)
        Me.cboSegment.LookupDataBinding = Nothing
        Me.cboSegment.MaxLength = Nothing
        Me.cboSegment.Name = "cboSegment"
        Me.cboSegment.OrderBy = Nothing
        Me.cboSegment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSegment.ReturnValue = Nothing
        Me.cboSegment.RowsPerPage = Nothing
        Me.cboSegment.SetQuerry = Nothing
        Me.cboSegment.Size = New System.Drawing.Size(310, 21)
        Me.cboSegment.StarRankingField = Nothing
        Me.cboSegment.TabIndex = 6
        Me.cboSegment.WhereClause = Nothing
        '
        'lblSegment
        '
        Me.lblSegment.AutoSize = True
        Me.lblSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSegment.Location = New System.Drawing.Point(22, 58)
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.Size = New System.Drawing.Size(57, 15)
        Me.lblSegment.TabIndex = 5
        Me.lblSegment.Text = "Segment"
        '
        'cboBudgetPlan
        '
        Me.cboBudgetPlan.AddFormDescription = Nothing
        Me.cboBudgetPlan.AddFormName = Nothing
        Me.cboBudgetPlan.AllowTextValidating = True
        Me.cboBudgetPlan.assemblyName = Nothing
        Me.cboBudgetPlan.BackColor = System.Drawing.Color.Transparent
        Me.cboBudgetPlan.ConnectionString = Nothing
        Me.cboBudgetPlan.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBudgetPlan.DecimalPoint = 0
        Me.cboBudgetPlan.IncludeField = Nothing
        Me.cboBudgetPlan.IncludeID = False
        Me.cboBudgetPlan.Location = New System.Drawing.Point(237, 27)
        Me.cboBudgetPlan.LookupDataBinding = Nothing
        Me.cboBudgetPlan.MaxLength = Nothing
        Me.cboBudgetPlan.Name = "cboBudgetPlan"
        Me.cboBudgetPlan.OrderBy = Nothing
        Me.cboBudgetPlan.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBudgetPlan.ReturnValue = Nothing
        Me.cboBudgetPlan.RowsPerPage = Nothing
        Me.cboBudgetPlan.SetQuerry = Nothing
        Me.cboBudgetPlan.Size = New System.Drawing.Size(310, 21)
        Me.cboBudgetPlan.StarRankingField = Nothing
        Me.cboBudgetPlan.TabIndex = 4
        Me.cboBudgetPlan.WhereClause = Nothing
        '
        'lblBudgetPlan
        '
        Me.lblBudgetPlan.AutoSize = True
        Me.lblBudgetPlan.BackColor = System.Drawing.Color.Transparent
        Me.lblBudgetPlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBudgetPlan.Location = New System.Drawing.Point(22, 31)
        Me.lblBudgetPlan.Name = "lblBudgetPlan"
        Me.lblBudgetPlan.Size = New System.Drawing.Size(74, 15)
        Me.lblBudgetPlan.TabIndex = 3
        Me.lblBudgetPlan.Text = "Budget Plan"
        '
        'tabSetting
        '
        Me.tabSetting.Controls.Add(Me.TabSegment)
        Me.tabSetting.Controls.Add(Me.TabBudget)
        Me.tabSetting.Controls.Add(Me.TabCashFlow)
        Me.tabSetting.Controls.Add(Me.TabNTFS)
        Me.tabSetting.Controls.Add(Me.TabInterCo)
        Me.tabSetting.Controls.Add(Me.TabJr)
        Me.tabSetting.Location = New System.Drawing.Point(5, 265)
        Me.tabSetting.Name = "tabSetting"
        Me.tabSetting.SelectedIndex = 0
        Me.tabSetting.Size = New System.Drawing.Size(650, 270)
        Me.tabSetting.TabIndex = 24
        Me.tabSetting.TabStop = False
        '
        'TabSegment
        '
        Me.TabSegment.Controls.Add(Me.bpnlSegment)
        Me.TabSegment.Location = New System.Drawing.Point(4, 22)
        Me.TabSegment.Name = "TabSegment"
        Me.TabSegment.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSegment.Size = New System.Drawing.Size(642, 244)
        Me.TabSegment.TabIndex = 1
        Me.TabSegment.Tag = "0"
        Me.TabSegment.Text = "Segment Setting"
        Me.TabSegment.UseVisualStyleBackColor = True
        '
        'bpnlSegment
        '
        Me.bpnlSegment.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlSegment.Controls.Add(Me.lblSegmentSettingLine)
        Me.bpnlSegment.Controls.Add(Me.lblSegmentSetting)
        Me.bpnlSegment.Controls.Add(Me.cboSegmentType)
        Me.bpnlSegment.Controls.Add(Me.lblSegmentType)
        Me.bpnlSegment.Controls.Add(Me.cboSegmentListing)
        Me.bpnlSegment.Controls.Add(Me.cboSegment)
        Me.bpnlSegment.Controls.Add(Me.lblSegmentListing)
        Me.bpnlSegment.Controls.Add(Me.lblSegment)
        Me.bpnlSegment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlSegment.Location = New System.Drawing.Point(3, 3)
        Me.bpnlSegment.Name = "bpnlSegment"
        Me.bpnlSegment.Size = New System.Drawing.Size(636, 238)
        Me.bpnlSegment.TabIndex = 0
        '
        'lblSegmentSettingLine
        '
        Me.lblSegmentSettingLine.AutoSize = True
        Me.lblSegmentSettingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSegmentSettingLine.Location = New System.Drawing.Point(120, 6)
        Me.lblSegmentSettingLine.Name = "lblSegmentSettingLine"
        Me.lblSegmentSettingLine.Size = New System.Drawing.Size(475, 13)
        Me.lblSegmentSettingLine.TabIndex = 2
        Me.lblSegmentSettingLine.Text = "______________________________________________________________________________"
        '
        'lblSegmentSetting
        '
        Me.lblSegmentSetting.AutoSize = True
        Me.lblSegmentSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSegmentSetting.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSegmentSetting.Location = New System.Drawing.Point(5, 7)
        Me.lblSegmentSetting.Name = "lblSegmentSetting"
        Me.lblSegmentSetting.Size = New System.Drawing.Size(113, 15)
        Me.lblSegmentSetting.TabIndex = 1
        Me.lblSegmentSetting.Text = "Segment Setting"
        '
        'TabBudget
        '
        Me.TabBudget.Controls.Add(Me.bpnlBudget)
        Me.TabBudget.Location = New System.Drawing.Point(4, 22)
        Me.TabBudget.Name = "TabBudget"
        Me.TabBudget.Padding = New System.Windows.Forms.Padding(3)
        Me.TabBudget.Size = New System.Drawing.Size(642, 244)
        Me.TabBudget.TabIndex = 2
        Me.TabBudget.Tag = "1"
        Me.TabBudget.Text = "Budget Setting"
        Me.TabBudget.UseVisualStyleBackColor = True
        '
        'bpnlBudget
        '
        Me.bpnlBudget.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlBudget.Controls.Add(Me.cboBudgetJrActual2)
        Me.bpnlBudget.Controls.Add(Me.lblBudgetJrActual2)
        Me.bpnlBudget.Controls.Add(Me.cboBudgetJrActual1)
        Me.bpnlBudget.Controls.Add(Me.lblBudgetJrActual1)
        Me.bpnlBudget.Controls.Add(Me.lblBudgetSettingLine)
        Me.bpnlBudget.Controls.Add(Me.cboBudgetPlan)
        Me.bpnlBudget.Controls.Add(Me.lblBudgetSetting)
        Me.bpnlBudget.Controls.Add(Me.lblBudgetPlan)
        Me.bpnlBudget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBudget.Location = New System.Drawing.Point(3, 3)
        Me.bpnlBudget.Name = "bpnlBudget"
        Me.bpnlBudget.Size = New System.Drawing.Size(636, 238)
        Me.bpnlBudget.TabIndex = 0
        '
        'cboBudgetJrActual2
        '
        Me.cboBudgetJrActual2.AddFormDescription = Nothing
        Me.cboBudgetJrActual2.AddFormName = Nothing
        Me.cboBudgetJrActual2.AllowTextValidating = True
        Me.cboBudgetJrActual2.assemblyName = Nothing
        Me.cboBudgetJrActual2.BackColor = System.Drawing.Color.Transparent
        Me.cboBudgetJrActual2.ConnectionString = Nothing
        Me.cboBudgetJrActual2.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBudgetJrActual2.DecimalPoint = 0
        Me.cboBudgetJrActual2.IncludeField = Nothing
        Me.cboBudgetJrActual2.IncludeID = False
        Me.cboBudgetJrActual2.Location = New System.Drawing.Point(237, 85)
        Me.cboBudgetJrActual2.LookupDataBinding = Nothing
        Me.cboBudgetJrActual2.MaxLength = Nothing
        Me.cboBudgetJrActual2.Name = "cboBudgetJrActual2"
        Me.cboBudgetJrActual2.OrderBy = Nothing
        Me.cboBudgetJrActual2.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBudgetJrActual2.ReturnValue = Nothing
        Me.cboBudgetJrActual2.RowsPerPage = Nothing
        Me.cboBudgetJrActual2.SetQuerry = Nothing
        Me.cboBudgetJrActual2.Size = New System.Drawing.Size(310, 21)
        Me.cboBudgetJrActual2.StarRankingField = Nothing
        Me.cboBudgetJrActual2.TabIndex = 8
        Me.cboBudgetJrActual2.WhereClause = Nothing
        '
        'lblBudgetJrActual2
        '
        Me.lblBudgetJrActual2.AutoSize = True
        Me.lblBudgetJrActual2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBudgetJrActual2.Location = New System.Drawing.Point(22, 87)
        Me.lblBudgetJrActual2.Name = "lblBudgetJrActual2"
        Me.lblBudgetJrActual2.Size = New System.Drawing.Size(149, 15)
        Me.lblBudgetJrActual2.TabIndex = 7
        Me.lblBudgetJrActual2.Text = "Journal for Actual Result 2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cboBudgetJrActual1
        '
        Me.cboBudgetJrActual1.AddFormDescription = Nothing
        Me.cboBudgetJrActual1.AddFormName = Nothing
        Me.cboBudgetJrActual1.AllowTextValidating = True
        Me.cboBudgetJrActual1.assemblyName = Nothing
        Me.cboBudgetJrActual1.BackColor = System.Drawing.Color.Transparent
        Me.cboBudgetJrActual1.ConnectionString = Nothing
        Me.cboBudgetJrActual1.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBudgetJrActual1.DecimalPoint = 0
        Me.cboBudgetJrActual1.IncludeField = Nothing
        Me.cboBudgetJrActual1.IncludeID = False
        Me.cboBudgetJrActual1.Location = New System.Drawing.Point(237, 56)
        Me.cboBudgetJrActual1.LookupDataBinding = Nothing
        Me.cboBudgetJrActual1.MaxLength = Nothing
        Me.cboBudgetJrActual1.Name = "cboBudgetJrActual1"
        Me.cboBudgetJrActual1.OrderBy = Nothing
        Me.cboBudgetJrActual1.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBudgetJrActual1.ReturnValue = Nothing
        Me.cboBudgetJrActual1.RowsPerPage = Nothing
        Me.cboBudgetJrActual1.SetQuerry = Nothing
        Me.cboBudgetJrActual1.Size = New System.Drawing.Size(310, 21)
        Me.cboBudgetJrActual1.StarRankingField = Nothing
        Me.cboBudgetJrActual1.TabIndex = 6
        Me.cboBudgetJrActual1.WhereClause = Nothing
        '
        'lblBudgetJrActual1
        '
        Me.lblBudgetJrActual1.AutoSize = True
        Me.lblBudgetJrActual1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBudgetJrActual1.Location = New System.Drawing.Point(22, 58)
        Me.lblBudgetJrActual1.Name = "lblBudgetJrActual1"
        Me.lblBudgetJrActual1.Size = New System.Drawing.Size(149, 15)
        Me.lblBudgetJrActual1.TabIndex = 5
        Me.lblBudgetJrActual1.Text = "Journal for Actual Result 1"
        '
        'lblBudgetSettingLine
        '
        Me.lblBudgetSettingLine.AutoSize = True
        Me.lblBudgetSettingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblBudgetSettingLine.Location = New System.Drawing.Point(120, 6)
        Me.lblBudgetSettingLine.Name = "lblBudgetSettingLine"
        Me.lblBudgetSettingLine.Size = New System.Drawing.Size(475, 13)
        Me.lblBudgetSettingLine.TabIndex = 2
        Me.lblBudgetSettingLine.Text = "______________________________________________________________________________"
        '
        'lblBudgetSetting
        '
        Me.lblBudgetSetting.AutoSize = True
        Me.lblBudgetSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBudgetSetting.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblBudgetSetting.Location = New System.Drawing.Point(5, 7)
        Me.lblBudgetSetting.Name = "lblBudgetSetting"
        Me.lblBudgetSetting.Size = New System.Drawing.Size(101, 15)
        Me.lblBudgetSetting.TabIndex = 1
        Me.lblBudgetSetting.Text = "Budget Setting"
        '
        'TabCashFlow
        '
        Me.TabCashFlow.Controls.Add(Me.bpnlCashFlow)
        Me.TabCashFlow.Location = New System.Drawing.Point(4, 22)
        Me.TabCashFlow.Name = "TabCashFlow"
        Me.TabCashFlow.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCashFlow.Size = New System.Drawing.Size(642, 244)
        Me.TabCashFlow.TabIndex = 3
        Me.TabCashFlow.Tag = "2"
        Me.TabCashFlow.Text = "Cash Flow Setting"
        Me.TabCashFlow.UseVisualStyleBackColor = True
        '
        'bpnlCashFlow
        '
        Me.bpnlCashFlow.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCashFlow.Controls.Add(Me.lbCFlTranxExcludeText)
        Me.bpnlCashFlow.Controls.Add(Me.pnlPrimaryCFInterco)
        Me.bpnlCashFlow.Controls.Add(Me.cboCFMethod)
        Me.bpnlCashFlow.Controls.Add(Me.lblCFMethod)
        Me.bpnlCashFlow.Controls.Add(Me.lblCFSettingLine)
        Me.bpnlCashFlow.Controls.Add(Me.lblCFSetting)
        Me.bpnlCashFlow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCashFlow.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCashFlow.Name = "bpnlCashFlow"
        Me.bpnlCashFlow.Size = New System.Drawing.Size(636, 238)
        Me.bpnlCashFlow.TabIndex = 0
        '
        'lbCFlTranxExcludeText
        '
        Me.lbCFlTranxExcludeText.AutoSize = True
        Me.lbCFlTranxExcludeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCFlTranxExcludeText.Location = New System.Drawing.Point(22, 61)
        Me.lbCFlTranxExcludeText.Name = "lbCFlTranxExcludeText"
        Me.lbCFlTranxExcludeText.Size = New System.Drawing.Size(401, 15)
        Me.lbCFlTranxExcludeText.TabIndex = 1
        Me.lbCFlTranxExcludeText.Text = "Tick to exclude cash flow transaction with the following Interco CF Setting"
        '
        'pnlPrimaryCFInterco
        '
        Me.pnlPrimaryCFInterco.Controls.Add(Me.lblPrimaryCFInterCo)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryIntercoCF6)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryIntercoCF1)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryIntercoCF3)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryIntercoCF2)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryIntercoCF9)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryIntercoCF4)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryIntercoCF8)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryIntercoCF5)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryIntercoCF7)
        Me.pnlPrimaryCFInterco.Controls.Add(Me.chkPrimaryCFExcludeAll)
        Me.pnlPrimaryCFInterco.Location = New System.Drawing.Point(8, 83)
        Me.pnlPrimaryCFInterco.Name = "pnlPrimaryCFInterco"
        Me.pnlPrimaryCFInterco.Size = New System.Drawing.Size(613, 77)
        Me.pnlPrimaryCFInterco.TabIndex = 5
        '
        'lblPrimaryCFInterCo
        '
        Me.lblPrimaryCFInterCo.AutoSize = True
        Me.lblPrimaryCFInterCo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrimaryCFInterCo.Location = New System.Drawing.Point(14, 6)
        Me.lblPrimaryCFInterCo.Name = "lblPrimaryCFInterCo"
        Me.lblPrimaryCFInterCo.Size = New System.Drawing.Size(280, 15)
        Me.lblPrimaryCFInterCo.TabIndex = 1
        Me.lblPrimaryCFInterCo.Text = "Primary Reporting Group / Entity Interco CF Setting"
        '
        'chkPrimaryIntercoCF6
        '
        Me.chkPrimaryIntercoCF6.AutoSize = True
        Me.chkPrimaryIntercoCF6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryIntercoCF6.Location = New System.Drawing.Point(320, 50)
        Me.chkPrimaryIntercoCF6.Name = "chkPrimaryIntercoCF6"
        Me.chkPrimaryIntercoCF6.Size = New System.Drawing.Size(81, 17)
        Me.chkPrimaryIntercoCF6.TabIndex = 8
        Me.chkPrimaryIntercoCF6.Text = "Interco CF6"
        Me.chkPrimaryIntercoCF6.UseVisualStyleBackColor = True
        '
        'chkPrimaryIntercoCF1
        '
        Me.chkPrimaryIntercoCF1.AutoSize = True
        Me.chkPrimaryIntercoCF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryIntercoCF1.Location = New System.Drawing.Point(140, 29)
        Me.chkPrimaryIntercoCF1.Name = "chkPrimaryIntercoCF1"
        Me.chkPrimaryIntercoCF1.Size = New System.Drawing.Size(81, 17)
        Me.chkPrimaryIntercoCF1.TabIndex = 3
        Me.chkPrimaryIntercoCF1.Text = "Interco CF1"
        Me.chkPrimaryIntercoCF1.UseVisualStyleBackColor = True
        '
        'chkPrimaryIntercoCF3
        '
        Me.chkPrimaryIntercoCF3.AutoSize = True
        Me.chkPrimaryIntercoCF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryIntercoCF3.Location = New System.Drawing.Point(230, 29)
        Me.chkPrimaryIntercoCF3.Name = "chkPrimaryIntercoCF3"
        Me.chkPrimaryIntercoCF3.Size = New System.Drawing.Size(81, 17)
        Me.chkPrimaryIntercoCF3.TabIndex = 5
        Me.chkPrimaryIntercoCF3.Text = "Interco CF3"
        Me.chkPrimaryIntercoCF3.UseVisualStyleBackColor = True
        '
        'chkPrimaryIntercoCF2
        '
        Me.chkPrimaryIntercoCF2.AutoSize = True
        Me.chkPrimaryIntercoCF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryIntercoCF2.Location = New System.Drawing.Point(140, 50)
        Me.chkPrimaryIntercoCF2.Name = "chkPrimaryIntercoCF2"
        Me.chkPrimaryIntercoCF2.Size = New System.Drawing.Size(81, 17)
        Me.chkPrimaryIntercoCF2.TabIndex = 4
        Me.chkPrimaryIntercoCF2.Text = "Interco CF2"
        Me.chkPrimaryIntercoCF2.UseVisualStyleBackColor = True
        '
        'chkPrimaryIntercoCF9
        '
        Me.chkPrimaryIntercoCF9.AutoSize = True
        Me.chkPrimaryIntercoCF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryIntercoCF9.Location = New System.Drawing.Point(500, 29)
        Me.chkPrimaryIntercoCF9.Name = "chkPrimaryIntercoCF9"
        Me.chkPrimaryIntercoCF9.Size = New System.Drawing.Size(81, 17)
        Me.chkPrimaryIntercoCF9.TabIndex = 11
        Me.chkPrimaryIntercoCF9.Text = "Interco CF9"
        Me.chkPrimaryIntercoCF9.UseVisualStyleBackColor = True
        '
        'chkPrimaryIntercoCF4
        '
        Me.chkPrimaryIntercoCF4.AutoSize = True
        Me.chkPrimaryIntercoCF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryIntercoCF4.Location = New System.Drawing.Point(230, 50)
        Me.chkPrimaryIntercoCF4.Name = "chkPrimaryIntercoCF4"
        Me.chkPrimaryIntercoCF4.Size = New System.Drawing.Size(81, 17)
        Me.chkPrimaryIntercoCF4.TabIndex = 6
        Me.chkPrimaryIntercoCF4.Text = "Interco CF4"
        Me.chkPrimaryIntercoCF4.UseVisualStyleBackColor = True
        '
        'chkPrimaryIntercoCF8
        '
        Me.chkPrimaryIntercoCF8.AutoSize = True
        Me.chkPrimaryIntercoCF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryIntercoCF8.Location = New System.Drawing.Point(410, 50)
        Me.chkPrimaryIntercoCF8.Name = "chkPrimaryIntercoCF8"
        Me.chkPrimaryIntercoCF8.Size = New System.Drawing.Size(81, 17)
        Me.chkPrimaryIntercoCF8.TabIndex = 10
        Me.chkPrimaryIntercoCF8.Text = "Interco CF8"
        Me.chkPrimaryIntercoCF8.UseVisualStyleBackColor = True
        '
        'chkPrimaryIntercoCF5
        '
        Me.chkPrimaryIntercoCF5.AutoSize = True
        Me.chkPrimaryIntercoCF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryIntercoCF5.Location = New System.Drawing.Point(320, 29)
        Me.chkPrimaryIntercoCF5.Name = "chkPrimaryIntercoCF5"
        Me.chkPrimaryIntercoCF5.Size = New System.Drawing.Size(81, 17)
        Me.chkPrimaryIntercoCF5.TabIndex = 7
        Me.chkPrimaryIntercoCF5.Text = "Interco CF5"
        Me.chkPrimaryIntercoCF5.UseVisualStyleBackColor = True
        '
        'chkPrimaryIntercoCF7
        '
        Me.chkPrimaryIntercoCF7.AutoSize = True
        Me.chkPrimaryIntercoCF7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryIntercoCF7.Location = New System.Drawing.Point(410, 29)
        Me.chkPrimaryIntercoCF7.Name = "chkPrimaryIntercoCF7"
        Me.chkPrimaryIntercoCF7.Size = New System.Drawing.Size(81, 17)
        Me.chkPrimaryIntercoCF7.TabIndex = 9
        Me.chkPrimaryIntercoCF7.Text = "Interco CF7"
        Me.chkPrimaryIntercoCF7.UseVisualStyleBackColor = True
        '
        'chkPrimaryCFExcludeAll
        '
        Me.chkPrimaryCFExcludeAll.AutoSize = True
        Me.chkPrimaryCFExcludeAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryCFExcludeAll.Location = New System.Drawing.Point(53, 29)
        Me.chkPrimaryCFExcludeAll.Name = "chkPrimaryCFExcludeAll"
        Me.chkPrimaryCFExcludeAll.Size = New System.Drawing.Size(78, 17)
        Me.chkPrimaryCFExcludeAll.TabIndex = 2
        Me.chkPrimaryCFExcludeAll.Text = "Exclude All"
        Me.chkPrimaryCFExcludeAll.UseVisualStyleBackColor = True
        '
        'cboCFMethod
        '
        Me.cboCFMethod.AddFormDescription = Nothing
        Me.cboCFMethod.AddFormName = Nothing
        Me.cboCFMethod.AllowTextValidating = True
        Me.cboCFMethod.assemblyName = Nothing
        Me.cboCFMethod.BackColor = System.Drawing.Color.Transparent
        Me.cboCFMethod.ConnectionString = Nothing
        Me.cboCFMethod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFMethod.DecimalPoint = 0
        Me.cboCFMethod.IncludeField = Nothing
        Me.cboCFMethod.IncludeID = False
        Me.cboCFMethod.Location = New System.Drawing.Point(237, 27)
        Me.cboCFMethod.LookupDataBinding = Nothing
        Me.cboCFMethod.MaxLength = Nothing
        Me.cboCFMethod.Name = "cboCFMethod"
        Me.cboCFMethod.OrderBy = Nothing
        Me.cboCFMethod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFMethod.ReturnValue = Nothing
        Me.cboCFMethod.RowsPerPage = Nothing
        Me.cboCFMethod.SetQuerry = Nothing
        Me.cboCFMethod.Size = New System.Drawing.Size(310, 21)
        Me.cboCFMethod.StarRankingField = Nothing
        Me.cboCFMethod.TabIndex = 4
        Me.cboCFMethod.WhereClause = Nothing
        '
        'lblCFMethod
        '
        Me.lblCFMethod.AutoSize = True
        Me.lblCFMethod.BackColor = System.Drawing.Color.Transparent
        Me.lblCFMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFMethod.Location = New System.Drawing.Point(22, 31)
        Me.lblCFMethod.Name = "lblCFMethod"
        Me.lblCFMethod.Size = New System.Drawing.Size(109, 15)
        Me.lblCFMethod.TabIndex = 3
        Me.lblCFMethod.Text = "Cash Flow Method"
        '
        'lblCFSettingLine
        '
        Me.lblCFSettingLine.AutoSize = True
        Me.lblCFSettingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCFSettingLine.Location = New System.Drawing.Point(136, 6)
        Me.lblCFSettingLine.Name = "lblCFSettingLine"
        Me.lblCFSettingLine.Size = New System.Drawing.Size(475, 13)
        Me.lblCFSettingLine.TabIndex = 2
        Me.lblCFSettingLine.Text = "______________________________________________________________________________"
        '
        'lblCFSetting
        '
        Me.lblCFSetting.AutoSize = True
        Me.lblCFSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFSetting.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFSetting.Location = New System.Drawing.Point(5, 7)
        Me.lblCFSetting.Name = "lblCFSetting"
        Me.lblCFSetting.Size = New System.Drawing.Size(122, 15)
        Me.lblCFSetting.TabIndex = 1
        Me.lblCFSetting.Text = "Cash Flow Setting"
        '
        'TabNTFS
        '
        Me.TabNTFS.Controls.Add(Me.bpnlNTFS)
        Me.TabNTFS.Location = New System.Drawing.Point(4, 22)
        Me.TabNTFS.Name = "TabNTFS"
        Me.TabNTFS.Padding = New System.Windows.Forms.Padding(3)
        Me.TabNTFS.Size = New System.Drawing.Size(642, 244)
        Me.TabNTFS.TabIndex = 4
        Me.TabNTFS.Tag = "3"
        Me.TabNTFS.Text = "NTFS Setting"
        Me.TabNTFS.UseVisualStyleBackColor = True
        '
        'bpnlNTFS
        '
        Me.bpnlNTFS.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlNTFS.Controls.Add(Me.chkNTFSSelectAll)
        Me.bpnlNTFS.Controls.Add(Me.dgvNTFS)
        Me.bpnlNTFS.Controls.Add(Me.lblNTFSSettingLine)
        Me.bpnlNTFS.Controls.Add(Me.lblNTFSSetting)
        Me.bpnlNTFS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlNTFS.Location = New System.Drawing.Point(3, 3)
        Me.bpnlNTFS.Name = "bpnlNTFS"
        Me.bpnlNTFS.Size = New System.Drawing.Size(636, 238)
        Me.bpnlNTFS.TabIndex = 1
        '
        'chkNTFSSelectAll
        '
        Me.chkNTFSSelectAll.AutoSize = True
        Me.chkNTFSSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.chkNTFSSelectAll.Location = New System.Drawing.Point(545, 23)
        Me.chkNTFSSelectAll.Name = "chkNTFSSelectAll"
        Me.chkNTFSSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkNTFSSelectAll.TabIndex = 3
        Me.chkNTFSSelectAll.Text = "Select All"
        Me.chkNTFSSelectAll.UseVisualStyleBackColor = False
        '
        'dgvNTFS
        '
        Me.dgvNTFS.AllowUserToDeleteRows = False
        Me.dgvNTFS.AllowUserToResizeColumns = False
        Me.dgvNTFS.AllowUserToResizeRows = False
        Me.dgvNTFS.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvNTFS.BackgroundColor = System.Drawing.Color.White
        Me.dgvNTFS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNTFS.DataGridContextMenu = False
        Me.dgvNTFS.Location = New System.Drawing.Point(8, 44)
        Me.dgvNTFS.Name = "dgvNTFS"
        Me.dgvNTFS.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvNTFS.Size = New System.Drawing.Size(609, 188)
        Me.dgvNTFS.TabIndex = 4
        '
        'lblNTFSSettingLine
        '
        Me.lblNTFSSettingLine.AutoSize = True
        Me.lblNTFSSettingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblNTFSSettingLine.Location = New System.Drawing.Point(120, 6)
        Me.lblNTFSSettingLine.Name = "lblNTFSSettingLine"
        Me.lblNTFSSettingLine.Size = New System.Drawing.Size(475, 13)
        Me.lblNTFSSettingLine.TabIndex = 2
        Me.lblNTFSSettingLine.Text = "______________________________________________________________________________"
        '
        'lblNTFSSetting
        '
        Me.lblNTFSSetting.AutoSize = True
        Me.lblNTFSSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNTFSSetting.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblNTFSSetting.Location = New System.Drawing.Point(5, 7)
        Me.lblNTFSSetting.Name = "lblNTFSSetting"
        Me.lblNTFSSetting.Size = New System.Drawing.Size(91, 15)
        Me.lblNTFSSetting.TabIndex = 1
        Me.lblNTFSSetting.Text = "NTFS Setting"
        '
        'TabInterCo
        '
        Me.TabInterCo.Controls.Add(Me.bpnlInterCo)
        Me.TabInterCo.Location = New System.Drawing.Point(4, 22)
        Me.TabInterCo.Name = "TabInterCo"
        Me.TabInterCo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabInterCo.Size = New System.Drawing.Size(642, 244)
        Me.TabInterCo.TabIndex = 5
        Me.TabInterCo.Tag = "4"
        Me.TabInterCo.Text = "InterCo Setting"
        Me.TabInterCo.UseVisualStyleBackColor = True
        '
        'bpnlInterCo
        '
        Me.bpnlInterCo.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlInterCo.Controls.Add(Me.chkInterCoExcludeGrpJr)
        Me.bpnlInterCo.Controls.Add(Me.lblInterCoSettingLine)
        Me.bpnlInterCo.Controls.Add(Me.lblInterCoSetting)
        Me.bpnlInterCo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlInterCo.Location = New System.Drawing.Point(3, 3)
        Me.bpnlInterCo.Name = "bpnlInterCo"
        Me.bpnlInterCo.Size = New System.Drawing.Size(636, 238)
        Me.bpnlInterCo.TabIndex = 1
        '
        'chkInterCoExcludeGrpJr
        '
        Me.chkInterCoExcludeGrpJr.AutoSize = True
        Me.chkInterCoExcludeGrpJr.BackColor = System.Drawing.Color.Transparent
        Me.chkInterCoExcludeGrpJr.Location = New System.Drawing.Point(25, 35)
        Me.chkInterCoExcludeGrpJr.Name = "chkInterCoExcludeGrpJr"
        Me.chkInterCoExcludeGrpJr.Size = New System.Drawing.Size(160, 17)
        Me.chkInterCoExcludeGrpJr.TabIndex = 3
        Me.chkInterCoExcludeGrpJr.Text = "Exclude Group Journal Entry"
        Me.chkInterCoExcludeGrpJr.UseVisualStyleBackColor = False
        '
        'lblInterCoSettingLine
        '
        Me.lblInterCoSettingLine.AutoSize = True
        Me.lblInterCoSettingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblInterCoSettingLine.Location = New System.Drawing.Point(120, 6)
        Me.lblInterCoSettingLine.Name = "lblInterCoSettingLine"
        Me.lblInterCoSettingLine.Size = New System.Drawing.Size(475, 13)
        Me.lblInterCoSettingLine.TabIndex = 2
        Me.lblInterCoSettingLine.Text = "______________________________________________________________________________"
        '
        'lblInterCoSetting
        '
        Me.lblInterCoSetting.AutoSize = True
        Me.lblInterCoSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterCoSetting.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblInterCoSetting.Location = New System.Drawing.Point(5, 7)
        Me.lblInterCoSetting.Name = "lblInterCoSetting"
        Me.lblInterCoSetting.Size = New System.Drawing.Size(102, 15)
        Me.lblInterCoSetting.TabIndex = 1
        Me.lblInterCoSetting.Text = "InterCo Setting"
        '
        'TabJr
        '
        Me.TabJr.Controls.Add(Me.bpnlJr)
        Me.TabJr.Location = New System.Drawing.Point(4, 22)
        Me.TabJr.Name = "TabJr"
        Me.TabJr.Padding = New System.Windows.Forms.Padding(3)
        Me.TabJr.Size = New System.Drawing.Size(642, 244)
        Me.TabJr.TabIndex = 6
        Me.TabJr.Tag = "5"
        Me.TabJr.Text = "Journal Setting"
        Me.TabJr.UseVisualStyleBackColor = True
        '
        'bpnlJr
        '
        Me.bpnlJr.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlJr.Controls.Add(Me.chkExcludeAutoReversal)
        Me.bpnlJr.Controls.Add(Me.chkChangePLDivtoRE)
        Me.bpnlJr.Controls.Add(Me.lblJrSettingLine)
        Me.bpnlJr.Controls.Add(Me.lblJrSetting)
        Me.bpnlJr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlJr.Location = New System.Drawing.Point(3, 3)
        Me.bpnlJr.Name = "bpnlJr"
        Me.bpnlJr.Size = New System.Drawing.Size(636, 238)
        Me.bpnlJr.TabIndex = 1
        '
        'chkExcludeAutoReversal
        '
        Me.chkExcludeAutoReversal.AutoSize = True
        Me.chkExcludeAutoReversal.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeAutoReversal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeAutoReversal.Location = New System.Drawing.Point(25, 35)
        Me.chkExcludeAutoReversal.Name = "chkExcludeAutoReversal"
        Me.chkExcludeAutoReversal.Size = New System.Drawing.Size(242, 17)
        Me.chkExcludeAutoReversal.TabIndex = 3
        Me.chkExcludeAutoReversal.TabStop = False
        Me.chkExcludeAutoReversal.Text = "Exclude Journal and its Auto Reversal Journal"
        Me.chkExcludeAutoReversal.UseVisualStyleBackColor = False
        '
        'chkChangePLDivtoRE
        '
        Me.chkChangePLDivtoRE.AutoSize = True
        Me.chkChangePLDivtoRE.BackColor = System.Drawing.Color.Transparent
        Me.chkChangePLDivtoRE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkChangePLDivtoRE.Location = New System.Drawing.Point(25, 60)
        Me.chkChangePLDivtoRE.Name = "chkChangePLDivtoRE"
        Me.chkChangePLDivtoRE.Size = New System.Drawing.Size(353, 17)
        Me.chkChangePLDivtoRE.TabIndex = 4
        Me.chkChangePLDivtoRE.TabStop = False
        Me.chkChangePLDivtoRE.Text = "Change past year's SOPL items and dividends into Retained Earnings"
        Me.chkChangePLDivtoRE.UseVisualStyleBackColor = False
        '
        'lblJrSettingLine
        '
        Me.lblJrSettingLine.AutoSize = True
        Me.lblJrSettingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblJrSettingLine.Location = New System.Drawing.Point(120, 6)
        Me.lblJrSettingLine.Name = "lblJrSettingLine"
        Me.lblJrSettingLine.Size = New System.Drawing.Size(475, 13)
        Me.lblJrSettingLine.TabIndex = 2
        Me.lblJrSettingLine.Text = "______________________________________________________________________________"
        '
        'lblJrSetting
        '
        Me.lblJrSetting.AutoSize = True
        Me.lblJrSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJrSetting.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJrSetting.Location = New System.Drawing.Point(5, 7)
        Me.lblJrSetting.Name = "lblJrSetting"
        Me.lblJrSetting.Size = New System.Drawing.Size(104, 15)
        Me.lblJrSetting.TabIndex = 1
        Me.lblJrSetting.Text = "Journal Setting"
        '
        'M_DataExtractExport_TemptSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 571)
        Me.Name = "M_DataExtractExport_TemptSetup"
        Me.Text = "M_DataExtractExport_TemptSetup"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabSetting.ResumeLayout(False)
        Me.TabSegment.ResumeLayout(False)
        Me.bpnlSegment.ResumeLayout(False)
        Me.bpnlSegment.PerformLayout()
        Me.TabBudget.ResumeLayout(False)
        Me.bpnlBudget.ResumeLayout(False)
        Me.bpnlBudget.PerformLayout()
        Me.TabCashFlow.ResumeLayout(False)
        Me.bpnlCashFlow.ResumeLayout(False)
        Me.bpnlCashFlow.PerformLayout()
        Me.pnlPrimaryCFInterco.ResumeLayout(False)
        Me.pnlPrimaryCFInterco.PerformLayout()
        Me.TabNTFS.ResumeLayout(False)
        Me.bpnlNTFS.ResumeLayout(False)
        Me.bpnlNTFS.PerformLayout()
        CType(Me.dgvNTFS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabInterCo.ResumeLayout(False)
        Me.bpnlInterCo.ResumeLayout(False)
        Me.bpnlInterCo.PerformLayout()
        Me.TabJr.ResumeLayout(False)
        Me.bpnlJr.ResumeLayout(False)
        Me.bpnlJr.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
