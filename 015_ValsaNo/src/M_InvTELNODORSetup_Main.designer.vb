Imports DrateTix
Partial Class M_InvTELNODORSetup_Main
    Inherits bsForm

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cboBuyingEntity = New DrateTix.FMerge_LookUp()
        Me.lbBuyinglEntity = New System.Windows.Forms.Label()
        Me.cboSellingEntity = New DrateTix.FMerge_LookUp()
        Me.lblSellingEntity = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.txtDesc = New DrateTix.FMerge_TextBox()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.tabAdvanceInterco = New System.Windows.Forms.TabControl()
        Me.TabAccAmtSetup = New System.Windows.Forms.TabPage()
        Me.bpnlAccAmtSetup = New VbPowerPack.BlendPanel()
        Me.lblEffectiveTaxRate = New System.Windows.Forms.Label()
        Me.lblTaxExpRealisation = New System.Windows.Forms.Label()
        Me.cboTaxExpRealisation = New DrateTix.FMerge_LookUp()
        Me.txtDeferTax = New DrateTix.FMerge_NumberBox()
        Me.lblUnrealProfReconBF = New System.Windows.Forms.Label()
        Me.txtUnrealProf = New DrateTix.FMerge_NumberBox()
        Me.lblAccProjectCostBf = New System.Windows.Forms.Label()
        Me.lblEstProjectCostBf = New System.Windows.Forms.Label()
        Me.lblAccProjectSalesBf = New System.Windows.Forms.Label()
        Me.lblEstProjectValaueBf = New System.Windows.Forms.Label()
        Me.lblOpeningBal = New System.Windows.Forms.Label()
        Me.txtUnrealProfReconBF = New DrateTix.FMerge_NumberBox()
        Me.txtAccProjectCostBf = New DrateTix.FMerge_NumberBox()
        Me.txtEstProjectCostBf = New DrateTix.FMerge_NumberBox()
        Me.txtAccProjectSalesBf = New DrateTix.FMerge_NumberBox()
        Me.txtEstProjectValueBf = New DrateTix.FMerge_NumberBox()
        Me.lblPropDevCostDescLine = New System.Windows.Forms.Label()
        Me.cboTaxExp = New DrateTix.FMerge_LookUp()
        Me.cboDeferTax = New DrateTix.FMerge_LookUp()
        Me.cboTaxRateCategory = New DrateTix.FMerge_LookUp()
        Me.cboUnrealProf = New DrateTix.FMerge_LookUp()
        Me.lblTaxExp = New System.Windows.Forms.Label()
        Me.lblDeferTax = New System.Windows.Forms.Label()
        Me.lblTaxCategory = New System.Windows.Forms.Label()
        Me.cboPurchaseOriCost = New DrateTix.FMerge_LookUp()
        Me.cboSales = New DrateTix.FMerge_LookUp()
        Me.lblPurchaseOriCost = New System.Windows.Forms.Label()
        Me.lblPropDevCostDesc = New System.Windows.Forms.Label()
        Me.lblSalesDisposalProceed = New System.Windows.Forms.Label()
        Me.lblUnrealProf = New System.Windows.Forms.Label()
        Me.TabTranx = New System.Windows.Forms.TabPage()
        Me.bpnlTranx = New VbPowerPack.BlendPanel()
        Me.BPanelTranx = New VbPowerPack.BlendPanel()
        Me.lblInfoTranx = New System.Windows.Forms.Label()
        Me.picBoxTranxInfo = New System.Windows.Forms.PictureBox()
        Me.btnTranxLastYear = New System.Windows.Forms.Button()
        Me.btnTranxNextYear = New System.Windows.Forms.Button()
        Me.btnTranxFirstYear = New System.Windows.Forms.Button()
        Me.btnTranxPrevYear = New System.Windows.Forms.Button()
        Me.cboTranxYearFilter = New DrateTix.FMerge_LookUp()
        Me.lblTransactionLine = New System.Windows.Forms.Label()
        Me.lblTransaction = New System.Windows.Forms.Label()
        Me.dgvTranx = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabSales = New System.Windows.Forms.TabPage()
        Me.bpnlSales = New VbPowerPack.BlendPanel()
        Me.btnSalesLastYear = New System.Windows.Forms.Button()
        Me.btnSalesNextYear = New System.Windows.Forms.Button()
        Me.btnSalesFirstYear = New System.Windows.Forms.Button()
        Me.btnSalesPrevYear = New System.Windows.Forms.Button()
        Me.cboSalesYearFilter = New DrateTix.FMerge_LookUp()
        Me.lblProjectSalesLine = New System.Windows.Forms.Label()
        Me.lblProjectSales = New System.Windows.Forms.Label()
        Me.dgvSales = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabCosts = New System.Windows.Forms.TabPage()
        Me.bpnlCost = New VbPowerPack.BlendPanel()
        Me.btnCostLastYear = New System.Windows.Forms.Button()
        Me.btnCostNextYear = New System.Windows.Forms.Button()
        Me.btnCostFirstYear = New System.Windows.Forms.Button()
        Me.btnCostPrevYear = New System.Windows.Forms.Button()
        Me.cboCostYearFilter = New DrateTix.FMerge_LookUp()
        Me.lblProjectCostLine = New System.Windows.Forms.Label()
        Me.lblProjectCost = New System.Windows.Forms.Label()
        Me.dgvCost = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabUnrealProf = New System.Windows.Forms.TabPage()
        Me.bpnlUnrealProf = New VbPowerPack.BlendPanel()
        Me.btnUnrealProfLastYear = New System.Windows.Forms.Button()
        Me.btnUnrealProfNextYear = New System.Windows.Forms.Button()
        Me.btnUnrealProfFirstYear = New System.Windows.Forms.Button()
        Me.btnUnrealProfPrevYear = New System.Windows.Forms.Button()
        Me.cboUnrealProfYearFilter = New DrateTix.FMerge_LookUp()
        Me.lblUnrealProfRecognizedLine = New System.Windows.Forms.Label()
        Me.lblUnrealProfRecognized = New System.Windows.Forms.Label()
        Me.dgvUnrealProf = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabDTA = New System.Windows.Forms.TabPage()
        Me.bpnlDTA = New VbPowerPack.BlendPanel()
        Me.BPanelDTA = New VbPowerPack.BlendPanel()
        Me.lblInfoDTA = New System.Windows.Forms.Label()
        Me.picBoxDTAInfo = New System.Windows.Forms.PictureBox()
        Me.btnDTALastYear = New System.Windows.Forms.Button()
        Me.btnDTANextYear = New System.Windows.Forms.Button()
        Me.btnDTAFirstYear = New System.Windows.Forms.Button()
        Me.btnDTAPrevYear = New System.Windows.Forms.Button()
        Me.cboDTAYearFilter = New DrateTix.FMerge_LookUp()
        Me.lblDeferredTaxAssetsLine = New System.Windows.Forms.Label()
        Me.lblDeferredTaxAssets = New System.Windows.Forms.Label()
        Me.dgvDTA = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabDisp = New System.Windows.Forms.TabPage()
        Me.bpnlDisp = New VbPowerPack.BlendPanel()
        Me.btnDispLastYear = New System.Windows.Forms.Button()
        Me.btnDispNextYear = New System.Windows.Forms.Button()
        Me.btnDispFirstYear = New System.Windows.Forms.Button()
        Me.btnDispPrevYear = New System.Windows.Forms.Button()
        Me.cboDispYearFilter = New DrateTix.FMerge_LookUp()
        Me.lblDisposalLine = New System.Windows.Forms.Label()
        Me.lblDisposal = New System.Windows.Forms.Label()
        Me.dgvDisp = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp()
        Me.lblInvestingCo = New System.Windows.Forms.Label()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.cboYear = New DrateTix.FMerge_LookUp()
        Me.cboLinkSetup = New DrateTix.FMerge_LookUp()
        Me.lblLinkSetup = New System.Windows.Forms.Label()
        Me.chkLinkSetup = New System.Windows.Forms.CheckBox()
        Me.chkCompleted = New System.Windows.Forms.CheckBox()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabAdvanceInterco.SuspendLayout()
        Me.TabAccAmtSetup.SuspendLayout()
        Me.bpnlAccAmtSetup.SuspendLayout()
        Me.TabTranx.SuspendLayout()
        Me.bpnlTranx.SuspendLayout()
        Me.BPanelTranx.SuspendLayout()
        CType(Me.picBoxTranxInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTranx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSales.SuspendLayout()
        Me.bpnlSales.SuspendLayout()
        CType(Me.dgvSales, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCosts.SuspendLayout()
        Me.bpnlCost.SuspendLayout()
        CType(Me.dgvCost, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabUnrealProf.SuspendLayout()
        Me.bpnlUnrealProf.SuspendLayout()
        CType(Me.dgvUnrealProf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDTA.SuspendLayout()
        Me.bpnlDTA.SuspendLayout()
        Me.BPanelDTA.SuspendLayout()
        CType(Me.picBoxDTAInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDTA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDisp.SuspendLayout()
        Me.bpnlDisp.SuspendLayout()
        CType(Me.dgvDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(934, 552)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(926, 526)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(926, 526)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.chkLinkSetup)
        Me.bpnlTabPage.Controls.Add(Me.cboLinkSetup)
        Me.bpnlTabPage.Controls.Add(Me.lblLinkSetup)
        Me.bpnlTabPage.Controls.Add(Me.chkCompleted)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.tabAdvanceInterco)
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.cboYear)
        Me.bpnlTabPage.Controls.Add(Me.lblYear)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboSellingEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblSellingEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboBuyingEntity)
        Me.bpnlTabPage.Controls.Add(Me.lbBuyinglEntity)
        Me.bpnlTabPage.Size = New System.Drawing.Size(920, 520)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lbBuyinglEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboBuyingEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSellingEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSellingEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabAdvanceInterco, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkCompleted, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLinkSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboLinkSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkLinkSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(920, 25)
        Me.tlbBsForm.TabIndex = 22
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(934, 552)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Adv Interco Tranx Setup - TELNODOR"
        Me.dgvSummary.AddFormName = "Adv Interco Tranx Setup - TELNODOR"
        Me.dgvSummary.DGVTitle = "Adv Interco Tranx Setup - TELNODOR"
        Me.dgvSummary.Size = New System.Drawing.Size(920, 520)
        '
        'cboBuyingEntity
        '
        Me.cboBuyingEntity.AddFormDescription = "Entity"
        Me.cboBuyingEntity.AddFormName = "M_Entity"
        Me.cboBuyingEntity.AllowTextValidating = True
        Me.cboBuyingEntity.assemblyName = "ObreRix"
        Me.cboBuyingEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboBuyingEntity.ConnectionString = Nothing
        Me.cboBuyingEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBuyingEntity.DecimalPoint = 0
        Me.cboBuyingEntity.IncludeField = Nothing
        Me.cboBuyingEntity.IncludeID = False
        Me.cboBuyingEntity.Location = New System.Drawing.Point(561, 28)
        Me.cboBuyingEntity.LookupDataBinding = Nothing
        Me.cboBuyingEntity.MaxLength = Nothing
        Me.cboBuyingEntity.Name = "cboBuyingEntity"
        Me.cboBuyingEntity.OrderBy = Nothing
        Me.cboBuyingEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBuyingEntity.ReturnValue = Nothing
        Me.cboBuyingEntity.RowsPerPage = 0
        Me.cboBuyingEntity.SetQuerry = Nothing
        Me.cboBuyingEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboBuyingEntity.StarRankingField = Nothing
        Me.cboBuyingEntity.TabIndex = 11
        Me.cboBuyingEntity.WhereClause = Nothing
        '
        'lbBuyinglEntity
        '
        Me.lbBuyinglEntity.AutoSize = True
        Me.lbBuyinglEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBuyinglEntity.Location = New System.Drawing.Point(467, 30)
        Me.lbBuyinglEntity.Name = "lbBuyinglEntity"
        Me.lbBuyinglEntity.Size = New System.Drawing.Size(76, 15)
        Me.lbBuyinglEntity.TabIndex = 10
        Me.lbBuyinglEntity.Text = "Buying Entity"
        '
        'cboSellingEntity
        '
        Me.cboSellingEntity.AddFormDescription = "Entity"
        Me.cboSellingEntity.AddFormName = "M_Entity"
        Me.cboSellingEntity.AllowTextValidating = True
        Me.cboSellingEntity.assemblyName = "ObreRix"
        Me.cboSellingEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboSellingEntity.ConnectionString = Nothing
        Me.cboSellingEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSellingEntity.DecimalPoint = 0
        Me.cboSellingEntity.IncludeField = Nothing
        Me.cboSellingEntity.IncludeID = False
        Me.cboSellingEntity.Location = New System.Drawing.Point(561, 51)
        Me.cboSellingEntity.LookupDataBinding = Nothing
        Me.cboSellingEntity.MaxLength = Nothing
        Me.cboSellingEntity.Name = "cboSellingEntity"
        Me.cboSellingEntity.OrderBy = Nothing
        Me.cboSellingEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSellingEntity.ReturnValue = Nothing
        Me.cboSellingEntity.RowsPerPage = 0
        Me.cboSellingEntity.SetQuerry = Nothing
        Me.cboSellingEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboSellingEntity.StarRankingField = Nothing
        Me.cboSellingEntity.TabIndex = 13
        Me.cboSellingEntity.WhereClause = Nothing
        '
        'lblSellingEntity
        '
        Me.lblSellingEntity.AutoSize = True
        Me.lblSellingEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSellingEntity.Location = New System.Drawing.Point(467, 54)
        Me.lblSellingEntity.Name = "lblSellingEntity"
        Me.lblSellingEntity.Size = New System.Drawing.Size(77, 15)
        Me.lblSellingEntity.TabIndex = 12
        Me.lblSellingEntity.Text = "Selling Entity"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Year"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.Enabled = False
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(561, 97)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(140, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 17
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(467, 100)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(78, 15)
        Me.lblPeriod.TabIndex = 16
        Me.lblPeriod.Text = "Setup Period"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(15, 30)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 1
        Me.lblCode.Text = "Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(106, 28)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 2
        Me.txtCode.Tag = "Code"
        '
        'txtDesc
        '
        Me.txtDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDesc.Location = New System.Drawing.Point(106, 51)
        Me.txtDesc.MaxLength = 100
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(280, 20)
        Me.txtDesc.TabIndex = 4
        Me.txtDesc.Tag = "Description"
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(15, 54)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 3
        Me.lblDesc.Text = "Description"
        '
        'tabAdvanceInterco
        '
        Me.tabAdvanceInterco.Controls.Add(Me.TabAccAmtSetup)
        Me.tabAdvanceInterco.Controls.Add(Me.TabTranx)
        Me.tabAdvanceInterco.Controls.Add(Me.TabSales)
        Me.tabAdvanceInterco.Controls.Add(Me.TabCosts)
        Me.tabAdvanceInterco.Controls.Add(Me.TabUnrealProf)
        Me.tabAdvanceInterco.Controls.Add(Me.TabDTA)
        Me.tabAdvanceInterco.Controls.Add(Me.TabDisp)
        Me.tabAdvanceInterco.Location = New System.Drawing.Point(5, 140)
        Me.tabAdvanceInterco.Name = "tabAdvanceInterco"
        Me.tabAdvanceInterco.SelectedIndex = 0
        Me.tabAdvanceInterco.Size = New System.Drawing.Size(910, 377)
        Me.tabAdvanceInterco.TabIndex = 21
        Me.tabAdvanceInterco.TabStop = False
        '
        'TabAccAmtSetup
        '
        Me.TabAccAmtSetup.Controls.Add(Me.bpnlAccAmtSetup)
        Me.TabAccAmtSetup.Location = New System.Drawing.Point(4, 22)
        Me.TabAccAmtSetup.Name = "TabAccAmtSetup"
        Me.TabAccAmtSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAccAmtSetup.Size = New System.Drawing.Size(902, 351)
        Me.TabAccAmtSetup.TabIndex = 1
        Me.TabAccAmtSetup.Text = "Acc Code & Open Bal"
        Me.TabAccAmtSetup.UseVisualStyleBackColor = True
        '
        'bpnlAccAmtSetup
        '
        Me.bpnlAccAmtSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblEffectiveTaxRate)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxExpRealisation)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxExpRealisation)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblUnrealProfReconBF)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtUnrealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblAccProjectCostBf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblEstProjectCostBf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblAccProjectSalesBf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblEstProjectValaueBf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblOpeningBal)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtUnrealProfReconBF)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtAccProjectCostBf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtEstProjectCostBf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtAccProjectSalesBf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtEstProjectValueBf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblPropDevCostDescLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxExp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxRateCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboUnrealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxExp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboPurchaseOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboSales)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblPurchaseOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblPropDevCostDesc)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSalesDisposalProceed)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblUnrealProf)
        Me.bpnlAccAmtSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAccAmtSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAccAmtSetup.Name = "bpnlAccAmtSetup"
        Me.bpnlAccAmtSetup.Size = New System.Drawing.Size(896, 345)
        Me.bpnlAccAmtSetup.TabIndex = 0
        '
        'lblEffectiveTaxRate
        '
        Me.lblEffectiveTaxRate.AutoSize = True
        Me.lblEffectiveTaxRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveTaxRate.Location = New System.Drawing.Point(700, 266)
        Me.lblEffectiveTaxRate.Name = "lblEffectiveTaxRate"
        Me.lblEffectiveTaxRate.Size = New System.Drawing.Size(176, 15)
        Me.lblEffectiveTaxRate.TabIndex = 26
        Me.lblEffectiveTaxRate.Text = "Effective Tax Rate : 100.0000%"
        '
        'lblTaxExpRealisation
        '
        Me.lblTaxExpRealisation.AutoSize = True
        Me.lblTaxExpRealisation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxExpRealisation.Location = New System.Drawing.Point(21, 319)
        Me.lblTaxExpRealisation.Name = "lblTaxExpRealisation"
        Me.lblTaxExpRealisation.Size = New System.Drawing.Size(220, 15)
        Me.lblTaxExpRealisation.TabIndex = 29
        Me.lblTaxExpRealisation.Text = "Tax Expenses (On Realisation of Profit)"
        '
        'cboTaxExpRealisation
        '
        Me.cboTaxExpRealisation.AddFormDescription = "COA Level Four"
        Me.cboTaxExpRealisation.AddFormName = "M_COA_LevelFour"
        Me.cboTaxExpRealisation.AllowTextValidating = True
        Me.cboTaxExpRealisation.assemblyName = "ObreRix"
        Me.cboTaxExpRealisation.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxExpRealisation.ConnectionString = Nothing
        Me.cboTaxExpRealisation.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxExpRealisation.DecimalPoint = 0
        Me.cboTaxExpRealisation.IncludeField = Nothing
        Me.cboTaxExpRealisation.IncludeID = False
        Me.cboTaxExpRealisation.Location = New System.Drawing.Point(281, 316)
        Me.cboTaxExpRealisation.LookupDataBinding = Nothing
        Me.cboTaxExpRealisation.MaxLength = Nothing
        Me.cboTaxExpRealisation.Name = "cboTaxExpRealisation"
        Me.cboTaxExpRealisation.OrderBy = Nothing
        Me.cboTaxExpRealisation.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxExpRealisation.ReturnValue = Nothing
        Me.cboTaxExpRealisation.RowsPerPage = 0
        Me.cboTaxExpRealisation.SetQuerry = Nothing
        Me.cboTaxExpRealisation.Size = New System.Drawing.Size(253, 21)
        Me.cboTaxExpRealisation.StarRankingField = Nothing
        Me.cboTaxExpRealisation.TabIndex = 30
        Me.cboTaxExpRealisation.WhereClause = Nothing
        '
        'txtDeferTax
        '
        Me.txtDeferTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtDeferTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDeferTax.DecimalPoint = 0
        Me.txtDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeferTax.Location = New System.Drawing.Point(573, 263)
        Me.txtDeferTax.Name = "txtDeferTax"
        Me.txtDeferTax.Size = New System.Drawing.Size(110, 21)
        Me.txtDeferTax.TabIndex = 25
        Me.txtDeferTax.Text = "0"
        Me.txtDeferTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUnrealProfReconBF
        '
        Me.lblUnrealProfReconBF.AutoSize = True
        Me.lblUnrealProfReconBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProfReconBF.Location = New System.Drawing.Point(21, 219)
        Me.lblUnrealProfReconBF.Name = "lblUnrealProfReconBF"
        Me.lblUnrealProfReconBF.Size = New System.Drawing.Size(183, 15)
        Me.lblUnrealProfReconBF.TabIndex = 19
        Me.lblUnrealProfReconBF.Text = "Unrealised Profit Recognised b/f"
        '
        'txtUnrealProf
        '
        Me.txtUnrealProf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtUnrealProf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtUnrealProf.DecimalPoint = 0
        Me.txtUnrealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnrealProf.Location = New System.Drawing.Point(573, 190)
        Me.txtUnrealProf.Name = "txtUnrealProf"
        Me.txtUnrealProf.Size = New System.Drawing.Size(110, 21)
        Me.txtUnrealProf.TabIndex = 18
        Me.txtUnrealProf.Text = "0"
        Me.txtUnrealProf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAccProjectCostBf
        '
        Me.lblAccProjectCostBf.AutoSize = True
        Me.lblAccProjectCostBf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccProjectCostBf.Location = New System.Drawing.Point(21, 118)
        Me.lblAccProjectCostBf.Name = "lblAccProjectCostBf"
        Me.lblAccProjectCostBf.Size = New System.Drawing.Size(168, 15)
        Me.lblAccProjectCostBf.TabIndex = 10
        Me.lblAccProjectCostBf.Text = "Accumulated Project Costs b/f"
        '
        'lblEstProjectCostBf
        '
        Me.lblEstProjectCostBf.AutoSize = True
        Me.lblEstProjectCostBf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstProjectCostBf.Location = New System.Drawing.Point(21, 94)
        Me.lblEstProjectCostBf.Name = "lblEstProjectCostBf"
        Me.lblEstProjectCostBf.Size = New System.Drawing.Size(146, 15)
        Me.lblEstProjectCostBf.TabIndex = 8
        Me.lblEstProjectCostBf.Text = "Estimated Project Cost b/f"
        '
        'lblAccProjectSalesBf
        '
        Me.lblAccProjectSalesBf.AutoSize = True
        Me.lblAccProjectSalesBf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccProjectSalesBf.Location = New System.Drawing.Point(21, 68)
        Me.lblAccProjectSalesBf.Name = "lblAccProjectSalesBf"
        Me.lblAccProjectSalesBf.Size = New System.Drawing.Size(169, 15)
        Me.lblAccProjectSalesBf.TabIndex = 6
        Me.lblAccProjectSalesBf.Text = "Accumulated Project Sales b/f"
        '
        'lblEstProjectValaueBf
        '
        Me.lblEstProjectValaueBf.AutoSize = True
        Me.lblEstProjectValaueBf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstProjectValaueBf.Location = New System.Drawing.Point(21, 43)
        Me.lblEstProjectValaueBf.Name = "lblEstProjectValaueBf"
        Me.lblEstProjectValaueBf.Size = New System.Drawing.Size(153, 15)
        Me.lblEstProjectValaueBf.TabIndex = 4
        Me.lblEstProjectValaueBf.Text = "Estimated Project Value b/f"
        '
        'lblOpeningBal
        '
        Me.lblOpeningBal.AutoSize = True
        Me.lblOpeningBal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpeningBal.Location = New System.Drawing.Point(576, 22)
        Me.lblOpeningBal.Name = "lblOpeningBal"
        Me.lblOpeningBal.Size = New System.Drawing.Size(102, 15)
        Me.lblOpeningBal.TabIndex = 3
        Me.lblOpeningBal.Text = "Opening Balance"
        '
        'txtUnrealProfReconBF
        '
        Me.txtUnrealProfReconBF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtUnrealProfReconBF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtUnrealProfReconBF.DecimalPoint = 0
        Me.txtUnrealProfReconBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnrealProfReconBF.Location = New System.Drawing.Point(573, 215)
        Me.txtUnrealProfReconBF.Name = "txtUnrealProfReconBF"
        Me.txtUnrealProfReconBF.Size = New System.Drawing.Size(110, 21)
        Me.txtUnrealProfReconBF.TabIndex = 20
        Me.txtUnrealProfReconBF.Text = "0"
        Me.txtUnrealProfReconBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAccProjectCostBf
        '
        Me.txtAccProjectCostBf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAccProjectCostBf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAccProjectCostBf.DecimalPoint = 0
        Me.txtAccProjectCostBf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccProjectCostBf.Location = New System.Drawing.Point(573, 115)
        Me.txtAccProjectCostBf.Name = "txtAccProjectCostBf"
        Me.txtAccProjectCostBf.Size = New System.Drawing.Size(110, 21)
        Me.txtAccProjectCostBf.TabIndex = 11
        Me.txtAccProjectCostBf.Text = "0"
        Me.txtAccProjectCostBf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEstProjectCostBf
        '
        Me.txtEstProjectCostBf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtEstProjectCostBf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEstProjectCostBf.DecimalPoint = 0
        Me.txtEstProjectCostBf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEstProjectCostBf.Location = New System.Drawing.Point(573, 90)
        Me.txtEstProjectCostBf.Name = "txtEstProjectCostBf"
        Me.txtEstProjectCostBf.Size = New System.Drawing.Size(110, 21)
        Me.txtEstProjectCostBf.TabIndex = 9
        Me.txtEstProjectCostBf.Text = "0"
        Me.txtEstProjectCostBf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAccProjectSalesBf
        '
        Me.txtAccProjectSalesBf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAccProjectSalesBf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAccProjectSalesBf.DecimalPoint = 0
        Me.txtAccProjectSalesBf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccProjectSalesBf.Location = New System.Drawing.Point(573, 65)
        Me.txtAccProjectSalesBf.Name = "txtAccProjectSalesBf"
        Me.txtAccProjectSalesBf.Size = New System.Drawing.Size(110, 21)
        Me.txtAccProjectSalesBf.TabIndex = 7
        Me.txtAccProjectSalesBf.Text = "0"
        Me.txtAccProjectSalesBf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEstProjectValueBf
        '
        Me.txtEstProjectValueBf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtEstProjectValueBf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEstProjectValueBf.DecimalPoint = 0
        Me.txtEstProjectValueBf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEstProjectValueBf.Location = New System.Drawing.Point(573, 40)
        Me.txtEstProjectValueBf.Name = "txtEstProjectValueBf"
        Me.txtEstProjectValueBf.Size = New System.Drawing.Size(110, 21)
        Me.txtEstProjectValueBf.TabIndex = 5
        Me.txtEstProjectValueBf.Text = "0"
        Me.txtEstProjectValueBf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPropDevCostDescLine
        '
        Me.lblPropDevCostDescLine.AutoSize = True
        Me.lblPropDevCostDescLine.ForeColor = System.Drawing.Color.Gray
        Me.lblPropDevCostDescLine.Location = New System.Drawing.Point(179, 4)
        Me.lblPropDevCostDescLine.Name = "lblPropDevCostDescLine"
        Me.lblPropDevCostDescLine.Size = New System.Drawing.Size(709, 13)
        Me.lblPropDevCostDescLine.TabIndex = 2
        Me.lblPropDevCostDescLine.Text = "_____________________________________________________________________________________________________________________"
        '
        'cboTaxExp
        '
        Me.cboTaxExp.AddFormDescription = "COA Level Four"
        Me.cboTaxExp.AddFormName = "M_COA_LevelFour"
        Me.cboTaxExp.AllowTextValidating = True
        Me.cboTaxExp.assemblyName = "ObreRix"
        Me.cboTaxExp.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxExp.ConnectionString = Nothing
        Me.cboTaxExp.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxExp.DecimalPoint = 0
        Me.cboTaxExp.IncludeField = Nothing
        Me.cboTaxExp.IncludeID = False
        Me.cboTaxExp.Location = New System.Drawing.Point(281, 291)
        Me.cboTaxExp.LookupDataBinding = Nothing
        Me.cboTaxExp.MaxLength = Nothing
        Me.cboTaxExp.Name = "cboTaxExp"
        Me.cboTaxExp.OrderBy = Nothing
        Me.cboTaxExp.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxExp.ReturnValue = Nothing
        Me.cboTaxExp.RowsPerPage = 0
        Me.cboTaxExp.SetQuerry = Nothing
        Me.cboTaxExp.Size = New System.Drawing.Size(253, 21)
        Me.cboTaxExp.StarRankingField = Nothing
        Me.cboTaxExp.TabIndex = 28
        Me.cboTaxExp.WhereClause = Nothing
        '
        'cboDeferTax
        '
        Me.cboDeferTax.AddFormDescription = "COA Level Four"
        Me.cboDeferTax.AddFormName = "M_COA_LevelFour"
        Me.cboDeferTax.AllowTextValidating = True
        Me.cboDeferTax.assemblyName = "ObreRix"
        Me.cboDeferTax.BackColor = System.Drawing.Color.Transparent
        Me.cboDeferTax.ConnectionString = Nothing
        Me.cboDeferTax.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDeferTax.DecimalPoint = 0
        Me.cboDeferTax.IncludeField = Nothing
        Me.cboDeferTax.IncludeID = False
        Me.cboDeferTax.Location = New System.Drawing.Point(281, 265)
        Me.cboDeferTax.LookupDataBinding = Nothing
        Me.cboDeferTax.MaxLength = Nothing
        Me.cboDeferTax.Name = "cboDeferTax"
        Me.cboDeferTax.OrderBy = Nothing
        Me.cboDeferTax.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDeferTax.ReturnValue = Nothing
        Me.cboDeferTax.RowsPerPage = 0
        Me.cboDeferTax.SetQuerry = Nothing
        Me.cboDeferTax.Size = New System.Drawing.Size(253, 21)
        Me.cboDeferTax.StarRankingField = Nothing
        Me.cboDeferTax.TabIndex = 24
        Me.cboDeferTax.WhereClause = Nothing
        '
        'cboTaxRateCategory
        '
        Me.cboTaxRateCategory.AddFormDescription = "Tax Rate"
        Me.cboTaxRateCategory.AddFormName = "M_Interco_TaxRate_Setup"
        Me.cboTaxRateCategory.AllowTextValidating = True
        Me.cboTaxRateCategory.assemblyName = "ValsaNo"
        Me.cboTaxRateCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxRateCategory.ConnectionString = Nothing
        Me.cboTaxRateCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxRateCategory.DecimalPoint = 0
        Me.cboTaxRateCategory.IncludeField = Nothing
        Me.cboTaxRateCategory.IncludeID = False
        Me.cboTaxRateCategory.Location = New System.Drawing.Point(281, 240)
        Me.cboTaxRateCategory.LookupDataBinding = Nothing
        Me.cboTaxRateCategory.MaxLength = Nothing
        Me.cboTaxRateCategory.Name = "cboTaxRateCategory"
        Me.cboTaxRateCategory.OrderBy = Nothing
        Me.cboTaxRateCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxRateCategory.ReturnValue = Nothing
        Me.cboTaxRateCategory.RowsPerPage = 0
        Me.cboTaxRateCategory.SetQuerry = Nothing
        Me.cboTaxRateCategory.Size = New System.Drawing.Size(253, 21)
        Me.cboTaxRateCategory.StarRankingField = Nothing
        Me.cboTaxRateCategory.TabIndex = 22
        Me.cboTaxRateCategory.WhereClause = Nothing
        '
        'cboUnrealProf
        '
        Me.cboUnrealProf.AddFormDescription = "COA Level Four"
        Me.cboUnrealProf.AddFormName = "M_COA_LevelFour"
        Me.cboUnrealProf.AllowTextValidating = True
        Me.cboUnrealProf.assemblyName = "ObreRix"
        Me.cboUnrealProf.BackColor = System.Drawing.Color.Transparent
        Me.cboUnrealProf.ConnectionString = Nothing
        Me.cboUnrealProf.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboUnrealProf.DecimalPoint = 0
        Me.cboUnrealProf.IncludeField = Nothing
        Me.cboUnrealProf.IncludeID = False
        Me.cboUnrealProf.Location = New System.Drawing.Point(281, 191)
        Me.cboUnrealProf.LookupDataBinding = Nothing
        Me.cboUnrealProf.MaxLength = Nothing
        Me.cboUnrealProf.Name = "cboUnrealProf"
        Me.cboUnrealProf.OrderBy = Nothing
        Me.cboUnrealProf.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboUnrealProf.ReturnValue = Nothing
        Me.cboUnrealProf.RowsPerPage = 0
        Me.cboUnrealProf.SetQuerry = Nothing
        Me.cboUnrealProf.Size = New System.Drawing.Size(253, 21)
        Me.cboUnrealProf.StarRankingField = Nothing
        Me.cboUnrealProf.TabIndex = 17
        Me.cboUnrealProf.WhereClause = Nothing
        '
        'lblTaxExp
        '
        Me.lblTaxExp.AutoSize = True
        Me.lblTaxExp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxExp.Location = New System.Drawing.Point(21, 294)
        Me.lblTaxExp.Name = "lblTaxExp"
        Me.lblTaxExp.Size = New System.Drawing.Size(205, 15)
        Me.lblTaxExp.TabIndex = 27
        Me.lblTaxExp.Text = "Tax Expenses (On Unrealised Profit)"
        '
        'lblDeferTax
        '
        Me.lblDeferTax.AutoSize = True
        Me.lblDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeferTax.Location = New System.Drawing.Point(21, 269)
        Me.lblDeferTax.Name = "lblDeferTax"
        Me.lblDeferTax.Size = New System.Drawing.Size(116, 15)
        Me.lblDeferTax.TabIndex = 23
        Me.lblDeferTax.Text = "Deferred Tax Assets"
        '
        'lblTaxCategory
        '
        Me.lblTaxCategory.AutoSize = True
        Me.lblTaxCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxCategory.Location = New System.Drawing.Point(21, 244)
        Me.lblTaxCategory.Name = "lblTaxCategory"
        Me.lblTaxCategory.Size = New System.Drawing.Size(107, 15)
        Me.lblTaxCategory.TabIndex = 21
        Me.lblTaxCategory.Text = "Tax Rate Category"
        '
        'cboPurchaseOriCost
        '
        Me.cboPurchaseOriCost.AddFormDescription = "COA Level Four"
        Me.cboPurchaseOriCost.AddFormName = "M_COA_LevelFour"
        Me.cboPurchaseOriCost.AllowTextValidating = True
        Me.cboPurchaseOriCost.assemblyName = "ObreRix"
        Me.cboPurchaseOriCost.BackColor = System.Drawing.Color.Transparent
        Me.cboPurchaseOriCost.ConnectionString = Nothing
        Me.cboPurchaseOriCost.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPurchaseOriCost.DecimalPoint = 0
        Me.cboPurchaseOriCost.IncludeField = Nothing
        Me.cboPurchaseOriCost.IncludeID = False
        Me.cboPurchaseOriCost.Location = New System.Drawing.Point(281, 165)
        Me.cboPurchaseOriCost.LookupDataBinding = Nothing
        Me.cboPurchaseOriCost.MaxLength = Nothing
        Me.cboPurchaseOriCost.Name = "cboPurchaseOriCost"
        Me.cboPurchaseOriCost.OrderBy = Nothing
        Me.cboPurchaseOriCost.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPurchaseOriCost.ReturnValue = Nothing
        Me.cboPurchaseOriCost.RowsPerPage = 0
        Me.cboPurchaseOriCost.SetQuerry = Nothing
        Me.cboPurchaseOriCost.Size = New System.Drawing.Size(253, 21)
        Me.cboPurchaseOriCost.StarRankingField = Nothing
        Me.cboPurchaseOriCost.TabIndex = 15
        Me.cboPurchaseOriCost.WhereClause = Nothing
        '
        'cboSales
        '
        Me.cboSales.AddFormDescription = "COA Level Four"
        Me.cboSales.AddFormName = "M_COA_LevelFour"
        Me.cboSales.AllowTextValidating = True
        Me.cboSales.assemblyName = "ObreRix"
        Me.cboSales.BackColor = System.Drawing.Color.Transparent
        Me.cboSales.ConnectionString = Nothing
        Me.cboSales.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSales.DecimalPoint = 0
        Me.cboSales.IncludeField = Nothing
        Me.cboSales.IncludeID = False
        Me.cboSales.Location = New System.Drawing.Point(281, 140)
        Me.cboSales.LookupDataBinding = Nothing
        Me.cboSales.MaxLength = Nothing
        Me.cboSales.Name = "cboSales"
        Me.cboSales.OrderBy = Nothing
        Me.cboSales.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSales.ReturnValue = Nothing
        Me.cboSales.RowsPerPage = 0
        Me.cboSales.SetQuerry = Nothing
        Me.cboSales.Size = New System.Drawing.Size(253, 21)
        Me.cboSales.StarRankingField = Nothing
        Me.cboSales.TabIndex = 13
        Me.cboSales.WhereClause = Nothing
        '
        'lblPurchaseOriCost
        '
        Me.lblPurchaseOriCost.AutoSize = True
        Me.lblPurchaseOriCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurchaseOriCost.Location = New System.Drawing.Point(21, 168)
        Me.lblPurchaseOriCost.Name = "lblPurchaseOriCost"
        Me.lblPurchaseOriCost.Size = New System.Drawing.Size(133, 15)
        Me.lblPurchaseOriCost.TabIndex = 14
        Me.lblPurchaseOriCost.Text = "Purchase/Cost of Sales"
        '
        'lblPropDevCostDesc
        '
        Me.lblPropDevCostDesc.AutoSize = True
        Me.lblPropDevCostDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPropDevCostDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblPropDevCostDesc.Location = New System.Drawing.Point(13, 5)
        Me.lblPropDevCostDesc.Name = "lblPropDevCostDesc"
        Me.lblPropDevCostDesc.Size = New System.Drawing.Size(164, 15)
        Me.lblPropDevCostDesc.TabIndex = 1
        Me.lblPropDevCostDesc.Text = "Prop Development Costs"
        '
        'lblSalesDisposalProceed
        '
        Me.lblSalesDisposalProceed.AutoSize = True
        Me.lblSalesDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalesDisposalProceed.Location = New System.Drawing.Point(21, 144)
        Me.lblSalesDisposalProceed.Name = "lblSalesDisposalProceed"
        Me.lblSalesDisposalProceed.Size = New System.Drawing.Size(38, 15)
        Me.lblSalesDisposalProceed.TabIndex = 12
        Me.lblSalesDisposalProceed.Text = "Sales"
        '
        'lblUnrealProf
        '
        Me.lblUnrealProf.AutoSize = True
        Me.lblUnrealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProf.Location = New System.Drawing.Point(21, 195)
        Me.lblUnrealProf.Name = "lblUnrealProf"
        Me.lblUnrealProf.Size = New System.Drawing.Size(144, 15)
        Me.lblUnrealProf.TabIndex = 16
        Me.lblUnrealProf.Text = "Total Unrealised Profit b/f"
        '
        'TabTranx
        '
        Me.TabTranx.Controls.Add(Me.bpnlTranx)
        Me.TabTranx.Location = New System.Drawing.Point(4, 22)
        Me.TabTranx.Name = "TabTranx"
        Me.TabTranx.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTranx.Size = New System.Drawing.Size(902, 351)
        Me.TabTranx.TabIndex = 4
        Me.TabTranx.Text = "Interco Tranx"
        Me.TabTranx.UseVisualStyleBackColor = True
        '
        'bpnlTranx
        '
        Me.bpnlTranx.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTranx.Controls.Add(Me.BPanelTranx)
        Me.bpnlTranx.Controls.Add(Me.picBoxTranxInfo)
        Me.bpnlTranx.Controls.Add(Me.btnTranxLastYear)
        Me.bpnlTranx.Controls.Add(Me.btnTranxNextYear)
        Me.bpnlTranx.Controls.Add(Me.btnTranxFirstYear)
        Me.bpnlTranx.Controls.Add(Me.btnTranxPrevYear)
        Me.bpnlTranx.Controls.Add(Me.cboTranxYearFilter)
        Me.bpnlTranx.Controls.Add(Me.lblTransactionLine)
        Me.bpnlTranx.Controls.Add(Me.lblTransaction)
        Me.bpnlTranx.Controls.Add(Me.dgvTranx)
        Me.bpnlTranx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTranx.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTranx.Name = "bpnlTranx"
        Me.bpnlTranx.Size = New System.Drawing.Size(896, 345)
        Me.bpnlTranx.TabIndex = 0
        '
        'BPanelTranx
        '
        Me.BPanelTranx.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelTranx.Controls.Add(Me.lblInfoTranx)
        Me.BPanelTranx.Location = New System.Drawing.Point(578, 272)
        Me.BPanelTranx.Name = "BPanelTranx"
        Me.BPanelTranx.Size = New System.Drawing.Size(308, 59)
        Me.BPanelTranx.TabIndex = 14
        Me.BPanelTranx.Visible = False
        '
        'lblInfoTranx
        '
        Me.lblInfoTranx.BackColor = System.Drawing.Color.Transparent
        Me.lblInfoTranx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInfoTranx.ForeColor = System.Drawing.Color.Black
        Me.lblInfoTranx.Location = New System.Drawing.Point(5, 5)
        Me.lblInfoTranx.Name = "lblInfoTranx"
        Me.lblInfoTranx.Size = New System.Drawing.Size(294, 40)
        Me.lblInfoTranx.TabIndex = 1
        Me.lblInfoTranx.Text = "Amount should be after multiplying associate %"
        '
        'picBoxTranxInfo
        '
        Me.picBoxTranxInfo.Image = My.Resources.Resources.els_info_32
        Me.picBoxTranxInfo.Location = New System.Drawing.Point(850, 20)
        Me.picBoxTranxInfo.Name = "picBoxTranxInfo"
        Me.picBoxTranxInfo.Size = New System.Drawing.Size(32, 32)
        Me.picBoxTranxInfo.TabIndex = 53
        Me.picBoxTranxInfo.TabStop = False
        '
        'btnTranxLastYear
        '
        Me.btnTranxLastYear.Location = New System.Drawing.Point(530, 32)
        Me.btnTranxLastYear.Name = "btnTranxLastYear"
        Me.btnTranxLastYear.Size = New System.Drawing.Size(36, 23)
        Me.btnTranxLastYear.TabIndex = 7
        Me.btnTranxLastYear.Text = ">>"
        Me.btnTranxLastYear.UseVisualStyleBackColor = True
        '
        'btnTranxNextYear
        '
        Me.btnTranxNextYear.Location = New System.Drawing.Point(482, 32)
        Me.btnTranxNextYear.Name = "btnTranxNextYear"
        Me.btnTranxNextYear.Size = New System.Drawing.Size(36, 23)
        Me.btnTranxNextYear.TabIndex = 6
        Me.btnTranxNextYear.Text = ">"
        Me.btnTranxNextYear.UseVisualStyleBackColor = True
        '
        'btnTranxFirstYear
        '
        Me.btnTranxFirstYear.Location = New System.Drawing.Point(271, 32)
        Me.btnTranxFirstYear.Name = "btnTranxFirstYear"
        Me.btnTranxFirstYear.Size = New System.Drawing.Size(36, 23)
        Me.btnTranxFirstYear.TabIndex = 3
        Me.btnTranxFirstYear.Text = "<<"
        Me.btnTranxFirstYear.UseVisualStyleBackColor = True
        '
        'btnTranxPrevYear
        '
        Me.btnTranxPrevYear.Location = New System.Drawing.Point(319, 32)
        Me.btnTranxPrevYear.Name = "btnTranxPrevYear"
        Me.btnTranxPrevYear.Size = New System.Drawing.Size(36, 23)
        Me.btnTranxPrevYear.TabIndex = 4
        Me.btnTranxPrevYear.Text = "<"
        Me.btnTranxPrevYear.UseVisualStyleBackColor = True
        '
        'cboTranxYearFilter
        '
        Me.cboTranxYearFilter.AddFormDescription = "Financial Year"
        Me.cboTranxYearFilter.AddFormName = "M_FinancialSetup"
        Me.cboTranxYearFilter.AllowTextValidating = True
        Me.cboTranxYearFilter.assemblyName = "ObreRix"
        Me.cboTranxYearFilter.BackColor = System.Drawing.Color.Transparent
        Me.cboTranxYearFilter.ConnectionString = Nothing
        Me.cboTranxYearFilter.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTranxYearFilter.DecimalPoint = 0
        Me.cboTranxYearFilter.IncludeField = Nothing
        Me.cboTranxYearFilter.IncludeID = False
        Me.cboTranxYearFilter.Location = New System.Drawing.Point(367, 32)
        Me.cboTranxYearFilter.LookupDataBinding = Nothing
        Me.cboTranxYearFilter.MaxLength = Nothing
        Me.cboTranxYearFilter.Name = "cboTranxYearFilter"
        Me.cboTranxYearFilter.OrderBy = Nothing
        Me.cboTranxYearFilter.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTranxYearFilter.ReturnValue = Nothing
        Me.cboTranxYearFilter.RowsPerPage = 0
        Me.cboTranxYearFilter.SetQuerry = Nothing
        Me.cboTranxYearFilter.Size = New System.Drawing.Size(103, 21)
        Me.cboTranxYearFilter.StarRankingField = Nothing
        Me.cboTranxYearFilter.TabIndex = 5
        Me.cboTranxYearFilter.WhereClause = Nothing
        '
        'lblTransactionLine
        '
        Me.lblTransactionLine.AutoSize = True
        Me.lblTransactionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTransactionLine.Location = New System.Drawing.Point(115, 4)
        Me.lblTransactionLine.Name = "lblTransactionLine"
        Me.lblTransactionLine.Size = New System.Drawing.Size(769, 13)
        Me.lblTransactionLine.TabIndex = 2
        Me.lblTransactionLine.Text = "_______________________________________________________________________________________________________________________________"
        '
        'lblTransaction
        '
        Me.lblTransaction.AutoSize = True
        Me.lblTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransaction.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTransaction.Location = New System.Drawing.Point(13, 5)
        Me.lblTransaction.Name = "lblTransaction"
        Me.lblTransaction.Size = New System.Drawing.Size(82, 15)
        Me.lblTransaction.TabIndex = 1
        Me.lblTransaction.Text = "Transaction"
        '
        'dgvTranx
        '
        Me.dgvTranx.AllowUserToDeleteRows = False
        Me.dgvTranx.AllowUserToResizeColumns = False
        Me.dgvTranx.AllowUserToResizeRows = False
        Me.dgvTranx.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTranx.BackgroundColor = System.Drawing.Color.White
        Me.dgvTranx.ColumnHeadersHeight = 30
        Me.dgvTranx.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvTranx.DataGridContextMenu = False
        Me.dgvTranx.Location = New System.Drawing.Point(6, 60)
        Me.dgvTranx.Name = "dgvTranx"
        Me.dgvTranx.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTranx.Size = New System.Drawing.Size(880, 251)
        Me.dgvTranx.TabIndex = 8
        '
        'TabSales
        '
        Me.TabSales.Controls.Add(Me.bpnlSales)
        Me.TabSales.Location = New System.Drawing.Point(4, 22)
        Me.TabSales.Name = "TabSales"
        Me.TabSales.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSales.Size = New System.Drawing.Size(902, 351)
        Me.TabSales.TabIndex = 5
        Me.TabSales.Text = "Project Sales"
        Me.TabSales.UseVisualStyleBackColor = True
        '
        'bpnlSales
        '
        Me.bpnlSales.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlSales.Controls.Add(Me.btnSalesLastYear)
        Me.bpnlSales.Controls.Add(Me.btnSalesNextYear)
        Me.bpnlSales.Controls.Add(Me.btnSalesFirstYear)
        Me.bpnlSales.Controls.Add(Me.btnSalesPrevYear)
        Me.bpnlSales.Controls.Add(Me.cboSalesYearFilter)
        Me.bpnlSales.Controls.Add(Me.lblProjectSalesLine)
        Me.bpnlSales.Controls.Add(Me.lblProjectSales)
        Me.bpnlSales.Controls.Add(Me.dgvSales)
        Me.bpnlSales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlSales.Location = New System.Drawing.Point(3, 3)
        Me.bpnlSales.Name = "bpnlSales"
        Me.bpnlSales.Size = New System.Drawing.Size(896, 345)
        Me.bpnlSales.TabIndex = 0
        '
        'btnSalesLastYear
        '
        Me.btnSalesLastYear.Location = New System.Drawing.Point(530, 32)
        Me.btnSalesLastYear.Name = "btnSalesLastYear"
        Me.btnSalesLastYear.Size = New System.Drawing.Size(36, 23)
        Me.btnSalesLastYear.TabIndex = 7
        Me.btnSalesLastYear.Text = ">>"
        Me.btnSalesLastYear.UseVisualStyleBackColor = True
        '
        'btnSalesNextYear
        '
        Me.btnSalesNextYear.Location = New System.Drawing.Point(482, 32)
        Me.btnSalesNextYear.Name = "btnSalesNextYear"
        Me.btnSalesNextYear.Size = New System.Drawing.Size(36, 23)
        Me.btnSalesNextYear.TabIndex = 6
        Me.btnSalesNextYear.Text = ">"
        Me.btnSalesNextYear.UseVisualStyleBackColor = True
        '
        'btnSalesFirstYear
        '
        Me.btnSalesFirstYear.Location = New System.Drawing.Point(271, 32)
        Me.btnSalesFirstYear.Name = "btnSalesFirstYear"
        Me.btnSalesFirstYear.Size = New System.Drawing.Size(36, 23)
        Me.btnSalesFirstYear.TabIndex = 3
        Me.btnSalesFirstYear.Text = "<<"
        Me.btnSalesFirstYear.UseVisualStyleBackColor = True
        '
        'btnSalesPrevYear
        '
        Me.btnSalesPrevYear.Location = New System.Drawing.Point(319, 32)
        Me.btnSalesPrevYear.Name = "btnSalesPrevYear"
        Me.btnSalesPrevYear.Size = New System.Drawing.Size(36, 23)
        Me.btnSalesPrevYear.TabIndex = 4
        Me.btnSalesPrevYear.Text = "<"
        Me.btnSalesPrevYear.UseVisualStyleBackColor = True
        '
        'cboSalesYearFilter
        '
        Me.cboSalesYearFilter.AddFormDescription = "Financial Year"
        Me.cboSalesYearFilter.AddFormName = "M_FinancialSetup"
        Me.cboSalesYearFilter.AllowTextValidating = True
        Me.cboSalesYearFilter.assemblyName = "ObreRix"
        Me.cboSalesYearFilter.BackColor = System.Drawing.Color.Transparent
        Me.cboSalesYearFilter.ConnectionString = Nothing
        Me.cboSalesYearFilter.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSalesYearFilter.DecimalPoint = 0
        Me.cboSalesYearFilter.IncludeField = Nothing
        Me.cboSalesYearFilter.IncludeID = False
        Me.cboSalesYearFilter.Location = New System.Drawing.Point(367, 32)
        Me.cboSalesYearFilter.LookupDataBinding = Nothing
        Me.cboSalesYearFilter.MaxLength = Nothing
        Me.cboSalesYearFilter.Name = "cboSalesYearFilter"
        Me.cboSalesYearFilter.OrderBy = Nothing
        Me.cboSalesYearFilter.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSalesYearFilter.ReturnValue = Nothing
        Me.cboSalesYearFilter.RowsPerPage = 0
        Me.cboSalesYearFilter.SetQuerry = Nothing
        Me.cboSalesYearFilter.Size = New System.Drawing.Size(103, 21)
        Me.cboSalesYearFilter.StarRankingField = Nothing
        Me.cboSalesYearFilter.TabIndex = 5
        Me.cboSalesYearFilter.WhereClause = Nothing
        '
        'lblProjectSalesLine
        '
        Me.lblProjectSalesLine.AutoSize = True
        Me.lblProjectSalesLine.ForeColor = System.Drawing.Color.Gray
        Me.lblProjectSalesLine.Location = New System.Drawing.Point(130, 4)
        Me.lblProjectSalesLine.Name = "lblProjectSalesLine"
        Me.lblProjectSalesLine.Size = New System.Drawing.Size(757, 13)
        Me.lblProjectSalesLine.TabIndex = 2
        Me.lblProjectSalesLine.Text = "_____________________________________________________________________________________________________________________________"
        '
        'lblProjectSales
        '
        Me.lblProjectSales.AutoSize = True
        Me.lblProjectSales.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectSales.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblProjectSales.Location = New System.Drawing.Point(13, 5)
        Me.lblProjectSales.Name = "lblProjectSales"
        Me.lblProjectSales.Size = New System.Drawing.Size(92, 15)
        Me.lblProjectSales.TabIndex = 1
        Me.lblProjectSales.Text = "Project Sales"
        '
        'dgvSales
        '
        Me.dgvSales.AllowUserToDeleteRows = False
        Me.dgvSales.AllowUserToResizeColumns = False
        Me.dgvSales.AllowUserToResizeRows = False
        Me.dgvSales.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSales.BackgroundColor = System.Drawing.Color.White
        Me.dgvSales.ColumnHeadersHeight = 30
        Me.dgvSales.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvSales.DataGridContextMenu = False
        Me.dgvSales.Location = New System.Drawing.Point(6, 60)
        Me.dgvSales.Name = "dgvSales"
        Me.dgvSales.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSales.Size = New System.Drawing.Size(880, 251)
        Me.dgvSales.TabIndex = 8
        '
        'TabCosts
        '
        Me.TabCosts.Controls.Add(Me.bpnlCost)
        Me.TabCosts.Location = New System.Drawing.Point(4, 22)
        Me.TabCosts.Name = "TabCosts"
        Me.TabCosts.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCosts.Size = New System.Drawing.Size(902, 351)
        Me.TabCosts.TabIndex = 6
        Me.TabCosts.Text = "Project Costs"
        Me.TabCosts.UseVisualStyleBackColor = True
        '
        'bpnlCost
        '
        Me.bpnlCost.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCost.Controls.Add(Me.btnCostLastYear)
        Me.bpnlCost.Controls.Add(Me.btnCostNextYear)
        Me.bpnlCost.Controls.Add(Me.btnCostFirstYear)
        Me.bpnlCost.Controls.Add(Me.btnCostPrevYear)
        Me.bpnlCost.Controls.Add(Me.cboCostYearFilter)
        Me.bpnlCost.Controls.Add(Me.lblProjectCostLine)
        Me.bpnlCost.Controls.Add(Me.lblProjectCost)
        Me.bpnlCost.Controls.Add(Me.dgvCost)
        Me.bpnlCost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCost.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCost.Name = "bpnlCost"
        Me.bpnlCost.Size = New System.Drawing.Size(896, 345)
        Me.bpnlCost.TabIndex = 0
        '
        'btnCostLastYear
        '
        Me.btnCostLastYear.Location = New System.Drawing.Point(530, 32)
        Me.btnCostLastYear.Name = "btnCostLastYear"
        Me.btnCostLastYear.Size = New System.Drawing.Size(36, 23)
        Me.btnCostLastYear.TabIndex = 7
        Me.btnCostLastYear.Text = ">>"
        Me.btnCostLastYear.UseVisualStyleBackColor = True
        '
        'btnCostNextYear
        '
        Me.btnCostNextYear.Location = New System.Drawing.Point(482, 32)
        Me.btnCostNextYear.Name = "btnCostNextYear"
        Me.btnCostNextYear.Size = New System.Drawing.Size(36, 23)
        Me.btnCostNextYear.TabIndex = 6
        Me.btnCostNextYear.Text = ">"
        Me.btnCostNextYear.UseVisualStyleBackColor = True
        '
        'btnCostFirstYear
        '
        Me.btnCostFirstYear.Location = New System.Drawing.Point(271, 32)
        Me.btnCostFirstYear.Name = "btnCostFirstYear"
        Me.btnCostFirstYear.Size = New System.Drawing.Size(36, 23)
        Me.btnCostFirstYear.TabIndex = 3
        Me.btnCostFirstYear.Text = "<<"
        Me.btnCostFirstYear.UseVisualStyleBackColor = True
        '
        'btnCostPrevYear
        '
        Me.btnCostPrevYear.Location = New System.Drawing.Point(319, 32)
        Me.btnCostPrevYear.Name = "btnCostPrevYear"
        Me.btnCostPrevYear.Size = New System.Drawing.Size(36, 23)
        Me.btnCostPrevYear.TabIndex = 4
        Me.btnCostPrevYear.Text = "<"
        Me.btnCostPrevYear.UseVisualStyleBackColor = True
        '
        'cboCostYearFilter
        '
        Me.cboCostYearFilter.AddFormDescription = "Financial Year"
        Me.cboCostYearFilter.AddFormName = "M_FinancialSetup"
        Me.cboCostYearFilter.AllowTextValidating = True
        Me.cboCostYearFilter.assemblyName = "ObreRix"
        Me.cboCostYearFilter.BackColor = System.Drawing.Color.Transparent
        Me.cboCostYearFilter.ConnectionString = Nothing
        Me.cboCostYearFilter.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCostYearFilter.DecimalPoint = 0
        Me.cboCostYearFilter.IncludeField = Nothing
        Me.cboCostYearFilter.IncludeID = False
        Me.cboCostYearFilter.Location = New System.Drawing.Point(367, 32)
        Me.cboCostYearFilter.LookupDataBinding = Nothing
        Me.cboCostYearFilter.MaxLength = Nothing
        Me.cboCostYearFilter.Name = "cboCostYearFilter"
        Me.cboCostYearFilter.OrderBy = Nothing
        Me.cboCostYearFilter.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCostYearFilter.ReturnValue = Nothing
        Me.cboCostYearFilter.RowsPerPage = 0
        Me.cboCostYearFilter.SetQuerry = Nothing
        Me.cboCostYearFilter.Size = New System.Drawing.Size(103, 21)
        Me.cboCostYearFilter.StarRankingField = Nothing
        Me.cboCostYearFilter.TabIndex = 5
        Me.cboCostYearFilter.WhereClause = Nothing
        '
        'lblProjectCostLine
        '
        Me.lblProjectCostLine.AutoSize = True
        Me.lblProjectCostLine.ForeColor = System.Drawing.Color.Gray
        Me.lblProjectCostLine.Location = New System.Drawing.Point(120, 4)
        Me.lblProjectCostLine.Name = "lblProjectCostLine"
        Me.lblProjectCostLine.Size = New System.Drawing.Size(769, 13)
        Me.lblProjectCostLine.TabIndex = 2
        Me.lblProjectCostLine.Text = "_______________________________________________________________________________________________________________________________"
        '
        'lblProjectCost
        '
        Me.lblProjectCost.AutoSize = True
        Me.lblProjectCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectCost.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblProjectCost.Location = New System.Drawing.Point(13, 5)
        Me.lblProjectCost.Name = "lblProjectCost"
        Me.lblProjectCost.Size = New System.Drawing.Size(91, 15)
        Me.lblProjectCost.TabIndex = 1
        Me.lblProjectCost.Text = "Project Costs"
        '
        'dgvCost
        '
        Me.dgvCost.AllowUserToDeleteRows = False
        Me.dgvCost.AllowUserToResizeColumns = False
        Me.dgvCost.AllowUserToResizeRows = False
        Me.dgvCost.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCost.BackgroundColor = System.Drawing.Color.White
        Me.dgvCost.ColumnHeadersHeight = 30
        Me.dgvCost.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCost.DataGridContextMenu = False
        Me.dgvCost.Location = New System.Drawing.Point(6, 60)
        Me.dgvCost.Name = "dgvCost"
        Me.dgvCost.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCost.Size = New System.Drawing.Size(880, 251)
        Me.dgvCost.TabIndex = 8
        '
        'TabUnrealProf
        '
        Me.TabUnrealProf.Controls.Add(Me.bpnlUnrealProf)
        Me.TabUnrealProf.Location = New System.Drawing.Point(4, 22)
        Me.TabUnrealProf.Name = "TabUnrealProf"
        Me.TabUnrealProf.Padding = New System.Windows.Forms.Padding(3)
        Me.TabUnrealProf.Size = New System.Drawing.Size(902, 351)
        Me.TabUnrealProf.TabIndex = 7
        Me.TabUnrealProf.Text = "Unrealized Profit (URP) Recognized"
        Me.TabUnrealProf.UseVisualStyleBackColor = True
        '
        'bpnlUnrealProf
        '
        Me.bpnlUnrealProf.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlUnrealProf.Controls.Add(Me.btnUnrealProfLastYear)
        Me.bpnlUnrealProf.Controls.Add(Me.btnUnrealProfNextYear)
        Me.bpnlUnrealProf.Controls.Add(Me.btnUnrealProfFirstYear)
        Me.bpnlUnrealProf.Controls.Add(Me.btnUnrealProfPrevYear)
        Me.bpnlUnrealProf.Controls.Add(Me.cboUnrealProfYearFilter)
        Me.bpnlUnrealProf.Controls.Add(Me.lblUnrealProfRecognizedLine)
        Me.bpnlUnrealProf.Controls.Add(Me.lblUnrealProfRecognized)
        Me.bpnlUnrealProf.Controls.Add(Me.dgvUnrealProf)
        Me.bpnlUnrealProf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlUnrealProf.Location = New System.Drawing.Point(3, 3)
        Me.bpnlUnrealProf.Name = "bpnlUnrealProf"
        Me.bpnlUnrealProf.Size = New System.Drawing.Size(896, 345)
        Me.bpnlUnrealProf.TabIndex = 0
        '
        'btnUnrealProfLastYear
        '
        Me.btnUnrealProfLastYear.Location = New System.Drawing.Point(530, 32)
        Me.btnUnrealProfLastYear.Name = "btnUnrealProfLastYear"
        Me.btnUnrealProfLastYear.Size = New System.Drawing.Size(36, 23)
        Me.btnUnrealProfLastYear.TabIndex = 7
        Me.btnUnrealProfLastYear.Text = ">>"
        Me.btnUnrealProfLastYear.UseVisualStyleBackColor = True
        '
        'btnUnrealProfNextYear
        '
        Me.btnUnrealProfNextYear.Location = New System.Drawing.Point(482, 32)
        Me.btnUnrealProfNextYear.Name = "btnUnrealProfNextYear"
        Me.btnUnrealProfNextYear.Size = New System.Drawing.Size(36, 23)
        Me.btnUnrealProfNextYear.TabIndex = 6
        Me.btnUnrealProfNextYear.Text = ">"
        Me.btnUnrealProfNextYear.UseVisualStyleBackColor = True
        '
        'btnUnrealProfFirstYear
        '
        Me.btnUnrealProfFirstYear.Location = New System.Drawing.Point(271, 32)
        Me.btnUnrealProfFirstYear.Name = "btnUnrealProfFirstYear"
        Me.btnUnrealProfFirstYear.Size = New System.Drawing.Size(36, 23)
        Me.btnUnrealProfFirstYear.TabIndex = 3
        Me.btnUnrealProfFirstYear.Text = "<<"
        Me.btnUnrealProfFirstYear.UseVisualStyleBackColor = True
        '
        'btnUnrealProfPrevYear
        '
        Me.btnUnrealProfPrevYear.Location = New System.Drawing.Point(319, 32)
        Me.btnUnrealProfPrevYear.Name = "btnUnrealProfPrevYear"
        Me.btnUnrealProfPrevYear.Size = New System.Drawing.Size(36, 23)
        Me.btnUnrealProfPrevYear.TabIndex = 4
        Me.btnUnrealProfPrevYear.Text = "<"
        Me.btnUnrealProfPrevYear.UseVisualStyleBackColor = True
        '
        'cboUnrealProfYearFilter
        '
        Me.cboUnrealProfYearFilter.AddFormDescription = "Financial Year"
        Me.cboUnrealProfYearFilter.AddFormName = "M_FinancialSetup"
        Me.cboUnrealProfYearFilter.AllowTextValidating = True
        Me.cboUnrealProfYearFilter.assemblyName = "ObreRix"
        Me.cboUnrealProfYearFilter.BackColor = System.Drawing.Color.Transparent
        Me.cboUnrealProfYearFilter.ConnectionString = Nothing
        Me.cboUnrealProfYearFilter.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboUnrealProfYearFilter.DecimalPoint = 0
        Me.cboUnrealProfYearFilter.IncludeField = Nothing
        Me.cboUnrealProfYearFilter.IncludeID = False
        Me.cboUnrealProfYearFilter.Location = New System.Drawing.Point(367, 32)
        Me.cboUnrealProfYearFilter.LookupDataBinding = Nothing
        Me.cboUnrealProfYearFilter.MaxLength = Nothing
        Me.cboUnrealProfYearFilter.Name = "cboUnrealProfYearFilter"
        Me.cboUnrealProfYearFilter.OrderBy = Nothing
        Me.cboUnrealProfYearFilter.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboUnrealProfYearFilter.ReturnValue = Nothing
        Me.cboUnrealProfYearFilter.RowsPerPage = 0
        Me.cboUnrealProfYearFilter.SetQuerry = Nothing
        Me.cboUnrealProfYearFilter.Size = New System.Drawing.Size(103, 21)
        Me.cboUnrealProfYearFilter.StarRankingField = Nothing
        Me.cboUnrealProfYearFilter.TabIndex = 5
        Me.cboUnrealProfYearFilter.WhereClause = Nothing
        '
        'lblUnrealProfRecognizedLine
        '
        Me.lblUnrealProfRecognizedLine.AutoSize = True
        Me.lblUnrealProfRecognizedLine.ForeColor = System.Drawing.Color.Gray
        Me.lblUnrealProfRecognizedLine.Location = New System.Drawing.Point(215, 4)
        Me.lblUnrealProfRecognizedLine.Name = "lblUnrealProfRecognizedLine"
        Me.lblUnrealProfRecognizedLine.Size = New System.Drawing.Size(673, 13)
        Me.lblUnrealProfRecognizedLine.TabIndex = 2
        Me.lblUnrealProfRecognizedLine.Text = "_______________________________________________________________________________________________________________"
        '
        'lblUnrealProfRecognized
        '
        Me.lblUnrealProfRecognized.AutoSize = True
        Me.lblUnrealProfRecognized.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProfRecognized.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblUnrealProfRecognized.Location = New System.Drawing.Point(13, 5)
        Me.lblUnrealProfRecognized.Name = "lblUnrealProfRecognized"
        Me.lblUnrealProfRecognized.Size = New System.Drawing.Size(195, 15)
        Me.lblUnrealProfRecognized.TabIndex = 1
        Me.lblUnrealProfRecognized.Text = "Unrealized Profit Recognized"
        '
        'dgvUnrealProf
        '
        Me.dgvUnrealProf.AllowUserToDeleteRows = False
        Me.dgvUnrealProf.AllowUserToResizeColumns = False
        Me.dgvUnrealProf.AllowUserToResizeRows = False
        Me.dgvUnrealProf.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvUnrealProf.BackgroundColor = System.Drawing.Color.White
        Me.dgvUnrealProf.ColumnHeadersHeight = 30
        Me.dgvUnrealProf.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvUnrealProf.DataGridContextMenu = False
        Me.dgvUnrealProf.Location = New System.Drawing.Point(6, 60)
        Me.dgvUnrealProf.Name = "dgvUnrealProf"
        Me.dgvUnrealProf.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvUnrealProf.Size = New System.Drawing.Size(880, 251)
        Me.dgvUnrealProf.TabIndex = 8
        '
        'TabDTA
        '
        Me.TabDTA.Controls.Add(Me.bpnlDTA)
        Me.TabDTA.Location = New System.Drawing.Point(4, 22)
        Me.TabDTA.Name = "TabDTA"
        Me.TabDTA.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDTA.Size = New System.Drawing.Size(902, 351)
        Me.TabDTA.TabIndex = 8
        Me.TabDTA.Text = "Deferred Tax Assets"
        Me.TabDTA.UseVisualStyleBackColor = True
        '
        'bpnlDTA
        '
        Me.bpnlDTA.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlDTA.Controls.Add(Me.BPanelDTA)
        Me.bpnlDTA.Controls.Add(Me.picBoxDTAInfo)
        Me.bpnlDTA.Controls.Add(Me.btnDTALastYear)
        Me.bpnlDTA.Controls.Add(Me.btnDTANextYear)
        Me.bpnlDTA.Controls.Add(Me.btnDTAFirstYear)
        Me.bpnlDTA.Controls.Add(Me.btnDTAPrevYear)
        Me.bpnlDTA.Controls.Add(Me.cboDTAYearFilter)
        Me.bpnlDTA.Controls.Add(Me.lblDeferredTaxAssetsLine)
        Me.bpnlDTA.Controls.Add(Me.lblDeferredTaxAssets)
        Me.bpnlDTA.Controls.Add(Me.dgvDTA)
        Me.bpnlDTA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlDTA.Location = New System.Drawing.Point(3, 3)
        Me.bpnlDTA.Name = "bpnlDTA"
        Me.bpnlDTA.Size = New System.Drawing.Size(896, 345)
        Me.bpnlDTA.TabIndex = 0
        '
        'BPanelDTA
        '
        Me.BPanelDTA.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelDTA.Controls.Add(Me.lblInfoDTA)
        Me.BPanelDTA.Location = New System.Drawing.Point(578, 278)
        Me.BPanelDTA.Name = "BPanelDTA"
        Me.BPanelDTA.Size = New System.Drawing.Size(308, 59)
        Me.BPanelDTA.TabIndex = 14
        Me.BPanelDTA.Visible = False
        '
        'lblInfoDTA
        '
        Me.lblInfoDTA.BackColor = System.Drawing.Color.Transparent
        Me.lblInfoDTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInfoDTA.ForeColor = System.Drawing.Color.Black
        Me.lblInfoDTA.Location = New System.Drawing.Point(5, 5)
        Me.lblInfoDTA.Name = "lblInfoDTA"
        Me.lblInfoDTA.Size = New System.Drawing.Size(294, 40)
        Me.lblInfoDTA.TabIndex = 1
        Me.lblInfoDTA.Text = "Amount should be after multiplying associate %"
        '
        'picBoxDTAInfo
        '
        Me.picBoxDTAInfo.Image = My.Resources.Resources.els_info_32
        Me.picBoxDTAInfo.Location = New System.Drawing.Point(850, 20)
        Me.picBoxDTAInfo.Name = "picBoxDTAInfo"
        Me.picBoxDTAInfo.Size = New System.Drawing.Size(32, 32)
        Me.picBoxDTAInfo.TabIndex = 53
        Me.picBoxDTAInfo.TabStop = False
        '
        'btnDTALastYear
        '
        Me.btnDTALastYear.Location = New System.Drawing.Point(530, 32)
        Me.btnDTALastYear.Name = "btnDTALastYear"
        Me.btnDTALastYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDTALastYear.TabIndex = 7
        Me.btnDTALastYear.Text = ">>"
        Me.btnDTALastYear.UseVisualStyleBackColor = True
        '
        'btnDTANextYear
        '
        Me.btnDTANextYear.Location = New System.Drawing.Point(482, 32)
        Me.btnDTANextYear.Name = "btnDTANextYear"
        Me.btnDTANextYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDTANextYear.TabIndex = 6
        Me.btnDTANextYear.Text = ">"
        Me.btnDTANextYear.UseVisualStyleBackColor = True
        '
        'btnDTAFirstYear
        '
        Me.btnDTAFirstYear.Location = New System.Drawing.Point(271, 32)
        Me.btnDTAFirstYear.Name = "btnDTAFirstYear"
        Me.btnDTAFirstYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDTAFirstYear.TabIndex = 3
        Me.btnDTAFirstYear.Text = "<<"
        Me.btnDTAFirstYear.UseVisualStyleBackColor = True
        '
        'btnDTAPrevYear
        '
        Me.btnDTAPrevYear.Location = New System.Drawing.Point(319, 32)
        Me.btnDTAPrevYear.Name = "btnDTAPrevYear"
        Me.btnDTAPrevYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDTAPrevYear.TabIndex = 4
        Me.btnDTAPrevYear.Text = "<"
        Me.btnDTAPrevYear.UseVisualStyleBackColor = True
        '
        'cboDTAYearFilter
        '
        Me.cboDTAYearFilter.AddFormDescription = "Financial Year"
        Me.cboDTAYearFilter.AddFormName = "M_FinancialSetup"
        Me.cboDTAYearFilter.AllowTextValidating = True
        Me.cboDTAYearFilter.assemblyName = "ObreRix"
        Me.cboDTAYearFilter.BackColor = System.Drawing.Color.Transparent
        Me.cboDTAYearFilter.ConnectionString = Nothing
        Me.cboDTAYearFilter.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDTAYearFilter.DecimalPoint = 0
        Me.cboDTAYearFilter.IncludeField = Nothing
        Me.cboDTAYearFilter.IncludeID = False
        Me.cboDTAYearFilter.Location = New System.Drawing.Point(367, 32)
        Me.cboDTAYearFilter.LookupDataBinding = Nothing
        Me.cboDTAYearFilter.MaxLength = Nothing
        Me.cboDTAYearFilter.Name = "cboDTAYearFilter"
        Me.cboDTAYearFilter.OrderBy = Nothing
        Me.cboDTAYearFilter.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDTAYearFilter.ReturnValue = Nothing
        Me.cboDTAYearFilter.RowsPerPage = 0
        Me.cboDTAYearFilter.SetQuerry = Nothing
        Me.cboDTAYearFilter.Size = New System.Drawing.Size(103, 21)
        Me.cboDTAYearFilter.StarRankingField = Nothing
        Me.cboDTAYearFilter.TabIndex = 5
        Me.cboDTAYearFilter.WhereClause = Nothing
        '
        'lblDeferredTaxAssetsLine
        '
        Me.lblDeferredTaxAssetsLine.AutoSize = True
        Me.lblDeferredTaxAssetsLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDeferredTaxAssetsLine.Location = New System.Drawing.Point(155, 4)
        Me.lblDeferredTaxAssetsLine.Name = "lblDeferredTaxAssetsLine"
        Me.lblDeferredTaxAssetsLine.Size = New System.Drawing.Size(733, 13)
        Me.lblDeferredTaxAssetsLine.TabIndex = 2
        Me.lblDeferredTaxAssetsLine.Text = "_________________________________________________________________________________________________________________________"
        '
        'lblDeferredTaxAssets
        '
        Me.lblDeferredTaxAssets.AutoSize = True
        Me.lblDeferredTaxAssets.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeferredTaxAssets.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDeferredTaxAssets.Location = New System.Drawing.Point(13, 5)
        Me.lblDeferredTaxAssets.Name = "lblDeferredTaxAssets"
        Me.lblDeferredTaxAssets.Size = New System.Drawing.Size(135, 15)
        Me.lblDeferredTaxAssets.TabIndex = 1
        Me.lblDeferredTaxAssets.Text = "Deferred Tax Assets"
        '
        'dgvDTA
        '
        Me.dgvDTA.AllowUserToDeleteRows = False
        Me.dgvDTA.AllowUserToResizeColumns = False
        Me.dgvDTA.AllowUserToResizeRows = False
        Me.dgvDTA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDTA.BackgroundColor = System.Drawing.Color.White
        Me.dgvDTA.ColumnHeadersHeight = 30
        Me.dgvDTA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvDTA.DataGridContextMenu = False
        Me.dgvDTA.Location = New System.Drawing.Point(6, 60)
        Me.dgvDTA.Name = "dgvDTA"
        Me.dgvDTA.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDTA.Size = New System.Drawing.Size(880, 251)
        Me.dgvDTA.TabIndex = 13
        '
        'TabDisp
        '
        Me.TabDisp.Controls.Add(Me.bpnlDisp)
        Me.TabDisp.Location = New System.Drawing.Point(4, 22)
        Me.TabDisp.Name = "TabDisp"
        Me.TabDisp.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDisp.Size = New System.Drawing.Size(902, 351)
        Me.TabDisp.TabIndex = 9
        Me.TabDisp.Text = "Disposal of Subsi/Project"
        Me.TabDisp.UseVisualStyleBackColor = True
        '
        'bpnlDisp
        '
        Me.bpnlDisp.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlDisp.Controls.Add(Me.btnDispLastYear)
        Me.bpnlDisp.Controls.Add(Me.btnDispNextYear)
        Me.bpnlDisp.Controls.Add(Me.btnDispFirstYear)
        Me.bpnlDisp.Controls.Add(Me.btnDispPrevYear)
        Me.bpnlDisp.Controls.Add(Me.cboDispYearFilter)
        Me.bpnlDisp.Controls.Add(Me.lblDisposalLine)
        Me.bpnlDisp.Controls.Add(Me.lblDisposal)
        Me.bpnlDisp.Controls.Add(Me.dgvDisp)
        Me.bpnlDisp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlDisp.Location = New System.Drawing.Point(3, 3)
        Me.bpnlDisp.Name = "bpnlDisp"
        Me.bpnlDisp.Size = New System.Drawing.Size(896, 345)
        Me.bpnlDisp.TabIndex = 1
        '
        'btnDispLastYear
        '
        Me.btnDispLastYear.Location = New System.Drawing.Point(530, 32)
        Me.btnDispLastYear.Name = "btnDispLastYear"
        Me.btnDispLastYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDispLastYear.TabIndex = 7
        Me.btnDispLastYear.Text = ">>"
        Me.btnDispLastYear.UseVisualStyleBackColor = True
        '
        'btnDispNextYear
        '
        Me.btnDispNextYear.Location = New System.Drawing.Point(482, 32)
        Me.btnDispNextYear.Name = "btnDispNextYear"
        Me.btnDispNextYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDispNextYear.TabIndex = 6
        Me.btnDispNextYear.Text = ">"
        Me.btnDispNextYear.UseVisualStyleBackColor = True
        '
        'btnDispFirstYear
        '
        Me.btnDispFirstYear.Location = New System.Drawing.Point(271, 32)
        Me.btnDispFirstYear.Name = "btnDispFirstYear"
        Me.btnDispFirstYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDispFirstYear.TabIndex = 3
        Me.btnDispFirstYear.Text = "<<"
        Me.btnDispFirstYear.UseVisualStyleBackColor = True
        '
        'btnDispPrevYear
        '
        Me.btnDispPrevYear.Location = New System.Drawing.Point(319, 32)
        Me.btnDispPrevYear.Name = "btnDispPrevYear"
        Me.btnDispPrevYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDispPrevYear.TabIndex = 4
        Me.btnDispPrevYear.Text = "<"
        Me.btnDispPrevYear.UseVisualStyleBackColor = True
        '
        'cboDispYearFilter
        '
        Me.cboDispYearFilter.AddFormDescription = "Financial Year"
        Me.cboDispYearFilter.AddFormName = "M_FinancialSetup"
        Me.cboDispYearFilter.AllowTextValidating = True
        Me.cboDispYearFilter.assemblyName = "ObreRix"
        Me.cboDispYearFilter.BackColor = System.Drawing.Color.Transparent
        Me.cboDispYearFilter.ConnectionString = Nothing
        Me.cboDispYearFilter.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDispYearFilter.DecimalPoint = 0
        Me.cboDispYearFilter.IncludeField = Nothing
        Me.cboDispYearFilter.IncludeID = False
        Me.cboDispYearFilter.Location = New System.Drawing.Point(367, 32)
        Me.cboDispYearFilter.LookupDataBinding = Nothing
        Me.cboDispYearFilter.MaxLength = Nothing
        Me.cboDispYearFilter.Name = "cboDispYearFilter"
        Me.cboDispYearFilter.OrderBy = Nothing
        Me.cboDispYearFilter.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDispYearFilter.ReturnValue = Nothing
        Me.cboDispYearFilter.RowsPerPage = 0
        Me.cboDispYearFilter.SetQuerry = Nothing
        Me.cboDispYearFilter.Size = New System.Drawing.Size(103, 21)
        Me.cboDispYearFilter.StarRankingField = Nothing
        Me.cboDispYearFilter.TabIndex = 5
        Me.cboDispYearFilter.WhereClause = Nothing
        '
        'lblDisposalLine
        '
        Me.lblDisposalLine.AutoSize = True
        Me.lblDisposalLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDisposalLine.Location = New System.Drawing.Point(192, 4)
        Me.lblDisposalLine.Name = "lblDisposalLine"
        Me.lblDisposalLine.Size = New System.Drawing.Size(697, 13)
        Me.lblDisposalLine.TabIndex = 2
        Me.lblDisposalLine.Text = "___________________________________________________________________________________________________________________"
        '
        'lblDisposal
        '
        Me.lblDisposal.AutoSize = True
        Me.lblDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisposal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDisposal.Location = New System.Drawing.Point(13, 5)
        Me.lblDisposal.Name = "lblDisposal"
        Me.lblDisposal.Size = New System.Drawing.Size(168, 15)
        Me.lblDisposal.TabIndex = 1
        Me.lblDisposal.Text = "Disposal of Subsi/Project"
        '
        'dgvDisp
        '
        Me.dgvDisp.AllowUserToDeleteRows = False
        Me.dgvDisp.AllowUserToResizeColumns = False
        Me.dgvDisp.AllowUserToResizeRows = False
        Me.dgvDisp.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDisp.BackgroundColor = System.Drawing.Color.White
        Me.dgvDisp.ColumnHeadersHeight = 30
        Me.dgvDisp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvDisp.DataGridContextMenu = False
        Me.dgvDisp.Location = New System.Drawing.Point(6, 60)
        Me.dgvDisp.Name = "dgvDisp"
        Me.dgvDisp.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDisp.Size = New System.Drawing.Size(880, 251)
        Me.dgvDisp.TabIndex = 8
        '
        'cboInvestingCo
        '
        Me.cboInvestingCo.AddFormDescription = "Group"
        Me.cboInvestingCo.AddFormName = "M_Entity"
        Me.cboInvestingCo.AllowTextValidating = True
        Me.cboInvestingCo.assemblyName = "ObreRix"
        Me.cboInvestingCo.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestingCo.ConnectionString = Nothing
        Me.cboInvestingCo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestingCo.DecimalPoint = 0
        Me.cboInvestingCo.IncludeField = Nothing
        Me.cboInvestingCo.IncludeID = False
        Me.cboInvestingCo.Location = New System.Drawing.Point(106, 74)
        Me.cboInvestingCo.LookupDataBinding = Nothing
        Me.cboInvestingCo.MaxLength = Nothing
        Me.cboInvestingCo.Name = "cboInvestingCo"
        Me.cboInvestingCo.OrderBy = Nothing
        Me.cboInvestingCo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestingCo.ReturnValue = Nothing
        Me.cboInvestingCo.RowsPerPage = 0
        Me.cboInvestingCo.SetQuerry = Nothing
        Me.cboInvestingCo.Size = New System.Drawing.Size(280, 21)
        Me.cboInvestingCo.StarRankingField = Nothing
        Me.cboInvestingCo.TabIndex = 6
        Me.cboInvestingCo.WhereClause = Nothing
        '
        'lblInvestingCo
        '
        Me.lblInvestingCo.AutoSize = True
        Me.lblInvestingCo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestingCo.Location = New System.Drawing.Point(15, 78)
        Me.lblInvestingCo.Name = "lblInvestingCo"
        Me.lblInvestingCo.Size = New System.Drawing.Size(41, 15)
        Me.lblInvestingCo.TabIndex = 5
        Me.lblInvestingCo.Text = "Group"
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYear.Location = New System.Drawing.Point(467, 78)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(67, 15)
        Me.lblYear.TabIndex = 14
        Me.lblYear.Text = "Setup Year"
        '
        'cboYear
        '
        Me.cboYear.AddFormDescription = ""
        Me.cboYear.AddFormName = ""
        Me.cboYear.AllowTextValidating = True
        Me.cboYear.assemblyName = "ObreRix"
        Me.cboYear.BackColor = System.Drawing.Color.Transparent
        Me.cboYear.ConnectionString = Nothing
        Me.cboYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboYear.DecimalPoint = 0
        Me.cboYear.Enabled = False
        Me.cboYear.IncludeField = Nothing
        Me.cboYear.IncludeID = False
        Me.cboYear.Location = New System.Drawing.Point(561, 74)
        Me.cboYear.LookupDataBinding = Nothing
        Me.cboYear.MaxLength = Nothing
        Me.cboYear.Name = "cboYear"
        Me.cboYear.OrderBy = Nothing
        Me.cboYear.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboYear.ReturnValue = Nothing
        Me.cboYear.RowsPerPage = 0
        Me.cboYear.SetQuerry = Nothing
        Me.cboYear.Size = New System.Drawing.Size(140, 21)
        Me.cboYear.StarRankingField = Nothing
        Me.cboYear.TabIndex = 15
        Me.cboYear.WhereClause = Nothing
        '
        'cboLinkSetup
        '
        Me.cboLinkSetup.AddFormDescription = "Adv Interco Tranx Setup - TELNODOR"
        Me.cboLinkSetup.AddFormName = "M_InvTELNODORSetup_Main"
        Me.cboLinkSetup.AllowTextValidating = True
        Me.cboLinkSetup.assemblyName = "ValsaNo"
        Me.cboLinkSetup.BackColor = System.Drawing.Color.Transparent
        Me.cboLinkSetup.ConnectionString = Nothing
        Me.cboLinkSetup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLinkSetup.DecimalPoint = 0
        Me.cboLinkSetup.IncludeField = Nothing
        Me.cboLinkSetup.IncludeID = False
        Me.cboLinkSetup.Location = New System.Drawing.Point(106, 97)
        Me.cboLinkSetup.LookupDataBinding = Nothing
        Me.cboLinkSetup.MaxLength = Nothing
        Me.cboLinkSetup.Name = "cboLinkSetup"
        Me.cboLinkSetup.OrderBy = Nothing
        Me.cboLinkSetup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLinkSetup.ReturnValue = Nothing
        Me.cboLinkSetup.RowsPerPage = 0
        Me.cboLinkSetup.SetQuerry = Nothing
        Me.cboLinkSetup.Size = New System.Drawing.Size(280, 21)
        Me.cboLinkSetup.StarRankingField = Nothing
        Me.cboLinkSetup.TabIndex = 8
        Me.cboLinkSetup.WhereClause = Nothing
        '
        'lblLinkSetup
        '
        Me.lblLinkSetup.AutoSize = True
        Me.lblLinkSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkSetup.Location = New System.Drawing.Point(15, 100)
        Me.lblLinkSetup.Name = "lblLinkSetup"
        Me.lblLinkSetup.Size = New System.Drawing.Size(79, 15)
        Me.lblLinkSetup.TabIndex = 7
        Me.lblLinkSetup.Text = "Linked Setup"
        '
        'chkLinkSetup
        '
        Me.chkLinkSetup.AutoSize = True
        Me.chkLinkSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLinkSetup.Location = New System.Drawing.Point(400, 99)
        Me.chkLinkSetup.Name = "chkLinkSetup"
        Me.chkLinkSetup.Size = New System.Drawing.Size(63, 19)
        Me.chkLinkSetup.TabIndex = 9
        Me.chkLinkSetup.Text = "Linked"
        Me.chkLinkSetup.UseVisualStyleBackColor = True
        '
        'chkCompleted
        '
        Me.chkCompleted.AutoSize = True
        Me.chkCompleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompleted.Location = New System.Drawing.Point(724, 98)
        Me.chkCompleted.Name = "chkCompleted"
        Me.chkCompleted.Size = New System.Drawing.Size(127, 19)
        Me.chkCompleted.TabIndex = 18
        Me.chkCompleted.Text = "Completed Project"
        Me.chkCompleted.UseVisualStyleBackColor = True
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(9, 121)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 19
        Me.lblDetails.Text = "Details"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(67, 123)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(841, 13)
        Me.lblDetailLine.TabIndex = 20
        Me.lblDetailLine.Text = "___________________________________________________________________________________________________________________________________________"
        '
        'M_InvTELNODORSetup_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 552)
        Me.Name = "M_InvTELNODORSetup_Main"
        Me.Text = "M_InvTELNODORSetup_Main"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabAdvanceInterco.ResumeLayout(False)
        Me.TabAccAmtSetup.ResumeLayout(False)
        Me.bpnlAccAmtSetup.ResumeLayout(False)
        Me.bpnlAccAmtSetup.PerformLayout()
        Me.TabTranx.ResumeLayout(False)
        Me.bpnlTranx.ResumeLayout(False)
        Me.bpnlTranx.PerformLayout()
        Me.BPanelTranx.ResumeLayout(False)
        CType(Me.picBoxTranxInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTranx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSales.ResumeLayout(False)
        Me.bpnlSales.ResumeLayout(False)
        Me.bpnlSales.PerformLayout()
        CType(Me.dgvSales, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCosts.ResumeLayout(False)
        Me.bpnlCost.ResumeLayout(False)
        Me.bpnlCost.PerformLayout()
        CType(Me.dgvCost, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabUnrealProf.ResumeLayout(False)
        Me.bpnlUnrealProf.ResumeLayout(False)
        Me.bpnlUnrealProf.PerformLayout()
        CType(Me.dgvUnrealProf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDTA.ResumeLayout(False)
        Me.bpnlDTA.ResumeLayout(False)
        Me.bpnlDTA.PerformLayout()
        Me.BPanelDTA.ResumeLayout(False)
        CType(Me.picBoxDTAInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDTA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDisp.ResumeLayout(False)
        Me.bpnlDisp.ResumeLayout(False)
        Me.bpnlDisp.PerformLayout()
        CType(Me.dgvDisp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lbBuyinglEntity As System.Windows.Forms.Label
    Friend WithEvents lblSellingEntity As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents TabAccAmtSetup As System.Windows.Forms.TabPage
    Friend WithEvents bpnlAccAmtSetup As VbPowerPack.BlendPanel
    Friend WithEvents lblTaxExpRealisation As System.Windows.Forms.Label
    Friend WithEvents lblUnrealProfReconBF As System.Windows.Forms.Label
    Friend WithEvents lblAccProjectCostBf As System.Windows.Forms.Label
    Friend WithEvents lblEstProjectCostBf As System.Windows.Forms.Label
    Friend WithEvents lblAccProjectSalesBf As System.Windows.Forms.Label
    Friend WithEvents lblEstProjectValaueBf As System.Windows.Forms.Label
    Friend WithEvents lblOpeningBal As System.Windows.Forms.Label
    Friend WithEvents lblPropDevCostDescLine As System.Windows.Forms.Label
    Friend WithEvents lblTaxExp As System.Windows.Forms.Label
    Friend WithEvents lblDeferTax As System.Windows.Forms.Label
    Friend WithEvents lblTaxCategory As System.Windows.Forms.Label
    Friend WithEvents lblPurchaseOriCost As System.Windows.Forms.Label
    Friend WithEvents lblPropDevCostDesc As System.Windows.Forms.Label
    Friend WithEvents lblSalesDisposalProceed As System.Windows.Forms.Label
    Friend WithEvents lblUnrealProf As System.Windows.Forms.Label
    Friend WithEvents TabTranx As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTranx As VbPowerPack.BlendPanel
    Friend WithEvents lblInfoTranx As System.Windows.Forms.Label
    Friend WithEvents btnTranxLastYear As System.Windows.Forms.Button
    Friend WithEvents btnTranxNextYear As System.Windows.Forms.Button
    Friend WithEvents btnTranxFirstYear As System.Windows.Forms.Button
    Friend WithEvents btnTranxPrevYear As System.Windows.Forms.Button
    Friend WithEvents lblTransactionLine As System.Windows.Forms.Label
    Friend WithEvents lblTransaction As System.Windows.Forms.Label
    Friend WithEvents TabSales As System.Windows.Forms.TabPage
    Friend WithEvents bpnlSales As VbPowerPack.BlendPanel
    Friend WithEvents btnSalesLastYear As System.Windows.Forms.Button
    Friend WithEvents btnSalesNextYear As System.Windows.Forms.Button
    Friend WithEvents btnSalesFirstYear As System.Windows.Forms.Button
    Friend WithEvents btnSalesPrevYear As System.Windows.Forms.Button
    Friend WithEvents lblProjectSalesLine As System.Windows.Forms.Label
    Friend WithEvents lblProjectSales As System.Windows.Forms.Label
    Friend WithEvents TabCosts As System.Windows.Forms.TabPage
    Friend WithEvents bpnlCost As VbPowerPack.BlendPanel
    Friend WithEvents btnCostLastYear As System.Windows.Forms.Button
    Friend WithEvents btnCostNextYear As System.Windows.Forms.Button
    Friend WithEvents btnCostFirstYear As System.Windows.Forms.Button
    Friend WithEvents btnCostPrevYear As System.Windows.Forms.Button
    Friend WithEvents lblProjectCostLine As System.Windows.Forms.Label
    Friend WithEvents lblProjectCost As System.Windows.Forms.Label
    Friend WithEvents TabUnrealProf As System.Windows.Forms.TabPage
    Friend WithEvents bpnlUnrealProf As VbPowerPack.BlendPanel
    Friend WithEvents btnUnrealProfLastYear As System.Windows.Forms.Button
    Friend WithEvents btnUnrealProfNextYear As System.Windows.Forms.Button
    Friend WithEvents btnUnrealProfFirstYear As System.Windows.Forms.Button
    Friend WithEvents btnUnrealProfPrevYear As System.Windows.Forms.Button
    Friend WithEvents lblUnrealProfRecognizedLine As System.Windows.Forms.Label
    Friend WithEvents lblUnrealProfRecognized As System.Windows.Forms.Label
    Friend WithEvents TabDTA As System.Windows.Forms.TabPage
    Friend WithEvents bpnlDTA As VbPowerPack.BlendPanel
    Friend WithEvents lblInfoDTA As System.Windows.Forms.Label
    Friend WithEvents btnDTALastYear As System.Windows.Forms.Button
    Friend WithEvents btnDTANextYear As System.Windows.Forms.Button
    Friend WithEvents btnDTAFirstYear As System.Windows.Forms.Button
    Friend WithEvents btnDTAPrevYear As System.Windows.Forms.Button
    Friend WithEvents lblDeferredTaxAssetsLine As System.Windows.Forms.Label
    Friend WithEvents lblDeferredTaxAssets As System.Windows.Forms.Label
    Friend WithEvents TabDisp As System.Windows.Forms.TabPage
    Friend WithEvents bpnlDisp As VbPowerPack.BlendPanel
    Friend WithEvents btnDispLastYear As System.Windows.Forms.Button
    Friend WithEvents btnDispNextYear As System.Windows.Forms.Button
    Friend WithEvents btnDispFirstYear As System.Windows.Forms.Button
    Friend WithEvents btnDispPrevYear As System.Windows.Forms.Button
    Friend WithEvents lblDisposalLine As System.Windows.Forms.Label
    Friend WithEvents lblDisposal As System.Windows.Forms.Label
    Friend WithEvents lblInvestingCo As System.Windows.Forms.Label
    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents lblLinkSetup As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
End Class
