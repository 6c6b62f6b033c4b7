Partial Class Trx_CashFlow_Extra_Entry
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.tabCashFlowExtra = New System.Windows.Forms.TabControl
        Me.TabCFMovGroup = New System.Windows.Forms.TabPage
        Me.bpnlCFMovGroup = New VbPowerPack.BlendPanel
        Me.txtCFMvGroupTotal = New DrateTix.FMerge_NumberBox
        Me.lblCFMvGroupTotal = New System.Windows.Forms.Label
        Me.dgvCFMovGroup = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFMovGroupLine = New System.Windows.Forms.Label
        Me.lblCFMovGroup = New System.Windows.Forms.Label
        Me.TabCFMovEntity = New System.Windows.Forms.TabPage
        Me.bpnlCFMovEntity = New VbPowerPack.BlendPanel
        Me.txtCFMvEntityTotal = New DrateTix.FMerge_NumberBox
        Me.lblCFMvEntityTotal = New System.Windows.Forms.Label
        Me.dgvCFMovEntity = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFMovEntityLine = New System.Windows.Forms.Label
        Me.lblCFMovEntity = New System.Windows.Forms.Label
        Me.TabCFTrfGroup = New System.Windows.Forms.TabPage
        Me.bpnlUnrealProfit = New VbPowerPack.BlendPanel
        Me.txtCFTrfGroupTotal = New DrateTix.FMerge_NumberBox
        Me.lblCFTrfGroupTotal = New System.Windows.Forms.Label
        Me.dgvTrfInOutGroup = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFTrfInOutGroupLine = New System.Windows.Forms.Label
        Me.lblCFTrfInOutGroup = New System.Windows.Forms.Label
        Me.TabCFTrfEntity = New System.Windows.Forms.TabPage
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.txtCFTrfEntityTotal = New DrateTix.FMerge_NumberBox
        Me.lblCFTrfEntityTotal = New System.Windows.Forms.Label
        Me.dgvTrfInOutEntity = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFTrfInOutEntityLine = New System.Windows.Forms.Label
        Me.lblCFTrfInOutEntity = New System.Windows.Forms.Label
        Me.TabCFManualGroup = New System.Windows.Forms.TabPage
        Me.bpnlManualForexGroup = New VbPowerPack.BlendPanel
        Me.txtManualLocalForexGroupTotal = New DrateTix.FMerge_NumberBox
        Me.txtManualForexGroupTotal = New DrateTix.FMerge_NumberBox
        Me.lblManualForexGroupTotal = New System.Windows.Forms.Label
        Me.dgvCFManualForexGroup = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblManualForexGroupLine = New System.Windows.Forms.Label
        Me.lblManualForexGroup = New System.Windows.Forms.Label
        Me.TabCFManualEntity = New System.Windows.Forms.TabPage
        Me.bpnlManualForexEntity = New VbPowerPack.BlendPanel
        Me.txtManualLocalForexEntityTotal = New DrateTix.FMerge_NumberBox
        Me.txtManualForexEntityTotal = New DrateTix.FMerge_NumberBox
        Me.lblManualForexEntityTotal = New System.Windows.Forms.Label
        Me.dgvManualForexEntity = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblManualForexEntityLine = New System.Windows.Forms.Label
        Me.lblManualForexEntity = New System.Windows.Forms.Label
        Me.btnRate = New System.Windows.Forms.Button
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.lblCurAvrRate = New System.Windows.Forms.Label
        Me.chkHideZeroAmt = New System.Windows.Forms.CheckBox
        Me.lblCurCloRate = New System.Windows.Forms.Label
        Me.numAddCloRate = New DrateTix.FMerge_NumberBox
        Me.numAddCloDesc = New DrateTix.FMerge_TextBox
        Me.numAddCloCode = New DrateTix.FMerge_TextBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabCashFlowExtra.SuspendLayout()
        Me.TabCFMovGroup.SuspendLayout()
        Me.bpnlCFMovGroup.SuspendLayout()
        CType(Me.dgvCFMovGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCFMovEntity.SuspendLayout()
        Me.bpnlCFMovEntity.SuspendLayout()
        CType(Me.dgvCFMovEntity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCFTrfGroup.SuspendLayout()
        Me.bpnlUnrealProfit.SuspendLayout()
        CType(Me.dgvTrfInOutGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCFTrfEntity.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        CType(Me.dgvTrfInOutEntity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCFManualGroup.SuspendLayout()
        Me.bpnlManualForexGroup.SuspendLayout()
        CType(Me.dgvCFManualForexGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCFManualEntity.SuspendLayout()
        Me.bpnlManualForexEntity.SuspendLayout()
        CType(Me.dgvManualForexEntity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(984, 562)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(976, 536)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblCurCloRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloCode)
        Me.bpnlTabPage.Controls.Add(Me.chkHideZeroAmt)
        Me.bpnlTabPage.Controls.Add(Me.lblCurAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrCode)
        Me.bpnlTabPage.Controls.Add(Me.btnRate)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.tabCashFlowExtra)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabCashFlowExtra, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCurAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkHideZeroAmt, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCurCloRate, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.TabIndex = 18
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 562)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Cash Flow Source Data"
        Me.dgvSummary.AddFormName = "Cash Flow Source Data"
        Me.dgvSummary.DGVTitle = "Cash Flow Source Data"
        Me.dgvSummary.Size = New System.Drawing.Size(970, 530)
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(14, 38)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(211, 34)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(255, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(502, 38)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 3
        Me.lblPeriod.Text = "Period"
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
        Me.cboPeriod.Location = New System.Drawing.Point(640, 34)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(202, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 4
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(64, 74)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(882, 15)
        Me.lblDetailLine.TabIndex = 14
        Me.lblDetailLine.Text = "_____________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(6, 74)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 13
        Me.lblDetails.Text = "Details"
        '
        'tabCashFlowExtra
        '
        Me.tabCashFlowExtra.Controls.Add(Me.TabCFMovGroup)
        Me.tabCashFlowExtra.Controls.Add(Me.TabCFMovEntity)
        Me.tabCashFlowExtra.Controls.Add(Me.TabCFTrfGroup)
        Me.tabCashFlowExtra.Controls.Add(Me.TabCFTrfEntity)
        Me.tabCashFlowExtra.Controls.Add(Me.TabCFManualGroup)
        Me.tabCashFlowExtra.Controls.Add(Me.TabCFManualEntity)
        Me.tabCashFlowExtra.Location = New System.Drawing.Point(5, 100)
        Me.tabCashFlowExtra.Name = "tabCashFlowExtra"
        Me.tabCashFlowExtra.SelectedIndex = 0
        Me.tabCashFlowExtra.Size = New System.Drawing.Size(960, 425)
        Me.tabCashFlowExtra.TabIndex = 15
        Me.tabCashFlowExtra.TabStop = False
        '
        'TabCFMovGroup
        '
        Me.TabCFMovGroup.Controls.Add(Me.bpnlCFMovGroup)
        Me.TabCFMovGroup.Location = New System.Drawing.Point(4, 22)
        Me.TabCFMovGroup.Name = "TabCFMovGroup"
        Me.TabCFMovGroup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCFMovGroup.Size = New System.Drawing.Size(952, 399)
        Me.TabCFMovGroup.TabIndex = 1
        Me.TabCFMovGroup.Text = "CF Movement Group"
        Me.TabCFMovGroup.UseVisualStyleBackColor = True
        '
        'bpnlCFMovGroup
        '
        Me.bpnlCFMovGroup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCFMovGroup.Controls.Add(Me.txtCFMvGroupTotal)
        Me.bpnlCFMovGroup.Controls.Add(Me.lblCFMvGroupTotal)
        Me.bpnlCFMovGroup.Controls.Add(Me.dgvCFMovGroup)
        Me.bpnlCFMovGroup.Controls.Add(Me.lblCFMovGroupLine)
        Me.bpnlCFMovGroup.Controls.Add(Me.lblCFMovGroup)
        Me.bpnlCFMovGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCFMovGroup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCFMovGroup.Name = "bpnlCFMovGroup"
        Me.bpnlCFMovGroup.Size = New System.Drawing.Size(946, 393)
        Me.bpnlCFMovGroup.TabIndex = 1
        '
        'txtCFMvGroupTotal
        '
        Me.txtCFMvGroupTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFMvGroupTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFMvGroupTotal.DecimalPoint = 0
        Me.txtCFMvGroupTotal.Enabled = False
        Me.txtCFMvGroupTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFMvGroupTotal.Location = New System.Drawing.Point(806, 358)
        Me.txtCFMvGroupTotal.Name = "txtCFMvGroupTotal"
        Me.txtCFMvGroupTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCFMvGroupTotal.TabIndex = 6
        Me.txtCFMvGroupTotal.TabStop = False
        Me.txtCFMvGroupTotal.Text = "0"
        Me.txtCFMvGroupTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFMvGroupTotal
        '
        Me.lblCFMvGroupTotal.AutoSize = True
        Me.lblCFMvGroupTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFMvGroupTotal.Location = New System.Drawing.Point(767, 361)
        Me.lblCFMvGroupTotal.Name = "lblCFMvGroupTotal"
        Me.lblCFMvGroupTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblCFMvGroupTotal.TabIndex = 4
        Me.lblCFMvGroupTotal.Text = "Total"
        '
        'dgvCFMovGroup
        '
        Me.dgvCFMovGroup.AllowUserToDeleteRows = False
        Me.dgvCFMovGroup.AllowUserToResizeColumns = False
        Me.dgvCFMovGroup.AllowUserToResizeRows = False
        Me.dgvCFMovGroup.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCFMovGroup.BackgroundColor = System.Drawing.Color.White
        Me.dgvCFMovGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCFMovGroup.DataGridContextMenu = True
        Me.dgvCFMovGroup.Location = New System.Drawing.Point(2, 32)
        Me.dgvCFMovGroup.Name = "dgvCFMovGroup"
        Me.dgvCFMovGroup.RowHeadersWidth = 20
        Me.dgvCFMovGroup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCFMovGroup.Size = New System.Drawing.Size(940, 320)
        Me.dgvCFMovGroup.TabIndex = 3
        '
        'lblCFMovGroupLine
        '
        Me.lblCFMovGroupLine.AutoSize = True
        Me.lblCFMovGroupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCFMovGroupLine.Location = New System.Drawing.Point(229, 6)
        Me.lblCFMovGroupLine.Name = "lblCFMovGroupLine"
        Me.lblCFMovGroupLine.Size = New System.Drawing.Size(691, 13)
        Me.lblCFMovGroupLine.TabIndex = 2
        Me.lblCFMovGroupLine.Text = "__________________________________________________________________________________________________________________"
        '
        'lblCFMovGroup
        '
        Me.lblCFMovGroup.AutoSize = True
        Me.lblCFMovGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFMovGroup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFMovGroup.Location = New System.Drawing.Point(5, 7)
        Me.lblCFMovGroup.Name = "lblCFMovGroup"
        Me.lblCFMovGroup.Size = New System.Drawing.Size(220, 15)
        Me.lblCFMovGroup.TabIndex = 1
        Me.lblCFMovGroup.Text = "Cash Flow Movement Group Data"
        '
        'TabCFMovEntity
        '
        Me.TabCFMovEntity.Controls.Add(Me.bpnlCFMovEntity)
        Me.TabCFMovEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabCFMovEntity.Name = "TabCFMovEntity"
        Me.TabCFMovEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCFMovEntity.Size = New System.Drawing.Size(952, 399)
        Me.TabCFMovEntity.TabIndex = 2
        Me.TabCFMovEntity.Text = "CF Movement Entity"
        Me.TabCFMovEntity.UseVisualStyleBackColor = True
        '
        'bpnlCFMovEntity
        '
        Me.bpnlCFMovEntity.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCFMovEntity.Controls.Add(Me.txtCFMvEntityTotal)
        Me.bpnlCFMovEntity.Controls.Add(Me.lblCFMvEntityTotal)
        Me.bpnlCFMovEntity.Controls.Add(Me.dgvCFMovEntity)
        Me.bpnlCFMovEntity.Controls.Add(Me.lblCFMovEntityLine)
        Me.bpnlCFMovEntity.Controls.Add(Me.lblCFMovEntity)
        Me.bpnlCFMovEntity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCFMovEntity.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCFMovEntity.Name = "bpnlCFMovEntity"
        Me.bpnlCFMovEntity.Size = New System.Drawing.Size(946, 393)
        Me.bpnlCFMovEntity.TabIndex = 2
        '
        'txtCFMvEntityTotal
        '
        Me.txtCFMvEntityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFMvEntityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFMvEntityTotal.DecimalPoint = 0
        Me.txtCFMvEntityTotal.Enabled = False
        Me.txtCFMvEntityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFMvEntityTotal.Location = New System.Drawing.Point(806, 358)
        Me.txtCFMvEntityTotal.Name = "txtCFMvEntityTotal"
        Me.txtCFMvEntityTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCFMvEntityTotal.TabIndex = 6
        Me.txtCFMvEntityTotal.TabStop = False
        Me.txtCFMvEntityTotal.Text = "0"
        Me.txtCFMvEntityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFMvEntityTotal
        '
        Me.lblCFMvEntityTotal.AutoSize = True
        Me.lblCFMvEntityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFMvEntityTotal.Location = New System.Drawing.Point(767, 361)
        Me.lblCFMvEntityTotal.Name = "lblCFMvEntityTotal"
        Me.lblCFMvEntityTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblCFMvEntityTotal.TabIndex = 5
        Me.lblCFMvEntityTotal.Text = "Total"
        '
        'dgvCFMovEntity
        '
        Me.dgvCFMovEntity.AllowUserToDeleteRows = False
        Me.dgvCFMovEntity.AllowUserToResizeColumns = False
        Me.dgvCFMovEntity.AllowUserToResizeRows = False
        Me.dgvCFMovEntity.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCFMovEntity.BackgroundColor = System.Drawing.Color.White
        Me.dgvCFMovEntity.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCFMovEntity.DataGridContextMenu = True
        Me.dgvCFMovEntity.Location = New System.Drawing.Point(2, 32)
        Me.dgvCFMovEntity.Name = "dgvCFMovEntity"
        Me.dgvCFMovEntity.RowHeadersWidth = 20
        Me.dgvCFMovEntity.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCFMovEntity.Size = New System.Drawing.Size(940, 320)
        Me.dgvCFMovEntity.TabIndex = 3
        '
        'lblCFMovEntityLine
        '
        Me.lblCFMovEntityLine.AutoSize = True
        Me.lblCFMovEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblCFMovEntityLine.Location = New System.Drawing.Point(225, 6)
        Me.lblCFMovEntityLine.Name = "lblCFMovEntityLine"
        Me.lblCFMovEntityLine.Size = New System.Drawing.Size(691, 13)
        Me.lblCFMovEntityLine.TabIndex = 2
        Me.lblCFMovEntityLine.Text = "__________________________________________________________________________________________________________________"
        '
        'lblCFMovEntity
        '
        Me.lblCFMovEntity.AutoSize = True
        Me.lblCFMovEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFMovEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFMovEntity.Location = New System.Drawing.Point(5, 7)
        Me.lblCFMovEntity.Name = "lblCFMovEntity"
        Me.lblCFMovEntity.Size = New System.Drawing.Size(216, 15)
        Me.lblCFMovEntity.TabIndex = 1
        Me.lblCFMovEntity.Text = "Cash Flow Movement Entity Data"
        '
        'TabCFTrfGroup
        '
        Me.TabCFTrfGroup.Controls.Add(Me.bpnlUnrealProfit)
        Me.TabCFTrfGroup.Location = New System.Drawing.Point(4, 22)
        Me.TabCFTrfGroup.Name = "TabCFTrfGroup"
        Me.TabCFTrfGroup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCFTrfGroup.Size = New System.Drawing.Size(952, 399)
        Me.TabCFTrfGroup.TabIndex = 3
        Me.TabCFTrfGroup.Text = "CF Trf In/Out Group"
        Me.TabCFTrfGroup.UseVisualStyleBackColor = True
        '
        'bpnlUnrealProfit
        '
        Me.bpnlUnrealProfit.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlUnrealProfit.Controls.Add(Me.txtCFTrfGroupTotal)
        Me.bpnlUnrealProfit.Controls.Add(Me.lblCFTrfGroupTotal)
        Me.bpnlUnrealProfit.Controls.Add(Me.dgvTrfInOutGroup)
        Me.bpnlUnrealProfit.Controls.Add(Me.lblCFTrfInOutGroupLine)
        Me.bpnlUnrealProfit.Controls.Add(Me.lblCFTrfInOutGroup)
        Me.bpnlUnrealProfit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlUnrealProfit.Location = New System.Drawing.Point(3, 3)
        Me.bpnlUnrealProfit.Name = "bpnlUnrealProfit"
        Me.bpnlUnrealProfit.Size = New System.Drawing.Size(946, 393)
        Me.bpnlUnrealProfit.TabIndex = 3
        '
        'txtCFTrfGroupTotal
        '
        Me.txtCFTrfGroupTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFTrfGroupTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrfGroupTotal.DecimalPoint = 0
        Me.txtCFTrfGroupTotal.Enabled = False
        Me.txtCFTrfGroupTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrfGroupTotal.Location = New System.Drawing.Point(806, 358)
        Me.txtCFTrfGroupTotal.Name = "txtCFTrfGroupTotal"
        Me.txtCFTrfGroupTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCFTrfGroupTotal.TabIndex = 5
        Me.txtCFTrfGroupTotal.TabStop = False
        Me.txtCFTrfGroupTotal.Text = "0"
        Me.txtCFTrfGroupTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFTrfGroupTotal
        '
        Me.lblCFTrfGroupTotal.AutoSize = True
        Me.lblCFTrfGroupTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFTrfGroupTotal.Location = New System.Drawing.Point(694, 361)
        Me.lblCFTrfGroupTotal.Name = "lblCFTrfGroupTotal"
        Me.lblCFTrfGroupTotal.Size = New System.Drawing.Size(108, 15)
        Me.lblCFTrfGroupTotal.TabIndex = 4
        Me.lblCFTrfGroupTotal.Text = "(Debit)/Credit - Net"
        '
        'dgvTrfInOutGroup
        '
        Me.dgvTrfInOutGroup.AllowUserToDeleteRows = False
        Me.dgvTrfInOutGroup.AllowUserToResizeColumns = False
        Me.dgvTrfInOutGroup.AllowUserToResizeRows = False
        Me.dgvTrfInOutGroup.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTrfInOutGroup.BackgroundColor = System.Drawing.Color.White
        Me.dgvTrfInOutGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTrfInOutGroup.DataGridContextMenu = True
        Me.dgvTrfInOutGroup.Location = New System.Drawing.Point(2, 32)
        Me.dgvTrfInOutGroup.Name = "dgvTrfInOutGroup"
        Me.dgvTrfInOutGroup.RowHeadersWidth = 20
        Me.dgvTrfInOutGroup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTrfInOutGroup.Size = New System.Drawing.Size(940, 320)
        Me.dgvTrfInOutGroup.TabIndex = 3
        '
        'lblCFTrfInOutGroupLine
        '
        Me.lblCFTrfInOutGroupLine.AutoSize = True
        Me.lblCFTrfInOutGroupLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblCFTrfInOutGroupLine.Location = New System.Drawing.Point(266, 6)
        Me.lblCFTrfInOutGroupLine.Name = "lblCFTrfInOutGroupLine"
        Me.lblCFTrfInOutGroupLine.Size = New System.Drawing.Size(649, 13)
        Me.lblCFTrfInOutGroupLine.TabIndex = 2
        Me.lblCFTrfInOutGroupLine.Text = "___________________________________________________________________________________________________________"
        '
        'lblCFTrfInOutGroup
        '
        Me.lblCFTrfInOutGroup.AutoSize = True
        Me.lblCFTrfInOutGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFTrfInOutGroup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFTrfInOutGroup.Location = New System.Drawing.Point(5, 7)
        Me.lblCFTrfInOutGroup.Name = "lblCFTrfInOutGroup"
        Me.lblCFTrfInOutGroup.Size = New System.Drawing.Size(249, 15)
        Me.lblCFTrfInOutGroup.TabIndex = 1
        Me.lblCFTrfInOutGroup.Text = "Cash Flow Transfer In/Out Group Data"
        '
        'TabCFTrfEntity
        '
        Me.TabCFTrfEntity.Controls.Add(Me.BlendPanel2)
        Me.TabCFTrfEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabCFTrfEntity.Name = "TabCFTrfEntity"
        Me.TabCFTrfEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCFTrfEntity.Size = New System.Drawing.Size(952, 399)
        Me.TabCFTrfEntity.TabIndex = 4
        Me.TabCFTrfEntity.Text = "CF Trf In/Out Entity"
        Me.TabCFTrfEntity.UseVisualStyleBackColor = True
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.txtCFTrfEntityTotal)
        Me.BlendPanel2.Controls.Add(Me.lblCFTrfEntityTotal)
        Me.BlendPanel2.Controls.Add(Me.dgvTrfInOutEntity)
        Me.BlendPanel2.Controls.Add(Me.lblCFTrfInOutEntityLine)
        Me.BlendPanel2.Controls.Add(Me.lblCFTrfInOutEntity)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(946, 393)
        Me.BlendPanel2.TabIndex = 4
        '
        'txtCFTrfEntityTotal
        '
        Me.txtCFTrfEntityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFTrfEntityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrfEntityTotal.DecimalPoint = 0
        Me.txtCFTrfEntityTotal.Enabled = False
        Me.txtCFTrfEntityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrfEntityTotal.Location = New System.Drawing.Point(806, 358)
        Me.txtCFTrfEntityTotal.Name = "txtCFTrfEntityTotal"
        Me.txtCFTrfEntityTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCFTrfEntityTotal.TabIndex = 5
        Me.txtCFTrfEntityTotal.TabStop = False
        Me.txtCFTrfEntityTotal.Text = "0"
        Me.txtCFTrfEntityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFTrfEntityTotal
        '
        Me.lblCFTrfEntityTotal.AutoSize = True
        Me.lblCFTrfEntityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFTrfEntityTotal.Location = New System.Drawing.Point(694, 361)
        Me.lblCFTrfEntityTotal.Name = "lblCFTrfEntityTotal"
        Me.lblCFTrfEntityTotal.Size = New System.Drawing.Size(108, 15)
        Me.lblCFTrfEntityTotal.TabIndex = 4
        Me.lblCFTrfEntityTotal.Text = "(Debit)/Credit - Net"
        '
        'dgvTrfInOutEntity
        '
        Me.dgvTrfInOutEntity.AllowUserToDeleteRows = False
        Me.dgvTrfInOutEntity.AllowUserToResizeColumns = False
        Me.dgvTrfInOutEntity.AllowUserToResizeRows = False
        Me.dgvTrfInOutEntity.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTrfInOutEntity.BackgroundColor = System.Drawing.Color.White
        Me.dgvTrfInOutEntity.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTrfInOutEntity.DataGridContextMenu = True
        Me.dgvTrfInOutEntity.Location = New System.Drawing.Point(2, 32)
        Me.dgvTrfInOutEntity.Name = "dgvTrfInOutEntity"
        Me.dgvTrfInOutEntity.RowHeadersWidth = 20
        Me.dgvTrfInOutEntity.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTrfInOutEntity.Size = New System.Drawing.Size(940, 320)
        Me.dgvTrfInOutEntity.TabIndex = 3
        '
        'lblCFTrfInOutEntityLine
        '
        Me.lblCFTrfInOutEntityLine.AutoSize = True
        Me.lblCFTrfInOutEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblCFTrfInOutEntityLine.Location = New System.Drawing.Point(257, 6)
        Me.lblCFTrfInOutEntityLine.Name = "lblCFTrfInOutEntityLine"
        Me.lblCFTrfInOutEntityLine.Size = New System.Drawing.Size(661, 13)
        Me.lblCFTrfInOutEntityLine.TabIndex = 2
        Me.lblCFTrfInOutEntityLine.Text = "_____________________________________________________________________________________________________________"
        '
        'lblCFTrfInOutEntity
        '
        Me.lblCFTrfInOutEntity.AutoSize = True
        Me.lblCFTrfInOutEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFTrfInOutEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFTrfInOutEntity.Location = New System.Drawing.Point(5, 7)
        Me.lblCFTrfInOutEntity.Name = "lblCFTrfInOutEntity"
        Me.lblCFTrfInOutEntity.Size = New System.Drawing.Size(245, 15)
        Me.lblCFTrfInOutEntity.TabIndex = 1
        Me.lblCFTrfInOutEntity.Text = "Cash Flow Transfer In/Out Entity Data"
        '
        'TabCFManualGroup
        '
        Me.TabCFManualGroup.Controls.Add(Me.bpnlManualForexGroup)
        Me.TabCFManualGroup.Location = New System.Drawing.Point(4, 22)
        Me.TabCFManualGroup.Name = "TabCFManualGroup"
        Me.TabCFManualGroup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCFManualGroup.Size = New System.Drawing.Size(952, 399)
        Me.TabCFManualGroup.TabIndex = 5
        Me.TabCFManualGroup.Text = "Manual Forex Group"
        Me.TabCFManualGroup.UseVisualStyleBackColor = True
        '
        'bpnlManualForexGroup
        '
        Me.bpnlManualForexGroup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlManualForexGroup.Controls.Add(Me.txtManualLocalForexGroupTotal)
        Me.bpnlManualForexGroup.Controls.Add(Me.txtManualForexGroupTotal)
        Me.bpnlManualForexGroup.Controls.Add(Me.lblManualForexGroupTotal)
        Me.bpnlManualForexGroup.Controls.Add(Me.dgvCFManualForexGroup)
        Me.bpnlManualForexGroup.Controls.Add(Me.lblManualForexGroupLine)
        Me.bpnlManualForexGroup.Controls.Add(Me.lblManualForexGroup)
        Me.bpnlManualForexGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlManualForexGroup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlManualForexGroup.Name = "bpnlManualForexGroup"
        Me.bpnlManualForexGroup.Size = New System.Drawing.Size(946, 393)
        Me.bpnlManualForexGroup.TabIndex = 5
        '
        'txtManualLocalForexGroupTotal
        '
        Me.txtManualLocalForexGroupTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtManualLocalForexGroupTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtManualLocalForexGroupTotal.DecimalPoint = 0
        Me.txtManualLocalForexGroupTotal.Enabled = False
        Me.txtManualLocalForexGroupTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtManualLocalForexGroupTotal.Location = New System.Drawing.Point(688, 358)
        Me.txtManualLocalForexGroupTotal.Name = "txtManualLocalForexGroupTotal"
        Me.txtManualLocalForexGroupTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtManualLocalForexGroupTotal.TabIndex = 6
        Me.txtManualLocalForexGroupTotal.TabStop = False
        Me.txtManualLocalForexGroupTotal.Text = "0"
        Me.txtManualLocalForexGroupTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtManualForexGroupTotal
        '
        Me.txtManualForexGroupTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtManualForexGroupTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtManualForexGroupTotal.DecimalPoint = 0
        Me.txtManualForexGroupTotal.Enabled = False
        Me.txtManualForexGroupTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtManualForexGroupTotal.Location = New System.Drawing.Point(453, 358)
        Me.txtManualForexGroupTotal.Name = "txtManualForexGroupTotal"
        Me.txtManualForexGroupTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtManualForexGroupTotal.TabIndex = 5
        Me.txtManualForexGroupTotal.TabStop = False
        Me.txtManualForexGroupTotal.Text = "0"
        Me.txtManualForexGroupTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblManualForexGroupTotal
        '
        Me.lblManualForexGroupTotal.AutoSize = True
        Me.lblManualForexGroupTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManualForexGroupTotal.Location = New System.Drawing.Point(414, 361)
        Me.lblManualForexGroupTotal.Name = "lblManualForexGroupTotal"
        Me.lblManualForexGroupTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblManualForexGroupTotal.TabIndex = 4
        Me.lblManualForexGroupTotal.Text = "Total"
        '
        'dgvCFManualForexGroup
        '
        Me.dgvCFManualForexGroup.AllowUserToDeleteRows = False
        Me.dgvCFManualForexGroup.AllowUserToResizeColumns = False
        Me.dgvCFManualForexGroup.AllowUserToResizeRows = False
        Me.dgvCFManualForexGroup.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCFManualForexGroup.BackgroundColor = System.Drawing.Color.White
        Me.dgvCFManualForexGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCFManualForexGroup.DataGridContextMenu = True
        Me.dgvCFManualForexGroup.Location = New System.Drawing.Point(2, 32)
        Me.dgvCFManualForexGroup.Name = "dgvCFManualForexGroup"
        Me.dgvCFManualForexGroup.RowHeadersWidth = 20
        Me.dgvCFManualForexGroup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCFManualForexGroup.Size = New System.Drawing.Size(940, 320)
        Me.dgvCFManualForexGroup.TabIndex = 3
        '
        'lblManualForexGroupLine
        '
        Me.lblManualForexGroupLine.AutoSize = True
        Me.lblManualForexGroupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblManualForexGroupLine.Location = New System.Drawing.Point(250, 6)
        Me.lblManualForexGroupLine.Name = "lblManualForexGroupLine"
        Me.lblManualForexGroupLine.Size = New System.Drawing.Size(691, 13)
        Me.lblManualForexGroupLine.TabIndex = 2
        Me.lblManualForexGroupLine.Text = "__________________________________________________________________________________________________________________"
        '
        'lblManualForexGroup
        '
        Me.lblManualForexGroup.AutoSize = True
        Me.lblManualForexGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManualForexGroup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblManualForexGroup.Location = New System.Drawing.Point(5, 7)
        Me.lblManualForexGroup.Name = "lblManualForexGroup"
        Me.lblManualForexGroup.Size = New System.Drawing.Size(242, 15)
        Me.lblManualForexGroup.TabIndex = 1
        Me.lblManualForexGroup.Text = "Cash Flow Manual Forex Group Data"
        '
        'TabCFManualEntity
        '
        Me.TabCFManualEntity.Controls.Add(Me.bpnlManualForexEntity)
        Me.TabCFManualEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabCFManualEntity.Name = "TabCFManualEntity"
        Me.TabCFManualEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCFManualEntity.Size = New System.Drawing.Size(952, 399)
        Me.TabCFManualEntity.TabIndex = 6
        Me.TabCFManualEntity.Text = "Manual Forex Entity"
        Me.TabCFManualEntity.UseVisualStyleBackColor = True
        '
        'bpnlManualForexEntity
        '
        Me.bpnlManualForexEntity.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlManualForexEntity.Controls.Add(Me.txtManualLocalForexEntityTotal)
        Me.bpnlManualForexEntity.Controls.Add(Me.txtManualForexEntityTotal)
        Me.bpnlManualForexEntity.Controls.Add(Me.lblManualForexEntityTotal)
        Me.bpnlManualForexEntity.Controls.Add(Me.dgvManualForexEntity)
        Me.bpnlManualForexEntity.Controls.Add(Me.lblManualForexEntityLine)
        Me.bpnlManualForexEntity.Controls.Add(Me.lblManualForexEntity)
        Me.bpnlManualForexEntity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlManualForexEntity.Location = New System.Drawing.Point(3, 3)
        Me.bpnlManualForexEntity.Name = "bpnlManualForexEntity"
        Me.bpnlManualForexEntity.Size = New System.Drawing.Size(946, 393)
        Me.bpnlManualForexEntity.TabIndex = 6
        '
        'txtManualLocalForexEntityTotal
        '
        Me.txtManualLocalForexEntityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtManualLocalForexEntityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtManualLocalForexEntityTotal.DecimalPoint = 0
        Me.txtManualLocalForexEntityTotal.Enabled = False
        Me.txtManualLocalForexEntityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtManualLocalForexEntityTotal.Location = New System.Drawing.Point(688, 358)
        Me.txtManualLocalForexEntityTotal.Name = "txtManualLocalForexEntityTotal"
        Me.txtManualLocalForexEntityTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtManualLocalForexEntityTotal.TabIndex = 6
        Me.txtManualLocalForexEntityTotal.TabStop = False
        Me.txtManualLocalForexEntityTotal.Text = "0"
        Me.txtManualLocalForexEntityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtManualForexEntityTotal
        '
        Me.txtManualForexEntityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtManualForexEntityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtManualForexEntityTotal.DecimalPoint = 0
        Me.txtManualForexEntityTotal.Enabled = False
        Me.txtManualForexEntityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtManualForexEntityTotal.Location = New System.Drawing.Point(453, 358)
        Me.txtManualForexEntityTotal.Name = "txtManualForexEntityTotal"
        Me.txtManualForexEntityTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtManualForexEntityTotal.TabIndex = 5
        Me.txtManualForexEntityTotal.TabStop = False
        Me.txtManualForexEntityTotal.Text = "0"
        Me.txtManualForexEntityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblManualForexEntityTotal
        '
        Me.lblManualForexEntityTotal.AutoSize = True
        Me.lblManualForexEntityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManualForexEntityTotal.Location = New System.Drawing.Point(414, 361)
        Me.lblManualForexEntityTotal.Name = "lblManualForexEntityTotal"
        Me.lblManualForexEntityTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblManualForexEntityTotal.TabIndex = 4
        Me.lblManualForexEntityTotal.Text = "Total"
        '
        'dgvManualForexEntity
        '
        Me.dgvManualForexEntity.AllowUserToDeleteRows = False
        Me.dgvManualForexEntity.AllowUserToResizeColumns = False
        Me.dgvManualForexEntity.AllowUserToResizeRows = False
        Me.dgvManualForexEntity.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvManualForexEntity.BackgroundColor = System.Drawing.Color.White
        Me.dgvManualForexEntity.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvManualForexEntity.DataGridContextMenu = True
        Me.dgvManualForexEntity.Location = New System.Drawing.Point(2, 32)
        Me.dgvManualForexEntity.Name = "dgvManualForexEntity"
        Me.dgvManualForexEntity.RowHeadersWidth = 20
        Me.dgvManualForexEntity.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvManualForexEntity.Size = New System.Drawing.Size(940, 320)
        Me.dgvManualForexEntity.TabIndex = 3
        '
        'lblManualForexEntityLine
        '
        Me.lblManualForexEntityLine.AutoSize = True
        Me.lblManualForexEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblManualForexEntityLine.Location = New System.Drawing.Point(250, 6)
        Me.lblManualForexEntityLine.Name = "lblManualForexEntityLine"
        Me.lblManualForexEntityLine.Size = New System.Drawing.Size(691, 13)
        Me.lblManualForexEntityLine.TabIndex = 2
        Me.lblManualForexEntityLine.Text = "__________________________________________________________________________________________________________________"
        '
        'lblManualForexEntity
        '
        Me.lblManualForexEntity.AutoSize = True
        Me.lblManualForexEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManualForexEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblManualForexEntity.Location = New System.Drawing.Point(5, 7)
        Me.lblManualForexEntity.Name = "lblManualForexEntity"
        Me.lblManualForexEntity.Size = New System.Drawing.Size(238, 15)
        Me.lblManualForexEntity.TabIndex = 1
        Me.lblManualForexEntity.Text = "Cash Flow Manual Forex Entity Data"
        '
        'btnRate
        '
        Me.btnRate.Location = New System.Drawing.Point(822, 95)
        Me.btnRate.Name = "btnRate"
        Me.btnRate.Size = New System.Drawing.Size(116, 23)
        Me.btnRate.TabIndex = 17
        Me.btnRate.Text = "Refresh Rate"
        Me.btnRate.UseVisualStyleBackColor = True
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAddAvrRate.BackColor = System.Drawing.Color.White
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = 13
        Me.numAddAvrRate.Enabled = False
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(571, 61)
        Me.numAddAvrRate.Name = "numAddAvrRate"
        Me.numAddAvrRate.ReadOnly = True
        Me.numAddAvrRate.Size = New System.Drawing.Size(111, 21)
        Me.numAddAvrRate.TabIndex = 8
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAddAvrDesc
        '
        Me.numAddAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrDesc.Enabled = False
        Me.numAddAvrDesc.Location = New System.Drawing.Point(153, 62)
        Me.numAddAvrDesc.Name = "numAddAvrDesc"
        Me.numAddAvrDesc.Size = New System.Drawing.Size(92, 20)
        Me.numAddAvrDesc.TabIndex = 6
        Me.numAddAvrDesc.TabStop = False
        Me.numAddAvrDesc.Visible = False
        '
        'numAddAvrCode
        '
        Me.numAddAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrCode.Enabled = False
        Me.numAddAvrCode.Location = New System.Drawing.Point(86, 61)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddAvrCode.TabIndex = 5
        Me.numAddAvrCode.TabStop = False
        Me.numAddAvrCode.Visible = False
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(200, 100)
        Me.BlendPanel1.TabIndex = 0
        '
        'lblCurAvrRate
        '
        Me.lblCurAvrRate.AutoSize = True
        Me.lblCurAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurAvrRate.Location = New System.Drawing.Point(437, 64)
        Me.lblCurAvrRate.Name = "lblCurAvrRate"
        Me.lblCurAvrRate.Size = New System.Drawing.Size(123, 15)
        Me.lblCurAvrRate.TabIndex = 7
        Me.lblCurAvrRate.Text = "Current Average Rate"
        '
        'chkHideZeroAmt
        '
        Me.chkHideZeroAmt.AutoSize = True
        Me.chkHideZeroAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideZeroAmt.Location = New System.Drawing.Point(690, 97)
        Me.chkHideZeroAmt.Name = "chkHideZeroAmt"
        Me.chkHideZeroAmt.Size = New System.Drawing.Size(125, 19)
        Me.chkHideZeroAmt.TabIndex = 16
        Me.chkHideZeroAmt.Text = "Hide Zero Amount"
        Me.chkHideZeroAmt.UseVisualStyleBackColor = True
        '
        'lblCurCloRate
        '
        Me.lblCurCloRate.AutoSize = True
        Me.lblCurCloRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurCloRate.Location = New System.Drawing.Point(697, 64)
        Me.lblCurCloRate.Name = "lblCurCloRate"
        Me.lblCurCloRate.Size = New System.Drawing.Size(120, 15)
        Me.lblCurCloRate.TabIndex = 11
        Me.lblCurCloRate.Text = "Current Closing Rate"
        '
        'numAddCloRate
        '
        Me.numAddCloRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAddCloRate.BackColor = System.Drawing.Color.White
        Me.numAddCloRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddCloRate.DecimalPoint = 13
        Me.numAddCloRate.Enabled = False
        Me.numAddCloRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddCloRate.Location = New System.Drawing.Point(826, 61)
        Me.numAddCloRate.Name = "numAddCloRate"
        Me.numAddCloRate.ReadOnly = True
        Me.numAddCloRate.Size = New System.Drawing.Size(111, 21)
        Me.numAddCloRate.TabIndex = 12
        Me.numAddCloRate.Text = "0"
        Me.numAddCloRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAddCloDesc
        '
        Me.numAddCloDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddCloDesc.Enabled = False
        Me.numAddCloDesc.Location = New System.Drawing.Point(251, 63)
        Me.numAddCloDesc.Name = "numAddCloDesc"
        Me.numAddCloDesc.Size = New System.Drawing.Size(92, 20)
        Me.numAddCloDesc.TabIndex = 10
        Me.numAddCloDesc.TabStop = False
        Me.numAddCloDesc.Visible = False
        '
        'numAddCloCode
        '
        Me.numAddCloCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddCloCode.Enabled = False
        Me.numAddCloCode.Location = New System.Drawing.Point(349, 63)
        Me.numAddCloCode.Name = "numAddCloCode"
        Me.numAddCloCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddCloCode.TabIndex = 9
        Me.numAddCloCode.TabStop = False
        Me.numAddCloCode.Visible = False
        '
        'Trx_CashFlow_Extra_Entry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 562)
        Me.Name = "Trx_CashFlow_Extra_Entry"
        Me.Text = "Cash Flow Source Data"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabCashFlowExtra.ResumeLayout(False)
        Me.TabCFMovGroup.ResumeLayout(False)
        Me.bpnlCFMovGroup.ResumeLayout(False)
        Me.bpnlCFMovGroup.PerformLayout()
        CType(Me.dgvCFMovGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCFMovEntity.ResumeLayout(False)
        Me.bpnlCFMovEntity.ResumeLayout(False)
        Me.bpnlCFMovEntity.PerformLayout()
        CType(Me.dgvCFMovEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCFTrfGroup.ResumeLayout(False)
        Me.bpnlUnrealProfit.ResumeLayout(False)
        Me.bpnlUnrealProfit.PerformLayout()
        CType(Me.dgvTrfInOutGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCFTrfEntity.ResumeLayout(False)
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        CType(Me.dgvTrfInOutEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCFManualGroup.ResumeLayout(False)
        Me.bpnlManualForexGroup.ResumeLayout(False)
        Me.bpnlManualForexGroup.PerformLayout()
        CType(Me.dgvCFManualForexGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCFManualEntity.ResumeLayout(False)
        Me.bpnlManualForexEntity.ResumeLayout(False)
        Me.bpnlManualForexEntity.PerformLayout()
        CType(Me.dgvManualForexEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
