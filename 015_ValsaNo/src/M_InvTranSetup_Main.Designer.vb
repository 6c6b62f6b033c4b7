Partial Class M_InvTranSetup_Main
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.tabAdvanceInterco = New System.Windows.Forms.TabControl()
        Me.TabAccAmtSetup = New System.Windows.Forms.TabPage()
        Me.bpnlAccAmtSetup = New VbPowerPack.BlendPanel()
        Me.lblTaxExpRealisation = New System.Windows.Forms.Label()
        Me.cboTaxExpRealisation = New DrateTix.FMerge_LookUp()
        Me.txtDeferTax = New DrateTix.FMerge_NumberBox()
        Me.txtTaxRateCategory = New DrateTix.FMerge_NumberBox()
        Me.txtUnrealProf = New DrateTix.FMerge_NumberBox()
        Me.txtNetVal = New DrateTix.FMerge_NumberBox()
        Me.txtOriAccDepn = New DrateTix.FMerge_NumberBox()
        Me.txtPurchaseOriCost = New DrateTix.FMerge_NumberBox()
        Me.txtSalesDisposalProceed = New DrateTix.FMerge_NumberBox()
        Me.lblInvAndPPEDescLine = New System.Windows.Forms.Label()
        Me.chkHistoricalRecord = New FMergeControl.FMerge_CheckBox()
        Me.cboAccDepn = New DrateTix.FMerge_LookUp()
        Me.cboDepn = New DrateTix.FMerge_LookUp()
        Me.cboTaxExp = New DrateTix.FMerge_LookUp()
        Me.cboDeferTax = New DrateTix.FMerge_LookUp()
        Me.cboTaxRateCategory = New DrateTix.FMerge_LookUp()
        Me.cboUnrealProf = New DrateTix.FMerge_LookUp()
        Me.lblAccDepn = New System.Windows.Forms.Label()
        Me.lblDepn = New System.Windows.Forms.Label()
        Me.lblTaxExp = New System.Windows.Forms.Label()
        Me.lblDeferTax = New System.Windows.Forms.Label()
        Me.cboOriAccDepn = New DrateTix.FMerge_LookUp()
        Me.lblTaxCategory = New System.Windows.Forms.Label()
        Me.cboPurchaseOriCost = New DrateTix.FMerge_LookUp()
        Me.lblNetVal = New System.Windows.Forms.Label()
        Me.lblOriAccDepn = New System.Windows.Forms.Label()
        Me.cboSales = New DrateTix.FMerge_LookUp()
        Me.lblPurchaseOriCost = New System.Windows.Forms.Label()
        Me.lblInvAndPPEDesc = New System.Windows.Forms.Label()
        Me.lblSalesDisposalProceed = New System.Windows.Forms.Label()
        Me.lblUnrealProf = New System.Windows.Forms.Label()
        Me.TabJournalEntry = New System.Windows.Forms.TabPage()
        Me.bpnlJournalEntry = New VbPowerPack.BlendPanel()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.txtVariance = New DrateTix.FMerge_NumberBox()
        Me.txtTotalCredit = New DrateTix.FMerge_NumberBox()
        Me.txtTotalDebit = New DrateTix.FMerge_NumberBox()
        Me.lblVariance = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.dgvJournalEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Tab2JELine = New System.Windows.Forms.Label()
        Me.lblTab2JEDesc = New System.Windows.Forms.Label()
        Me.TabAmortiseSetup = New System.Windows.Forms.TabPage()
        Me.bpnlAmotiseSetup = New VbPowerPack.BlendPanel()
        Me.chkInfiniteUsefulLife = New System.Windows.Forms.CheckBox()
        Me.chkManualAmt = New System.Windows.Forms.CheckBox()
        Me.lblAmoDeferTaxLine = New System.Windows.Forms.Label()
        Me.lblAmoDeferTaxDesc = New System.Windows.Forms.Label()
        Me.txtOpeningDeferTax = New DrateTix.FMerge_NumberBox()
        Me.btnOpeningDTARefresh = New System.Windows.Forms.Button()
        Me.lblOpeningDeferTax = New System.Windows.Forms.Label()
        Me.btnPerPeriodRefresh = New System.Windows.Forms.Button()
        Me.txtAmoLastPeriod = New DrateTix.FMerge_NumberBox()
        Me.txtAmoPerPeriod = New DrateTix.FMerge_NumberBox()
        Me.txtOpening = New DrateTix.FMerge_NumberBox()
        Me.txtRevisedUsefulLife = New DrateTix.FMerge_NumberBox()
        Me.txtExistUsefulLife = New DrateTix.FMerge_NumberBox()
        Me.txtRemainUsefulLife = New DrateTix.FMerge_NumberBox()
        Me.btnLastPeriodRefresh = New System.Windows.Forms.Button()
        Me.btnOpeningRefresh = New System.Windows.Forms.Button()
        Me.btnEditAmo = New System.Windows.Forms.Button()
        Me.btnEditUP = New System.Windows.Forms.Button()
        Me.btnGenerate = New System.Windows.Forms.Button()
        Me.lblAmoLastPeriod = New System.Windows.Forms.Label()
        Me.lblAmoPerPeriod = New System.Windows.Forms.Label()
        Me.lblOpening = New System.Windows.Forms.Label()
        Me.lblAmoOfUPLine = New System.Windows.Forms.Label()
        Me.lblAmoOfUPDesc = New System.Windows.Forms.Label()
        Me.lblRevisedUsefulLife = New System.Windows.Forms.Label()
        Me.lblExistUsefulLife = New System.Windows.Forms.Label()
        Me.cboReviseYear = New DrateTix.FMerge_LookUp()
        Me.lblReviseYear = New System.Windows.Forms.Label()
        Me.cboRevisePeriod = New DrateTix.FMerge_LookUp()
        Me.lblRevisedPeriod = New System.Windows.Forms.Label()
        Me.lblRevisedLine = New System.Windows.Forms.Label()
        Me.lblRevisedUsefulLifeDesc = New System.Windows.Forms.Label()
        Me.lblUsefulLifeLine = New System.Windows.Forms.Label()
        Me.lblUsefulLife = New System.Windows.Forms.Label()
        Me.lblRemainUsefulLife = New System.Windows.Forms.Label()
        Me.TabAmotisedSchedule = New System.Windows.Forms.TabPage()
        Me.bpnlAmotiseSchedule = New VbPowerPack.BlendPanel()
        Me.btnRefreshTaxRate = New System.Windows.Forms.Button()
        Me.lblBlockDTA = New System.Windows.Forms.Label()
        Me.lblBlockUnrealisedProfit = New System.Windows.Forms.Label()
        Me.btnLastYear = New System.Windows.Forms.Button()
        Me.btnNextYear = New System.Windows.Forms.Button()
        Me.btnFirstYear = New System.Windows.Forms.Button()
        Me.btnPrevYear = New System.Windows.Forms.Button()
        Me.cboYearFilter = New DrateTix.FMerge_LookUp()
        Me.lblAmortisedScheduleLine = New System.Windows.Forms.Label()
        Me.lblAmortisedSchedule = New System.Windows.Forms.Label()
        Me.dgvAmoSchedule = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabDisp = New System.Windows.Forms.TabPage()
        Me.bpnlDispSchedule = New VbPowerPack.BlendPanel()
        Me.btnDispLastYear = New System.Windows.Forms.Button()
        Me.btnDispNextYear = New System.Windows.Forms.Button()
        Me.btnDispFirstYear = New System.Windows.Forms.Button()
        Me.btnDispPrevYear = New System.Windows.Forms.Button()
        Me.cboDispYearFilter = New DrateTix.FMerge_LookUp()
        Me.lblDispScheduleLine = New System.Windows.Forms.Label()
        Me.lblDispSchedule = New System.Windows.Forms.Label()
        Me.dgvDispSchedule = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.rbtnPPEToPPE = New System.Windows.Forms.RadioButton()
        Me.rbtnInvToPPE = New System.Windows.Forms.RadioButton()
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp()
        Me.lblInvestingCo = New System.Windows.Forms.Label()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.cboYear = New DrateTix.FMerge_LookUp()
        Me.lblTranxType = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabAdvanceInterco.SuspendLayout()
        Me.TabAccAmtSetup.SuspendLayout()
        Me.bpnlAccAmtSetup.SuspendLayout()
        Me.TabJournalEntry.SuspendLayout()
        Me.bpnlJournalEntry.SuspendLayout()
        CType(Me.dgvJournalEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabAmortiseSetup.SuspendLayout()
        Me.bpnlAmotiseSetup.SuspendLayout()
        Me.TabAmotisedSchedule.SuspendLayout()
        Me.bpnlAmotiseSchedule.SuspendLayout()
        CType(Me.dgvAmoSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDisp.SuspendLayout()
        Me.bpnlDispSchedule.SuspendLayout()
        CType(Me.dgvDispSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(877, 552)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(869, 526)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(869, 526)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblTranxType)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.rbtnPPEToPPE)
        Me.bpnlTabPage.Controls.Add(Me.rbtnInvToPPE)
        Me.bpnlTabPage.Controls.Add(Me.tabAdvanceInterco)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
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
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Size = New System.Drawing.Size(863, 520)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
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
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabAdvanceInterco, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnInvToPPE, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnPPEToPPE, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTranxType, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(863, 25)
        Me.tlbBsForm.TabIndex = 21
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(877, 552)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Adv Interco Tranx Setup - PPE/Inven"
        Me.dgvSummary.AddFormName = "Adv Interco Tranx Setup - PPE/Inven"
        Me.dgvSummary.DGVTitle = "Adv Interco Tranx Setup - PPE/Inven"
        Me.dgvSummary.Size = New System.Drawing.Size(863, 520)
        '
        'cboBuyingEntity
        '
        Me.cboBuyingEntity.AddFormDescription = "Entity"
        Me.cboBuyingEntity.AddFormName = "M_Entity"
        Me.cboBuyingEntity.AllowTextValidating = True
        Me.cboBuyingEntity.assemblyName = "ObreRix"
        Me.cboBuyingEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboBuyingEntity.ConnectionString = Nothing
        Me.cboBuyingEntity.DataType = CType(0, Short)
        Me.cboBuyingEntity.DecimalPoint = 0
        Me.cboBuyingEntity.IncludeField = Nothing
        Me.cboBuyingEntity.IncludeID = False
        Me.cboBuyingEntity.Location = New System.Drawing.Point(551, 28)
        Me.cboBuyingEntity.LookupDataBinding = Nothing
        Me.cboBuyingEntity.MaxLength = Nothing
        Me.cboBuyingEntity.Name = "cboBuyingEntity"
        Me.cboBuyingEntity.OrderBy = Nothing
        Me.cboBuyingEntity.QuerryType = CType(0, Short)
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
        Me.lbBuyinglEntity.Location = New System.Drawing.Point(457, 30)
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
        Me.cboSellingEntity.DataType = CType(0, Short)
        Me.cboSellingEntity.DecimalPoint = 0
        Me.cboSellingEntity.IncludeField = Nothing
        Me.cboSellingEntity.IncludeID = False
        Me.cboSellingEntity.Location = New System.Drawing.Point(551, 51)
        Me.cboSellingEntity.LookupDataBinding = Nothing
        Me.cboSellingEntity.MaxLength = Nothing
        Me.cboSellingEntity.Name = "cboSellingEntity"
        Me.cboSellingEntity.OrderBy = Nothing
        Me.cboSellingEntity.QuerryType = CType(0, Short)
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
        Me.lblSellingEntity.Location = New System.Drawing.Point(457, 56)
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
        Me.cboPeriod.DataType = CType(0, Short)
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.Enabled = False
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(551, 97)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = CType(0, Short)
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 17
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(457, 102)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(78, 15)
        Me.lblPeriod.TabIndex = 16
        Me.lblPeriod.Text = "Setup Period"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(15, 32)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 1
        Me.lblCode.Text = "Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = CType(0, Short)
        Me.txtCode.Location = New System.Drawing.Point(126, 29)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 2
        Me.txtCode.Tag = "Code"
        '
        'txtDesc
        '
        Me.txtDesc.DataType = CType(0, Short)
        Me.txtDesc.Location = New System.Drawing.Point(126, 54)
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
        Me.lblDesc.Location = New System.Drawing.Point(15, 58)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 3
        Me.lblDesc.Text = "Description"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(67, 124)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(793, 13)
        Me.lblDetailLine.TabIndex = 19
        Me.lblDetailLine.Text = "___________________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(9, 122)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 18
        Me.lblDetails.Text = "Details"
        '
        'tabAdvanceInterco
        '
        Me.tabAdvanceInterco.Controls.Add(Me.TabAccAmtSetup)
        Me.tabAdvanceInterco.Controls.Add(Me.TabJournalEntry)
        Me.tabAdvanceInterco.Controls.Add(Me.TabAmortiseSetup)
        Me.tabAdvanceInterco.Controls.Add(Me.TabAmotisedSchedule)
        Me.tabAdvanceInterco.Controls.Add(Me.TabDisp)
        Me.tabAdvanceInterco.Location = New System.Drawing.Point(5, 140)
        Me.tabAdvanceInterco.Name = "tabAdvanceInterco"
        Me.tabAdvanceInterco.SelectedIndex = 0
        Me.tabAdvanceInterco.Size = New System.Drawing.Size(855, 377)
        Me.tabAdvanceInterco.TabIndex = 20
        Me.tabAdvanceInterco.TabStop = False
        '
        'TabAccAmtSetup
        '
        Me.TabAccAmtSetup.Controls.Add(Me.bpnlAccAmtSetup)
        Me.TabAccAmtSetup.Location = New System.Drawing.Point(4, 22)
        Me.TabAccAmtSetup.Name = "TabAccAmtSetup"
        Me.TabAccAmtSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAccAmtSetup.Size = New System.Drawing.Size(847, 351)
        Me.TabAccAmtSetup.TabIndex = 1
        Me.TabAccAmtSetup.Text = "Account Code & Transaction Setup"
        Me.TabAccAmtSetup.UseVisualStyleBackColor = True
        '
        'bpnlAccAmtSetup
        '
        Me.bpnlAccAmtSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxExpRealisation)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxExpRealisation)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtTaxRateCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtUnrealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtNetVal)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtOriAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtPurchaseOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtSalesDisposalProceed)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblInvAndPPEDescLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.chkHistoricalRecord)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxExp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxRateCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboUnrealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxExp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboOriAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboPurchaseOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNetVal)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblOriAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboSales)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblPurchaseOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblInvAndPPEDesc)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSalesDisposalProceed)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblUnrealProf)
        Me.bpnlAccAmtSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAccAmtSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAccAmtSetup.Name = "bpnlAccAmtSetup"
        Me.bpnlAccAmtSetup.Size = New System.Drawing.Size(841, 345)
        Me.bpnlAccAmtSetup.TabIndex = 1
        '
        'lblTaxExpRealisation
        '
        Me.lblTaxExpRealisation.AutoSize = True
        Me.lblTaxExpRealisation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxExpRealisation.Location = New System.Drawing.Point(34, 259)
        Me.lblTaxExpRealisation.Name = "lblTaxExpRealisation"
        Me.lblTaxExpRealisation.Size = New System.Drawing.Size(220, 15)
        Me.lblTaxExpRealisation.TabIndex = 25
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
        Me.cboTaxExpRealisation.DataType = CType(0, Short)
        Me.cboTaxExpRealisation.DecimalPoint = 0
        Me.cboTaxExpRealisation.IncludeField = Nothing
        Me.cboTaxExpRealisation.IncludeID = False
        Me.cboTaxExpRealisation.Location = New System.Drawing.Point(278, 255)
        Me.cboTaxExpRealisation.LookupDataBinding = Nothing
        Me.cboTaxExpRealisation.MaxLength = Nothing
        Me.cboTaxExpRealisation.Name = "cboTaxExpRealisation"
        Me.cboTaxExpRealisation.OrderBy = Nothing
        Me.cboTaxExpRealisation.QuerryType = CType(0, Short)
        Me.cboTaxExpRealisation.ReturnValue = Nothing
        Me.cboTaxExpRealisation.RowsPerPage = 0
        Me.cboTaxExpRealisation.SetQuerry = Nothing
        Me.cboTaxExpRealisation.Size = New System.Drawing.Size(253, 21)
        Me.cboTaxExpRealisation.StarRankingField = Nothing
        Me.cboTaxExpRealisation.TabIndex = 26
        Me.cboTaxExpRealisation.WhereClause = Nothing
        '
        'txtDeferTax
        '
        Me.txtDeferTax.AllowNegative = CType(0, Short)
        Me.txtDeferTax.DataType = CType(0, Short)
        Me.txtDeferTax.DecimalPoint = 0
        Me.txtDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeferTax.Location = New System.Drawing.Point(573, 203)
        Me.txtDeferTax.Name = "txtDeferTax"
        Me.txtDeferTax.Size = New System.Drawing.Size(100, 21)
        Me.txtDeferTax.TabIndex = 22
        Me.txtDeferTax.Text = "0"
        Me.txtDeferTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTaxRateCategory
        '
        Me.txtTaxRateCategory.AllowNegative = CType(1, Short)
        Me.txtTaxRateCategory.DataType = CType(1, Short)
        Me.txtTaxRateCategory.DecimalPoint = 5
        Me.txtTaxRateCategory.Enabled = False
        Me.txtTaxRateCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaxRateCategory.Location = New System.Drawing.Point(573, 177)
        Me.txtTaxRateCategory.Name = "txtTaxRateCategory"
        Me.txtTaxRateCategory.Size = New System.Drawing.Size(100, 21)
        Me.txtTaxRateCategory.TabIndex = 19
        Me.txtTaxRateCategory.Text = "0"
        Me.txtTaxRateCategory.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUnrealProf
        '
        Me.txtUnrealProf.AllowNegative = CType(1, Short)
        Me.txtUnrealProf.DataType = CType(0, Short)
        Me.txtUnrealProf.DecimalPoint = 0
        Me.txtUnrealProf.Enabled = False
        Me.txtUnrealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnrealProf.Location = New System.Drawing.Point(573, 136)
        Me.txtUnrealProf.Name = "txtUnrealProf"
        Me.txtUnrealProf.ReadOnly = True
        Me.txtUnrealProf.Size = New System.Drawing.Size(100, 21)
        Me.txtUnrealProf.TabIndex = 16
        Me.txtUnrealProf.TabStop = False
        Me.txtUnrealProf.Text = "0"
        Me.txtUnrealProf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtNetVal
        '
        Me.txtNetVal.AllowNegative = CType(1, Short)
        Me.txtNetVal.DataType = CType(0, Short)
        Me.txtNetVal.DecimalPoint = 0
        Me.txtNetVal.Enabled = False
        Me.txtNetVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNetVal.Location = New System.Drawing.Point(573, 110)
        Me.txtNetVal.Name = "txtNetVal"
        Me.txtNetVal.ReadOnly = True
        Me.txtNetVal.Size = New System.Drawing.Size(100, 21)
        Me.txtNetVal.TabIndex = 13
        Me.txtNetVal.TabStop = False
        Me.txtNetVal.Text = "0"
        Me.txtNetVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOriAccDepn
        '
        Me.txtOriAccDepn.AllowNegative = CType(1, Short)
        Me.txtOriAccDepn.DataType = CType(0, Short)
        Me.txtOriAccDepn.DecimalPoint = 0
        Me.txtOriAccDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOriAccDepn.Location = New System.Drawing.Point(573, 84)
        Me.txtOriAccDepn.Name = "txtOriAccDepn"
        Me.txtOriAccDepn.Size = New System.Drawing.Size(100, 21)
        Me.txtOriAccDepn.TabIndex = 11
        Me.txtOriAccDepn.Text = "0"
        Me.txtOriAccDepn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPurchaseOriCost
        '
        Me.txtPurchaseOriCost.AllowNegative = CType(1, Short)
        Me.txtPurchaseOriCost.DataType = CType(0, Short)
        Me.txtPurchaseOriCost.DecimalPoint = 0
        Me.txtPurchaseOriCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPurchaseOriCost.Location = New System.Drawing.Point(573, 58)
        Me.txtPurchaseOriCost.Name = "txtPurchaseOriCost"
        Me.txtPurchaseOriCost.Size = New System.Drawing.Size(100, 21)
        Me.txtPurchaseOriCost.TabIndex = 8
        Me.txtPurchaseOriCost.Text = "0"
        Me.txtPurchaseOriCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSalesDisposalProceed
        '
        Me.txtSalesDisposalProceed.AllowNegative = CType(1, Short)
        Me.txtSalesDisposalProceed.DataType = CType(0, Short)
        Me.txtSalesDisposalProceed.DecimalPoint = 0
        Me.txtSalesDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSalesDisposalProceed.Location = New System.Drawing.Point(573, 31)
        Me.txtSalesDisposalProceed.Name = "txtSalesDisposalProceed"
        Me.txtSalesDisposalProceed.Size = New System.Drawing.Size(100, 21)
        Me.txtSalesDisposalProceed.TabIndex = 5
        Me.txtSalesDisposalProceed.Text = "0"
        Me.txtSalesDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblInvAndPPEDescLine
        '
        Me.lblInvAndPPEDescLine.AutoSize = True
        Me.lblInvAndPPEDescLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblInvAndPPEDescLine.Location = New System.Drawing.Point(130, 6)
        Me.lblInvAndPPEDescLine.Name = "lblInvAndPPEDescLine"
        Me.lblInvAndPPEDescLine.Size = New System.Drawing.Size(691, 13)
        Me.lblInvAndPPEDescLine.TabIndex = 2
        Me.lblInvAndPPEDescLine.Text = "__________________________________________________________________________________________________________________"
        '
        'chkHistoricalRecord
        '
        Me.chkHistoricalRecord.AutoSize = True
        Me.chkHistoricalRecord.BackColor = System.Drawing.Color.Transparent
        Me.chkHistoricalRecord.Location = New System.Drawing.Point(707, 31)
        Me.chkHistoricalRecord.Name = "chkHistoricalRecord"
        Me.chkHistoricalRecord.Size = New System.Drawing.Size(107, 17)
        Me.chkHistoricalRecord.TabIndex = 20
        Me.chkHistoricalRecord.Text = "Historical Record"
        Me.chkHistoricalRecord.UseVisualStyleBackColor = False
        '
        'cboAccDepn
        '
        Me.cboAccDepn.AddFormDescription = "COA Level Four"
        Me.cboAccDepn.AddFormName = "M_COA_LevelFour"
        Me.cboAccDepn.AllowTextValidating = True
        Me.cboAccDepn.assemblyName = "ObreRix"
        Me.cboAccDepn.BackColor = System.Drawing.Color.Transparent
        Me.cboAccDepn.ConnectionString = Nothing
        Me.cboAccDepn.DataType = CType(0, Short)
        Me.cboAccDepn.DecimalPoint = 0
        Me.cboAccDepn.IncludeField = Nothing
        Me.cboAccDepn.IncludeID = False
        Me.cboAccDepn.Location = New System.Drawing.Point(278, 307)
        Me.cboAccDepn.LookupDataBinding = Nothing
        Me.cboAccDepn.MaxLength = Nothing
        Me.cboAccDepn.Name = "cboAccDepn"
        Me.cboAccDepn.OrderBy = Nothing
        Me.cboAccDepn.QuerryType = CType(0, Short)
        Me.cboAccDepn.ReturnValue = Nothing
        Me.cboAccDepn.RowsPerPage = 0
        Me.cboAccDepn.SetQuerry = Nothing
        Me.cboAccDepn.Size = New System.Drawing.Size(253, 21)
        Me.cboAccDepn.StarRankingField = Nothing
        Me.cboAccDepn.TabIndex = 30
        Me.cboAccDepn.WhereClause = Nothing
        '
        'cboDepn
        '
        Me.cboDepn.AddFormDescription = "COA Level Four"
        Me.cboDepn.AddFormName = "M_COA_LevelFour"
        Me.cboDepn.AllowTextValidating = True
        Me.cboDepn.assemblyName = "ObreRix"
        Me.cboDepn.BackColor = System.Drawing.Color.Transparent
        Me.cboDepn.ConnectionString = Nothing
        Me.cboDepn.DataType = CType(0, Short)
        Me.cboDepn.DecimalPoint = 0
        Me.cboDepn.IncludeField = Nothing
        Me.cboDepn.IncludeID = False
        Me.cboDepn.Location = New System.Drawing.Point(278, 281)
        Me.cboDepn.LookupDataBinding = Nothing
        Me.cboDepn.MaxLength = Nothing
        Me.cboDepn.Name = "cboDepn"
        Me.cboDepn.OrderBy = Nothing
        Me.cboDepn.QuerryType = CType(0, Short)
        Me.cboDepn.ReturnValue = Nothing
        Me.cboDepn.RowsPerPage = 0
        Me.cboDepn.SetQuerry = Nothing
        Me.cboDepn.Size = New System.Drawing.Size(253, 21)
        Me.cboDepn.StarRankingField = Nothing
        Me.cboDepn.TabIndex = 28
        Me.cboDepn.WhereClause = Nothing
        '
        'cboTaxExp
        '
        Me.cboTaxExp.AddFormDescription = "COA Level Four"
        Me.cboTaxExp.AddFormName = "M_COA_LevelFour"
        Me.cboTaxExp.AllowTextValidating = True
        Me.cboTaxExp.assemblyName = "ObreRix"
        Me.cboTaxExp.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxExp.ConnectionString = Nothing
        Me.cboTaxExp.DataType = CType(0, Short)
        Me.cboTaxExp.DecimalPoint = 0
        Me.cboTaxExp.IncludeField = Nothing
        Me.cboTaxExp.IncludeID = False
        Me.cboTaxExp.Location = New System.Drawing.Point(278, 229)
        Me.cboTaxExp.LookupDataBinding = Nothing
        Me.cboTaxExp.MaxLength = Nothing
        Me.cboTaxExp.Name = "cboTaxExp"
        Me.cboTaxExp.OrderBy = Nothing
        Me.cboTaxExp.QuerryType = CType(0, Short)
        Me.cboTaxExp.ReturnValue = Nothing
        Me.cboTaxExp.RowsPerPage = 0
        Me.cboTaxExp.SetQuerry = Nothing
        Me.cboTaxExp.Size = New System.Drawing.Size(253, 21)
        Me.cboTaxExp.StarRankingField = Nothing
        Me.cboTaxExp.TabIndex = 24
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
        Me.cboDeferTax.DataType = CType(0, Short)
        Me.cboDeferTax.DecimalPoint = 0
        Me.cboDeferTax.IncludeField = Nothing
        Me.cboDeferTax.IncludeID = False
        Me.cboDeferTax.Location = New System.Drawing.Point(278, 203)
        Me.cboDeferTax.LookupDataBinding = Nothing
        Me.cboDeferTax.MaxLength = Nothing
        Me.cboDeferTax.Name = "cboDeferTax"
        Me.cboDeferTax.OrderBy = Nothing
        Me.cboDeferTax.QuerryType = CType(0, Short)
        Me.cboDeferTax.ReturnValue = Nothing
        Me.cboDeferTax.RowsPerPage = 0
        Me.cboDeferTax.SetQuerry = Nothing
        Me.cboDeferTax.Size = New System.Drawing.Size(253, 21)
        Me.cboDeferTax.StarRankingField = Nothing
        Me.cboDeferTax.TabIndex = 21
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
        Me.cboTaxRateCategory.DataType = CType(0, Short)
        Me.cboTaxRateCategory.DecimalPoint = 0
        Me.cboTaxRateCategory.IncludeField = Nothing
        Me.cboTaxRateCategory.IncludeID = False
        Me.cboTaxRateCategory.Location = New System.Drawing.Point(278, 177)
        Me.cboTaxRateCategory.LookupDataBinding = Nothing
        Me.cboTaxRateCategory.MaxLength = Nothing
        Me.cboTaxRateCategory.Name = "cboTaxRateCategory"
        Me.cboTaxRateCategory.OrderBy = Nothing
        Me.cboTaxRateCategory.QuerryType = CType(0, Short)
        Me.cboTaxRateCategory.ReturnValue = Nothing
        Me.cboTaxRateCategory.RowsPerPage = 0
        Me.cboTaxRateCategory.SetQuerry = Nothing
        Me.cboTaxRateCategory.Size = New System.Drawing.Size(253, 21)
        Me.cboTaxRateCategory.StarRankingField = Nothing
        Me.cboTaxRateCategory.TabIndex = 18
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
        Me.cboUnrealProf.DataType = CType(0, Short)
        Me.cboUnrealProf.DecimalPoint = 0
        Me.cboUnrealProf.IncludeField = Nothing
        Me.cboUnrealProf.IncludeID = False
        Me.cboUnrealProf.Location = New System.Drawing.Point(278, 136)
        Me.cboUnrealProf.LookupDataBinding = Nothing
        Me.cboUnrealProf.MaxLength = Nothing
        Me.cboUnrealProf.Name = "cboUnrealProf"
        Me.cboUnrealProf.OrderBy = Nothing
        Me.cboUnrealProf.QuerryType = CType(0, Short)
        Me.cboUnrealProf.ReturnValue = Nothing
        Me.cboUnrealProf.RowsPerPage = 0
        Me.cboUnrealProf.SetQuerry = Nothing
        Me.cboUnrealProf.Size = New System.Drawing.Size(253, 21)
        Me.cboUnrealProf.StarRankingField = Nothing
        Me.cboUnrealProf.TabIndex = 15
        Me.cboUnrealProf.WhereClause = Nothing
        '
        'lblAccDepn
        '
        Me.lblAccDepn.AutoSize = True
        Me.lblAccDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccDepn.Location = New System.Drawing.Point(34, 311)
        Me.lblAccDepn.Name = "lblAccDepn"
        Me.lblAccDepn.Size = New System.Drawing.Size(151, 15)
        Me.lblAccDepn.TabIndex = 29
        Me.lblAccDepn.Text = "Accumulated Depreciation"
        '
        'lblDepn
        '
        Me.lblDepn.AutoSize = True
        Me.lblDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDepn.Location = New System.Drawing.Point(34, 284)
        Me.lblDepn.Name = "lblDepn"
        Me.lblDepn.Size = New System.Drawing.Size(77, 15)
        Me.lblDepn.TabIndex = 27
        Me.lblDepn.Text = "Depreciation"
        '
        'lblTaxExp
        '
        Me.lblTaxExp.AutoSize = True
        Me.lblTaxExp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxExp.Location = New System.Drawing.Point(33, 232)
        Me.lblTaxExp.Name = "lblTaxExp"
        Me.lblTaxExp.Size = New System.Drawing.Size(205, 15)
        Me.lblTaxExp.TabIndex = 23
        Me.lblTaxExp.Text = "Tax Expenses (On Unrealised Profit)"
        '
        'lblDeferTax
        '
        Me.lblDeferTax.AutoSize = True
        Me.lblDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeferTax.Location = New System.Drawing.Point(33, 206)
        Me.lblDeferTax.Name = "lblDeferTax"
        Me.lblDeferTax.Size = New System.Drawing.Size(116, 15)
        Me.lblDeferTax.TabIndex = 20
        Me.lblDeferTax.Text = "Deferred Tax Assets"
        '
        'cboOriAccDepn
        '
        Me.cboOriAccDepn.AddFormDescription = "COA Level Four"
        Me.cboOriAccDepn.AddFormName = "M_COA_LevelFour"
        Me.cboOriAccDepn.AllowTextValidating = True
        Me.cboOriAccDepn.assemblyName = "ObreRix"
        Me.cboOriAccDepn.BackColor = System.Drawing.Color.Transparent
        Me.cboOriAccDepn.ConnectionString = Nothing
        Me.cboOriAccDepn.DataType = CType(0, Short)
        Me.cboOriAccDepn.DecimalPoint = 0
        Me.cboOriAccDepn.IncludeField = Nothing
        Me.cboOriAccDepn.IncludeID = False
        Me.cboOriAccDepn.Location = New System.Drawing.Point(278, 84)
        Me.cboOriAccDepn.LookupDataBinding = Nothing
        Me.cboOriAccDepn.MaxLength = Nothing
        Me.cboOriAccDepn.Name = "cboOriAccDepn"
        Me.cboOriAccDepn.OrderBy = Nothing
        Me.cboOriAccDepn.QuerryType = CType(0, Short)
        Me.cboOriAccDepn.ReturnValue = Nothing
        Me.cboOriAccDepn.RowsPerPage = 0
        Me.cboOriAccDepn.SetQuerry = Nothing
        Me.cboOriAccDepn.Size = New System.Drawing.Size(253, 21)
        Me.cboOriAccDepn.StarRankingField = Nothing
        Me.cboOriAccDepn.TabIndex = 10
        Me.cboOriAccDepn.WhereClause = Nothing
        '
        'lblTaxCategory
        '
        Me.lblTaxCategory.AutoSize = True
        Me.lblTaxCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxCategory.Location = New System.Drawing.Point(33, 180)
        Me.lblTaxCategory.Name = "lblTaxCategory"
        Me.lblTaxCategory.Size = New System.Drawing.Size(107, 15)
        Me.lblTaxCategory.TabIndex = 17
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
        Me.cboPurchaseOriCost.DataType = CType(0, Short)
        Me.cboPurchaseOriCost.DecimalPoint = 0
        Me.cboPurchaseOriCost.IncludeField = Nothing
        Me.cboPurchaseOriCost.IncludeID = False
        Me.cboPurchaseOriCost.Location = New System.Drawing.Point(278, 58)
        Me.cboPurchaseOriCost.LookupDataBinding = Nothing
        Me.cboPurchaseOriCost.MaxLength = Nothing
        Me.cboPurchaseOriCost.Name = "cboPurchaseOriCost"
        Me.cboPurchaseOriCost.OrderBy = Nothing
        Me.cboPurchaseOriCost.QuerryType = CType(0, Short)
        Me.cboPurchaseOriCost.ReturnValue = Nothing
        Me.cboPurchaseOriCost.RowsPerPage = 0
        Me.cboPurchaseOriCost.SetQuerry = Nothing
        Me.cboPurchaseOriCost.Size = New System.Drawing.Size(253, 21)
        Me.cboPurchaseOriCost.StarRankingField = Nothing
        Me.cboPurchaseOriCost.TabIndex = 7
        Me.cboPurchaseOriCost.WhereClause = Nothing
        '
        'lblNetVal
        '
        Me.lblNetVal.AutoSize = True
        Me.lblNetVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetVal.Location = New System.Drawing.Point(33, 113)
        Me.lblNetVal.Name = "lblNetVal"
        Me.lblNetVal.Size = New System.Drawing.Size(87, 15)
        Me.lblNetVal.TabIndex = 12
        Me.lblNetVal.Text = "Netbook Value"
        '
        'lblOriAccDepn
        '
        Me.lblOriAccDepn.AutoSize = True
        Me.lblOriAccDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOriAccDepn.Location = New System.Drawing.Point(33, 88)
        Me.lblOriAccDepn.Name = "lblOriAccDepn"
        Me.lblOriAccDepn.Size = New System.Drawing.Size(105, 15)
        Me.lblOriAccDepn.TabIndex = 9
        Me.lblOriAccDepn.Text = "Original Acc Depn"
        '
        'cboSales
        '
        Me.cboSales.AddFormDescription = "COA Level Four"
        Me.cboSales.AddFormName = "M_COA_LevelFour"
        Me.cboSales.AllowTextValidating = True
        Me.cboSales.assemblyName = "ObreRix"
        Me.cboSales.BackColor = System.Drawing.Color.Transparent
        Me.cboSales.ConnectionString = Nothing
        Me.cboSales.DataType = CType(0, Short)
        Me.cboSales.DecimalPoint = 0
        Me.cboSales.IncludeField = Nothing
        Me.cboSales.IncludeID = False
        Me.cboSales.Location = New System.Drawing.Point(278, 32)
        Me.cboSales.LookupDataBinding = Nothing
        Me.cboSales.MaxLength = Nothing
        Me.cboSales.Name = "cboSales"
        Me.cboSales.OrderBy = Nothing
        Me.cboSales.QuerryType = CType(0, Short)
        Me.cboSales.ReturnValue = Nothing
        Me.cboSales.RowsPerPage = 0
        Me.cboSales.SetQuerry = Nothing
        Me.cboSales.Size = New System.Drawing.Size(253, 21)
        Me.cboSales.StarRankingField = Nothing
        Me.cboSales.TabIndex = 4
        Me.cboSales.WhereClause = Nothing
        '
        'lblPurchaseOriCost
        '
        Me.lblPurchaseOriCost.AutoSize = True
        Me.lblPurchaseOriCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurchaseOriCost.Location = New System.Drawing.Point(33, 62)
        Me.lblPurchaseOriCost.Name = "lblPurchaseOriCost"
        Me.lblPurchaseOriCost.Size = New System.Drawing.Size(59, 15)
        Me.lblPurchaseOriCost.TabIndex = 6
        Me.lblPurchaseOriCost.Text = "Purchase"
        '
        'lblInvAndPPEDesc
        '
        Me.lblInvAndPPEDesc.AutoSize = True
        Me.lblInvAndPPEDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvAndPPEDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblInvAndPPEDesc.Location = New System.Drawing.Point(13, 7)
        Me.lblInvAndPPEDesc.Name = "lblInvAndPPEDesc"
        Me.lblInvAndPPEDesc.Size = New System.Drawing.Size(111, 15)
        Me.lblInvAndPPEDesc.TabIndex = 1
        Me.lblInvAndPPEDesc.Text = "Inventory to PPE"
        '
        'lblSalesDisposalProceed
        '
        Me.lblSalesDisposalProceed.AutoSize = True
        Me.lblSalesDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalesDisposalProceed.Location = New System.Drawing.Point(33, 36)
        Me.lblSalesDisposalProceed.Name = "lblSalesDisposalProceed"
        Me.lblSalesDisposalProceed.Size = New System.Drawing.Size(38, 15)
        Me.lblSalesDisposalProceed.TabIndex = 3
        Me.lblSalesDisposalProceed.Text = "Sales"
        '
        'lblUnrealProf
        '
        Me.lblUnrealProf.AutoSize = True
        Me.lblUnrealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProf.Location = New System.Drawing.Point(33, 140)
        Me.lblUnrealProf.Name = "lblUnrealProf"
        Me.lblUnrealProf.Size = New System.Drawing.Size(98, 15)
        Me.lblUnrealProf.TabIndex = 14
        Me.lblUnrealProf.Text = "Unrealised Profit"
        '
        'TabJournalEntry
        '
        Me.TabJournalEntry.Controls.Add(Me.bpnlJournalEntry)
        Me.TabJournalEntry.Location = New System.Drawing.Point(4, 22)
        Me.TabJournalEntry.Name = "TabJournalEntry"
        Me.TabJournalEntry.Padding = New System.Windows.Forms.Padding(3)
        Me.TabJournalEntry.Size = New System.Drawing.Size(847, 351)
        Me.TabJournalEntry.TabIndex = 2
        Me.TabJournalEntry.Text = "Journal Entry"
        Me.TabJournalEntry.UseVisualStyleBackColor = True
        '
        'bpnlJournalEntry
        '
        Me.bpnlJournalEntry.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlJournalEntry.Controls.Add(Me.lblNote)
        Me.bpnlJournalEntry.Controls.Add(Me.txtVariance)
        Me.bpnlJournalEntry.Controls.Add(Me.txtTotalCredit)
        Me.bpnlJournalEntry.Controls.Add(Me.txtTotalDebit)
        Me.bpnlJournalEntry.Controls.Add(Me.lblVariance)
        Me.bpnlJournalEntry.Controls.Add(Me.lblTotal)
        Me.bpnlJournalEntry.Controls.Add(Me.dgvJournalEntry)
        Me.bpnlJournalEntry.Controls.Add(Me.Tab2JELine)
        Me.bpnlJournalEntry.Controls.Add(Me.lblTab2JEDesc)
        Me.bpnlJournalEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlJournalEntry.Location = New System.Drawing.Point(3, 3)
        Me.bpnlJournalEntry.Name = "bpnlJournalEntry"
        Me.bpnlJournalEntry.Size = New System.Drawing.Size(841, 345)
        Me.bpnlJournalEntry.TabIndex = 2
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(17, 278)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(240, 45)
        Me.lblNote.TabIndex = 9
        Me.lblNote.Text = "Note: For display purpose only, please use" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Advance Interco Transaction Batch proces" & _
            "s" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to generate journal entry"
        '
        'txtVariance
        '
        Me.txtVariance.AllowNegative = CType(1, Short)
        Me.txtVariance.DataType = CType(0, Short)
        Me.txtVariance.DecimalPoint = 0
        Me.txtVariance.Enabled = False
        Me.txtVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariance.Location = New System.Drawing.Point(672, 305)
        Me.txtVariance.Name = "txtVariance"
        Me.txtVariance.Size = New System.Drawing.Size(154, 21)
        Me.txtVariance.TabIndex = 8
        Me.txtVariance.Text = "0"
        Me.txtVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.AllowNegative = CType(1, Short)
        Me.txtTotalCredit.DataType = CType(0, Short)
        Me.txtTotalCredit.DecimalPoint = 0
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(672, 279)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(154, 21)
        Me.txtTotalCredit.TabIndex = 6
        Me.txtTotalCredit.Text = "0"
        Me.txtTotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.AllowNegative = CType(1, Short)
        Me.txtTotalDebit.DataType = CType(0, Short)
        Me.txtTotalDebit.DecimalPoint = 0
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(509, 279)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(157, 21)
        Me.txtTotalDebit.TabIndex = 5
        Me.txtTotalDebit.Text = "0"
        Me.txtTotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVariance
        '
        Me.lblVariance.AutoSize = True
        Me.lblVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVariance.Location = New System.Drawing.Point(429, 307)
        Me.lblVariance.Name = "lblVariance"
        Me.lblVariance.Size = New System.Drawing.Size(55, 15)
        Me.lblVariance.TabIndex = 7
        Me.lblVariance.Text = "Variance"
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(429, 281)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 4
        Me.lblTotal.Text = "Total"
        '
        'dgvJournalEntry
        '
        Me.dgvJournalEntry.AllowUserToDeleteRows = False
        Me.dgvJournalEntry.AllowUserToResizeColumns = False
        Me.dgvJournalEntry.AllowUserToResizeRows = False
        Me.dgvJournalEntry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvJournalEntry.BackgroundColor = System.Drawing.Color.White
        Me.dgvJournalEntry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJournalEntry.DataGridContextMenu = False
        Me.dgvJournalEntry.Location = New System.Drawing.Point(17, 37)
        Me.dgvJournalEntry.Name = "dgvJournalEntry"
        Me.dgvJournalEntry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvJournalEntry.Size = New System.Drawing.Size(810, 227)
        Me.dgvJournalEntry.TabIndex = 3
        '
        'Tab2JELine
        '
        Me.Tab2JELine.AutoSize = True
        Me.Tab2JELine.ForeColor = System.Drawing.Color.DarkGray
        Me.Tab2JELine.Location = New System.Drawing.Point(130, 6)
        Me.Tab2JELine.Name = "Tab2JELine"
        Me.Tab2JELine.Size = New System.Drawing.Size(631, 13)
        Me.Tab2JELine.TabIndex = 2
        Me.Tab2JELine.Text = "________________________________________________________________________________________________________"
        '
        'lblTab2JEDesc
        '
        Me.lblTab2JEDesc.AutoSize = True
        Me.lblTab2JEDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab2JEDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab2JEDesc.Location = New System.Drawing.Point(13, 7)
        Me.lblTab2JEDesc.Name = "lblTab2JEDesc"
        Me.lblTab2JEDesc.Size = New System.Drawing.Size(91, 15)
        Me.lblTab2JEDesc.TabIndex = 1
        Me.lblTab2JEDesc.Text = "Journal Entry"
        '
        'TabAmortiseSetup
        '
        Me.TabAmortiseSetup.Controls.Add(Me.bpnlAmotiseSetup)
        Me.TabAmortiseSetup.Location = New System.Drawing.Point(4, 22)
        Me.TabAmortiseSetup.Name = "TabAmortiseSetup"
        Me.TabAmortiseSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAmortiseSetup.Size = New System.Drawing.Size(847, 351)
        Me.TabAmortiseSetup.TabIndex = 3
        Me.TabAmortiseSetup.Text = "Amortisation Setup"
        Me.TabAmortiseSetup.UseVisualStyleBackColor = True
        '
        'bpnlAmotiseSetup
        '
        Me.bpnlAmotiseSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAmotiseSetup.Controls.Add(Me.chkInfiniteUsefulLife)
        Me.bpnlAmotiseSetup.Controls.Add(Me.chkManualAmt)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblAmoDeferTaxLine)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblAmoDeferTaxDesc)
        Me.bpnlAmotiseSetup.Controls.Add(Me.txtOpeningDeferTax)
        Me.bpnlAmotiseSetup.Controls.Add(Me.btnOpeningDTARefresh)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblOpeningDeferTax)
        Me.bpnlAmotiseSetup.Controls.Add(Me.btnPerPeriodRefresh)
        Me.bpnlAmotiseSetup.Controls.Add(Me.txtAmoLastPeriod)
        Me.bpnlAmotiseSetup.Controls.Add(Me.txtAmoPerPeriod)
        Me.bpnlAmotiseSetup.Controls.Add(Me.txtOpening)
        Me.bpnlAmotiseSetup.Controls.Add(Me.txtRevisedUsefulLife)
        Me.bpnlAmotiseSetup.Controls.Add(Me.txtExistUsefulLife)
        Me.bpnlAmotiseSetup.Controls.Add(Me.txtRemainUsefulLife)
        Me.bpnlAmotiseSetup.Controls.Add(Me.btnLastPeriodRefresh)
        Me.bpnlAmotiseSetup.Controls.Add(Me.btnOpeningRefresh)
        Me.bpnlAmotiseSetup.Controls.Add(Me.btnEditAmo)
        Me.bpnlAmotiseSetup.Controls.Add(Me.btnEditUP)
        Me.bpnlAmotiseSetup.Controls.Add(Me.btnGenerate)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblAmoLastPeriod)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblAmoPerPeriod)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblOpening)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblAmoOfUPLine)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblAmoOfUPDesc)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblRevisedUsefulLife)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblExistUsefulLife)
        Me.bpnlAmotiseSetup.Controls.Add(Me.cboReviseYear)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblReviseYear)
        Me.bpnlAmotiseSetup.Controls.Add(Me.cboRevisePeriod)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblRevisedPeriod)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblRevisedLine)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblRevisedUsefulLifeDesc)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblUsefulLifeLine)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblUsefulLife)
        Me.bpnlAmotiseSetup.Controls.Add(Me.lblRemainUsefulLife)
        Me.bpnlAmotiseSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAmotiseSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAmotiseSetup.Name = "bpnlAmotiseSetup"
        Me.bpnlAmotiseSetup.Size = New System.Drawing.Size(841, 345)
        Me.bpnlAmotiseSetup.TabIndex = 3
        '
        'chkInfiniteUsefulLife
        '
        Me.chkInfiniteUsefulLife.AutoSize = True
        Me.chkInfiniteUsefulLife.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInfiniteUsefulLife.Location = New System.Drawing.Point(623, 23)
        Me.chkInfiniteUsefulLife.Name = "chkInfiniteUsefulLife"
        Me.chkInfiniteUsefulLife.Size = New System.Drawing.Size(195, 19)
        Me.chkInfiniteUsefulLife.TabIndex = 5
        Me.chkInfiniteUsefulLife.Text = "Infinite Useful Life / Capital WIP"
        Me.chkInfiniteUsefulLife.UseVisualStyleBackColor = True
        '
        'chkManualAmt
        '
        Me.chkManualAmt.AutoSize = True
        Me.chkManualAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkManualAmt.Location = New System.Drawing.Point(623, 215)
        Me.chkManualAmt.Name = "chkManualAmt"
        Me.chkManualAmt.Size = New System.Drawing.Size(98, 19)
        Me.chkManualAmt.TabIndex = 24
        Me.chkManualAmt.Text = "Manual input"
        Me.chkManualAmt.UseVisualStyleBackColor = True
        '
        'lblAmoDeferTaxLine
        '
        Me.lblAmoDeferTaxLine.AutoSize = True
        Me.lblAmoDeferTaxLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblAmoDeferTaxLine.Location = New System.Drawing.Point(260, 265)
        Me.lblAmoDeferTaxLine.Name = "lblAmoDeferTaxLine"
        Me.lblAmoDeferTaxLine.Size = New System.Drawing.Size(403, 13)
        Me.lblAmoDeferTaxLine.TabIndex = 29
        Me.lblAmoDeferTaxLine.Text = "__________________________________________________________________"
        '
        'lblAmoDeferTaxDesc
        '
        Me.lblAmoDeferTaxDesc.AutoSize = True
        Me.lblAmoDeferTaxDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmoDeferTaxDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAmoDeferTaxDesc.Location = New System.Drawing.Point(32, 265)
        Me.lblAmoDeferTaxDesc.Name = "lblAmoDeferTaxDesc"
        Me.lblAmoDeferTaxDesc.Size = New System.Drawing.Size(231, 15)
        Me.lblAmoDeferTaxDesc.TabIndex = 28
        Me.lblAmoDeferTaxDesc.Text = "Amortisation for Deferred  Taxation"
        '
        'txtOpeningDeferTax
        '
        Me.txtOpeningDeferTax.AllowNegative = CType(1, Short)
        Me.txtOpeningDeferTax.DataType = CType(0, Short)
        Me.txtOpeningDeferTax.DecimalPoint = 0
        Me.txtOpeningDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpeningDeferTax.Location = New System.Drawing.Point(343, 286)
        Me.txtOpeningDeferTax.Name = "txtOpeningDeferTax"
        Me.txtOpeningDeferTax.Size = New System.Drawing.Size(203, 21)
        Me.txtOpeningDeferTax.TabIndex = 31
        Me.txtOpeningDeferTax.Text = "0"
        Me.txtOpeningDeferTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnOpeningDTARefresh
        '
        Me.btnOpeningDTARefresh.Location = New System.Drawing.Point(556, 287)
        Me.btnOpeningDTARefresh.Name = "btnOpeningDTARefresh"
        Me.btnOpeningDTARefresh.Size = New System.Drawing.Size(63, 23)
        Me.btnOpeningDTARefresh.TabIndex = 32
        Me.btnOpeningDTARefresh.Text = "Refresh"
        Me.btnOpeningDTARefresh.UseVisualStyleBackColor = True
        '
        'lblOpeningDeferTax
        '
        Me.lblOpeningDeferTax.AutoSize = True
        Me.lblOpeningDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpeningDeferTax.Location = New System.Drawing.Point(97, 289)
        Me.lblOpeningDeferTax.Name = "lblOpeningDeferTax"
        Me.lblOpeningDeferTax.Size = New System.Drawing.Size(102, 15)
        Me.lblOpeningDeferTax.TabIndex = 30
        Me.lblOpeningDeferTax.Text = "Opening Balance"
        '
        'btnPerPeriodRefresh
        '
        Me.btnPerPeriodRefresh.Location = New System.Drawing.Point(556, 213)
        Me.btnPerPeriodRefresh.Name = "btnPerPeriodRefresh"
        Me.btnPerPeriodRefresh.Size = New System.Drawing.Size(63, 23)
        Me.btnPerPeriodRefresh.TabIndex = 23
        Me.btnPerPeriodRefresh.Text = "Refresh"
        Me.btnPerPeriodRefresh.UseVisualStyleBackColor = True
        '
        'txtAmoLastPeriod
        '
        Me.txtAmoLastPeriod.AllowNegative = CType(1, Short)
        Me.txtAmoLastPeriod.DataType = CType(0, Short)
        Me.txtAmoLastPeriod.DecimalPoint = 0
        Me.txtAmoLastPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmoLastPeriod.Location = New System.Drawing.Point(343, 239)
        Me.txtAmoLastPeriod.Name = "txtAmoLastPeriod"
        Me.txtAmoLastPeriod.Size = New System.Drawing.Size(203, 21)
        Me.txtAmoLastPeriod.TabIndex = 26
        Me.txtAmoLastPeriod.Text = "0"
        Me.txtAmoLastPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAmoPerPeriod
        '
        Me.txtAmoPerPeriod.AllowNegative = CType(1, Short)
        Me.txtAmoPerPeriod.DataType = CType(0, Short)
        Me.txtAmoPerPeriod.DecimalPoint = 0
        Me.txtAmoPerPeriod.Enabled = False
        Me.txtAmoPerPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmoPerPeriod.Location = New System.Drawing.Point(343, 213)
        Me.txtAmoPerPeriod.Name = "txtAmoPerPeriod"
        Me.txtAmoPerPeriod.Size = New System.Drawing.Size(203, 21)
        Me.txtAmoPerPeriod.TabIndex = 22
        Me.txtAmoPerPeriod.Text = "0"
        Me.txtAmoPerPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOpening
        '
        Me.txtOpening.AllowNegative = CType(1, Short)
        Me.txtOpening.DataType = CType(0, Short)
        Me.txtOpening.DecimalPoint = 0
        Me.txtOpening.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpening.Location = New System.Drawing.Point(343, 187)
        Me.txtOpening.Name = "txtOpening"
        Me.txtOpening.Size = New System.Drawing.Size(203, 21)
        Me.txtOpening.TabIndex = 19
        Me.txtOpening.Text = "0"
        Me.txtOpening.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRevisedUsefulLife
        '
        Me.txtRevisedUsefulLife.AllowNegative = CType(1, Short)
        Me.txtRevisedUsefulLife.DataType = CType(0, Short)
        Me.txtRevisedUsefulLife.DecimalPoint = 0
        Me.txtRevisedUsefulLife.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRevisedUsefulLife.Location = New System.Drawing.Point(343, 143)
        Me.txtRevisedUsefulLife.Name = "txtRevisedUsefulLife"
        Me.txtRevisedUsefulLife.Size = New System.Drawing.Size(203, 21)
        Me.txtRevisedUsefulLife.TabIndex = 15
        Me.txtRevisedUsefulLife.Text = "0"
        Me.txtRevisedUsefulLife.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtExistUsefulLife
        '
        Me.txtExistUsefulLife.AllowNegative = CType(1, Short)
        Me.txtExistUsefulLife.DataType = CType(0, Short)
        Me.txtExistUsefulLife.DecimalPoint = 0
        Me.txtExistUsefulLife.Enabled = False
        Me.txtExistUsefulLife.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExistUsefulLife.Location = New System.Drawing.Point(343, 116)
        Me.txtExistUsefulLife.Name = "txtExistUsefulLife"
        Me.txtExistUsefulLife.Size = New System.Drawing.Size(203, 21)
        Me.txtExistUsefulLife.TabIndex = 13
        Me.txtExistUsefulLife.Text = "0"
        Me.txtExistUsefulLife.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRemainUsefulLife
        '
        Me.txtRemainUsefulLife.AllowNegative = CType(1, Short)
        Me.txtRemainUsefulLife.DataType = CType(0, Short)
        Me.txtRemainUsefulLife.DecimalPoint = 0
        Me.txtRemainUsefulLife.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemainUsefulLife.Location = New System.Drawing.Point(343, 20)
        Me.txtRemainUsefulLife.Name = "txtRemainUsefulLife"
        Me.txtRemainUsefulLife.Size = New System.Drawing.Size(203, 21)
        Me.txtRemainUsefulLife.TabIndex = 4
        Me.txtRemainUsefulLife.Text = "0"
        Me.txtRemainUsefulLife.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnLastPeriodRefresh
        '
        Me.btnLastPeriodRefresh.Location = New System.Drawing.Point(556, 237)
        Me.btnLastPeriodRefresh.Name = "btnLastPeriodRefresh"
        Me.btnLastPeriodRefresh.Size = New System.Drawing.Size(63, 23)
        Me.btnLastPeriodRefresh.TabIndex = 27
        Me.btnLastPeriodRefresh.Text = "Refresh"
        Me.btnLastPeriodRefresh.UseVisualStyleBackColor = True
        '
        'btnOpeningRefresh
        '
        Me.btnOpeningRefresh.Location = New System.Drawing.Point(556, 188)
        Me.btnOpeningRefresh.Name = "btnOpeningRefresh"
        Me.btnOpeningRefresh.Size = New System.Drawing.Size(63, 23)
        Me.btnOpeningRefresh.TabIndex = 20
        Me.btnOpeningRefresh.Text = "Refresh"
        Me.btnOpeningRefresh.UseVisualStyleBackColor = True
        '
        'btnEditAmo
        '
        Me.btnEditAmo.Location = New System.Drawing.Point(438, 316)
        Me.btnEditAmo.Name = "btnEditAmo"
        Me.btnEditAmo.Size = New System.Drawing.Size(129, 23)
        Me.btnEditAmo.TabIndex = 34
        Me.btnEditAmo.Text = "Edit Amortisation"
        Me.btnEditAmo.UseVisualStyleBackColor = True
        '
        'btnEditUP
        '
        Me.btnEditUP.Location = New System.Drawing.Point(236, 316)
        Me.btnEditUP.Name = "btnEditUP"
        Me.btnEditUP.Size = New System.Drawing.Size(129, 23)
        Me.btnEditUP.TabIndex = 33
        Me.btnEditUP.Text = "Edit Unrealised Profit"
        Me.btnEditUP.UseVisualStyleBackColor = True
        '
        'btnGenerate
        '
        Me.btnGenerate.Location = New System.Drawing.Point(613, 316)
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.Size = New System.Drawing.Size(161, 23)
        Me.btnGenerate.TabIndex = 35
        Me.btnGenerate.Text = "Generate Amortised Schedule"
        Me.btnGenerate.UseVisualStyleBackColor = True
        '
        'lblAmoLastPeriod
        '
        Me.lblAmoLastPeriod.AutoSize = True
        Me.lblAmoLastPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmoLastPeriod.Location = New System.Drawing.Point(97, 243)
        Me.lblAmoLastPeriod.Name = "lblAmoLastPeriod"
        Me.lblAmoLastPeriod.Size = New System.Drawing.Size(193, 15)
        Me.lblAmoLastPeriod.TabIndex = 25
        Me.lblAmoLastPeriod.Text = "Amortised Amount For Last Period"
        '
        'lblAmoPerPeriod
        '
        Me.lblAmoPerPeriod.AutoSize = True
        Me.lblAmoPerPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmoPerPeriod.Location = New System.Drawing.Point(97, 216)
        Me.lblAmoPerPeriod.Name = "lblAmoPerPeriod"
        Me.lblAmoPerPeriod.Size = New System.Drawing.Size(168, 15)
        Me.lblAmoPerPeriod.TabIndex = 21
        Me.lblAmoPerPeriod.Text = "Amortised Amount Per Period"
        '
        'lblOpening
        '
        Me.lblOpening.AutoSize = True
        Me.lblOpening.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpening.Location = New System.Drawing.Point(97, 190)
        Me.lblOpening.Name = "lblOpening"
        Me.lblOpening.Size = New System.Drawing.Size(102, 15)
        Me.lblOpening.TabIndex = 18
        Me.lblOpening.Text = "Opening Balance"
        '
        'lblAmoOfUPLine
        '
        Me.lblAmoOfUPLine.AutoSize = True
        Me.lblAmoOfUPLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblAmoOfUPLine.Location = New System.Drawing.Point(252, 166)
        Me.lblAmoOfUPLine.Name = "lblAmoOfUPLine"
        Me.lblAmoOfUPLine.Size = New System.Drawing.Size(415, 13)
        Me.lblAmoOfUPLine.TabIndex = 17
        Me.lblAmoOfUPLine.Text = "____________________________________________________________________"
        '
        'lblAmoOfUPDesc
        '
        Me.lblAmoOfUPDesc.AutoSize = True
        Me.lblAmoOfUPDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmoOfUPDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAmoOfUPDesc.Location = New System.Drawing.Point(32, 166)
        Me.lblAmoOfUPDesc.Name = "lblAmoOfUPDesc"
        Me.lblAmoOfUPDesc.Size = New System.Drawing.Size(215, 15)
        Me.lblAmoOfUPDesc.TabIndex = 16
        Me.lblAmoOfUPDesc.Text = "Amortisation of Unrealised Profit"
        '
        'lblRevisedUsefulLife
        '
        Me.lblRevisedUsefulLife.AutoSize = True
        Me.lblRevisedUsefulLife.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRevisedUsefulLife.Location = New System.Drawing.Point(97, 146)
        Me.lblRevisedUsefulLife.Name = "lblRevisedUsefulLife"
        Me.lblRevisedUsefulLife.Size = New System.Drawing.Size(176, 15)
        Me.lblRevisedUsefulLife.TabIndex = 14
        Me.lblRevisedUsefulLife.Text = "Revised Remaining Useful Life"
        '
        'lblExistUsefulLife
        '
        Me.lblExistUsefulLife.AutoSize = True
        Me.lblExistUsefulLife.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExistUsefulLife.Location = New System.Drawing.Point(97, 119)
        Me.lblExistUsefulLife.Name = "lblExistUsefulLife"
        Me.lblExistUsefulLife.Size = New System.Drawing.Size(129, 15)
        Me.lblExistUsefulLife.TabIndex = 12
        Me.lblExistUsefulLife.Text = "Remaining Useful Life"
        '
        'cboReviseYear
        '
        Me.cboReviseYear.AddFormDescription = "Financial Year"
        Me.cboReviseYear.AddFormName = "M_FinancialSetup"
        Me.cboReviseYear.AllowTextValidating = True
        Me.cboReviseYear.assemblyName = "ObreRix"
        Me.cboReviseYear.BackColor = System.Drawing.Color.Transparent
        Me.cboReviseYear.ConnectionString = Nothing
        Me.cboReviseYear.DataType = CType(0, Short)
        Me.cboReviseYear.DecimalPoint = 0
        Me.cboReviseYear.Enabled = False
        Me.cboReviseYear.IncludeField = Nothing
        Me.cboReviseYear.IncludeID = False
        Me.cboReviseYear.Location = New System.Drawing.Point(343, 63)
        Me.cboReviseYear.LookupDataBinding = Nothing
        Me.cboReviseYear.MaxLength = Nothing
        Me.cboReviseYear.Name = "cboReviseYear"
        Me.cboReviseYear.OrderBy = Nothing
        Me.cboReviseYear.QuerryType = CType(0, Short)
        Me.cboReviseYear.ReturnValue = Nothing
        Me.cboReviseYear.RowsPerPage = 0
        Me.cboReviseYear.SetQuerry = Nothing
        Me.cboReviseYear.Size = New System.Drawing.Size(203, 21)
        Me.cboReviseYear.StarRankingField = Nothing
        Me.cboReviseYear.TabIndex = 9
        Me.cboReviseYear.WhereClause = Nothing
        '
        'lblReviseYear
        '
        Me.lblReviseYear.AutoSize = True
        Me.lblReviseYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReviseYear.Location = New System.Drawing.Point(97, 66)
        Me.lblReviseYear.Name = "lblReviseYear"
        Me.lblReviseYear.Size = New System.Drawing.Size(32, 15)
        Me.lblReviseYear.TabIndex = 8
        Me.lblReviseYear.Text = "Year"
        '
        'cboRevisePeriod
        '
        Me.cboRevisePeriod.AddFormDescription = "Financial Year"
        Me.cboRevisePeriod.AddFormName = "M_FinancialSetup"
        Me.cboRevisePeriod.AllowTextValidating = True
        Me.cboRevisePeriod.assemblyName = "ObreRix"
        Me.cboRevisePeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboRevisePeriod.ConnectionString = Nothing
        Me.cboRevisePeriod.DataType = CType(0, Short)
        Me.cboRevisePeriod.DecimalPoint = 0
        Me.cboRevisePeriod.Enabled = False
        Me.cboRevisePeriod.IncludeField = Nothing
        Me.cboRevisePeriod.IncludeID = False
        Me.cboRevisePeriod.Location = New System.Drawing.Point(343, 90)
        Me.cboRevisePeriod.LookupDataBinding = Nothing
        Me.cboRevisePeriod.MaxLength = Nothing
        Me.cboRevisePeriod.Name = "cboRevisePeriod"
        Me.cboRevisePeriod.OrderBy = Nothing
        Me.cboRevisePeriod.QuerryType = CType(0, Short)
        Me.cboRevisePeriod.ReturnValue = Nothing
        Me.cboRevisePeriod.RowsPerPage = 0
        Me.cboRevisePeriod.SetQuerry = Nothing
        Me.cboRevisePeriod.Size = New System.Drawing.Size(203, 21)
        Me.cboRevisePeriod.StarRankingField = Nothing
        Me.cboRevisePeriod.TabIndex = 11
        Me.cboRevisePeriod.WhereClause = Nothing
        '
        'lblRevisedPeriod
        '
        Me.lblRevisedPeriod.AutoSize = True
        Me.lblRevisedPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRevisedPeriod.Location = New System.Drawing.Point(97, 93)
        Me.lblRevisedPeriod.Name = "lblRevisedPeriod"
        Me.lblRevisedPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblRevisedPeriod.TabIndex = 10
        Me.lblRevisedPeriod.Text = "Period"
        '
        'lblRevisedLine
        '
        Me.lblRevisedLine.AutoSize = True
        Me.lblRevisedLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblRevisedLine.Location = New System.Drawing.Point(186, 44)
        Me.lblRevisedLine.Name = "lblRevisedLine"
        Me.lblRevisedLine.Size = New System.Drawing.Size(487, 13)
        Me.lblRevisedLine.TabIndex = 7
        Me.lblRevisedLine.Text = "________________________________________________________________________________"
        '
        'lblRevisedUsefulLifeDesc
        '
        Me.lblRevisedUsefulLifeDesc.AutoSize = True
        Me.lblRevisedUsefulLifeDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRevisedUsefulLifeDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRevisedUsefulLifeDesc.Location = New System.Drawing.Point(32, 42)
        Me.lblRevisedUsefulLifeDesc.Name = "lblRevisedUsefulLifeDesc"
        Me.lblRevisedUsefulLifeDesc.Size = New System.Drawing.Size(131, 15)
        Me.lblRevisedUsefulLifeDesc.TabIndex = 6
        Me.lblRevisedUsefulLifeDesc.Text = "Revised Useful Life"
        '
        'lblUsefulLifeLine
        '
        Me.lblUsefulLifeLine.AutoSize = True
        Me.lblUsefulLifeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblUsefulLifeLine.Location = New System.Drawing.Point(117, 1)
        Me.lblUsefulLifeLine.Name = "lblUsefulLifeLine"
        Me.lblUsefulLifeLine.Size = New System.Drawing.Size(559, 13)
        Me.lblUsefulLifeLine.TabIndex = 2
        Me.lblUsefulLifeLine.Text = "____________________________________________________________________________________________"
        '
        'lblUsefulLife
        '
        Me.lblUsefulLife.AutoSize = True
        Me.lblUsefulLife.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsefulLife.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblUsefulLife.Location = New System.Drawing.Point(32, 1)
        Me.lblUsefulLife.Name = "lblUsefulLife"
        Me.lblUsefulLife.Size = New System.Drawing.Size(76, 15)
        Me.lblUsefulLife.TabIndex = 1
        Me.lblUsefulLife.Text = "Useful Life"
        '
        'lblRemainUsefulLife
        '
        Me.lblRemainUsefulLife.AutoSize = True
        Me.lblRemainUsefulLife.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemainUsefulLife.Location = New System.Drawing.Point(97, 23)
        Me.lblRemainUsefulLife.Name = "lblRemainUsefulLife"
        Me.lblRemainUsefulLife.Size = New System.Drawing.Size(188, 15)
        Me.lblRemainUsefulLife.TabIndex = 3
        Me.lblRemainUsefulLife.Text = "Remaining Useful Life (In Month)"
        '
        'TabAmotisedSchedule
        '
        Me.TabAmotisedSchedule.Controls.Add(Me.bpnlAmotiseSchedule)
        Me.TabAmotisedSchedule.Location = New System.Drawing.Point(4, 22)
        Me.TabAmotisedSchedule.Name = "TabAmotisedSchedule"
        Me.TabAmotisedSchedule.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAmotisedSchedule.Size = New System.Drawing.Size(847, 351)
        Me.TabAmotisedSchedule.TabIndex = 4
        Me.TabAmotisedSchedule.Text = "Amortisation Schedule"
        Me.TabAmotisedSchedule.UseVisualStyleBackColor = True
        '
        'bpnlAmotiseSchedule
        '
        Me.bpnlAmotiseSchedule.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.btnRefreshTaxRate)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.lblBlockDTA)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.lblBlockUnrealisedProfit)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.btnLastYear)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.btnNextYear)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.btnFirstYear)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.btnPrevYear)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.cboYearFilter)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.lblAmortisedScheduleLine)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.lblAmortisedSchedule)
        Me.bpnlAmotiseSchedule.Controls.Add(Me.dgvAmoSchedule)
        Me.bpnlAmotiseSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAmotiseSchedule.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAmotiseSchedule.Name = "bpnlAmotiseSchedule"
        Me.bpnlAmotiseSchedule.Size = New System.Drawing.Size(841, 345)
        Me.bpnlAmotiseSchedule.TabIndex = 4
        '
        'btnRefreshTaxRate
        '
        Me.btnRefreshTaxRate.Location = New System.Drawing.Point(680, 48)
        Me.btnRefreshTaxRate.Name = "btnRefreshTaxRate"
        Me.btnRefreshTaxRate.Size = New System.Drawing.Size(150, 23)
        Me.btnRefreshTaxRate.TabIndex = 10
        Me.btnRefreshTaxRate.Text = "Refresh Tax Rates Changes"
        Me.btnRefreshTaxRate.UseVisualStyleBackColor = True
        '
        'lblBlockDTA
        '
        Me.lblBlockDTA.AutoSize = True
        Me.lblBlockDTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlockDTA.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblBlockDTA.Location = New System.Drawing.Point(522, 59)
        Me.lblBlockDTA.Name = "lblBlockDTA"
        Me.lblBlockDTA.Size = New System.Drawing.Size(150, 15)
        Me.lblBlockDTA.TabIndex = 9
        Me.lblBlockDTA.Text = "Deferred Tax Assets (DTA)"
        '
        'lblBlockUnrealisedProfit
        '
        Me.lblBlockUnrealisedProfit.AutoSize = True
        Me.lblBlockUnrealisedProfit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlockUnrealisedProfit.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblBlockUnrealisedProfit.Location = New System.Drawing.Point(198, 59)
        Me.lblBlockUnrealisedProfit.Name = "lblBlockUnrealisedProfit"
        Me.lblBlockUnrealisedProfit.Size = New System.Drawing.Size(135, 15)
        Me.lblBlockUnrealisedProfit.TabIndex = 8
        Me.lblBlockUnrealisedProfit.Text = "Unrealised Profit (URP)"
        '
        'btnLastYear
        '
        Me.btnLastYear.Location = New System.Drawing.Point(525, 32)
        Me.btnLastYear.Name = "btnLastYear"
        Me.btnLastYear.Size = New System.Drawing.Size(36, 23)
        Me.btnLastYear.TabIndex = 7
        Me.btnLastYear.Text = ">>"
        Me.btnLastYear.UseVisualStyleBackColor = True
        '
        'btnNextYear
        '
        Me.btnNextYear.Location = New System.Drawing.Point(477, 32)
        Me.btnNextYear.Name = "btnNextYear"
        Me.btnNextYear.Size = New System.Drawing.Size(36, 23)
        Me.btnNextYear.TabIndex = 6
        Me.btnNextYear.Text = ">"
        Me.btnNextYear.UseVisualStyleBackColor = True
        '
        'btnFirstYear
        '
        Me.btnFirstYear.Location = New System.Drawing.Point(266, 32)
        Me.btnFirstYear.Name = "btnFirstYear"
        Me.btnFirstYear.Size = New System.Drawing.Size(36, 23)
        Me.btnFirstYear.TabIndex = 3
        Me.btnFirstYear.Text = "<<"
        Me.btnFirstYear.UseVisualStyleBackColor = True
        '
        'btnPrevYear
        '
        Me.btnPrevYear.Location = New System.Drawing.Point(314, 32)
        Me.btnPrevYear.Name = "btnPrevYear"
        Me.btnPrevYear.Size = New System.Drawing.Size(36, 23)
        Me.btnPrevYear.TabIndex = 4
        Me.btnPrevYear.Text = "<"
        Me.btnPrevYear.UseVisualStyleBackColor = True
        '
        'cboYearFilter
        '
        Me.cboYearFilter.AddFormDescription = "Financial Year"
        Me.cboYearFilter.AddFormName = "M_FinancialSetup"
        Me.cboYearFilter.AllowTextValidating = True
        Me.cboYearFilter.assemblyName = "ObreRix"
        Me.cboYearFilter.BackColor = System.Drawing.Color.Transparent
        Me.cboYearFilter.ConnectionString = Nothing
        Me.cboYearFilter.DataType = CType(0, Short)
        Me.cboYearFilter.DecimalPoint = 0
        Me.cboYearFilter.IncludeField = Nothing
        Me.cboYearFilter.IncludeID = False
        Me.cboYearFilter.Location = New System.Drawing.Point(362, 32)
        Me.cboYearFilter.LookupDataBinding = Nothing
        Me.cboYearFilter.MaxLength = Nothing
        Me.cboYearFilter.Name = "cboYearFilter"
        Me.cboYearFilter.OrderBy = Nothing
        Me.cboYearFilter.QuerryType = CType(0, Short)
        Me.cboYearFilter.ReturnValue = Nothing
        Me.cboYearFilter.RowsPerPage = 0
        Me.cboYearFilter.SetQuerry = Nothing
        Me.cboYearFilter.Size = New System.Drawing.Size(103, 21)
        Me.cboYearFilter.StarRankingField = Nothing
        Me.cboYearFilter.TabIndex = 5
        Me.cboYearFilter.WhereClause = Nothing
        '
        'lblAmortisedScheduleLine
        '
        Me.lblAmortisedScheduleLine.AutoSize = True
        Me.lblAmortisedScheduleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblAmortisedScheduleLine.Location = New System.Drawing.Point(175, 9)
        Me.lblAmortisedScheduleLine.Name = "lblAmortisedScheduleLine"
        Me.lblAmortisedScheduleLine.Size = New System.Drawing.Size(655, 13)
        Me.lblAmortisedScheduleLine.TabIndex = 2
        Me.lblAmortisedScheduleLine.Text = "____________________________________________________________________________________________________________"
        '
        'lblAmortisedSchedule
        '
        Me.lblAmortisedSchedule.AutoSize = True
        Me.lblAmortisedSchedule.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmortisedSchedule.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAmortisedSchedule.Location = New System.Drawing.Point(13, 7)
        Me.lblAmortisedSchedule.Name = "lblAmortisedSchedule"
        Me.lblAmortisedSchedule.Size = New System.Drawing.Size(151, 15)
        Me.lblAmortisedSchedule.TabIndex = 1
        Me.lblAmortisedSchedule.Text = "Amortisation Schedule"
        '
        'dgvAmoSchedule
        '
        Me.dgvAmoSchedule.AllowUserToDeleteRows = False
        Me.dgvAmoSchedule.AllowUserToResizeColumns = False
        Me.dgvAmoSchedule.AllowUserToResizeRows = False
        Me.dgvAmoSchedule.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvAmoSchedule.BackgroundColor = System.Drawing.Color.White
        Me.dgvAmoSchedule.ColumnHeadersHeight = 30
        Me.dgvAmoSchedule.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvAmoSchedule.DataGridContextMenu = False
        Me.dgvAmoSchedule.Location = New System.Drawing.Point(6, 77)
        Me.dgvAmoSchedule.Name = "dgvAmoSchedule"
        Me.dgvAmoSchedule.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvAmoSchedule.Size = New System.Drawing.Size(832, 251)
        Me.dgvAmoSchedule.TabIndex = 11
        '
        'TabDisp
        '
        Me.TabDisp.Controls.Add(Me.bpnlDispSchedule)
        Me.TabDisp.Location = New System.Drawing.Point(4, 22)
        Me.TabDisp.Name = "TabDisp"
        Me.TabDisp.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDisp.Size = New System.Drawing.Size(847, 351)
        Me.TabDisp.TabIndex = 5
        Me.TabDisp.Text = "Disposal to 3rd Party"
        Me.TabDisp.UseVisualStyleBackColor = True
        '
        'bpnlDispSchedule
        '
        Me.bpnlDispSchedule.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlDispSchedule.Controls.Add(Me.btnDispLastYear)
        Me.bpnlDispSchedule.Controls.Add(Me.btnDispNextYear)
        Me.bpnlDispSchedule.Controls.Add(Me.btnDispFirstYear)
        Me.bpnlDispSchedule.Controls.Add(Me.btnDispPrevYear)
        Me.bpnlDispSchedule.Controls.Add(Me.cboDispYearFilter)
        Me.bpnlDispSchedule.Controls.Add(Me.lblDispScheduleLine)
        Me.bpnlDispSchedule.Controls.Add(Me.lblDispSchedule)
        Me.bpnlDispSchedule.Controls.Add(Me.dgvDispSchedule)
        Me.bpnlDispSchedule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlDispSchedule.Location = New System.Drawing.Point(3, 3)
        Me.bpnlDispSchedule.Name = "bpnlDispSchedule"
        Me.bpnlDispSchedule.Size = New System.Drawing.Size(841, 345)
        Me.bpnlDispSchedule.TabIndex = 5
        '
        'btnDispLastYear
        '
        Me.btnDispLastYear.Location = New System.Drawing.Point(525, 32)
        Me.btnDispLastYear.Name = "btnDispLastYear"
        Me.btnDispLastYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDispLastYear.TabIndex = 7
        Me.btnDispLastYear.Text = ">>"
        Me.btnDispLastYear.UseVisualStyleBackColor = True
        '
        'btnDispNextYear
        '
        Me.btnDispNextYear.Location = New System.Drawing.Point(477, 32)
        Me.btnDispNextYear.Name = "btnDispNextYear"
        Me.btnDispNextYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDispNextYear.TabIndex = 6
        Me.btnDispNextYear.Text = ">"
        Me.btnDispNextYear.UseVisualStyleBackColor = True
        '
        'btnDispFirstYear
        '
        Me.btnDispFirstYear.Location = New System.Drawing.Point(266, 32)
        Me.btnDispFirstYear.Name = "btnDispFirstYear"
        Me.btnDispFirstYear.Size = New System.Drawing.Size(36, 23)
        Me.btnDispFirstYear.TabIndex = 3
        Me.btnDispFirstYear.Text = "<<"
        Me.btnDispFirstYear.UseVisualStyleBackColor = True
        '
        'btnDispPrevYear
        '
        Me.btnDispPrevYear.Location = New System.Drawing.Point(314, 32)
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
        Me.cboDispYearFilter.DataType = CType(0, Short)
        Me.cboDispYearFilter.DecimalPoint = 0
        Me.cboDispYearFilter.IncludeField = Nothing
        Me.cboDispYearFilter.IncludeID = False
        Me.cboDispYearFilter.Location = New System.Drawing.Point(362, 32)
        Me.cboDispYearFilter.LookupDataBinding = Nothing
        Me.cboDispYearFilter.MaxLength = Nothing
        Me.cboDispYearFilter.Name = "cboDispYearFilter"
        Me.cboDispYearFilter.OrderBy = Nothing
        Me.cboDispYearFilter.QuerryType = CType(0, Short)
        Me.cboDispYearFilter.ReturnValue = Nothing
        Me.cboDispYearFilter.RowsPerPage = 0
        Me.cboDispYearFilter.SetQuerry = Nothing
        Me.cboDispYearFilter.Size = New System.Drawing.Size(103, 21)
        Me.cboDispYearFilter.StarRankingField = Nothing
        Me.cboDispYearFilter.TabIndex = 5
        Me.cboDispYearFilter.WhereClause = Nothing
        '
        'lblDispScheduleLine
        '
        Me.lblDispScheduleLine.AutoSize = True
        Me.lblDispScheduleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDispScheduleLine.Location = New System.Drawing.Point(175, 9)
        Me.lblDispScheduleLine.Name = "lblDispScheduleLine"
        Me.lblDispScheduleLine.Size = New System.Drawing.Size(655, 13)
        Me.lblDispScheduleLine.TabIndex = 2
        Me.lblDispScheduleLine.Text = "____________________________________________________________________________________________________________"
        '
        'lblDispSchedule
        '
        Me.lblDispSchedule.AutoSize = True
        Me.lblDispSchedule.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDispSchedule.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDispSchedule.Location = New System.Drawing.Point(13, 7)
        Me.lblDispSchedule.Name = "lblDispSchedule"
        Me.lblDispSchedule.Size = New System.Drawing.Size(140, 15)
        Me.lblDispSchedule.TabIndex = 1
        Me.lblDispSchedule.Text = "Disposal to 3rd Party"
        '
        'dgvDispSchedule
        '
        Me.dgvDispSchedule.AllowUserToDeleteRows = False
        Me.dgvDispSchedule.AllowUserToResizeColumns = False
        Me.dgvDispSchedule.AllowUserToResizeRows = False
        Me.dgvDispSchedule.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDispSchedule.BackgroundColor = System.Drawing.Color.White
        Me.dgvDispSchedule.ColumnHeadersHeight = 30
        Me.dgvDispSchedule.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvDispSchedule.DataGridContextMenu = False
        Me.dgvDispSchedule.Location = New System.Drawing.Point(6, 77)
        Me.dgvDispSchedule.Name = "dgvDispSchedule"
        Me.dgvDispSchedule.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDispSchedule.Size = New System.Drawing.Size(832, 251)
        Me.dgvDispSchedule.TabIndex = 8
        '
        'rbtnPPEToPPE
        '
        Me.rbtnPPEToPPE.AutoSize = True
        Me.rbtnPPEToPPE.Location = New System.Drawing.Point(258, 106)
        Me.rbtnPPEToPPE.Name = "rbtnPPEToPPE"
        Me.rbtnPPEToPPE.Size = New System.Drawing.Size(82, 17)
        Me.rbtnPPEToPPE.TabIndex = 9
        Me.rbtnPPEToPPE.Text = "PPE to PPE"
        Me.rbtnPPEToPPE.UseVisualStyleBackColor = True
        '
        'rbtnInvToPPE
        '
        Me.rbtnInvToPPE.AutoSize = True
        Me.rbtnInvToPPE.Checked = True
        Me.rbtnInvToPPE.Location = New System.Drawing.Point(125, 106)
        Me.rbtnInvToPPE.Name = "rbtnInvToPPE"
        Me.rbtnInvToPPE.Size = New System.Drawing.Size(105, 17)
        Me.rbtnInvToPPE.TabIndex = 8
        Me.rbtnInvToPPE.TabStop = True
        Me.rbtnInvToPPE.Text = "Inventory to PPE"
        Me.rbtnInvToPPE.UseVisualStyleBackColor = True
        '
        'cboInvestingCo
        '
        Me.cboInvestingCo.AddFormDescription = "Group"
        Me.cboInvestingCo.AddFormName = "M_Entity"
        Me.cboInvestingCo.AllowTextValidating = True
        Me.cboInvestingCo.assemblyName = "ObreRix"
        Me.cboInvestingCo.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestingCo.ConnectionString = Nothing
        Me.cboInvestingCo.DataType = CType(0, Short)
        Me.cboInvestingCo.DecimalPoint = 0
        Me.cboInvestingCo.IncludeField = Nothing
        Me.cboInvestingCo.IncludeID = False
        Me.cboInvestingCo.Location = New System.Drawing.Point(126, 79)
        Me.cboInvestingCo.LookupDataBinding = Nothing
        Me.cboInvestingCo.MaxLength = Nothing
        Me.cboInvestingCo.Name = "cboInvestingCo"
        Me.cboInvestingCo.OrderBy = Nothing
        Me.cboInvestingCo.QuerryType = CType(0, Short)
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
        Me.lblInvestingCo.Location = New System.Drawing.Point(15, 83)
        Me.lblInvestingCo.Name = "lblInvestingCo"
        Me.lblInvestingCo.Size = New System.Drawing.Size(41, 15)
        Me.lblInvestingCo.TabIndex = 5
        Me.lblInvestingCo.Text = "Group"
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYear.Location = New System.Drawing.Point(457, 80)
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
        Me.cboYear.DataType = CType(0, Short)
        Me.cboYear.DecimalPoint = 0
        Me.cboYear.Enabled = False
        Me.cboYear.IncludeField = Nothing
        Me.cboYear.IncludeID = False
        Me.cboYear.Location = New System.Drawing.Point(551, 74)
        Me.cboYear.LookupDataBinding = Nothing
        Me.cboYear.MaxLength = Nothing
        Me.cboYear.Name = "cboYear"
        Me.cboYear.OrderBy = Nothing
        Me.cboYear.QuerryType = CType(0, Short)
        Me.cboYear.ReturnValue = Nothing
        Me.cboYear.RowsPerPage = 0
        Me.cboYear.SetQuerry = Nothing
        Me.cboYear.Size = New System.Drawing.Size(280, 21)
        Me.cboYear.StarRankingField = Nothing
        Me.cboYear.TabIndex = 15
        Me.cboYear.WhereClause = Nothing
        '
        'lblTranxType
        '
        Me.lblTranxType.AutoSize = True
        Me.lblTranxType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTranxType.Location = New System.Drawing.Point(15, 106)
        Me.lblTranxType.Name = "lblTranxType"
        Me.lblTranxType.Size = New System.Drawing.Size(100, 15)
        Me.lblTranxType.TabIndex = 7
        Me.lblTranxType.Text = "Transaction Type"
        '
        'M_InvTranSetup_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(877, 552)
        Me.Name = "M_InvTranSetup_Main"
        Me.Text = "M_InvTranSetup_Main"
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
        Me.TabJournalEntry.ResumeLayout(False)
        Me.bpnlJournalEntry.ResumeLayout(False)
        Me.bpnlJournalEntry.PerformLayout()
        CType(Me.dgvJournalEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabAmortiseSetup.ResumeLayout(False)
        Me.bpnlAmotiseSetup.ResumeLayout(False)
        Me.bpnlAmotiseSetup.PerformLayout()
        Me.TabAmotisedSchedule.ResumeLayout(False)
        Me.bpnlAmotiseSchedule.ResumeLayout(False)
        Me.bpnlAmotiseSchedule.PerformLayout()
        CType(Me.dgvAmoSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDisp.ResumeLayout(False)
        Me.bpnlDispSchedule.ResumeLayout(False)
        Me.bpnlDispSchedule.PerformLayout()
        CType(Me.dgvDispSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
