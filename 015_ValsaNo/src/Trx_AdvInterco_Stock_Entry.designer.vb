Partial Class Trx_AdvInterco_Stock_Entry
    Inherits bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Trx_AdvInterco_Stock_Entry))
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.tabAdvanceInterco = New System.Windows.Forms.TabControl
        Me.TabSelling = New System.Windows.Forms.TabPage
        Me.bpnlSelling = New VbPowerPack.BlendPanel
        Me.dgvSelling = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblSellingLine = New System.Windows.Forms.Label
        Me.lblSelling = New System.Windows.Forms.Label
        Me.TabPurchase = New System.Windows.Forms.TabPage
        Me.bpnlPurchase = New VbPowerPack.BlendPanel
        Me.dgvPurchase = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblPurchaseLine = New System.Windows.Forms.Label
        Me.lblPurchase = New System.Windows.Forms.Label
        Me.TabUnrealProfit = New System.Windows.Forms.TabPage
        Me.bpnlUnrealProfit = New VbPowerPack.BlendPanel
        Me.dgvUnrealisedProfit = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblUnrealProfitLine = New System.Windows.Forms.Label
        Me.lblUnrealProfit = New System.Windows.Forms.Label
        Me.btnRate = New System.Windows.Forms.Button
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox
        Me.ImgBtnExport = New VbPowerPack.ImageButton
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.lblImmediateHolding = New System.Windows.Forms.Label
        Me.cboImmediateHolding = New DrateTix.FMerge_LookUp
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabAdvanceInterco.SuspendLayout()
        Me.TabSelling.SuspendLayout()
        Me.bpnlSelling.SuspendLayout()
        CType(Me.dgvSelling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPurchase.SuspendLayout()
        Me.bpnlPurchase.SuspendLayout()
        CType(Me.dgvPurchase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabUnrealProfit.SuspendLayout()
        Me.bpnlUnrealProfit.SuspendLayout()
        CType(Me.dgvUnrealisedProfit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(1004, 582)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(996, 556)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(996, 556)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblImmediateHolding)
        Me.bpnlTabPage.Controls.Add(Me.cboImmediateHolding)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrCode)
        Me.bpnlTabPage.Controls.Add(Me.btnRate)
        Me.bpnlTabPage.Controls.Add(Me.ImgBtnExport)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.tabAdvanceInterco)
        Me.bpnlTabPage.Size = New System.Drawing.Size(990, 550)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabAdvanceInterco, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ImgBtnExport, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboImmediateHolding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblImmediateHolding, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(990, 25)
        Me.tlbBsForm.TabIndex = 13
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(1004, 582)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Inv to Inv Transaction"
        Me.dgvSummary.AddFormName = "Inv to Inv Transaction"
        Me.dgvSummary.DGVTitle = "Inv to Inv Transaction"
        Me.dgvSummary.Size = New System.Drawing.Size(990, 550)
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(14, 38)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(134, 15)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity / Reference Entity"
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
        Me.cboPeriod.Location = New System.Drawing.Point(587, 34)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(255, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 4
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(64, 106)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(917, 15)
        Me.lblDetailLine.TabIndex = 7
        Me.lblDetailLine.Text = "__________________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(6, 106)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 6
        Me.lblDetails.Text = "Details"
        '
        'tabAdvanceInterco
        '
        Me.tabAdvanceInterco.Controls.Add(Me.TabSelling)
        Me.tabAdvanceInterco.Controls.Add(Me.TabPurchase)
        Me.tabAdvanceInterco.Controls.Add(Me.TabUnrealProfit)
        Me.tabAdvanceInterco.Location = New System.Drawing.Point(5, 137)
        Me.tabAdvanceInterco.Name = "tabAdvanceInterco"
        Me.tabAdvanceInterco.SelectedIndex = 0
        Me.tabAdvanceInterco.Size = New System.Drawing.Size(980, 405)
        Me.tabAdvanceInterco.TabIndex = 8
        Me.tabAdvanceInterco.TabStop = False
        '
        'TabSelling
        '
        Me.TabSelling.Controls.Add(Me.bpnlSelling)
        Me.TabSelling.Location = New System.Drawing.Point(4, 22)
        Me.TabSelling.Name = "TabSelling"
        Me.TabSelling.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSelling.Size = New System.Drawing.Size(972, 379)
        Me.TabSelling.TabIndex = 1
        Me.TabSelling.Text = "Selling"
        Me.TabSelling.UseVisualStyleBackColor = True
        '
        'bpnlSelling
        '
        Me.bpnlSelling.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlSelling.Controls.Add(Me.dgvSelling)
        Me.bpnlSelling.Controls.Add(Me.lblSellingLine)
        Me.bpnlSelling.Controls.Add(Me.lblSelling)
        Me.bpnlSelling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlSelling.Location = New System.Drawing.Point(3, 3)
        Me.bpnlSelling.Name = "bpnlSelling"
        Me.bpnlSelling.Size = New System.Drawing.Size(966, 373)
        Me.bpnlSelling.TabIndex = 1
        '
        'dgvSelling
        '
        Me.dgvSelling.AllowUserToDeleteRows = False
        Me.dgvSelling.AllowUserToResizeColumns = False
        Me.dgvSelling.AllowUserToResizeRows = False
        Me.dgvSelling.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSelling.BackgroundColor = System.Drawing.Color.White
        Me.dgvSelling.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSelling.DataGridContextMenu = True
        Me.dgvSelling.Location = New System.Drawing.Point(2, 25)
        Me.dgvSelling.Name = "dgvSelling"
        Me.dgvSelling.RowHeadersWidth = 20
        Me.dgvSelling.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSelling.Size = New System.Drawing.Size(960, 340)
        Me.dgvSelling.TabIndex = 3
        '
        'lblSellingLine
        '
        Me.lblSellingLine.AutoSize = True
        Me.lblSellingLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSellingLine.Location = New System.Drawing.Point(130, 6)
        Me.lblSellingLine.Name = "lblSellingLine"
        Me.lblSellingLine.Size = New System.Drawing.Size(823, 13)
        Me.lblSellingLine.TabIndex = 2
        Me.lblSellingLine.Text = "________________________________________________________________________________________________________________________________________"
        '
        'lblSelling
        '
        Me.lblSelling.AutoSize = True
        Me.lblSelling.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelling.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelling.Location = New System.Drawing.Point(5, 7)
        Me.lblSelling.Name = "lblSelling"
        Me.lblSelling.Size = New System.Drawing.Size(52, 15)
        Me.lblSelling.TabIndex = 1
        Me.lblSelling.Text = "Selling"
        '
        'TabPurchase
        '
        Me.TabPurchase.Controls.Add(Me.bpnlPurchase)
        Me.TabPurchase.Location = New System.Drawing.Point(4, 22)
        Me.TabPurchase.Name = "TabPurchase"
        Me.TabPurchase.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPurchase.Size = New System.Drawing.Size(972, 379)
        Me.TabPurchase.TabIndex = 2
        Me.TabPurchase.Text = "Purchase"
        Me.TabPurchase.UseVisualStyleBackColor = True
        '
        'bpnlPurchase
        '
        Me.bpnlPurchase.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlPurchase.Controls.Add(Me.dgvPurchase)
        Me.bpnlPurchase.Controls.Add(Me.lblPurchaseLine)
        Me.bpnlPurchase.Controls.Add(Me.lblPurchase)
        Me.bpnlPurchase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlPurchase.Location = New System.Drawing.Point(3, 3)
        Me.bpnlPurchase.Name = "bpnlPurchase"
        Me.bpnlPurchase.Size = New System.Drawing.Size(966, 373)
        Me.bpnlPurchase.TabIndex = 2
        '
        'dgvPurchase
        '
        Me.dgvPurchase.AllowUserToDeleteRows = False
        Me.dgvPurchase.AllowUserToResizeColumns = False
        Me.dgvPurchase.AllowUserToResizeRows = False
        Me.dgvPurchase.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPurchase.BackgroundColor = System.Drawing.Color.White
        Me.dgvPurchase.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPurchase.DataGridContextMenu = True
        Me.dgvPurchase.Location = New System.Drawing.Point(2, 25)
        Me.dgvPurchase.Name = "dgvPurchase"
        Me.dgvPurchase.RowHeadersWidth = 20
        Me.dgvPurchase.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvPurchase.Size = New System.Drawing.Size(960, 340)
        Me.dgvPurchase.TabIndex = 3
        '
        'lblPurchaseLine
        '
        Me.lblPurchaseLine.AutoSize = True
        Me.lblPurchaseLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblPurchaseLine.Location = New System.Drawing.Point(130, 6)
        Me.lblPurchaseLine.Name = "lblPurchaseLine"
        Me.lblPurchaseLine.Size = New System.Drawing.Size(823, 13)
        Me.lblPurchaseLine.TabIndex = 2
        Me.lblPurchaseLine.Text = "________________________________________________________________________________________________________________________________________"
        '
        'lblPurchase
        '
        Me.lblPurchase.AutoSize = True
        Me.lblPurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurchase.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblPurchase.Location = New System.Drawing.Point(5, 7)
        Me.lblPurchase.Name = "lblPurchase"
        Me.lblPurchase.Size = New System.Drawing.Size(67, 15)
        Me.lblPurchase.TabIndex = 1
        Me.lblPurchase.Text = "Purchase"
        '
        'TabUnrealProfit
        '
        Me.TabUnrealProfit.Controls.Add(Me.bpnlUnrealProfit)
        Me.TabUnrealProfit.Location = New System.Drawing.Point(4, 22)
        Me.TabUnrealProfit.Name = "TabUnrealProfit"
        Me.TabUnrealProfit.Padding = New System.Windows.Forms.Padding(3)
        Me.TabUnrealProfit.Size = New System.Drawing.Size(972, 379)
        Me.TabUnrealProfit.TabIndex = 3
        Me.TabUnrealProfit.Text = "Unrealised Profit"
        Me.TabUnrealProfit.UseVisualStyleBackColor = True
        '
        'bpnlUnrealProfit
        '
        Me.bpnlUnrealProfit.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlUnrealProfit.Controls.Add(Me.dgvUnrealisedProfit)
        Me.bpnlUnrealProfit.Controls.Add(Me.lblUnrealProfitLine)
        Me.bpnlUnrealProfit.Controls.Add(Me.lblUnrealProfit)
        Me.bpnlUnrealProfit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlUnrealProfit.Location = New System.Drawing.Point(3, 3)
        Me.bpnlUnrealProfit.Name = "bpnlUnrealProfit"
        Me.bpnlUnrealProfit.Size = New System.Drawing.Size(966, 373)
        Me.bpnlUnrealProfit.TabIndex = 3
        '
        'dgvUnrealisedProfit
        '
        Me.dgvUnrealisedProfit.AllowUserToDeleteRows = False
        Me.dgvUnrealisedProfit.AllowUserToResizeColumns = False
        Me.dgvUnrealisedProfit.AllowUserToResizeRows = False
        Me.dgvUnrealisedProfit.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvUnrealisedProfit.BackgroundColor = System.Drawing.Color.White
        Me.dgvUnrealisedProfit.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUnrealisedProfit.DataGridContextMenu = True
        Me.dgvUnrealisedProfit.Location = New System.Drawing.Point(2, 25)
        Me.dgvUnrealisedProfit.Name = "dgvUnrealisedProfit"
        Me.dgvUnrealisedProfit.RowHeadersWidth = 20
        Me.dgvUnrealisedProfit.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvUnrealisedProfit.Size = New System.Drawing.Size(960, 340)
        Me.dgvUnrealisedProfit.TabIndex = 3
        '
        'lblUnrealProfitLine
        '
        Me.lblUnrealProfitLine.AutoSize = True
        Me.lblUnrealProfitLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblUnrealProfitLine.Location = New System.Drawing.Point(130, 6)
        Me.lblUnrealProfitLine.Name = "lblUnrealProfitLine"
        Me.lblUnrealProfitLine.Size = New System.Drawing.Size(823, 13)
        Me.lblUnrealProfitLine.TabIndex = 2
        Me.lblUnrealProfitLine.Text = "________________________________________________________________________________________________________________________________________"
        '
        'lblUnrealProfit
        '
        Me.lblUnrealProfit.AutoSize = True
        Me.lblUnrealProfit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProfit.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblUnrealProfit.Location = New System.Drawing.Point(5, 7)
        Me.lblUnrealProfit.Name = "lblUnrealProfit"
        Me.lblUnrealProfit.Size = New System.Drawing.Size(115, 15)
        Me.lblUnrealProfit.TabIndex = 1
        Me.lblUnrealProfit.Text = "Unrealised Profit"
        '
        'btnRate
        '
        Me.btnRate.Location = New System.Drawing.Point(822, 127)
        Me.btnRate.Name = "btnRate"
        Me.btnRate.Size = New System.Drawing.Size(116, 23)
        Me.btnRate.TabIndex = 12
        Me.btnRate.Text = "Refresh Rate"
        Me.btnRate.UseVisualStyleBackColor = True
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = 13
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(487, 128)
        Me.numAddAvrRate.Name = "numAddAvrRate"
        Me.numAddAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numAddAvrRate.TabIndex = 11
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAddAvrRate.Visible = False
        '
        'numAddAvrDesc
        '
        Me.numAddAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrDesc.Enabled = False
        Me.numAddAvrDesc.Location = New System.Drawing.Point(336, 128)
        Me.numAddAvrDesc.Name = "numAddAvrDesc"
        Me.numAddAvrDesc.Size = New System.Drawing.Size(145, 20)
        Me.numAddAvrDesc.TabIndex = 10
        Me.numAddAvrDesc.TabStop = False
        Me.numAddAvrDesc.Visible = False
        '
        'numAddAvrCode
        '
        Me.numAddAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrCode.Enabled = False
        Me.numAddAvrCode.Location = New System.Drawing.Point(269, 128)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddAvrCode.TabIndex = 9
        Me.numAddAvrCode.TabStop = False
        Me.numAddAvrCode.Visible = False
        '
        'ImgBtnExport
        '
        Me.ImgBtnExport.BackColor = System.Drawing.Color.Transparent
        Me.ImgBtnExport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ImgBtnExport.Location = New System.Drawing.Point(893, 35)
        Me.ImgBtnExport.Name = "ImgBtnExport"
        Me.ImgBtnExport.NormalImage = CType(resources.GetObject("ImgBtnExport.NormalImage"), System.Drawing.Image)
        Me.ImgBtnExport.Size = New System.Drawing.Size(48, 63)
        Me.ImgBtnExport.SizeMode = VbPowerPack.ImageButtonSizeMode.Streched
        Me.ImgBtnExport.TabIndex = 5
        Me.ImgBtnExport.Text = "Export"
        Me.ImgBtnExport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblImmediateHolding
        '
        Me.lblImmediateHolding.AutoSize = True
        Me.lblImmediateHolding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImmediateHolding.Location = New System.Drawing.Point(14, 64)
        Me.lblImmediateHolding.Name = "lblImmediateHolding"
        Me.lblImmediateHolding.Size = New System.Drawing.Size(191, 30)
        Me.lblImmediateHolding.TabIndex = 14
        Me.lblImmediateHolding.Text = "Contra Entity" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Applicable Reference Entity " & _
            "Only)"
        Me.lblImmediateHolding.Visible = False
        '
        'cboImmediateHolding
        '
        Me.cboImmediateHolding.AddFormDescription = "Entity"
        Me.cboImmediateHolding.AddFormName = "M_Entity"
        Me.cboImmediateHolding.AllowTextValidating = True
        Me.cboImmediateHolding.assemblyName = "ObreRix"
        Me.cboImmediateHolding.BackColor = System.Drawing.Color.Transparent
        Me.cboImmediateHolding.ConnectionString = Nothing
        Me.cboImmediateHolding.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboImmediateHolding.DecimalPoint = 0
        Me.cboImmediateHolding.IncludeField = Nothing
        Me.cboImmediateHolding.IncludeID = False
        Me.cboImmediateHolding.Location = New System.Drawing.Point(211, 61)
        Me.cboImmediateHolding.LookupDataBinding = Nothing
        Me.cboImmediateHolding.MaxLength = Nothing
        Me.cboImmediateHolding.Name = "cboImmediateHolding"
        Me.cboImmediateHolding.OrderBy = Nothing
        Me.cboImmediateHolding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboImmediateHolding.ReturnValue = Nothing
        Me.cboImmediateHolding.RowsPerPage = 0
        Me.cboImmediateHolding.SetQuerry = Nothing
        Me.cboImmediateHolding.Size = New System.Drawing.Size(255, 21)
        Me.cboImmediateHolding.StarRankingField = Nothing
        Me.cboImmediateHolding.TabIndex = 15
        Me.cboImmediateHolding.Visible = False
        Me.cboImmediateHolding.WhereClause = Nothing
        '
        'Trx_AdvInterco_Stock_Entry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 582)
        Me.Name = "Trx_AdvInterco_Stock_Entry"
        Me.Text = "Stock Transaction Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabAdvanceInterco.ResumeLayout(False)
        Me.TabSelling.ResumeLayout(False)
        Me.bpnlSelling.ResumeLayout(False)
        Me.bpnlSelling.PerformLayout()
        CType(Me.dgvSelling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPurchase.ResumeLayout(False)
        Me.bpnlPurchase.ResumeLayout(False)
        Me.bpnlPurchase.PerformLayout()
        CType(Me.dgvPurchase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabUnrealProfit.ResumeLayout(False)
        Me.bpnlUnrealProfit.ResumeLayout(False)
        Me.bpnlUnrealProfit.PerformLayout()
        CType(Me.dgvUnrealisedProfit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
