Partial Class M_AdvInterco_Elimination_Asso
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblDefineEntity = New System.Windows.Forms.Label()
        Me.lblIntercoDesc = New System.Windows.Forms.Label()
        Me.cboAggregate = New DrateTix.FMerge_LookUp()
        Me.lblAggregateCode = New System.Windows.Forms.Label()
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
        Me.txtUPIntercoDesc = New DrateTix.FMerge_TextBox()
        Me.lblUnrealProfJournal = New System.Windows.Forms.Label()
        Me.lblUnrealProfJournalLine = New System.Windows.Forms.Label()
        Me.chkUnrealProfReclassType = New System.Windows.Forms.CheckBox()
        Me.chkUnrealProfAutoReversal = New System.Windows.Forms.CheckBox()
        Me.ChkUnrealProfReminder = New System.Windows.Forms.CheckBox()
        Me.txtUnrealProfitAggregateCode = New DrateTix.FMerge_TextBox()
        Me.lblUnrealProfitAggregateCode = New System.Windows.Forms.Label()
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
        Me.chkExclAllEntities = New System.Windows.Forms.CheckBox()
        Me.lblEntityExclSelectionHeader = New System.Windows.Forms.Label()
        Me.btnGenExclusion = New System.Windows.Forms.Button()
        Me.chkOverWrite = New System.Windows.Forms.CheckBox()
        Me.dgEntityExclude = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpCOAExclude = New System.Windows.Forms.TabPage()
        Me.lblEntityInvExclHeader = New System.Windows.Forms.Label()
        Me.dgCOAExclude = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpShareholdingPercentage = New System.Windows.Forms.TabPage()
        Me.lblDefPercentageHeader = New System.Windows.Forms.Label()
        Me.chkEliminationShowAll = New System.Windows.Forms.CheckBox()
        Me.btnElimination = New System.Windows.Forms.Button()
        Me.dgvShareholding = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpEffectivePercentage = New System.Windows.Forms.TabPage()
        Me.btnEffective = New System.Windows.Forms.Button()
        Me.dgvEffectivePercentage = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblUserDefinePercentageHeader = New System.Windows.Forms.Label()
        Me.TabpCOA = New System.Windows.Forms.TabPage()
        Me.lblIntercoInvMatchingHeader = New System.Windows.Forms.Label()
        Me.btnAutoGen = New System.Windows.Forms.Button()
        Me.dgCOA = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgCOAAll = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpAdvSetting = New System.Windows.Forms.TabPage()
        Me.lblAdvSetting = New System.Windows.Forms.Label()
        Me.lblAdvSettingLine = New System.Windows.Forms.Label()
        Me.chkIncludeAssoOnEntOrEntRef = New System.Windows.Forms.CheckBox()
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
        Me.TabpShareholdingPercentage.SuspendLayout()
        CType(Me.dgvShareholding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpEffectivePercentage.SuspendLayout()
        CType(Me.dgvEffectivePercentage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCOA.SuspendLayout()
        CType(Me.dgCOA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCOAAll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpAdvSetting.SuspendLayout()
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
        Me.bpnlTabPage.Controls.Add(Me.lblAllocateSegment)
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
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAllocateSegment, 0)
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
        Me.tlbBsForm.TabIndex = 18
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(874, 532)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Adv Interco Elimination Setup - Inventory (Associate)"
        Me.dgvSummary.AddFormName = "Adv Interco Elimination Setup - Inventory (Associate)"
        Me.dgvSummary.DGVTitle = "Adv Interco Elimination Setup - Inventory (Associate)"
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
        Me.lblIntercoDesc.Location = New System.Drawing.Point(17, 56)
        Me.lblIntercoDesc.Name = "lblIntercoDesc"
        Me.lblIntercoDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblIntercoDesc.TabIndex = 3
        Me.lblIntercoDesc.Text = "Description"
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
        Me.cboAggregate.Location = New System.Drawing.Point(556, 53)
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
        Me.lblAggregateCode.Location = New System.Drawing.Point(430, 56)
        Me.lblAggregateCode.Name = "lblAggregateCode"
        Me.lblAggregateCode.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode.TabIndex = 10
        Me.lblAggregateCode.Text = "Aggregate Code 1"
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
        Me.cboInvestingCo.Location = New System.Drawing.Point(135, 77)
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
        Me.lblGroup.Location = New System.Drawing.Point(17, 79)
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
        Me.lblEntityInventorySelect.Location = New System.Drawing.Point(12, 155)
        Me.lblEntityInventorySelect.Name = "lblEntityInventorySelect"
        Me.lblEntityInventorySelect.Size = New System.Drawing.Size(167, 15)
        Me.lblEntityInventorySelect.TabIndex = 15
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
        Me.chkIsGroup.Location = New System.Drawing.Point(556, 79)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(72, 19)
        Me.chkIsGroup.TabIndex = 12
        Me.chkIsGroup.Text = "Is Group"
        Me.chkIsGroup.UseVisualStyleBackColor = True
        '
        'txtIntercoDesc
        '
        Me.txtIntercoDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtIntercoDesc.Location = New System.Drawing.Point(135, 53)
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
        Me.TabEntityCOASelection.Controls.Add(Me.TabpShareholdingPercentage)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpEffectivePercentage)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOA)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpAdvSetting)
        Me.TabEntityCOASelection.Location = New System.Drawing.Point(6, 178)
        Me.TabEntityCOASelection.Name = "TabEntityCOASelection"
        Me.TabEntityCOASelection.SelectedIndex = 0
        Me.TabEntityCOASelection.Size = New System.Drawing.Size(851, 315)
        Me.TabEntityCOASelection.TabIndex = 17
        '
        'TabpSetting
        '
        Me.TabpSetting.Controls.Add(Me.txtUPRemarks)
        Me.TabpSetting.Controls.Add(Me.lblUPRemarks)
        Me.TabpSetting.Controls.Add(Me.txtUPIntercoDesc)
        Me.TabpSetting.Controls.Add(Me.lblUnrealProfJournal)
        Me.TabpSetting.Controls.Add(Me.lblUnrealProfJournalLine)
        Me.TabpSetting.Controls.Add(Me.chkUnrealProfReclassType)
        Me.TabpSetting.Controls.Add(Me.chkUnrealProfAutoReversal)
        Me.TabpSetting.Controls.Add(Me.ChkUnrealProfReminder)
        Me.TabpSetting.Controls.Add(Me.txtUnrealProfitAggregateCode)
        Me.TabpSetting.Controls.Add(Me.lblUnrealProfitAggregateCode)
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
        Me.txtUPRemarks.Location = New System.Drawing.Point(125, 110)
        Me.txtUPRemarks.Multiline = True
        Me.txtUPRemarks.Name = "txtUPRemarks"
        Me.txtUPRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUPRemarks.Size = New System.Drawing.Size(532, 27)
        Me.txtUPRemarks.TabIndex = 10
        Me.txtUPRemarks.Tag = ""
        '
        'lblUPRemarks
        '
        Me.lblUPRemarks.AutoSize = True
        Me.lblUPRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUPRemarks.Location = New System.Drawing.Point(51, 110)
        Me.lblUPRemarks.Name = "lblUPRemarks"
        Me.lblUPRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblUPRemarks.TabIndex = 9
        Me.lblUPRemarks.Text = "Remarks"
        '
        'txtUPIntercoDesc
        '
        Me.txtUPIntercoDesc.BackColor = System.Drawing.Color.White
        Me.txtUPIntercoDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtUPIntercoDesc.Enabled = False
        Me.txtUPIntercoDesc.Location = New System.Drawing.Point(210, 32)
        Me.txtUPIntercoDesc.MaxLength = 100
        Me.txtUPIntercoDesc.Name = "txtUPIntercoDesc"
        Me.txtUPIntercoDesc.ReadOnly = True
        Me.txtUPIntercoDesc.Size = New System.Drawing.Size(243, 20)
        Me.txtUPIntercoDesc.TabIndex = 5
        Me.txtUPIntercoDesc.TabStop = False
        Me.txtUPIntercoDesc.Tag = ""
        '
        'lblUnrealProfJournal
        '
        Me.lblUnrealProfJournal.AutoSize = True
        Me.lblUnrealProfJournal.BackColor = System.Drawing.Color.Transparent
        Me.lblUnrealProfJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblUnrealProfJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblUnrealProfJournal.Location = New System.Drawing.Point(6, 11)
        Me.lblUnrealProfJournal.Name = "lblUnrealProfJournal"
        Me.lblUnrealProfJournal.Size = New System.Drawing.Size(252, 15)
        Me.lblUnrealProfJournal.TabIndex = 1
        Me.lblUnrealProfJournal.Text = "Unrealised Profit Journal Entry Setting"
        '
        'lblUnrealProfJournalLine
        '
        Me.lblUnrealProfJournalLine.AutoSize = True
        Me.lblUnrealProfJournalLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblUnrealProfJournalLine.Location = New System.Drawing.Point(104, 11)
        Me.lblUnrealProfJournalLine.Name = "lblUnrealProfJournalLine"
        Me.lblUnrealProfJournalLine.Size = New System.Drawing.Size(733, 13)
        Me.lblUnrealProfJournalLine.TabIndex = 2
        Me.lblUnrealProfJournalLine.Text = "_________________________________________________________________________________________________________________________"
        '
        'chkUnrealProfReclassType
        '
        Me.chkUnrealProfReclassType.AutoSize = True
        Me.chkUnrealProfReclassType.Location = New System.Drawing.Point(258, 82)
        Me.chkUnrealProfReclassType.Name = "chkUnrealProfReclassType"
        Me.chkUnrealProfReclassType.Size = New System.Drawing.Size(292, 17)
        Me.chkUnrealProfReclassType.TabIndex = 8
        Me.chkUnrealProfReclassType.Text = "Auto Reversal 2 (Without posting P/L items to acc profit)"
        Me.chkUnrealProfReclassType.UseVisualStyleBackColor = True
        '
        'chkUnrealProfAutoReversal
        '
        Me.chkUnrealProfAutoReversal.AutoSize = True
        Me.chkUnrealProfAutoReversal.Location = New System.Drawing.Point(258, 60)
        Me.chkUnrealProfAutoReversal.Name = "chkUnrealProfAutoReversal"
        Me.chkUnrealProfAutoReversal.Size = New System.Drawing.Size(303, 17)
        Me.chkUnrealProfAutoReversal.TabIndex = 7
        Me.chkUnrealProfAutoReversal.TabStop = False
        Me.chkUnrealProfAutoReversal.Text = "Auto Reversal 1 (Posting P/L items to acc profit in next FY)"
        Me.chkUnrealProfAutoReversal.UseVisualStyleBackColor = True
        '
        'ChkUnrealProfReminder
        '
        Me.ChkUnrealProfReminder.AutoSize = True
        Me.ChkUnrealProfReminder.Location = New System.Drawing.Point(103, 82)
        Me.ChkUnrealProfReminder.Name = "ChkUnrealProfReminder"
        Me.ChkUnrealProfReminder.Size = New System.Drawing.Size(116, 17)
        Me.ChkUnrealProfReminder.TabIndex = 6
        Me.ChkUnrealProfReminder.TabStop = False
        Me.ChkUnrealProfReminder.Text = "Reversal Reminder"
        Me.ChkUnrealProfReminder.UseVisualStyleBackColor = True
        '
        'txtUnrealProfitAggregateCode
        '
        Me.txtUnrealProfitAggregateCode.BackColor = System.Drawing.Color.White
        Me.txtUnrealProfitAggregateCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtUnrealProfitAggregateCode.Enabled = False
        Me.txtUnrealProfitAggregateCode.Location = New System.Drawing.Point(162, 32)
        Me.txtUnrealProfitAggregateCode.MaxLength = 100
        Me.txtUnrealProfitAggregateCode.Name = "txtUnrealProfitAggregateCode"
        Me.txtUnrealProfitAggregateCode.ReadOnly = True
        Me.txtUnrealProfitAggregateCode.Size = New System.Drawing.Size(36, 20)
        Me.txtUnrealProfitAggregateCode.TabIndex = 4
        Me.txtUnrealProfitAggregateCode.TabStop = False
        Me.txtUnrealProfitAggregateCode.Tag = ""
        Me.txtUnrealProfitAggregateCode.Text = "UP - "
        '
        'lblUnrealProfitAggregateCode
        '
        Me.lblUnrealProfitAggregateCode.AutoSize = True
        Me.lblUnrealProfitAggregateCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProfitAggregateCode.Location = New System.Drawing.Point(51, 34)
        Me.lblUnrealProfitAggregateCode.Name = "lblUnrealProfitAggregateCode"
        Me.lblUnrealProfitAggregateCode.Size = New System.Drawing.Size(105, 15)
        Me.lblUnrealProfitAggregateCode.TabIndex = 3
        Me.lblUnrealProfitAggregateCode.Text = "Aggregate Code 2"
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
        Me.TabEntityExclude.Controls.Add(Me.chkExclAllEntities)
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
        'chkExclAllEntities
        '
        Me.chkExclAllEntities.AutoSize = True
        Me.chkExclAllEntities.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExclAllEntities.Location = New System.Drawing.Point(320, 11)
        Me.chkExclAllEntities.Name = "chkExclAllEntities"
        Me.chkExclAllEntities.Size = New System.Drawing.Size(248, 19)
        Me.chkExclAllEntities.TabIndex = 2
        Me.chkExclAllEntities.TabStop = False
        Me.chkExclAllEntities.Text = "Tick to select all entities except associate"
        Me.chkExclAllEntities.UseVisualStyleBackColor = True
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
        Me.btnGenExclusion.Location = New System.Drawing.Point(720, 9)
        Me.btnGenExclusion.Name = "btnGenExclusion"
        Me.btnGenExclusion.Size = New System.Drawing.Size(110, 23)
        Me.btnGenExclusion.TabIndex = 4
        Me.btnGenExclusion.Text = "Generate Exclusion"
        Me.btnGenExclusion.UseVisualStyleBackColor = True
        '
        'chkOverWrite
        '
        Me.chkOverWrite.AutoSize = True
        Me.chkOverWrite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOverWrite.Location = New System.Drawing.Point(590, 11)
        Me.chkOverWrite.Name = "chkOverWrite"
        Me.chkOverWrite.Size = New System.Drawing.Size(109, 19)
        Me.chkOverWrite.TabIndex = 3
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
        Me.dgEntityExclude.TabIndex = 5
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
        'TabpShareholdingPercentage
        '
        Me.TabpShareholdingPercentage.Controls.Add(Me.lblDefPercentageHeader)
        Me.TabpShareholdingPercentage.Controls.Add(Me.chkEliminationShowAll)
        Me.TabpShareholdingPercentage.Controls.Add(Me.btnElimination)
        Me.TabpShareholdingPercentage.Controls.Add(Me.dgvShareholding)
        Me.TabpShareholdingPercentage.Location = New System.Drawing.Point(4, 22)
        Me.TabpShareholdingPercentage.Name = "TabpShareholdingPercentage"
        Me.TabpShareholdingPercentage.Size = New System.Drawing.Size(843, 289)
        Me.TabpShareholdingPercentage.TabIndex = 7
        Me.TabpShareholdingPercentage.Text = "Shareholding %"
        Me.TabpShareholdingPercentage.UseVisualStyleBackColor = True
        '
        'lblDefPercentageHeader
        '
        Me.lblDefPercentageHeader.AutoSize = True
        Me.lblDefPercentageHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefPercentageHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblDefPercentageHeader.Name = "lblDefPercentageHeader"
        Me.lblDefPercentageHeader.Size = New System.Drawing.Size(95, 15)
        Me.lblDefPercentageHeader.TabIndex = 1
        Me.lblDefPercentageHeader.Text = "Shareholding %"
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
        Me.chkEliminationShowAll.TabIndex = 2
        Me.chkEliminationShowAll.TabStop = False
        Me.chkEliminationShowAll.Text = "Show All"
        Me.chkEliminationShowAll.UseVisualStyleBackColor = True
        '
        'btnElimination
        '
        Me.btnElimination.Location = New System.Drawing.Point(668, 9)
        Me.btnElimination.Name = "btnElimination"
        Me.btnElimination.Size = New System.Drawing.Size(147, 23)
        Me.btnElimination.TabIndex = 3
        Me.btnElimination.Text = "Generate Shareholding %"
        Me.btnElimination.UseVisualStyleBackColor = True
        '
        'dgvShareholding
        '
        Me.dgvShareholding.AllowUserToAddRows = False
        Me.dgvShareholding.AllowUserToDeleteRows = False
        Me.dgvShareholding.AllowUserToResizeColumns = False
        Me.dgvShareholding.AllowUserToResizeRows = False
        Me.dgvShareholding.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvShareholding.BackgroundColor = System.Drawing.Color.White
        Me.dgvShareholding.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvShareholding.DataGridContextMenu = False
        Me.dgvShareholding.Location = New System.Drawing.Point(6, 35)
        Me.dgvShareholding.Name = "dgvShareholding"
        Me.dgvShareholding.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvShareholding.Size = New System.Drawing.Size(831, 245)
        Me.dgvShareholding.TabIndex = 4
        '
        'TabpEffectivePercentage
        '
        Me.TabpEffectivePercentage.Controls.Add(Me.btnEffective)
        Me.TabpEffectivePercentage.Controls.Add(Me.dgvEffectivePercentage)
        Me.TabpEffectivePercentage.Controls.Add(Me.lblUserDefinePercentageHeader)
        Me.TabpEffectivePercentage.Location = New System.Drawing.Point(4, 22)
        Me.TabpEffectivePercentage.Name = "TabpEffectivePercentage"
        Me.TabpEffectivePercentage.Size = New System.Drawing.Size(843, 289)
        Me.TabpEffectivePercentage.TabIndex = 8
        Me.TabpEffectivePercentage.Text = "Effective %"
        Me.TabpEffectivePercentage.UseVisualStyleBackColor = True
        '
        'btnEffective
        '
        Me.btnEffective.Location = New System.Drawing.Point(650, 9)
        Me.btnEffective.Name = "btnEffective"
        Me.btnEffective.Size = New System.Drawing.Size(180, 23)
        Me.btnEffective.TabIndex = 2
        Me.btnEffective.Text = "Generate Effective % Schedule"
        Me.btnEffective.UseVisualStyleBackColor = True
        '
        'dgvEffectivePercentage
        '
        Me.dgvEffectivePercentage.AllowUserToDeleteRows = False
        Me.dgvEffectivePercentage.AllowUserToResizeColumns = False
        Me.dgvEffectivePercentage.AllowUserToResizeRows = False
        Me.dgvEffectivePercentage.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvEffectivePercentage.BackgroundColor = System.Drawing.Color.White
        Me.dgvEffectivePercentage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEffectivePercentage.DataGridContextMenu = True
        Me.dgvEffectivePercentage.Location = New System.Drawing.Point(6, 35)
        Me.dgvEffectivePercentage.Name = "dgvEffectivePercentage"
        Me.dgvEffectivePercentage.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvEffectivePercentage.Size = New System.Drawing.Size(831, 245)
        Me.dgvEffectivePercentage.TabIndex = 3
        '
        'lblUserDefinePercentageHeader
        '
        Me.lblUserDefinePercentageHeader.AutoSize = True
        Me.lblUserDefinePercentageHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserDefinePercentageHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblUserDefinePercentageHeader.Name = "lblUserDefinePercentageHeader"
        Me.lblUserDefinePercentageHeader.Size = New System.Drawing.Size(121, 15)
        Me.lblUserDefinePercentageHeader.TabIndex = 1
        Me.lblUserDefinePercentageHeader.Text = "Effective % Schedule"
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
        'TabpAdvSetting
        '
        Me.TabpAdvSetting.Controls.Add(Me.lblAdvSetting)
        Me.TabpAdvSetting.Controls.Add(Me.lblAdvSettingLine)
        Me.TabpAdvSetting.Controls.Add(Me.chkIncludeAssoOnEntOrEntRef)
        Me.TabpAdvSetting.Location = New System.Drawing.Point(4, 22)
        Me.TabpAdvSetting.Name = "TabpAdvSetting"
        Me.TabpAdvSetting.Size = New System.Drawing.Size(843, 289)
        Me.TabpAdvSetting.TabIndex = 9
        Me.TabpAdvSetting.Text = "Adv Setting"
        Me.TabpAdvSetting.UseVisualStyleBackColor = True
        '
        'lblAdvSetting
        '
        Me.lblAdvSetting.AutoSize = True
        Me.lblAdvSetting.BackColor = System.Drawing.Color.Transparent
        Me.lblAdvSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAdvSetting.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAdvSetting.Location = New System.Drawing.Point(6, 11)
        Me.lblAdvSetting.Name = "lblAdvSetting"
        Me.lblAdvSetting.Size = New System.Drawing.Size(117, 15)
        Me.lblAdvSetting.TabIndex = 1
        Me.lblAdvSetting.Text = "Advanced Setting"
        '
        'lblAdvSettingLine
        '
        Me.lblAdvSettingLine.AutoSize = True
        Me.lblAdvSettingLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblAdvSettingLine.Location = New System.Drawing.Point(104, 11)
        Me.lblAdvSettingLine.Name = "lblAdvSettingLine"
        Me.lblAdvSettingLine.Size = New System.Drawing.Size(733, 13)
        Me.lblAdvSettingLine.TabIndex = 2
        Me.lblAdvSettingLine.Text = "_________________________________________________________________________________________________________________________"
        '
        'chkIncludeAssoOnEntOrEntRef
        '
        Me.chkIncludeAssoOnEntOrEntRef.AutoSize = True
        Me.chkIncludeAssoOnEntOrEntRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeAssoOnEntOrEntRef.Location = New System.Drawing.Point(51, 34)
        Me.chkIncludeAssoOnEntOrEntRef.Name = "chkIncludeAssoOnEntOrEntRef"
        Me.chkIncludeAssoOnEntOrEntRef.Size = New System.Drawing.Size(690, 34)
        Me.chkIncludeAssoOnEntOrEntRef.TabIndex = 3
        Me.chkIncludeAssoOnEntOrEntRef.TabStop = False
        Me.chkIncludeAssoOnEntOrEntRef.Text = "Associate / JV-Equity data in ""Inv to Inv Transaction"" form are deemed as subsidi" & _
            "aries' data and shall be included in interco " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "elimination process."
        Me.chkIncludeAssoOnEntOrEntRef.UseVisualStyleBackColor = True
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
        Me.cboAllocateSegment.Location = New System.Drawing.Point(135, 103)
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
        Me.cboAllocateSegment.TabIndex = 8
        Me.cboAllocateSegment.WhereClause = Nothing
        '
        'lblAllocateSegment
        '
        Me.lblAllocateSegment.AutoSize = True
        Me.lblAllocateSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAllocateSegment.Location = New System.Drawing.Point(17, 106)
        Me.lblAllocateSegment.Name = "lblAllocateSegment"
        Me.lblAllocateSegment.Size = New System.Drawing.Size(113, 15)
        Me.lblAllocateSegment.TabIndex = 7
        Me.lblAllocateSegment.Text = "Segment Allocation"
        '
        'lblDefineEntityLine
        '
        Me.lblDefineEntityLine.AutoSize = True
        Me.lblDefineEntityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDefineEntityLine.Location = New System.Drawing.Point(110, 29)
        Me.lblDefineEntityLine.Name = "lblDefineEntityLine"
        Me.lblDefineEntityLine.Size = New System.Drawing.Size(733, 13)
        Me.lblDefineEntityLine.TabIndex = 2
        Me.lblDefineEntityLine.Text = "_________________________________________________________________________________________________________________________"
        '
        'lblEntityInventorySelectLine
        '
        Me.lblEntityInventorySelectLine.AutoSize = True
        Me.lblEntityInventorySelectLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityInventorySelectLine.Location = New System.Drawing.Point(110, 157)
        Me.lblEntityInventorySelectLine.Name = "lblEntityInventorySelectLine"
        Me.lblEntityInventorySelectLine.Size = New System.Drawing.Size(733, 13)
        Me.lblEntityInventorySelectLine.TabIndex = 16
        Me.lblEntityInventorySelectLine.Text = "_________________________________________________________________________________________________________________________"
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
        Me.cboTaxRateCategory.Location = New System.Drawing.Point(556, 103)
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
        Me.cboTaxRateCategory.TabIndex = 14
        Me.cboTaxRateCategory.WhereClause = Nothing
        '
        'lblTaxCategory
        '
        Me.lblTaxCategory.AutoSize = True
        Me.lblTaxCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxCategory.Location = New System.Drawing.Point(430, 106)
        Me.lblTaxCategory.Name = "lblTaxCategory"
        Me.lblTaxCategory.Size = New System.Drawing.Size(107, 15)
        Me.lblTaxCategory.TabIndex = 13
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
        Me.chkRevenueEntitySegment.Location = New System.Drawing.Point(20, 130)
        Me.chkRevenueEntitySegment.Name = "chkRevenueEntitySegment"
        Me.chkRevenueEntitySegment.Size = New System.Drawing.Size(368, 19)
        Me.chkRevenueEntitySegment.TabIndex = 9
        Me.chkRevenueEntitySegment.Text = "Allocation of Entity Default Segment to Revenue Account Codes"
        Me.chkRevenueEntitySegment.UseVisualStyleBackColor = True
        '
        'M_AdvInterco_Elimination_Asso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 532)
        Me.Name = "M_AdvInterco_Elimination_Asso"
        Me.Text = "Adv Interco Elimination Setup - Inventory (Associate)"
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
        Me.TabpShareholdingPercentage.ResumeLayout(False)
        Me.TabpShareholdingPercentage.PerformLayout()
        CType(Me.dgvShareholding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpEffectivePercentage.ResumeLayout(False)
        Me.TabpEffectivePercentage.PerformLayout()
        CType(Me.dgvEffectivePercentage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCOA.ResumeLayout(False)
        Me.TabpCOA.PerformLayout()
        CType(Me.dgCOA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCOAAll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpAdvSetting.ResumeLayout(False)
        Me.TabpAdvSetting.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
