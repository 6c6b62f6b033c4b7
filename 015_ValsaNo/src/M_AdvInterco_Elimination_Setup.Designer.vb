Partial Class M_AdvInterco_Elimination_Setup
    Inherits bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblDefineEntity = New System.Windows.Forms.Label()
        Me.lblIntercoDesc = New System.Windows.Forms.Label()
        Me.lblRevenueAggregateCode = New System.Windows.Forms.Label()
        Me.cboAggregate = New DrateTix.FMerge_LookUp()
        Me.lblAggregateCode = New System.Windows.Forms.Label()
        Me.txtRevenueAggregateCode = New DrateTix.FMerge_TextBox()
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblEntityInventorySelect = New System.Windows.Forms.Label()
        Me.dgDetailEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkIsGroup = New System.Windows.Forms.CheckBox()
        Me.txtIntercoDesc = New DrateTix.FMerge_TextBox()
        Me.TabEntityCOASelection = New System.Windows.Forms.TabControl()
        Me.TabpSetting = New System.Windows.Forms.TabPage()
        Me.txtUPRemarks = New DrateTix.FMerge_TextBox()
        Me.lblUPRemarks = New System.Windows.Forms.Label()
        Me.txtRevRemarks = New DrateTix.FMerge_TextBox()
        Me.lblRevRemarks = New System.Windows.Forms.Label()
        Me.txtUPIntercoDesc = New DrateTix.FMerge_TextBox()
        Me.txtRevenueIntercoDesc = New DrateTix.FMerge_TextBox()
        Me.lblUnrealProfJournal = New System.Windows.Forms.Label()
        Me.lblRevenueJournal = New System.Windows.Forms.Label()
        Me.lblRevenueJournalLine = New System.Windows.Forms.Label()
        Me.lblUnrealProfJournalLine = New System.Windows.Forms.Label()
        Me.chkUnrealProfReclassType = New System.Windows.Forms.CheckBox()
        Me.chkUnrealProfAutoReversal = New System.Windows.Forms.CheckBox()
        Me.ChkUnrealProfReminder = New System.Windows.Forms.CheckBox()
        Me.txtUnrealProfitAggregateCode = New DrateTix.FMerge_TextBox()
        Me.lblUnrealProfitAggregateCode = New System.Windows.Forms.Label()
        Me.chkRevenueReclassType = New System.Windows.Forms.CheckBox()
        Me.chkRevenueAutoReversal = New System.Windows.Forms.CheckBox()
        Me.chkRevenueSegment = New System.Windows.Forms.CheckBox()
        Me.ChkRevenueReminder = New System.Windows.Forms.CheckBox()
        Me.TabpEntity = New System.Windows.Forms.TabPage()
        Me.lblSelectEntityHeader = New System.Windows.Forms.Label()
        Me.chkLockUnselect = New System.Windows.Forms.CheckBox()
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.TabpCOADefault = New System.Windows.Forms.TabPage()
        Me.lblSelectInvenHedaer = New System.Windows.Forms.Label()
        Me.chkInvLockUnselect = New System.Windows.Forms.CheckBox()
        Me.chkInvSelectAll = New System.Windows.Forms.CheckBox()
        Me.dgCOASelect = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabEntityExclude = New System.Windows.Forms.TabPage()
        Me.lblEntityExclSelectionHeader = New System.Windows.Forms.Label()
        Me.btnGenExclusion = New System.Windows.Forms.Button()
        Me.chkOverWrite = New System.Windows.Forms.CheckBox()
        Me.dgEntityExclude = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpCOAExclude = New System.Windows.Forms.TabPage()
        Me.lblEntityInvExclHeader = New System.Windows.Forms.Label()
        Me.dgCOAExclude = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpPercentageElimination = New System.Windows.Forms.TabPage()
        Me.lblDefPercentageHeader = New System.Windows.Forms.Label()
        Me.chkEliminationShowAll = New System.Windows.Forms.CheckBox()
        Me.btnElimination = New System.Windows.Forms.Button()
        Me.dgvElimination = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpUserDefinePercentage = New System.Windows.Forms.TabPage()
        Me.dgvUserDefinePercentage = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblUserDefinePercentageHeader = New System.Windows.Forms.Label()
        Me.TabpCOA = New System.Windows.Forms.TabPage()
        Me.lblIntercoInvMatchingHeader = New System.Windows.Forms.Label()
        Me.btnAutoGen = New System.Windows.Forms.Button()
        Me.dgCOA = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgCOAAll = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpCOAJournal = New System.Windows.Forms.TabPage()
        Me.cboSegmentAllocateVariance = New DrateTix.FMerge_LookUp()
        Me.lblSegmentAllocateVariance = New System.Windows.Forms.Label()
        Me.dgCOAJournal = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTracehold = New System.Windows.Forms.Label()
        Me.numTracehold = New DrateTix.FMerge_NumberBox()
        Me.cboAllocateSegment = New DrateTix.FMerge_LookUp()
        Me.lblAllocateSegment = New System.Windows.Forms.Label()
        Me.lblDefineEntityLine = New System.Windows.Forms.Label()
        Me.lblEntityInventorySelectLine = New System.Windows.Forms.Label()
        Me.cboTaxRateCategory = New DrateTix.FMerge_LookUp()
        Me.lblTaxCategory = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.chkRevenueEntitySegment = New System.Windows.Forms.CheckBox()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgDetailEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabEntityCOASelection.SuspendLayout()
        Me.TabpSetting.SuspendLayout()
        Me.TabpEntity.SuspendLayout()
        Me.TabpCOADefault.SuspendLayout()
        CType(Me.dgCOASelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabEntityExclude.SuspendLayout()
        CType(Me.dgEntityExclude, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCOAExclude.SuspendLayout()
        CType(Me.dgCOAExclude, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpPercentageElimination.SuspendLayout()
        CType(Me.dgvElimination, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpUserDefinePercentage.SuspendLayout()
        CType(Me.dgvUserDefinePercentage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCOA.SuspendLayout()
        CType(Me.dgCOA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCOAAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCOAJournal.SuspendLayout()
        CType(Me.dgCOAJournal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(874, 532)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(866, 506)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(866, 506)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkRevenueEntitySegment)
        Me.bpnlTabPage.Controls.Add(Me.cboTaxRateCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblTaxCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityInventorySelect)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityInventorySelectLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDefineEntityLine)
        Me.bpnlTabPage.Controls.Add(Me.cboAllocateSegment)
        Me.bpnlTabPage.Controls.Add(Me.numTracehold)
        Me.bpnlTabPage.Controls.Add(Me.lblAllocateSegment)
        Me.bpnlTabPage.Controls.Add(Me.lblTracehold)
        Me.bpnlTabPage.Controls.Add(Me.txtIntercoDesc)
        Me.bpnlTabPage.Controls.Add(Me.chkIsGroup)
        Me.bpnlTabPage.Controls.Add(Me.cboAggregate)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.TabEntityCOASelection)
        Me.bpnlTabPage.Controls.Add(Me.lblIntercoDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblDefineEntity)
        Me.bpnlTabPage.Size = New System.Drawing.Size(860, 500)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDefineEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblIntercoDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabEntityCOASelection, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtIntercoDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTracehold, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAllocateSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numTracehold, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAllocateSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDefineEntityLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityInventorySelectLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityInventorySelect, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTaxCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboTaxRateCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkRevenueEntitySegment, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowExportButton = True
        Me.tlbBsForm.ShowImportButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(860, 25)
        Me.tlbBsForm.TabIndex = 20
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(874, 532)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Adv Interco Elimination Setup - Inventory"
        Me.dgvSummary.AddFormName = "Adv Interco Elimination Setup - Inventory"
        Me.dgvSummary.DGVTitle = "Adv Interco Elimination Setup - Inventory"
        Me.dgvSummary.Size = New System.Drawing.Size(860, 500)
        '
        'lblDefineEntity
        '
        Me.lblDefineEntity.AutoSize = True
        Me.lblDefineEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblDefineEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDefineEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDefineEntity.Location = New System.Drawing.Point(12, 29)
        Me.lblDefineEntity.Name = "lblDefineEntity"
        Me.lblDefineEntity.Size = New System.Drawing.Size(92, 15)
        Me.lblDefineEntity.TabIndex = 1
        Me.lblDefineEntity.Text = "Define Entity "
        '
        'lblIntercoDesc
        '
        Me.lblIntercoDesc.AutoSize = True
        Me.lblIntercoDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntercoDesc.Location = New System.Drawing.Point(17, 49)
        Me.lblIntercoDesc.Name = "lblIntercoDesc"
        Me.lblIntercoDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblIntercoDesc.TabIndex = 3
        Me.lblIntercoDesc.Text = "Description"
        '
        'lblRevenueAggregateCode
        '
        Me.lblRevenueAggregateCode.AutoSize = True
        Me.lblRevenueAggregateCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRevenueAggregateCode.Location = New System.Drawing.Point(51, 34)
        Me.lblRevenueAggregateCode.Name = "lblRevenueAggregateCode"
        Me.lblRevenueAggregateCode.Size = New System.Drawing.Size(105, 15)
        Me.lblRevenueAggregateCode.TabIndex = 3
        Me.lblRevenueAggregateCode.Text = "Aggregate Code 2"
        '
        'cboAggregate
        '
        Me.cboAggregate.AddFormDescription = "Entity"
        Me.cboAggregate.AddFormName = "M_Entity"
        Me.cboAggregate.AllowTextValidating = True
        Me.cboAggregate.assemblyName = "ObreRix"
        Me.cboAggregate.BackColor = System.Drawing.Color.Transparent
        Me.cboAggregate.ConnectionString = Nothing
        Me.cboAggregate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAggregate.DecimalPoint = 0
        Me.cboAggregate.IncludeField = Nothing
        Me.cboAggregate.IncludeID = False
        Me.cboAggregate.Location = New System.Drawing.Point(556, 46)
        Me.cboAggregate.LookupDataBinding = Nothing
        Me.cboAggregate.MaxLength = Nothing
        Me.cboAggregate.Name = "cboAggregate"
        Me.cboAggregate.OrderBy = Nothing
        Me.cboAggregate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAggregate.ReturnValue = Nothing
        Me.cboAggregate.RowsPerPage = 0
        Me.cboAggregate.SetQuerry = Nothing
        Me.cboAggregate.Size = New System.Drawing.Size(280, 21)
        Me.cboAggregate.StarRankingField = Nothing
        Me.cboAggregate.TabIndex = 11
        Me.cboAggregate.WhereClause = Nothing
        '
        'lblAggregateCode
        '
        Me.lblAggregateCode.AutoSize = True
        Me.lblAggregateCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode.Location = New System.Drawing.Point(430, 49)
        Me.lblAggregateCode.Name = "lblAggregateCode"
        Me.lblAggregateCode.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode.TabIndex = 10
        Me.lblAggregateCode.Text = "Aggregate Code 1"
        '
        'txtRevenueAggregateCode
        '
        Me.txtRevenueAggregateCode.BackColor = System.Drawing.Color.White
        Me.txtRevenueAggregateCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRevenueAggregateCode.Enabled = False
        Me.txtRevenueAggregateCode.Location = New System.Drawing.Point(162, 32)
        Me.txtRevenueAggregateCode.MaxLength = 100
        Me.txtRevenueAggregateCode.Name = "txtRevenueAggregateCode"
        Me.txtRevenueAggregateCode.ReadOnly = True
        Me.txtRevenueAggregateCode.Size = New System.Drawing.Size(36, 20)
        Me.txtRevenueAggregateCode.TabIndex = 4
        Me.txtRevenueAggregateCode.TabStop = False
        Me.txtRevenueAggregateCode.Tag = ""
        Me.txtRevenueAggregateCode.Text = "Rev - "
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
        Me.cboInvestingCo.Location = New System.Drawing.Point(135, 70)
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
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(17, 72)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 5
        Me.lblGroup.Text = "Group"
        '
        'lblEntityInventorySelect
        '
        Me.lblEntityInventorySelect.AutoSize = True
        Me.lblEntityInventorySelect.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityInventorySelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityInventorySelect.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityInventorySelect.Location = New System.Drawing.Point(12, 152)
        Me.lblEntityInventorySelect.Name = "lblEntityInventorySelect"
        Me.lblEntityInventorySelect.Size = New System.Drawing.Size(167, 15)
        Me.lblEntityInventorySelect.TabIndex = 17
        Me.lblEntityInventorySelect.Text = "Entity/Inventory Selection"
        '
        'dgDetailEntry
        '
        Me.dgDetailEntry.AllowUserToAddRows = False
        Me.dgDetailEntry.AllowUserToDeleteRows = False
        Me.dgDetailEntry.AllowUserToResizeColumns = False
        Me.dgDetailEntry.AllowUserToResizeRows = False
        Me.dgDetailEntry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDetailEntry.BackgroundColor = System.Drawing.Color.White
        Me.dgDetailEntry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDetailEntry.DataGridContextMenu = False
        Me.dgDetailEntry.Location = New System.Drawing.Point(6, 35)
        Me.dgDetailEntry.Name = "dgDetailEntry"
        Me.dgDetailEntry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDetailEntry.Size = New System.Drawing.Size(831, 245)
        Me.dgDetailEntry.TabIndex = 4
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = True
        Me.chkIsGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsGroup.Location = New System.Drawing.Point(556, 72)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(72, 19)
        Me.chkIsGroup.TabIndex = 12
        Me.chkIsGroup.Text = "Is Group"
        Me.chkIsGroup.UseVisualStyleBackColor = True
        '
        'txtIntercoDesc
        '
        Me.txtIntercoDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtIntercoDesc.Location = New System.Drawing.Point(135, 46)
        Me.txtIntercoDesc.MaxLength = 95
        Me.txtIntercoDesc.Name = "txtIntercoDesc"
        Me.txtIntercoDesc.Size = New System.Drawing.Size(280, 20)
        Me.txtIntercoDesc.TabIndex = 4
        Me.txtIntercoDesc.Tag = "AggregateCode"
        '
        'TabEntityCOASelection
        '
        Me.TabEntityCOASelection.Controls.Add(Me.TabpSetting)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpEntity)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOADefault)
        Me.TabEntityCOASelection.Controls.Add(Me.TabEntityExclude)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOAExclude)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpPercentageElimination)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpUserDefinePercentage)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOA)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOAJournal)
        Me.TabEntityCOASelection.Location = New System.Drawing.Point(6, 180)
        Me.TabEntityCOASelection.Name = "TabEntityCOASelection"
        Me.TabEntityCOASelection.SelectedIndex = 0
        Me.TabEntityCOASelection.Size = New System.Drawing.Size(851, 315)
        Me.TabEntityCOASelection.TabIndex = 19
        '
        'TabpSetting
        '
        Me.TabpSetting.Controls.Add(Me.txtUPRemarks)
        Me.TabpSetting.Controls.Add(Me.lblUPRemarks)
        Me.TabpSetting.Controls.Add(Me.txtRevRemarks)
        Me.TabpSetting.Controls.Add(Me.lblRevRemarks)
        Me.TabpSetting.Controls.Add(Me.txtUPIntercoDesc)
        Me.TabpSetting.Controls.Add(Me.txtRevenueIntercoDesc)
        Me.TabpSetting.Controls.Add(Me.lblUnrealProfJournal)
        Me.TabpSetting.Controls.Add(Me.lblRevenueJournal)
        Me.TabpSetting.Controls.Add(Me.lblRevenueJournalLine)
        Me.TabpSetting.Controls.Add(Me.lblUnrealProfJournalLine)
        Me.TabpSetting.Controls.Add(Me.chkUnrealProfReclassType)
        Me.TabpSetting.Controls.Add(Me.chkUnrealProfAutoReversal)
        Me.TabpSetting.Controls.Add(Me.ChkUnrealProfReminder)
        Me.TabpSetting.Controls.Add(Me.txtUnrealProfitAggregateCode)
        Me.TabpSetting.Controls.Add(Me.lblUnrealProfitAggregateCode)
        Me.TabpSetting.Controls.Add(Me.txtRevenueAggregateCode)
        Me.TabpSetting.Controls.Add(Me.lblRevenueAggregateCode)
        Me.TabpSetting.Controls.Add(Me.chkRevenueReclassType)
        Me.TabpSetting.Controls.Add(Me.chkRevenueAutoReversal)
        Me.TabpSetting.Controls.Add(Me.chkRevenueSegment)
        Me.TabpSetting.Controls.Add(Me.ChkRevenueReminder)
        Me.TabpSetting.Location = New System.Drawing.Point(4, 22)
        Me.TabpSetting.Name = "TabpSetting"
        Me.TabpSetting.Size = New System.Drawing.Size(843, 289)
        Me.TabpSetting.TabIndex = 6
        Me.TabpSetting.Text = "Setting"
        Me.TabpSetting.UseVisualStyleBackColor = True
        '
        'txtUPRemarks
        '
        Me.txtUPRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtUPRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUPRemarks.Location = New System.Drawing.Point(125, 250)
        Me.txtUPRemarks.Multiline = True
        Me.txtUPRemarks.Name = "txtUPRemarks"
        Me.txtUPRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUPRemarks.Size = New System.Drawing.Size(532, 27)
        Me.txtUPRemarks.TabIndex = 21
        Me.txtUPRemarks.Tag = ""
        '
        'lblUPRemarks
        '
        Me.lblUPRemarks.AutoSize = True
        Me.lblUPRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUPRemarks.Location = New System.Drawing.Point(51, 250)
        Me.lblUPRemarks.Name = "lblUPRemarks"
        Me.lblUPRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblUPRemarks.TabIndex = 20
        Me.lblUPRemarks.Text = "Remarks"
        '
        'txtRevRemarks
        '
        Me.txtRevRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRevRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRevRemarks.Location = New System.Drawing.Point(125, 110)
        Me.txtRevRemarks.Multiline = True
        Me.txtRevRemarks.Name = "txtRevRemarks"
        Me.txtRevRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRevRemarks.Size = New System.Drawing.Size(532, 27)
        Me.txtRevRemarks.TabIndex = 11
        Me.txtRevRemarks.Tag = ""
        '
        'lblRevRemarks
        '
        Me.lblRevRemarks.AutoSize = True
        Me.lblRevRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRevRemarks.Location = New System.Drawing.Point(51, 110)
        Me.lblRevRemarks.Name = "lblRevRemarks"
        Me.lblRevRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRevRemarks.TabIndex = 10
        Me.lblRevRemarks.Text = "Remarks"
        '
        'txtUPIntercoDesc
        '
        Me.txtUPIntercoDesc.BackColor = System.Drawing.Color.White
        Me.txtUPIntercoDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtUPIntercoDesc.Enabled = False
        Me.txtUPIntercoDesc.Location = New System.Drawing.Point(210, 173)
        Me.txtUPIntercoDesc.MaxLength = 100
        Me.txtUPIntercoDesc.Name = "txtUPIntercoDesc"
        Me.txtUPIntercoDesc.ReadOnly = True
        Me.txtUPIntercoDesc.Size = New System.Drawing.Size(243, 20)
        Me.txtUPIntercoDesc.TabIndex = 16
        Me.txtUPIntercoDesc.TabStop = False
        Me.txtUPIntercoDesc.Tag = ""
        '
        'txtRevenueIntercoDesc
        '
        Me.txtRevenueIntercoDesc.BackColor = System.Drawing.Color.White
        Me.txtRevenueIntercoDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRevenueIntercoDesc.Enabled = False
        Me.txtRevenueIntercoDesc.Location = New System.Drawing.Point(210, 32)
        Me.txtRevenueIntercoDesc.MaxLength = 100
        Me.txtRevenueIntercoDesc.Name = "txtRevenueIntercoDesc"
        Me.txtRevenueIntercoDesc.ReadOnly = True
        Me.txtRevenueIntercoDesc.Size = New System.Drawing.Size(243, 20)
        Me.txtRevenueIntercoDesc.TabIndex = 5
        Me.txtRevenueIntercoDesc.TabStop = False
        Me.txtRevenueIntercoDesc.Tag = ""
        '
        'lblUnrealProfJournal
        '
        Me.lblUnrealProfJournal.AutoSize = True
        Me.lblUnrealProfJournal.BackColor = System.Drawing.Color.Transparent
        Me.lblUnrealProfJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblUnrealProfJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblUnrealProfJournal.Location = New System.Drawing.Point(6, 146)
        Me.lblUnrealProfJournal.Name = "lblUnrealProfJournal"
        Me.lblUnrealProfJournal.Size = New System.Drawing.Size(252, 15)
        Me.lblUnrealProfJournal.TabIndex = 12
        Me.lblUnrealProfJournal.Text = "Unrealised Profit Journal Entry Setting"
        '
        'lblRevenueJournal
        '
        Me.lblRevenueJournal.AutoSize = True
        Me.lblRevenueJournal.BackColor = System.Drawing.Color.Transparent
        Me.lblRevenueJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRevenueJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRevenueJournal.Location = New System.Drawing.Point(9, 11)
        Me.lblRevenueJournal.Name = "lblRevenueJournal"
        Me.lblRevenueJournal.Size = New System.Drawing.Size(200, 15)
        Me.lblRevenueJournal.TabIndex = 1
        Me.lblRevenueJournal.Text = "Revenue Journal Entry Setting"
        '
        'lblRevenueJournalLine
        '
        Me.lblRevenueJournalLine.AutoSize = True
        Me.lblRevenueJournalLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblRevenueJournalLine.Location = New System.Drawing.Point(107, 11)
        Me.lblRevenueJournalLine.Name = "lblRevenueJournalLine"
        Me.lblRevenueJournalLine.Size = New System.Drawing.Size(733, 13)
        Me.lblRevenueJournalLine.TabIndex = 2
        Me.lblRevenueJournalLine.Text = "_________________________________________________________________________________" & _
            "________________________________________"
        '
        'lblUnrealProfJournalLine
        '
        Me.lblUnrealProfJournalLine.AutoSize = True
        Me.lblUnrealProfJournalLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblUnrealProfJournalLine.Location = New System.Drawing.Point(104, 146)
        Me.lblUnrealProfJournalLine.Name = "lblUnrealProfJournalLine"
        Me.lblUnrealProfJournalLine.Size = New System.Drawing.Size(733, 13)
        Me.lblUnrealProfJournalLine.TabIndex = 13
        Me.lblUnrealProfJournalLine.Text = "_________________________________________________________________________________" & _
            "________________________________________"
        '
        'chkUnrealProfReclassType
        '
        Me.chkUnrealProfReclassType.AutoSize = True
        Me.chkUnrealProfReclassType.Location = New System.Drawing.Point(258, 224)
        Me.chkUnrealProfReclassType.Name = "chkUnrealProfReclassType"
        Me.chkUnrealProfReclassType.Size = New System.Drawing.Size(292, 17)
        Me.chkUnrealProfReclassType.TabIndex = 19
        Me.chkUnrealProfReclassType.Text = "Auto Reversal 2 (Without posting P/L items to acc profit)"
        Me.chkUnrealProfReclassType.UseVisualStyleBackColor = True
        '
        'chkUnrealProfAutoReversal
        '
        Me.chkUnrealProfAutoReversal.AutoSize = True
        Me.chkUnrealProfAutoReversal.Location = New System.Drawing.Point(258, 202)
        Me.chkUnrealProfAutoReversal.Name = "chkUnrealProfAutoReversal"
        Me.chkUnrealProfAutoReversal.Size = New System.Drawing.Size(303, 17)
        Me.chkUnrealProfAutoReversal.TabIndex = 18
        Me.chkUnrealProfAutoReversal.TabStop = False
        Me.chkUnrealProfAutoReversal.Text = "Auto Reversal 1 (Posting P/L items to acc profit in next FY)"
        Me.chkUnrealProfAutoReversal.UseVisualStyleBackColor = True
        '
        'ChkUnrealProfReminder
        '
        Me.ChkUnrealProfReminder.AutoSize = True
        Me.ChkUnrealProfReminder.Location = New System.Drawing.Point(103, 224)
        Me.ChkUnrealProfReminder.Name = "ChkUnrealProfReminder"
        Me.ChkUnrealProfReminder.Size = New System.Drawing.Size(116, 17)
        Me.ChkUnrealProfReminder.TabIndex = 17
        Me.ChkUnrealProfReminder.TabStop = False
        Me.ChkUnrealProfReminder.Text = "Reversal Reminder"
        Me.ChkUnrealProfReminder.UseVisualStyleBackColor = True
        '
        'txtUnrealProfitAggregateCode
        '
        Me.txtUnrealProfitAggregateCode.BackColor = System.Drawing.Color.White
        Me.txtUnrealProfitAggregateCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtUnrealProfitAggregateCode.Enabled = False
        Me.txtUnrealProfitAggregateCode.Location = New System.Drawing.Point(162, 173)
        Me.txtUnrealProfitAggregateCode.MaxLength = 100
        Me.txtUnrealProfitAggregateCode.Name = "txtUnrealProfitAggregateCode"
        Me.txtUnrealProfitAggregateCode.ReadOnly = True
        Me.txtUnrealProfitAggregateCode.Size = New System.Drawing.Size(36, 20)
        Me.txtUnrealProfitAggregateCode.TabIndex = 15
        Me.txtUnrealProfitAggregateCode.TabStop = False
        Me.txtUnrealProfitAggregateCode.Tag = ""
        Me.txtUnrealProfitAggregateCode.Text = "UP - "
        '
        'lblUnrealProfitAggregateCode
        '
        Me.lblUnrealProfitAggregateCode.AutoSize = True
        Me.lblUnrealProfitAggregateCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProfitAggregateCode.Location = New System.Drawing.Point(51, 175)
        Me.lblUnrealProfitAggregateCode.Name = "lblUnrealProfitAggregateCode"
        Me.lblUnrealProfitAggregateCode.Size = New System.Drawing.Size(105, 15)
        Me.lblUnrealProfitAggregateCode.TabIndex = 14
        Me.lblUnrealProfitAggregateCode.Text = "Aggregate Code 2"
        '
        'chkRevenueReclassType
        '
        Me.chkRevenueReclassType.AutoSize = True
        Me.chkRevenueReclassType.Location = New System.Drawing.Point(258, 82)
        Me.chkRevenueReclassType.Name = "chkRevenueReclassType"
        Me.chkRevenueReclassType.Size = New System.Drawing.Size(292, 17)
        Me.chkRevenueReclassType.TabIndex = 9
        Me.chkRevenueReclassType.Text = "Auto Reversal 2 (Without posting P/L items to acc profit)"
        Me.chkRevenueReclassType.UseVisualStyleBackColor = True
        '
        'chkRevenueAutoReversal
        '
        Me.chkRevenueAutoReversal.AutoSize = True
        Me.chkRevenueAutoReversal.Location = New System.Drawing.Point(258, 60)
        Me.chkRevenueAutoReversal.Name = "chkRevenueAutoReversal"
        Me.chkRevenueAutoReversal.Size = New System.Drawing.Size(303, 17)
        Me.chkRevenueAutoReversal.TabIndex = 8
        Me.chkRevenueAutoReversal.TabStop = False
        Me.chkRevenueAutoReversal.Text = "Auto Reversal 1 (Posting P/L items to acc profit in next FY)"
        Me.chkRevenueAutoReversal.UseVisualStyleBackColor = True
        '
        'chkRevenueSegment
        '
        Me.chkRevenueSegment.AutoSize = True
        Me.chkRevenueSegment.Location = New System.Drawing.Point(103, 60)
        Me.chkRevenueSegment.Name = "chkRevenueSegment"
        Me.chkRevenueSegment.Size = New System.Drawing.Size(118, 17)
        Me.chkRevenueSegment.TabIndex = 6
        Me.chkRevenueSegment.TabStop = False
        Me.chkRevenueSegment.Text = "Inter/Intra Segment"
        Me.chkRevenueSegment.UseVisualStyleBackColor = True
        '
        'ChkRevenueReminder
        '
        Me.ChkRevenueReminder.AutoSize = True
        Me.ChkRevenueReminder.Location = New System.Drawing.Point(103, 82)
        Me.ChkRevenueReminder.Name = "ChkRevenueReminder"
        Me.ChkRevenueReminder.Size = New System.Drawing.Size(116, 17)
        Me.ChkRevenueReminder.TabIndex = 7
        Me.ChkRevenueReminder.TabStop = False
        Me.ChkRevenueReminder.Text = "Reversal Reminder"
        Me.ChkRevenueReminder.UseVisualStyleBackColor = True
        '
        'TabpEntity
        '
        Me.TabpEntity.Controls.Add(Me.lblSelectEntityHeader)
        Me.TabpEntity.Controls.Add(Me.chkLockUnselect)
        Me.TabpEntity.Controls.Add(Me.chkSelectAll)
        Me.TabpEntity.Controls.Add(Me.dgDetailEntry)
        Me.TabpEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabpEntity.Name = "TabpEntity"
        Me.TabpEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpEntity.Size = New System.Drawing.Size(843, 289)
        Me.TabpEntity.TabIndex = 0
        Me.TabpEntity.Text = "Select Entity"
        Me.TabpEntity.UseVisualStyleBackColor = True
        '
        'lblSelectEntityHeader
        '
        Me.lblSelectEntityHeader.AutoSize = True
        Me.lblSelectEntityHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectEntityHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblSelectEntityHeader.Name = "lblSelectEntityHeader"
        Me.lblSelectEntityHeader.Size = New System.Drawing.Size(112, 15)
        Me.lblSelectEntityHeader.TabIndex = 1
        Me.lblSelectEntityHeader.Text = "Entity Selection List"
        '
        'chkLockUnselect
        '
        Me.chkLockUnselect.AutoSize = True
        Me.chkLockUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockUnselect.Location = New System.Drawing.Point(569, 11)
        Me.chkLockUnselect.Name = "chkLockUnselect"
        Me.chkLockUnselect.Size = New System.Drawing.Size(112, 19)
        Me.chkLockUnselect.TabIndex = 2
        Me.chkLockUnselect.TabStop = False
        Me.chkLockUnselect.Text = "Entity Validation"
        Me.chkLockUnselect.UseVisualStyleBackColor = True
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectAll.Location = New System.Drawing.Point(712, 11)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkSelectAll.TabIndex = 3
        Me.chkSelectAll.TabStop = False
        Me.chkSelectAll.Text = "Select All"
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'TabpCOADefault
        '
        Me.TabpCOADefault.Controls.Add(Me.lblSelectInvenHedaer)
        Me.TabpCOADefault.Controls.Add(Me.chkInvLockUnselect)
        Me.TabpCOADefault.Controls.Add(Me.chkInvSelectAll)
        Me.TabpCOADefault.Controls.Add(Me.dgCOASelect)
        Me.TabpCOADefault.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOADefault.Name = "TabpCOADefault"
        Me.TabpCOADefault.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpCOADefault.Size = New System.Drawing.Size(843, 289)
        Me.TabpCOADefault.TabIndex = 3
        Me.TabpCOADefault.Text = "Select Inven Code"
        Me.TabpCOADefault.UseVisualStyleBackColor = True
        '
        'lblSelectInvenHedaer
        '
        Me.lblSelectInvenHedaer.AutoSize = True
        Me.lblSelectInvenHedaer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectInvenHedaer.Location = New System.Drawing.Point(7, 11)
        Me.lblSelectInvenHedaer.Name = "lblSelectInvenHedaer"
        Me.lblSelectInvenHedaer.Size = New System.Drawing.Size(163, 15)
        Me.lblSelectInvenHedaer.TabIndex = 1
        Me.lblSelectInvenHedaer.Text = "Inventory Code Selection List"
        '
        'chkInvLockUnselect
        '
        Me.chkInvLockUnselect.AutoSize = True
        Me.chkInvLockUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInvLockUnselect.Location = New System.Drawing.Point(569, 11)
        Me.chkInvLockUnselect.Name = "chkInvLockUnselect"
        Me.chkInvLockUnselect.Size = New System.Drawing.Size(131, 19)
        Me.chkInvLockUnselect.TabIndex = 2
        Me.chkInvLockUnselect.TabStop = False
        Me.chkInvLockUnselect.Text = "Inventory Validation"
        Me.chkInvLockUnselect.UseVisualStyleBackColor = True
        '
        'chkInvSelectAll
        '
        Me.chkInvSelectAll.AutoSize = True
        Me.chkInvSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInvSelectAll.Location = New System.Drawing.Point(712, 11)
        Me.chkInvSelectAll.Name = "chkInvSelectAll"
        Me.chkInvSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkInvSelectAll.TabIndex = 3
        Me.chkInvSelectAll.TabStop = False
        Me.chkInvSelectAll.Text = "Select All"
        Me.chkInvSelectAll.UseVisualStyleBackColor = True
        '
        'dgCOASelect
        '
        Me.dgCOASelect.AllowUserToAddRows = False
        Me.dgCOASelect.AllowUserToDeleteRows = False
        Me.dgCOASelect.AllowUserToResizeColumns = False
        Me.dgCOASelect.AllowUserToResizeRows = False
        Me.dgCOASelect.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCOASelect.BackgroundColor = System.Drawing.Color.White
        Me.dgCOASelect.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCOASelect.DataGridContextMenu = False
        Me.dgCOASelect.Location = New System.Drawing.Point(6, 35)
        Me.dgCOASelect.Name = "dgCOASelect"
        Me.dgCOASelect.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCOASelect.Size = New System.Drawing.Size(831, 245)
        Me.dgCOASelect.TabIndex = 4
        '
        'TabEntityExclude
        '
        Me.TabEntityExclude.Controls.Add(Me.lblEntityExclSelectionHeader)
        Me.TabEntityExclude.Controls.Add(Me.btnGenExclusion)
        Me.TabEntityExclude.Controls.Add(Me.chkOverWrite)
        Me.TabEntityExclude.Controls.Add(Me.dgEntityExclude)
        Me.TabEntityExclude.Location = New System.Drawing.Point(4, 22)
        Me.TabEntityExclude.Name = "TabEntityExclude"
        Me.TabEntityExclude.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEntityExclude.Size = New System.Drawing.Size(843, 289)
        Me.TabEntityExclude.TabIndex = 5
        Me.TabEntityExclude.Text = "Entity Excl. Selection"
        Me.TabEntityExclude.UseVisualStyleBackColor = True
        '
        'lblEntityExclSelectionHeader
        '
        Me.lblEntityExclSelectionHeader.AutoSize = True
        Me.lblEntityExclSelectionHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityExclSelectionHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblEntityExclSelectionHeader.Name = "lblEntityExclSelectionHeader"
        Me.lblEntityExclSelectionHeader.Size = New System.Drawing.Size(146, 15)
        Me.lblEntityExclSelectionHeader.TabIndex = 1
        Me.lblEntityExclSelectionHeader.Text = "Entity Exclusion Selection"
        '
        'btnGenExclusion
        '
        Me.btnGenExclusion.Location = New System.Drawing.Point(668, 9)
        Me.btnGenExclusion.Name = "btnGenExclusion"
        Me.btnGenExclusion.Size = New System.Drawing.Size(110, 23)
        Me.btnGenExclusion.TabIndex = 3
        Me.btnGenExclusion.Text = "Generate Exclusion"
        Me.btnGenExclusion.UseVisualStyleBackColor = True
        '
        'chkOverWrite
        '
        Me.chkOverWrite.AutoSize = True
        Me.chkOverWrite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOverWrite.Location = New System.Drawing.Point(542, 11)
        Me.chkOverWrite.Name = "chkOverWrite"
        Me.chkOverWrite.Size = New System.Drawing.Size(109, 19)
        Me.chkOverWrite.TabIndex = 2
        Me.chkOverWrite.TabStop = False
        Me.chkOverWrite.Text = "Allow Overwrite"
        Me.chkOverWrite.UseVisualStyleBackColor = True
        '
        'dgEntityExclude
        '
        Me.dgEntityExclude.AllowUserToAddRows = False
        Me.dgEntityExclude.AllowUserToDeleteRows = False
        Me.dgEntityExclude.AllowUserToResizeColumns = False
        Me.dgEntityExclude.AllowUserToResizeRows = False
        Me.dgEntityExclude.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgEntityExclude.BackgroundColor = System.Drawing.Color.White
        Me.dgEntityExclude.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgEntityExclude.DataGridContextMenu = False
        Me.dgEntityExclude.Location = New System.Drawing.Point(6, 35)
        Me.dgEntityExclude.Name = "dgEntityExclude"
        Me.dgEntityExclude.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgEntityExclude.Size = New System.Drawing.Size(831, 245)
        Me.dgEntityExclude.TabIndex = 4
        '
        'TabpCOAExclude
        '
        Me.TabpCOAExclude.Controls.Add(Me.lblEntityInvExclHeader)
        Me.TabpCOAExclude.Controls.Add(Me.dgCOAExclude)
        Me.TabpCOAExclude.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOAExclude.Name = "TabpCOAExclude"
        Me.TabpCOAExclude.Size = New System.Drawing.Size(843, 289)
        Me.TabpCOAExclude.TabIndex = 4
        Me.TabpCOAExclude.Text = "Entity & Inven Excl."
        Me.TabpCOAExclude.UseVisualStyleBackColor = True
        '
        'lblEntityInvExclHeader
        '
        Me.lblEntityInvExclHeader.AutoSize = True
        Me.lblEntityInvExclHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityInvExclHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblEntityInvExclHeader.Name = "lblEntityInvExclHeader"
        Me.lblEntityInvExclHeader.Size = New System.Drawing.Size(230, 15)
        Me.lblEntityInvExclHeader.TabIndex = 1
        Me.lblEntityInvExclHeader.Text = "Entity && Inventory Exclusion Selection List"
        '
        'dgCOAExclude
        '
        Me.dgCOAExclude.AllowUserToDeleteRows = False
        Me.dgCOAExclude.AllowUserToResizeColumns = False
        Me.dgCOAExclude.AllowUserToResizeRows = False
        Me.dgCOAExclude.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCOAExclude.BackgroundColor = System.Drawing.Color.White
        Me.dgCOAExclude.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCOAExclude.DataGridContextMenu = True
        Me.dgCOAExclude.Location = New System.Drawing.Point(6, 35)
        Me.dgCOAExclude.Name = "dgCOAExclude"
        Me.dgCOAExclude.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCOAExclude.Size = New System.Drawing.Size(831, 245)
        Me.dgCOAExclude.TabIndex = 2
        '
        'TabpPercentageElimination
        '
        Me.TabpPercentageElimination.Controls.Add(Me.lblDefPercentageHeader)
        Me.TabpPercentageElimination.Controls.Add(Me.chkEliminationShowAll)
        Me.TabpPercentageElimination.Controls.Add(Me.btnElimination)
        Me.TabpPercentageElimination.Controls.Add(Me.dgvElimination)
        Me.TabpPercentageElimination.Location = New System.Drawing.Point(4, 22)
        Me.TabpPercentageElimination.Name = "TabpPercentageElimination"
        Me.TabpPercentageElimination.Size = New System.Drawing.Size(843, 289)
        Me.TabpPercentageElimination.TabIndex = 7
        Me.TabpPercentageElimination.Text = "Default %"
        Me.TabpPercentageElimination.UseVisualStyleBackColor = True
        '
        'lblDefPercentageHeader
        '
        Me.lblDefPercentageHeader.AutoSize = True
        Me.lblDefPercentageHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefPercentageHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblDefPercentageHeader.Name = "lblDefPercentageHeader"
        Me.lblDefPercentageHeader.Size = New System.Drawing.Size(138, 15)
        Me.lblDefPercentageHeader.TabIndex = 1
        Me.lblDefPercentageHeader.Text = "Default % of Elimination"
        '
        'chkEliminationShowAll
        '
        Me.chkEliminationShowAll.AutoSize = True
        Me.chkEliminationShowAll.Checked = True
        Me.chkEliminationShowAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEliminationShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEliminationShowAll.Location = New System.Drawing.Point(359, 10)
        Me.chkEliminationShowAll.Name = "chkEliminationShowAll"
        Me.chkEliminationShowAll.Size = New System.Drawing.Size(73, 19)
        Me.chkEliminationShowAll.TabIndex = 1
        Me.chkEliminationShowAll.TabStop = False
        Me.chkEliminationShowAll.Text = "Show All"
        Me.chkEliminationShowAll.UseVisualStyleBackColor = True
        '
        'btnElimination
        '
        Me.btnElimination.Location = New System.Drawing.Point(668, 9)
        Me.btnElimination.Name = "btnElimination"
        Me.btnElimination.Size = New System.Drawing.Size(147, 23)
        Me.btnElimination.TabIndex = 2
        Me.btnElimination.Text = "Generate % of Eliminatiion"
        Me.btnElimination.UseVisualStyleBackColor = True
        '
        'dgvElimination
        '
        Me.dgvElimination.AllowUserToAddRows = False
        Me.dgvElimination.AllowUserToDeleteRows = False
        Me.dgvElimination.AllowUserToResizeColumns = False
        Me.dgvElimination.AllowUserToResizeRows = False
        Me.dgvElimination.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvElimination.BackgroundColor = System.Drawing.Color.White
        Me.dgvElimination.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvElimination.DataGridContextMenu = False
        Me.dgvElimination.Location = New System.Drawing.Point(6, 35)
        Me.dgvElimination.Name = "dgvElimination"
        Me.dgvElimination.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvElimination.Size = New System.Drawing.Size(831, 245)
        Me.dgvElimination.TabIndex = 3
        '
        'TabpUserDefinePercentage
        '
        Me.TabpUserDefinePercentage.Controls.Add(Me.dgvUserDefinePercentage)
        Me.TabpUserDefinePercentage.Controls.Add(Me.lblUserDefinePercentageHeader)
        Me.TabpUserDefinePercentage.Location = New System.Drawing.Point(4, 22)
        Me.TabpUserDefinePercentage.Name = "TabpUserDefinePercentage"
        Me.TabpUserDefinePercentage.Size = New System.Drawing.Size(843, 289)
        Me.TabpUserDefinePercentage.TabIndex = 8
        Me.TabpUserDefinePercentage.Text = "User-def %"
        Me.TabpUserDefinePercentage.UseVisualStyleBackColor = True
        '
        'dgvUserDefinePercentage
        '
        Me.dgvUserDefinePercentage.AllowUserToDeleteRows = False
        Me.dgvUserDefinePercentage.AllowUserToResizeColumns = False
        Me.dgvUserDefinePercentage.AllowUserToResizeRows = False
        Me.dgvUserDefinePercentage.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvUserDefinePercentage.BackgroundColor = System.Drawing.Color.White
        Me.dgvUserDefinePercentage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUserDefinePercentage.DataGridContextMenu = True
        Me.dgvUserDefinePercentage.Location = New System.Drawing.Point(6, 35)
        Me.dgvUserDefinePercentage.Name = "dgvUserDefinePercentage"
        Me.dgvUserDefinePercentage.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvUserDefinePercentage.Size = New System.Drawing.Size(831, 245)
        Me.dgvUserDefinePercentage.TabIndex = 2
        '
        'lblUserDefinePercentageHeader
        '
        Me.lblUserDefinePercentageHeader.AutoSize = True
        Me.lblUserDefinePercentageHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserDefinePercentageHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblUserDefinePercentageHeader.Name = "lblUserDefinePercentageHeader"
        Me.lblUserDefinePercentageHeader.Size = New System.Drawing.Size(170, 15)
        Me.lblUserDefinePercentageHeader.TabIndex = 1
        Me.lblUserDefinePercentageHeader.Text = "User-defined % of Elimination"
        '
        'TabpCOA
        '
        Me.TabpCOA.Controls.Add(Me.lblIntercoInvMatchingHeader)
        Me.TabpCOA.Controls.Add(Me.btnAutoGen)
        Me.TabpCOA.Controls.Add(Me.dgCOA)
        Me.TabpCOA.Controls.Add(Me.dgCOAAll)
        Me.TabpCOA.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOA.Name = "TabpCOA"
        Me.TabpCOA.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpCOA.Size = New System.Drawing.Size(843, 289)
        Me.TabpCOA.TabIndex = 1
        Me.TabpCOA.Text = "Interco-Inven Matching Selection"
        Me.TabpCOA.UseVisualStyleBackColor = True
        '
        'lblIntercoInvMatchingHeader
        '
        Me.lblIntercoInvMatchingHeader.AutoSize = True
        Me.lblIntercoInvMatchingHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntercoInvMatchingHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblIntercoInvMatchingHeader.Name = "lblIntercoInvMatchingHeader"
        Me.lblIntercoInvMatchingHeader.Size = New System.Drawing.Size(226, 15)
        Me.lblIntercoInvMatchingHeader.TabIndex = 1
        Me.lblIntercoInvMatchingHeader.Text = "Interco-Inventory Matching Selection List"
        '
        'btnAutoGen
        '
        Me.btnAutoGen.Location = New System.Drawing.Point(682, 9)
        Me.btnAutoGen.Name = "btnAutoGen"
        Me.btnAutoGen.Size = New System.Drawing.Size(100, 23)
        Me.btnAutoGen.TabIndex = 1
        Me.btnAutoGen.Text = "Auto Generate"
        Me.btnAutoGen.UseVisualStyleBackColor = True
        '
        'dgCOA
        '
        Me.dgCOA.AllowUserToAddRows = False
        Me.dgCOA.AllowUserToDeleteRows = False
        Me.dgCOA.AllowUserToResizeColumns = False
        Me.dgCOA.AllowUserToResizeRows = False
        Me.dgCOA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCOA.BackgroundColor = System.Drawing.Color.White
        Me.dgCOA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCOA.DataGridContextMenu = False
        Me.dgCOA.Location = New System.Drawing.Point(6, 35)
        Me.dgCOA.Name = "dgCOA"
        Me.dgCOA.ReadOnly = True
        Me.dgCOA.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCOA.Size = New System.Drawing.Size(831, 245)
        Me.dgCOA.TabIndex = 2
        '
        'dgCOAAll
        '
        Me.dgCOAAll.AllowUserToDeleteRows = False
        Me.dgCOAAll.AllowUserToResizeColumns = False
        Me.dgCOAAll.AllowUserToResizeRows = False
        Me.dgCOAAll.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCOAAll.BackgroundColor = System.Drawing.Color.White
        Me.dgCOAAll.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCOAAll.DataGridContextMenu = True
        Me.dgCOAAll.Location = New System.Drawing.Point(6, 72)
        Me.dgCOAAll.Name = "dgCOAAll"
        Me.dgCOAAll.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCOAAll.Size = New System.Drawing.Size(732, 148)
        Me.dgCOAAll.TabIndex = 5
        '
        'TabpCOAJournal
        '
        Me.TabpCOAJournal.Controls.Add(Me.cboSegmentAllocateVariance)
        Me.TabpCOAJournal.Controls.Add(Me.lblSegmentAllocateVariance)
        Me.TabpCOAJournal.Controls.Add(Me.dgCOAJournal)
        Me.TabpCOAJournal.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOAJournal.Name = "TabpCOAJournal"
        Me.TabpCOAJournal.Size = New System.Drawing.Size(843, 289)
        Me.TabpCOAJournal.TabIndex = 2
        Me.TabpCOAJournal.Text = "Adj Var Acc"
        Me.TabpCOAJournal.UseVisualStyleBackColor = True
        '
        'cboSegmentAllocateVariance
        '
        Me.cboSegmentAllocateVariance.AddFormDescription = ""
        Me.cboSegmentAllocateVariance.AddFormName = ""
        Me.cboSegmentAllocateVariance.AllowTextValidating = True
        Me.cboSegmentAllocateVariance.assemblyName = ""
        Me.cboSegmentAllocateVariance.BackColor = System.Drawing.Color.Transparent
        Me.cboSegmentAllocateVariance.ConnectionString = Nothing
        Me.cboSegmentAllocateVariance.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSegmentAllocateVariance.DecimalPoint = 0
        Me.cboSegmentAllocateVariance.Enabled = False
        Me.cboSegmentAllocateVariance.IncludeField = Nothing
        Me.cboSegmentAllocateVariance.IncludeID = False
        Me.cboSegmentAllocateVariance.Location = New System.Drawing.Point(280, 8)
        Me.cboSegmentAllocateVariance.LookupDataBinding = Nothing
        Me.cboSegmentAllocateVariance.MaxLength = Nothing
        Me.cboSegmentAllocateVariance.Name = "cboSegmentAllocateVariance"
        Me.cboSegmentAllocateVariance.OrderBy = Nothing
        Me.cboSegmentAllocateVariance.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSegmentAllocateVariance.ReturnValue = Nothing
        Me.cboSegmentAllocateVariance.RowsPerPage = 0
        Me.cboSegmentAllocateVariance.SetQuerry = Nothing
        Me.cboSegmentAllocateVariance.Size = New System.Drawing.Size(280, 21)
        Me.cboSegmentAllocateVariance.StarRankingField = Nothing
        Me.cboSegmentAllocateVariance.TabIndex = 2
        Me.cboSegmentAllocateVariance.WhereClause = Nothing
        '
        'lblSegmentAllocateVariance
        '
        Me.lblSegmentAllocateVariance.AutoSize = True
        Me.lblSegmentAllocateVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSegmentAllocateVariance.Location = New System.Drawing.Point(11, 9)
        Me.lblSegmentAllocateVariance.Name = "lblSegmentAllocateVariance"
        Me.lblSegmentAllocateVariance.Size = New System.Drawing.Size(266, 15)
        Me.lblSegmentAllocateVariance.TabIndex = 1
        Me.lblSegmentAllocateVariance.Text = "Segment allocation for Adjusting Variance Code"
        '
        'dgCOAJournal
        '
        Me.dgCOAJournal.AllowUserToDeleteRows = False
        Me.dgCOAJournal.AllowUserToResizeColumns = False
        Me.dgCOAJournal.AllowUserToResizeRows = False
        Me.dgCOAJournal.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCOAJournal.BackgroundColor = System.Drawing.Color.White
        Me.dgCOAJournal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCOAJournal.DataGridContextMenu = True
        Me.dgCOAJournal.Location = New System.Drawing.Point(6, 35)
        Me.dgCOAJournal.Name = "dgCOAJournal"
        Me.dgCOAJournal.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCOAJournal.Size = New System.Drawing.Size(831, 245)
        Me.dgCOAJournal.TabIndex = 3
        '
        'lblTracehold
        '
        Me.lblTracehold.AutoSize = True
        Me.lblTracehold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTracehold.Location = New System.Drawing.Point(430, 99)
        Me.lblTracehold.Name = "lblTracehold"
        Me.lblTracehold.Size = New System.Drawing.Size(62, 15)
        Me.lblTracehold.TabIndex = 13
        Me.lblTracehold.Text = "Threshold"
        '
        'numTracehold
        '
        Me.numTracehold.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTracehold.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.numTracehold.DecimalPoint = 0
        Me.numTracehold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTracehold.Location = New System.Drawing.Point(556, 96)
        Me.numTracehold.Name = "numTracehold"
        Me.numTracehold.Size = New System.Drawing.Size(280, 21)
        Me.numTracehold.TabIndex = 14
        Me.numTracehold.Text = "0"
        Me.numTracehold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboAllocateSegment
        '
        Me.cboAllocateSegment.AddFormDescription = ""
        Me.cboAllocateSegment.AddFormName = ""
        Me.cboAllocateSegment.AllowTextValidating = True
        Me.cboAllocateSegment.assemblyName = ""
        Me.cboAllocateSegment.BackColor = System.Drawing.Color.Transparent
        Me.cboAllocateSegment.ConnectionString = Nothing
        Me.cboAllocateSegment.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAllocateSegment.DecimalPoint = 0
        Me.cboAllocateSegment.IncludeField = Nothing
        Me.cboAllocateSegment.IncludeID = False
        Me.cboAllocateSegment.Location = New System.Drawing.Point(135, 96)
        Me.cboAllocateSegment.LookupDataBinding = Nothing
        Me.cboAllocateSegment.MaxLength = Nothing
        Me.cboAllocateSegment.Name = "cboAllocateSegment"
        Me.cboAllocateSegment.OrderBy = Nothing
        Me.cboAllocateSegment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAllocateSegment.ReturnValue = Nothing
        Me.cboAllocateSegment.RowsPerPage = 0
        Me.cboAllocateSegment.SetQuerry = Nothing
        Me.cboAllocateSegment.Size = New System.Drawing.Size(280, 21)
        Me.cboAllocateSegment.StarRankingField = Nothing
        Me.cboAllocateSegment.TabIndex = 10
        Me.cboAllocateSegment.WhereClause = Nothing
        '
        'lblAllocateSegment
        '
        Me.lblAllocateSegment.AutoSize = True
        Me.lblAllocateSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAllocateSegment.Location = New System.Drawing.Point(17, 99)
        Me.lblAllocateSegment.Name = "lblAllocateSegment"
        Me.lblAllocateSegment.Size = New System.Drawing.Size(113, 15)
        Me.lblAllocateSegment.TabIndex = 9
        Me.lblAllocateSegment.Text = "Segment Allocation"
        '
        'lblDefineEntityLine
        '
        Me.lblDefineEntityLine.AutoSize = True
        Me.lblDefineEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDefineEntityLine.Location = New System.Drawing.Point(110, 29)
        Me.lblDefineEntityLine.Name = "lblDefineEntityLine"
        Me.lblDefineEntityLine.Size = New System.Drawing.Size(733, 13)
        Me.lblDefineEntityLine.TabIndex = 2
        Me.lblDefineEntityLine.Text = "_________________________________________________________________________________" & _
            "________________________________________"
        '
        'lblEntityInventorySelectLine
        '
        Me.lblEntityInventorySelectLine.AutoSize = True
        Me.lblEntityInventorySelectLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblEntityInventorySelectLine.Location = New System.Drawing.Point(110, 154)
        Me.lblEntityInventorySelectLine.Name = "lblEntityInventorySelectLine"
        Me.lblEntityInventorySelectLine.Size = New System.Drawing.Size(733, 13)
        Me.lblEntityInventorySelectLine.TabIndex = 18
        Me.lblEntityInventorySelectLine.Text = "_________________________________________________________________________________" & _
            "________________________________________"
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
        Me.cboTaxRateCategory.Location = New System.Drawing.Point(556, 123)
        Me.cboTaxRateCategory.LookupDataBinding = Nothing
        Me.cboTaxRateCategory.MaxLength = Nothing
        Me.cboTaxRateCategory.Name = "cboTaxRateCategory"
        Me.cboTaxRateCategory.OrderBy = Nothing
        Me.cboTaxRateCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxRateCategory.ReturnValue = Nothing
        Me.cboTaxRateCategory.RowsPerPage = 0
        Me.cboTaxRateCategory.SetQuerry = Nothing
        Me.cboTaxRateCategory.Size = New System.Drawing.Size(280, 21)
        Me.cboTaxRateCategory.StarRankingField = Nothing
        Me.cboTaxRateCategory.TabIndex = 16
        Me.cboTaxRateCategory.WhereClause = Nothing
        '
        'lblTaxCategory
        '
        Me.lblTaxCategory.AutoSize = True
        Me.lblTaxCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxCategory.Location = New System.Drawing.Point(430, 126)
        Me.lblTaxCategory.Name = "lblTaxCategory"
        Me.lblTaxCategory.Size = New System.Drawing.Size(107, 15)
        Me.lblTaxCategory.TabIndex = 15
        Me.lblTaxCategory.Text = "Tax Rate Category"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'chkRevenueEntitySegment
        '
        Me.chkRevenueEntitySegment.AutoSize = True
        Me.chkRevenueEntitySegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRevenueEntitySegment.Location = New System.Drawing.Point(20, 122)
        Me.chkRevenueEntitySegment.Name = "chkRevenueEntitySegment"
        Me.chkRevenueEntitySegment.Size = New System.Drawing.Size(368, 19)
        Me.chkRevenueEntitySegment.TabIndex = 9
        Me.chkRevenueEntitySegment.Text = "Allocation of Entity Default Segment to Revenue Account Codes"
        Me.chkRevenueEntitySegment.UseVisualStyleBackColor = True
        '
        'M_AdvInterco_Elimination_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 532)
        Me.Name = "M_AdvInterco_Elimination_Setup"
        Me.Text = "Advanced Interco Transaction and Balance Elimination"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgDetailEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabEntityCOASelection.ResumeLayout(False)
        Me.TabpSetting.ResumeLayout(False)
        Me.TabpSetting.PerformLayout()
        Me.TabpEntity.ResumeLayout(False)
        Me.TabpEntity.PerformLayout()
        Me.TabpCOADefault.ResumeLayout(False)
        Me.TabpCOADefault.PerformLayout()
        CType(Me.dgCOASelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabEntityExclude.ResumeLayout(False)
        Me.TabEntityExclude.PerformLayout()
        CType(Me.dgEntityExclude, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCOAExclude.ResumeLayout(False)
        Me.TabpCOAExclude.PerformLayout()
        CType(Me.dgCOAExclude, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpPercentageElimination.ResumeLayout(False)
        Me.TabpPercentageElimination.PerformLayout()
        CType(Me.dgvElimination, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpUserDefinePercentage.ResumeLayout(False)
        Me.TabpUserDefinePercentage.PerformLayout()
        CType(Me.dgvUserDefinePercentage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCOA.ResumeLayout(False)
        Me.TabpCOA.PerformLayout()
        CType(Me.dgCOA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCOAAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCOAJournal.ResumeLayout(False)
        Me.TabpCOAJournal.PerformLayout()
        CType(Me.dgCOAJournal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
