Partial Class Trx_Interco
    Inherits bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblTop = New System.Windows.Forms.Label
        Me.lblIntercoDesc = New System.Windows.Forms.Label
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.cboAggregate = New DrateTix.FMerge_LookUp
        Me.lblAggregateCode = New System.Windows.Forms.Label
        Me.txtAggregate = New DrateTix.FMerge_TextBox
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblBottom = New System.Windows.Forms.Label
        Me.lblPercent = New System.Windows.Forms.Label
        Me.dgDetailEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.numPercentage = New DrateTix.FMerge_NumberBox
        Me.chkIsGroup = New System.Windows.Forms.CheckBox
        Me.txtIntercoDesc = New DrateTix.FMerge_TextBox
        Me.TabEntityCOASelection = New System.Windows.Forms.TabControl
        Me.TabpSetting = New System.Windows.Forms.TabPage
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.lblJournalSetting = New System.Windows.Forms.Label
        Me.lblJournalSettingLine = New System.Windows.Forms.Label
        Me.chkReclassType = New System.Windows.Forms.CheckBox
        Me.chkSegment = New System.Windows.Forms.CheckBox
        Me.chkAutoReversal = New System.Windows.Forms.CheckBox
        Me.ChkReminder = New System.Windows.Forms.CheckBox
        Me.TabpEntity = New System.Windows.Forms.TabPage
        Me.chkLockUnselect = New System.Windows.Forms.CheckBox
        Me.chkSelectAll = New System.Windows.Forms.CheckBox
        Me.TabpCOADefault = New System.Windows.Forms.TabPage
        Me.dgCOASelect = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpCOALedger = New System.Windows.Forms.TabPage
        Me.dgCOALedger = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabEntityExclude = New System.Windows.Forms.TabPage
        Me.btnGenExclusion = New System.Windows.Forms.Button
        Me.chkOverWrite = New System.Windows.Forms.CheckBox
        Me.dgEntityExclude = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpCOAExclude = New System.Windows.Forms.TabPage
        Me.dgCOAExclude = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpCOA = New System.Windows.Forms.TabPage
        Me.dgCOA = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.btnAutoGen = New System.Windows.Forms.Button
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.cboFilterEntity = New DrateTix.FMerge_LookUp
        Me.lblInterCoMatchEntity = New System.Windows.Forms.Label
        Me.TabpCOAJournal = New System.Windows.Forms.TabPage
        Me.cboSegmentAllocateVariance = New DrateTix.FMerge_LookUp
        Me.lblSegmentAllocateVariance = New System.Windows.Forms.Label
        Me.dgCOAJournal = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTracehold = New System.Windows.Forms.Label
        Me.numTracehold = New DrateTix.FMerge_NumberBox
        Me.cboAllocateSegment = New DrateTix.FMerge_LookUp
        Me.lblAllocateSegment = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.chkRevenueEntitySegment = New System.Windows.Forms.CheckBox
        Me.lblTopLine = New System.Windows.Forms.Label
        Me.lblBottomLine = New System.Windows.Forms.Label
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
        Me.TabpCOALedger.SuspendLayout()
        CType(Me.dgCOALedger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabEntityExclude.SuspendLayout()
        CType(Me.dgEntityExclude, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCOAExclude.SuspendLayout()
        CType(Me.dgCOAExclude, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCOA.SuspendLayout()
        CType(Me.dgCOA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCOAJournal.SuspendLayout()
        CType(Me.dgCOAJournal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(829, 532)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(821, 506)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(821, 506)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblBottomLine)
        Me.bpnlTabPage.Controls.Add(Me.lblTopLine)
        Me.bpnlTabPage.Controls.Add(Me.chkRevenueEntitySegment)
        Me.bpnlTabPage.Controls.Add(Me.cboAllocateSegment)
        Me.bpnlTabPage.Controls.Add(Me.lblAllocateSegment)
        Me.bpnlTabPage.Controls.Add(Me.numTracehold)
        Me.bpnlTabPage.Controls.Add(Me.lblTracehold)
        Me.bpnlTabPage.Controls.Add(Me.txtIntercoDesc)
        Me.bpnlTabPage.Controls.Add(Me.chkIsGroup)
        Me.bpnlTabPage.Controls.Add(Me.numPercentage)
        Me.bpnlTabPage.Controls.Add(Me.lblPercent)
        Me.bpnlTabPage.Controls.Add(Me.lblBottom)
        Me.bpnlTabPage.Controls.Add(Me.cboAggregate)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.TabEntityCOASelection)
        Me.bpnlTabPage.Controls.Add(Me.lblIntercoDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblTop)
        Me.bpnlTabPage.Size = New System.Drawing.Size(815, 500)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTop, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblIntercoDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabEntityCOASelection, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBottom, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercent, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numPercentage, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtIntercoDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTracehold, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numTracehold, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAllocateSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAllocateSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkRevenueEntitySegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTopLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBottomLine, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowExportButton = True
        Me.tlbBsForm.ShowImportButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(815, 25)
        Me.tlbBsForm.TabIndex = 22
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(829, 532)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Interco Transaction/Balance Elimination"
        Me.dgvSummary.AddFormName = "Interco Transaction/Balance Elimination"
        Me.dgvSummary.DGVTitle = "Interco Transaction/Balance Elimination"
        Me.dgvSummary.Size = New System.Drawing.Size(815, 500)
        '
        'lblTop
        '
        Me.lblTop.AutoSize = True
        Me.lblTop.BackColor = System.Drawing.Color.Transparent
        Me.lblTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTop.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTop.Location = New System.Drawing.Point(12, 27)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(92, 15)
        Me.lblTop.TabIndex = 1
        Me.lblTop.Text = "Define Entity "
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
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode2.Location = New System.Drawing.Point(63, 51)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode2.TabIndex = 3
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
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
        Me.cboAggregate.Location = New System.Drawing.Point(539, 46)
        Me.cboAggregate.LookupDataBinding = Nothing
        Me.cboAggregate.MaxLength = Nothing
        Me.cboAggregate.Name = "cboAggregate"
        Me.cboAggregate.OrderBy = Nothing
        Me.cboAggregate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAggregate.ReturnValue = Nothing
        Me.cboAggregate.RowsPerPage = 0
        Me.cboAggregate.SetQuerry = Nothing
        Me.cboAggregate.Size = New System.Drawing.Size(243, 21)
        Me.cboAggregate.StarRankingField = Nothing
        Me.cboAggregate.TabIndex = 14
        Me.cboAggregate.WhereClause = Nothing
        '
        'lblAggregateCode
        '
        Me.lblAggregateCode.AutoSize = True
        Me.lblAggregateCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode.Location = New System.Drawing.Point(428, 49)
        Me.lblAggregateCode.Name = "lblAggregateCode"
        Me.lblAggregateCode.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode.TabIndex = 13
        Me.lblAggregateCode.Text = "Aggregate Code 1"
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Location = New System.Drawing.Point(174, 49)
        Me.txtAggregate.MaxLength = 100
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(243, 20)
        Me.txtAggregate.TabIndex = 4
        Me.txtAggregate.Tag = "AggregateCode"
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
        Me.cboEntity.Location = New System.Drawing.Point(135, 95)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 8
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(17, 97)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 7
        Me.lblEntity.Text = "Entity"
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
        'lblBottom
        '
        Me.lblBottom.AutoSize = True
        Me.lblBottom.BackColor = System.Drawing.Color.Transparent
        Me.lblBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBottom.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblBottom.Location = New System.Drawing.Point(12, 174)
        Me.lblBottom.Name = "lblBottom"
        Me.lblBottom.Size = New System.Drawing.Size(214, 15)
        Me.lblBottom.TabIndex = 19
        Me.lblBottom.Text = "Entity/Chart of Account Selection"
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercent.Location = New System.Drawing.Point(17, 123)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(95, 15)
        Me.lblPercent.TabIndex = 9
        Me.lblPercent.Text = "% of elimination"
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
        Me.dgDetailEntry.Size = New System.Drawing.Size(785, 230)
        Me.dgDetailEntry.TabIndex = 3
        '
        'numPercentage
        '
        Me.numPercentage.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numPercentage.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numPercentage.DecimalPoint = 12
        Me.numPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPercentage.Location = New System.Drawing.Point(135, 120)
        Me.numPercentage.Name = "numPercentage"
        Me.numPercentage.Size = New System.Drawing.Size(280, 21)
        Me.numPercentage.TabIndex = 10
        Me.numPercentage.Text = "100.000000000000"
        Me.numPercentage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = True
        Me.chkIsGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsGroup.Location = New System.Drawing.Point(539, 72)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(72, 19)
        Me.chkIsGroup.TabIndex = 15
        Me.chkIsGroup.Text = "Is Group"
        Me.chkIsGroup.UseVisualStyleBackColor = True
        '
        'txtIntercoDesc
        '
        Me.txtIntercoDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtIntercoDesc.Location = New System.Drawing.Point(135, 46)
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
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOALedger)
        Me.TabEntityCOASelection.Controls.Add(Me.TabEntityExclude)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOAExclude)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOA)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOAJournal)
        Me.TabEntityCOASelection.Location = New System.Drawing.Point(6, 197)
        Me.TabEntityCOASelection.Name = "TabEntityCOASelection"
        Me.TabEntityCOASelection.SelectedIndex = 0
        Me.TabEntityCOASelection.Size = New System.Drawing.Size(805, 298)
        Me.TabEntityCOASelection.TabIndex = 21
        '
        'TabpSetting
        '
        Me.TabpSetting.Controls.Add(Me.txtRemarks)
        Me.TabpSetting.Controls.Add(Me.lblRemarks)
        Me.TabpSetting.Controls.Add(Me.lblJournalSetting)
        Me.TabpSetting.Controls.Add(Me.lblJournalSettingLine)
        Me.TabpSetting.Controls.Add(Me.txtAggregate)
        Me.TabpSetting.Controls.Add(Me.lblAggregateCode2)
        Me.TabpSetting.Controls.Add(Me.chkReclassType)
        Me.TabpSetting.Controls.Add(Me.chkSegment)
        Me.TabpSetting.Controls.Add(Me.chkAutoReversal)
        Me.TabpSetting.Controls.Add(Me.ChkReminder)
        Me.TabpSetting.Location = New System.Drawing.Point(4, 22)
        Me.TabpSetting.Name = "TabpSetting"
        Me.TabpSetting.Size = New System.Drawing.Size(797, 272)
        Me.TabpSetting.TabIndex = 7
        Me.TabpSetting.Text = "Setting"
        Me.TabpSetting.UseVisualStyleBackColor = True
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(126, 129)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(532, 56)
        Me.txtRemarks.TabIndex = 10
        Me.txtRemarks.Tag = ""
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(63, 129)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 9
        Me.lblRemarks.Text = "Remarks"
        '
        'lblJournalSetting
        '
        Me.lblJournalSetting.AutoSize = True
        Me.lblJournalSetting.BackColor = System.Drawing.Color.Transparent
        Me.lblJournalSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblJournalSetting.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJournalSetting.Location = New System.Drawing.Point(12, 15)
        Me.lblJournalSetting.Name = "lblJournalSetting"
        Me.lblJournalSetting.Size = New System.Drawing.Size(140, 15)
        Me.lblJournalSetting.TabIndex = 1
        Me.lblJournalSetting.Text = "Journal Entry Setting"
        '
        'lblJournalSettingLine
        '
        Me.lblJournalSettingLine.AutoSize = True
        Me.lblJournalSettingLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblJournalSettingLine.Location = New System.Drawing.Point(110, 15)
        Me.lblJournalSettingLine.Name = "lblJournalSettingLine"
        Me.lblJournalSettingLine.Size = New System.Drawing.Size(679, 13)
        Me.lblJournalSettingLine.TabIndex = 2
        Me.lblJournalSettingLine.Text = "________________________________________________________________________________________________________________"
        '
        'chkReclassType
        '
        Me.chkReclassType.AutoSize = True
        Me.chkReclassType.Location = New System.Drawing.Point(262, 106)
        Me.chkReclassType.Name = "chkReclassType"
        Me.chkReclassType.Size = New System.Drawing.Size(292, 17)
        Me.chkReclassType.TabIndex = 8
        Me.chkReclassType.Text = "Auto Reversal 2 (Without posting P/L items to acc profit)"
        Me.chkReclassType.UseVisualStyleBackColor = True
        '
        'chkSegment
        '
        Me.chkSegment.AutoSize = True
        Me.chkSegment.Location = New System.Drawing.Point(107, 84)
        Me.chkSegment.Name = "chkSegment"
        Me.chkSegment.Size = New System.Drawing.Size(118, 17)
        Me.chkSegment.TabIndex = 5
        Me.chkSegment.TabStop = False
        Me.chkSegment.Text = "Inter/Intra Segment"
        Me.chkSegment.UseVisualStyleBackColor = True
        '
        'chkAutoReversal
        '
        Me.chkAutoReversal.AutoSize = True
        Me.chkAutoReversal.Location = New System.Drawing.Point(262, 84)
        Me.chkAutoReversal.Name = "chkAutoReversal"
        Me.chkAutoReversal.Size = New System.Drawing.Size(303, 17)
        Me.chkAutoReversal.TabIndex = 7
        Me.chkAutoReversal.TabStop = False
        Me.chkAutoReversal.Text = "Auto Reversal 1 (Posting P/L items to acc profit in next FY)"
        Me.chkAutoReversal.UseVisualStyleBackColor = True
        '
        'ChkReminder
        '
        Me.ChkReminder.AutoSize = True
        Me.ChkReminder.Location = New System.Drawing.Point(107, 106)
        Me.ChkReminder.Name = "ChkReminder"
        Me.ChkReminder.Size = New System.Drawing.Size(116, 17)
        Me.ChkReminder.TabIndex = 6
        Me.ChkReminder.TabStop = False
        Me.ChkReminder.Text = "Reversal Reminder"
        Me.ChkReminder.UseVisualStyleBackColor = True
        '
        'TabpEntity
        '
        Me.TabpEntity.Controls.Add(Me.chkLockUnselect)
        Me.TabpEntity.Controls.Add(Me.chkSelectAll)
        Me.TabpEntity.Controls.Add(Me.dgDetailEntry)
        Me.TabpEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabpEntity.Name = "TabpEntity"
        Me.TabpEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpEntity.Size = New System.Drawing.Size(797, 272)
        Me.TabpEntity.TabIndex = 0
        Me.TabpEntity.Text = "Entity Selection"
        Me.TabpEntity.UseVisualStyleBackColor = True
        '
        'chkLockUnselect
        '
        Me.chkLockUnselect.AutoSize = True
        Me.chkLockUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLockUnselect.Location = New System.Drawing.Point(589, 11)
        Me.chkLockUnselect.Name = "chkLockUnselect"
        Me.chkLockUnselect.Size = New System.Drawing.Size(112, 19)
        Me.chkLockUnselect.TabIndex = 1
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
        Me.chkSelectAll.TabIndex = 2
        Me.chkSelectAll.TabStop = False
        Me.chkSelectAll.Text = "Select All"
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'TabpCOADefault
        '
        Me.TabpCOADefault.Controls.Add(Me.dgCOASelect)
        Me.TabpCOADefault.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOADefault.Name = "TabpCOADefault"
        Me.TabpCOADefault.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpCOADefault.Size = New System.Drawing.Size(797, 272)
        Me.TabpCOADefault.TabIndex = 3
        Me.TabpCOADefault.Text = "Acc Selection"
        Me.TabpCOADefault.UseVisualStyleBackColor = True
        '
        'dgCOASelect
        '
        Me.dgCOASelect.AllowUserToDeleteRows = False
        Me.dgCOASelect.AllowUserToResizeColumns = False
        Me.dgCOASelect.AllowUserToResizeRows = False
        Me.dgCOASelect.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCOASelect.BackgroundColor = System.Drawing.Color.White
        Me.dgCOASelect.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCOASelect.DataGridContextMenu = True
        Me.dgCOASelect.Location = New System.Drawing.Point(6, 35)
        Me.dgCOASelect.Name = "dgCOASelect"
        Me.dgCOASelect.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCOASelect.Size = New System.Drawing.Size(785, 230)
        Me.dgCOASelect.TabIndex = 1
        '
        'TabpCOALedger
        '
        Me.TabpCOALedger.Controls.Add(Me.dgCOALedger)
        Me.TabpCOALedger.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOALedger.Name = "TabpCOALedger"
        Me.TabpCOALedger.Size = New System.Drawing.Size(797, 272)
        Me.TabpCOALedger.TabIndex = 6
        Me.TabpCOALedger.Text = "Control Ledger Acc"
        Me.TabpCOALedger.UseVisualStyleBackColor = True
        '
        'dgCOALedger
        '
        Me.dgCOALedger.AllowUserToDeleteRows = False
        Me.dgCOALedger.AllowUserToResizeColumns = False
        Me.dgCOALedger.AllowUserToResizeRows = False
        Me.dgCOALedger.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCOALedger.BackgroundColor = System.Drawing.Color.White
        Me.dgCOALedger.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCOALedger.DataGridContextMenu = True
        Me.dgCOALedger.Location = New System.Drawing.Point(6, 35)
        Me.dgCOALedger.Name = "dgCOALedger"
        Me.dgCOALedger.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCOALedger.Size = New System.Drawing.Size(785, 230)
        Me.dgCOALedger.TabIndex = 1
        '
        'TabEntityExclude
        '
        Me.TabEntityExclude.Controls.Add(Me.btnGenExclusion)
        Me.TabEntityExclude.Controls.Add(Me.chkOverWrite)
        Me.TabEntityExclude.Controls.Add(Me.dgEntityExclude)
        Me.TabEntityExclude.Location = New System.Drawing.Point(4, 22)
        Me.TabEntityExclude.Name = "TabEntityExclude"
        Me.TabEntityExclude.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEntityExclude.Size = New System.Drawing.Size(797, 272)
        Me.TabEntityExclude.TabIndex = 5
        Me.TabEntityExclude.Text = "Entity Excl Selection"
        Me.TabEntityExclude.UseVisualStyleBackColor = True
        '
        'btnGenExclusion
        '
        Me.btnGenExclusion.Location = New System.Drawing.Point(668, 9)
        Me.btnGenExclusion.Name = "btnGenExclusion"
        Me.btnGenExclusion.Size = New System.Drawing.Size(110, 23)
        Me.btnGenExclusion.TabIndex = 2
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
        Me.chkOverWrite.TabIndex = 1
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
        Me.dgEntityExclude.Size = New System.Drawing.Size(785, 230)
        Me.dgEntityExclude.TabIndex = 3
        '
        'TabpCOAExclude
        '
        Me.TabpCOAExclude.Controls.Add(Me.dgCOAExclude)
        Me.TabpCOAExclude.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOAExclude.Name = "TabpCOAExclude"
        Me.TabpCOAExclude.Size = New System.Drawing.Size(797, 272)
        Me.TabpCOAExclude.TabIndex = 4
        Me.TabpCOAExclude.Text = "Entity & Acc Excl"
        Me.TabpCOAExclude.UseVisualStyleBackColor = True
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
        Me.dgCOAExclude.Size = New System.Drawing.Size(785, 230)
        Me.dgCOAExclude.TabIndex = 1
        '
        'TabpCOA
        '
        Me.TabpCOA.Controls.Add(Me.dgCOA)
        Me.TabpCOA.Controls.Add(Me.btnAutoGen)
        Me.TabpCOA.Controls.Add(Me.chkShowAll)
        Me.TabpCOA.Controls.Add(Me.cboFilterEntity)
        Me.TabpCOA.Controls.Add(Me.lblInterCoMatchEntity)
        Me.TabpCOA.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOA.Name = "TabpCOA"
        Me.TabpCOA.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpCOA.Size = New System.Drawing.Size(797, 272)
        Me.TabpCOA.TabIndex = 1
        Me.TabpCOA.Text = "Interco Acc Matching Selection"
        Me.TabpCOA.UseVisualStyleBackColor = True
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
        Me.dgCOA.Location = New System.Drawing.Point(5, 40)
        Me.dgCOA.Name = "dgCOA"
        Me.dgCOA.ReadOnly = True
        Me.dgCOA.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCOA.Size = New System.Drawing.Size(787, 227)
        Me.dgCOA.TabIndex = 5
        '
        'btnAutoGen
        '
        Me.btnAutoGen.Location = New System.Drawing.Point(682, 9)
        Me.btnAutoGen.Name = "btnAutoGen"
        Me.btnAutoGen.Size = New System.Drawing.Size(100, 23)
        Me.btnAutoGen.TabIndex = 4
        Me.btnAutoGen.Text = "Auto Generate"
        Me.btnAutoGen.UseVisualStyleBackColor = True
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.Checked = True
        Me.chkShowAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAll.Location = New System.Drawing.Point(359, 10)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 19)
        Me.chkShowAll.TabIndex = 3
        Me.chkShowAll.TabStop = False
        Me.chkShowAll.Text = "Show All"
        Me.chkShowAll.UseVisualStyleBackColor = True
        '
        'cboFilterEntity
        '
        Me.cboFilterEntity.AddFormDescription = "Entity"
        Me.cboFilterEntity.AddFormName = "M_Entity"
        Me.cboFilterEntity.AllowTextValidating = True
        Me.cboFilterEntity.assemblyName = "ObreRix"
        Me.cboFilterEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboFilterEntity.ConnectionString = Nothing
        Me.cboFilterEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFilterEntity.DecimalPoint = 0
        Me.cboFilterEntity.IncludeField = Nothing
        Me.cboFilterEntity.IncludeID = False
        Me.cboFilterEntity.Location = New System.Drawing.Point(53, 8)
        Me.cboFilterEntity.LookupDataBinding = Nothing
        Me.cboFilterEntity.MaxLength = Nothing
        Me.cboFilterEntity.Name = "cboFilterEntity"
        Me.cboFilterEntity.OrderBy = Nothing
        Me.cboFilterEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFilterEntity.ReturnValue = Nothing
        Me.cboFilterEntity.RowsPerPage = 0
        Me.cboFilterEntity.SetQuerry = Nothing
        Me.cboFilterEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboFilterEntity.StarRankingField = Nothing
        Me.cboFilterEntity.TabIndex = 2
        Me.cboFilterEntity.WhereClause = Nothing
        '
        'lblInterCoMatchEntity
        '
        Me.lblInterCoMatchEntity.AutoSize = True
        Me.lblInterCoMatchEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterCoMatchEntity.Location = New System.Drawing.Point(11, 9)
        Me.lblInterCoMatchEntity.Name = "lblInterCoMatchEntity"
        Me.lblInterCoMatchEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblInterCoMatchEntity.TabIndex = 1
        Me.lblInterCoMatchEntity.Text = "Entity"
        '
        'TabpCOAJournal
        '
        Me.TabpCOAJournal.Controls.Add(Me.cboSegmentAllocateVariance)
        Me.TabpCOAJournal.Controls.Add(Me.lblSegmentAllocateVariance)
        Me.TabpCOAJournal.Controls.Add(Me.dgCOAJournal)
        Me.TabpCOAJournal.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOAJournal.Name = "TabpCOAJournal"
        Me.TabpCOAJournal.Size = New System.Drawing.Size(797, 272)
        Me.TabpCOAJournal.TabIndex = 2
        Me.TabpCOAJournal.Text = "Adj Var Acc "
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
        Me.dgCOAJournal.Size = New System.Drawing.Size(785, 230)
        Me.dgCOAJournal.TabIndex = 3
        '
        'lblTracehold
        '
        Me.lblTracehold.AutoSize = True
        Me.lblTracehold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTracehold.Location = New System.Drawing.Point(428, 97)
        Me.lblTracehold.Name = "lblTracehold"
        Me.lblTracehold.Size = New System.Drawing.Size(62, 15)
        Me.lblTracehold.TabIndex = 16
        Me.lblTracehold.Text = "Threshold"
        '
        'numTracehold
        '
        Me.numTracehold.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numTracehold.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.numTracehold.DecimalPoint = 0
        Me.numTracehold.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTracehold.Location = New System.Drawing.Point(539, 95)
        Me.numTracehold.Name = "numTracehold"
        Me.numTracehold.Size = New System.Drawing.Size(243, 21)
        Me.numTracehold.TabIndex = 17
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
        Me.cboAllocateSegment.Location = New System.Drawing.Point(135, 145)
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
        Me.cboAllocateSegment.TabIndex = 12
        Me.cboAllocateSegment.WhereClause = Nothing
        '
        'lblAllocateSegment
        '
        Me.lblAllocateSegment.AutoSize = True
        Me.lblAllocateSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAllocateSegment.Location = New System.Drawing.Point(17, 148)
        Me.lblAllocateSegment.Name = "lblAllocateSegment"
        Me.lblAllocateSegment.Size = New System.Drawing.Size(113, 15)
        Me.lblAllocateSegment.TabIndex = 11
        Me.lblAllocateSegment.Text = "Segment Allocation"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'chkRevenueEntitySegment
        '
        Me.chkRevenueEntitySegment.AutoSize = True
        Me.chkRevenueEntitySegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRevenueEntitySegment.Location = New System.Drawing.Point(431, 147)
        Me.chkRevenueEntitySegment.Name = "chkRevenueEntitySegment"
        Me.chkRevenueEntitySegment.Size = New System.Drawing.Size(368, 19)
        Me.chkRevenueEntitySegment.TabIndex = 18
        Me.chkRevenueEntitySegment.Text = "Allocation of Entity Default Segment to Revenue Account Codes"
        Me.chkRevenueEntitySegment.UseVisualStyleBackColor = True
        '
        'lblTopLine
        '
        Me.lblTopLine.AutoSize = True
        Me.lblTopLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblTopLine.Location = New System.Drawing.Point(110, 28)
        Me.lblTopLine.Name = "lblTopLine"
        Me.lblTopLine.Size = New System.Drawing.Size(693, 15)
        Me.lblTopLine.TabIndex = 2
        Me.lblTopLine.Text = "__________________________________________________________________________________________________"
        '
        'lblBottomLine
        '
        Me.lblBottomLine.AutoSize = True
        Me.lblBottomLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBottomLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblBottomLine.Location = New System.Drawing.Point(232, 174)
        Me.lblBottomLine.Name = "lblBottomLine"
        Me.lblBottomLine.Size = New System.Drawing.Size(574, 15)
        Me.lblBottomLine.TabIndex = 20
        Me.lblBottomLine.Text = "_________________________________________________________________________________"
        '
        'Trx_Interco
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(829, 532)
        Me.Name = "Trx_Interco"
        Me.Text = "Interco Transaction and Balance Elimination"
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
        CType(Me.dgCOASelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCOALedger.ResumeLayout(False)
        CType(Me.dgCOALedger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabEntityExclude.ResumeLayout(False)
        Me.TabEntityExclude.PerformLayout()
        CType(Me.dgEntityExclude, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCOAExclude.ResumeLayout(False)
        CType(Me.dgCOAExclude, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCOA.ResumeLayout(False)
        Me.TabpCOA.PerformLayout()
        CType(Me.dgCOA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCOAJournal.ResumeLayout(False)
        Me.TabpCOAJournal.PerformLayout()
        CType(Me.dgCOAJournal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
