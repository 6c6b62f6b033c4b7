Partial Class Trx_SOCIEEntry
    Inherits bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.tabSOCIEInput = New System.Windows.Forms.TabControl
        Me.tabpOCITranx = New System.Windows.Forms.TabPage
        Me.bpnlOCITranx = New VbPowerPack.BlendPanel
        Me.llblOCITranx = New System.Windows.Forms.LinkLabel
        Me.txtOCITranxTotal = New DrateTix.FMerge_NumberBox
        Me.lblOCITranxTotal = New System.Windows.Forms.Label
        Me.dgvOCITranx = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpSOCIETranx = New System.Windows.Forms.TabPage
        Me.bpnlSOCIETranx = New VbPowerPack.BlendPanel
        Me.txtSOCIETranxTotal = New DrateTix.FMerge_NumberBox
        Me.lblSOCIETranxTotal = New System.Windows.Forms.Label
        Me.dgvSOCIETranx = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpPL = New System.Windows.Forms.TabPage
        Me.bpnlPL = New VbPowerPack.BlendPanel
        Me.lblPLNote = New System.Windows.Forms.Label
        Me.btnPL = New System.Windows.Forms.Button
        Me.lblPL = New System.Windows.Forms.Label
        Me.txtPLTotal = New DrateTix.FMerge_NumberBox
        Me.lblPLHeader = New System.Windows.Forms.Label
        Me.tabpPYAdj = New System.Windows.Forms.TabPage
        Me.bpnlPYAdj = New VbPowerPack.BlendPanel
        Me.txtPYAdjBFTotal = New DrateTix.FMerge_NumberBox
        Me.txtPYAdjTotal = New DrateTix.FMerge_NumberBox
        Me.lblPYAdjTotal = New System.Windows.Forms.Label
        Me.dgvPYAdj = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpTransfer = New System.Windows.Forms.TabPage
        Me.bpnlTransfer = New VbPowerPack.BlendPanel
        Me.lblTransferCoressponding = New System.Windows.Forms.Label
        Me.btnTransferClearPost = New System.Windows.Forms.Button
        Me.btnTransfer = New System.Windows.Forms.Button
        Me.dgvTransferBottom = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTransferData = New System.Windows.Forms.Label
        Me.txtTransferTotal = New DrateTix.FMerge_NumberBox
        Me.lblTransferTotal = New System.Windows.Forms.Label
        Me.dgvTransferTop = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tbpReconciliation = New System.Windows.Forms.TabPage
        Me.bpnlReconciliation = New VbPowerPack.BlendPanel
        Me.lblReconciliationSign = New System.Windows.Forms.Label
        Me.lblReconciliationTotal = New System.Windows.Forms.Label
        Me.txtTotalReconciliation = New DrateTix.FMerge_NumberBox
        Me.lblTransferSign = New System.Windows.Forms.Label
        Me.lblTotalTransfer = New System.Windows.Forms.Label
        Me.txtTotalTransfer = New DrateTix.FMerge_NumberBox
        Me.lblPLSign = New System.Windows.Forms.Label
        Me.lblSOCIETranxSign = New System.Windows.Forms.Label
        Me.lblOCITranxSign = New System.Windows.Forms.Label
        Me.lblPYAdjSign = New System.Windows.Forms.Label
        Me.lblAdjustmentSign = New System.Windows.Forms.Label
        Me.lblTotalPL = New System.Windows.Forms.Label
        Me.lblTotalSOCIETranx = New System.Windows.Forms.Label
        Me.lblTotalOCITranx = New System.Windows.Forms.Label
        Me.lblTotalPYAdj = New System.Windows.Forms.Label
        Me.lblTotalAdjustment = New System.Windows.Forms.Label
        Me.txtTotalPL = New DrateTix.FMerge_NumberBox
        Me.txtTotalSOCIETranx = New DrateTix.FMerge_NumberBox
        Me.txtTotalOCITranx = New DrateTix.FMerge_NumberBox
        Me.txtTotalPYAdj = New DrateTix.FMerge_NumberBox
        Me.txtTotalAdjustment = New DrateTix.FMerge_NumberBox
        Me.txtBalanceCF = New DrateTix.FMerge_NumberBox
        Me.txtForexCurrentJournalEntries = New DrateTix.FMerge_NumberBox
        Me.txtForexReconTotal = New DrateTix.FMerge_NumberBox
        Me.txtForexVariance = New DrateTix.FMerge_NumberBox
        Me.txtForexTBEndPeriod = New DrateTix.FMerge_NumberBox
        Me.txtForexJournalEntries = New DrateTix.FMerge_NumberBox
        Me.txtTotalBalBF = New DrateTix.FMerge_NumberBox
        Me.txtVariance = New DrateTix.FMerge_NumberBox
        Me.lblVariance = New System.Windows.Forms.Label
        Me.lblBalanCF = New System.Windows.Forms.Label
        Me.lblBalanceBF = New System.Windows.Forms.Label
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.bpnlTrans = New VbPowerPack.BlendPanel
        Me.bpnlIncomeExpenditure = New VbPowerPack.BlendPanel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.bpnlIncDec = New VbPowerPack.BlendPanel
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboMainCat = New DrateTix.FMerge_LookUp
        Me.lblMainCategory = New System.Windows.Forms.Label
        Me.cboSubCat = New DrateTix.FMerge_LookUp
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.lblSubCat = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.lblJournalEntry = New System.Windows.Forms.Label
        Me.txtTotal = New DrateTix.FMerge_NumberBox
        Me.txtReconTotal = New DrateTix.FMerge_NumberBox
        Me.lblEndTotal = New System.Windows.Forms.Label
        Me.txtBeginTotal = New DrateTix.FMerge_NumberBox
        Me.txtEndJournalEntries = New DrateTix.FMerge_NumberBox
        Me.txtEndTotal = New DrateTix.FMerge_NumberBox
        Me.txtOpenDisposal = New DrateTix.FMerge_NumberBox
        Me.lblOpenDisposal = New System.Windows.Forms.Label
        Me.txtBeginDisposal = New DrateTix.FMerge_NumberBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabSOCIEInput.SuspendLayout()
        Me.tabpOCITranx.SuspendLayout()
        Me.bpnlOCITranx.SuspendLayout()
        CType(Me.dgvOCITranx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpSOCIETranx.SuspendLayout()
        Me.bpnlSOCIETranx.SuspendLayout()
        CType(Me.dgvSOCIETranx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpPL.SuspendLayout()
        Me.bpnlPL.SuspendLayout()
        Me.tabpPYAdj.SuspendLayout()
        Me.bpnlPYAdj.SuspendLayout()
        CType(Me.dgvPYAdj, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpTransfer.SuspendLayout()
        Me.bpnlTransfer.SuspendLayout()
        CType(Me.dgvTransferBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTransferTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpReconciliation.SuspendLayout()
        Me.bpnlReconciliation.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(820, 562)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(812, 536)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(812, 536)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboSubCat)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboMainCat)
        Me.bpnlTabPage.Controls.Add(Me.tabSOCIEInput)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Size = New System.Drawing.Size(806, 530)
        Me.bpnlTabPage.TabIndex = 0
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabSOCIEInput, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMainCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSubCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowRecurringMenu = True
        Me.tlbBsForm.Size = New System.Drawing.Size(806, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(820, 562)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "SOCIE Data Entry"
        Me.dgvSummary.AddFormName = "SOCIE Data Entry"
        Me.dgvSummary.DGVTitle = "SOCIE Data Entry"
        Me.dgvSummary.Size = New System.Drawing.Size(806, 530)
        '
        'tabSOCIEInput
        '
        Me.tabSOCIEInput.Controls.Add(Me.tabpOCITranx)
        Me.tabSOCIEInput.Controls.Add(Me.tabpSOCIETranx)
        Me.tabSOCIEInput.Controls.Add(Me.tabpPL)
        Me.tabSOCIEInput.Controls.Add(Me.tabpPYAdj)
        Me.tabSOCIEInput.Controls.Add(Me.tabpTransfer)
        Me.tabSOCIEInput.Controls.Add(Me.tbpReconciliation)
        Me.tabSOCIEInput.Location = New System.Drawing.Point(3, 99)
        Me.tabSOCIEInput.Name = "tabSOCIEInput"
        Me.tabSOCIEInput.SelectedIndex = 0
        Me.tabSOCIEInput.Size = New System.Drawing.Size(800, 425)
        Me.tabSOCIEInput.TabIndex = 11
        Me.tabSOCIEInput.TabStop = False
        '
        'tabpOCITranx
        '
        Me.tabpOCITranx.Controls.Add(Me.bpnlOCITranx)
        Me.tabpOCITranx.Location = New System.Drawing.Point(4, 22)
        Me.tabpOCITranx.Name = "tabpOCITranx"
        Me.tabpOCITranx.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpOCITranx.Size = New System.Drawing.Size(792, 399)
        Me.tabpOCITranx.TabIndex = 0
        Me.tabpOCITranx.Text = "OCI Data (Link)"
        Me.tabpOCITranx.UseVisualStyleBackColor = True
        '
        'bpnlOCITranx
        '
        Me.bpnlOCITranx.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlOCITranx.Controls.Add(Me.llblOCITranx)
        Me.bpnlOCITranx.Controls.Add(Me.txtOCITranxTotal)
        Me.bpnlOCITranx.Controls.Add(Me.lblOCITranxTotal)
        Me.bpnlOCITranx.Controls.Add(Me.dgvOCITranx)
        Me.bpnlOCITranx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlOCITranx.Location = New System.Drawing.Point(3, 3)
        Me.bpnlOCITranx.Name = "bpnlOCITranx"
        Me.bpnlOCITranx.Size = New System.Drawing.Size(786, 393)
        Me.bpnlOCITranx.TabIndex = 0
        '
        'llblOCITranx
        '
        Me.llblOCITranx.AutoSize = True
        Me.llblOCITranx.Location = New System.Drawing.Point(721, 6)
        Me.llblOCITranx.Name = "llblOCITranx"
        Me.llblOCITranx.Size = New System.Drawing.Size(55, 13)
        Me.llblOCITranx.TabIndex = 1
        Me.llblOCITranx.TabStop = True
        Me.llblOCITranx.Text = "Update all"
        '
        'txtOCITranxTotal
        '
        Me.txtOCITranxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtOCITranxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOCITranxTotal.DecimalPoint = 0
        Me.txtOCITranxTotal.Enabled = False
        Me.txtOCITranxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOCITranxTotal.Location = New System.Drawing.Point(622, 355)
        Me.txtOCITranxTotal.Name = "txtOCITranxTotal"
        Me.txtOCITranxTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtOCITranxTotal.TabIndex = 4
        Me.txtOCITranxTotal.TabStop = False
        Me.txtOCITranxTotal.Text = "0"
        Me.txtOCITranxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOCITranxTotal
        '
        Me.lblOCITranxTotal.AutoSize = True
        Me.lblOCITranxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOCITranxTotal.Location = New System.Drawing.Point(583, 358)
        Me.lblOCITranxTotal.Name = "lblOCITranxTotal"
        Me.lblOCITranxTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblOCITranxTotal.TabIndex = 3
        Me.lblOCITranxTotal.Text = "Total"
        '
        'dgvOCITranx
        '
        Me.dgvOCITranx.AllowUserToDeleteRows = False
        Me.dgvOCITranx.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvOCITranx.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvOCITranx.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOCITranx.DataGridContextMenu = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOCITranx.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOCITranx.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvOCITranx.Location = New System.Drawing.Point(0, 22)
        Me.dgvOCITranx.MultiSelect = False
        Me.dgvOCITranx.Name = "dgvOCITranx"
        Me.dgvOCITranx.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvOCITranx.Size = New System.Drawing.Size(786, 330)
        Me.dgvOCITranx.TabIndex = 2
        '
        'tabpSOCIETranx
        '
        Me.tabpSOCIETranx.Controls.Add(Me.bpnlSOCIETranx)
        Me.tabpSOCIETranx.Location = New System.Drawing.Point(4, 22)
        Me.tabpSOCIETranx.Name = "tabpSOCIETranx"
        Me.tabpSOCIETranx.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpSOCIETranx.Size = New System.Drawing.Size(792, 399)
        Me.tabpSOCIETranx.TabIndex = 1
        Me.tabpSOCIETranx.Text = "SOCIE_Tranx"
        Me.tabpSOCIETranx.UseVisualStyleBackColor = True
        '
        'bpnlSOCIETranx
        '
        Me.bpnlSOCIETranx.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlSOCIETranx.Controls.Add(Me.txtSOCIETranxTotal)
        Me.bpnlSOCIETranx.Controls.Add(Me.lblSOCIETranxTotal)
        Me.bpnlSOCIETranx.Controls.Add(Me.dgvSOCIETranx)
        Me.bpnlSOCIETranx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlSOCIETranx.Location = New System.Drawing.Point(3, 3)
        Me.bpnlSOCIETranx.Name = "bpnlSOCIETranx"
        Me.bpnlSOCIETranx.Size = New System.Drawing.Size(786, 393)
        Me.bpnlSOCIETranx.TabIndex = 1
        '
        'txtSOCIETranxTotal
        '
        Me.txtSOCIETranxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSOCIETranxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCIETranxTotal.DecimalPoint = 0
        Me.txtSOCIETranxTotal.Enabled = False
        Me.txtSOCIETranxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCIETranxTotal.Location = New System.Drawing.Point(622, 355)
        Me.txtSOCIETranxTotal.Name = "txtSOCIETranxTotal"
        Me.txtSOCIETranxTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtSOCIETranxTotal.TabIndex = 3
        Me.txtSOCIETranxTotal.TabStop = False
        Me.txtSOCIETranxTotal.Text = "0"
        Me.txtSOCIETranxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOCIETranxTotal
        '
        Me.lblSOCIETranxTotal.AutoSize = True
        Me.lblSOCIETranxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCIETranxTotal.Location = New System.Drawing.Point(583, 358)
        Me.lblSOCIETranxTotal.Name = "lblSOCIETranxTotal"
        Me.lblSOCIETranxTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblSOCIETranxTotal.TabIndex = 2
        Me.lblSOCIETranxTotal.Text = "Total"
        '
        'dgvSOCIETranx
        '
        Me.dgvSOCIETranx.AllowUserToDeleteRows = False
        Me.dgvSOCIETranx.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSOCIETranx.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvSOCIETranx.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSOCIETranx.DataGridContextMenu = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSOCIETranx.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvSOCIETranx.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvSOCIETranx.Location = New System.Drawing.Point(0, 22)
        Me.dgvSOCIETranx.MultiSelect = False
        Me.dgvSOCIETranx.Name = "dgvSOCIETranx"
        Me.dgvSOCIETranx.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSOCIETranx.Size = New System.Drawing.Size(786, 330)
        Me.dgvSOCIETranx.TabIndex = 1
        '
        'tabpPL
        '
        Me.tabpPL.Controls.Add(Me.bpnlPL)
        Me.tabpPL.Location = New System.Drawing.Point(4, 22)
        Me.tabpPL.Name = "tabpPL"
        Me.tabpPL.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpPL.Size = New System.Drawing.Size(792, 399)
        Me.tabpPL.TabIndex = 6
        Me.tabpPL.Text = "Profit/Loss"
        Me.tabpPL.UseVisualStyleBackColor = True
        '
        'bpnlPL
        '
        Me.bpnlPL.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlPL.Controls.Add(Me.lblPLNote)
        Me.bpnlPL.Controls.Add(Me.btnPL)
        Me.bpnlPL.Controls.Add(Me.lblPL)
        Me.bpnlPL.Controls.Add(Me.txtPLTotal)
        Me.bpnlPL.Controls.Add(Me.lblPLHeader)
        Me.bpnlPL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlPL.Location = New System.Drawing.Point(3, 3)
        Me.bpnlPL.Name = "bpnlPL"
        Me.bpnlPL.Size = New System.Drawing.Size(786, 393)
        Me.bpnlPL.TabIndex = 2
        '
        'lblPLNote
        '
        Me.lblPLNote.AutoSize = True
        Me.lblPLNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPLNote.ForeColor = System.Drawing.Color.Red
        Me.lblPLNote.Location = New System.Drawing.Point(27, 114)
        Me.lblPLNote.Name = "lblPLNote"
        Me.lblPLNote.Size = New System.Drawing.Size(678, 15)
        Me.lblPLNote.TabIndex = 5
        Me.lblPLNote.Text = "Important notice: Only applicable to SOCIE Sub Category which are define in SOCIE" & _
            " System Tranx Setting"
        '
        'btnPL
        '
        Me.btnPL.Location = New System.Drawing.Point(705, 55)
        Me.btnPL.Name = "btnPL"
        Me.btnPL.Size = New System.Drawing.Size(75, 23)
        Me.btnPL.TabIndex = 4
        Me.btnPL.Text = "Update"
        Me.btnPL.UseVisualStyleBackColor = True
        '
        'lblPL
        '
        Me.lblPL.AutoSize = True
        Me.lblPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPL.Location = New System.Drawing.Point(27, 47)
        Me.lblPL.Name = "lblPL"
        Me.lblPL.Size = New System.Drawing.Size(138, 30)
        Me.lblPL.TabIndex = 2
        Me.lblPL.Text = "Profit/Loss for the Year / " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NCI's share of results"
        '
        'txtPLTotal
        '
        Me.txtPLTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPLTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPLTotal.DecimalPoint = 0
        Me.txtPLTotal.Enabled = False
        Me.txtPLTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLTotal.Location = New System.Drawing.Point(586, 56)
        Me.txtPLTotal.Name = "txtPLTotal"
        Me.txtPLTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtPLTotal.TabIndex = 3
        Me.txtPLTotal.TabStop = False
        Me.txtPLTotal.Text = "0"
        Me.txtPLTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPLHeader
        '
        Me.lblPLHeader.AutoSize = True
        Me.lblPLHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPLHeader.Location = New System.Drawing.Point(607, 33)
        Me.lblPLHeader.Name = "lblPLHeader"
        Me.lblPLHeader.Size = New System.Drawing.Size(72, 15)
        Me.lblPLHeader.TabIndex = 1
        Me.lblPLHeader.Text = "Profit/(Loss)"
        '
        'tabpPYAdj
        '
        Me.tabpPYAdj.Controls.Add(Me.bpnlPYAdj)
        Me.tabpPYAdj.Location = New System.Drawing.Point(4, 22)
        Me.tabpPYAdj.Name = "tabpPYAdj"
        Me.tabpPYAdj.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpPYAdj.Size = New System.Drawing.Size(792, 399)
        Me.tabpPYAdj.TabIndex = 2
        Me.tabpPYAdj.Text = "PY Adj"
        Me.tabpPYAdj.UseVisualStyleBackColor = True
        '
        'bpnlPYAdj
        '
        Me.bpnlPYAdj.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlPYAdj.Controls.Add(Me.txtPYAdjBFTotal)
        Me.bpnlPYAdj.Controls.Add(Me.txtPYAdjTotal)
        Me.bpnlPYAdj.Controls.Add(Me.lblPYAdjTotal)
        Me.bpnlPYAdj.Controls.Add(Me.dgvPYAdj)
        Me.bpnlPYAdj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlPYAdj.Location = New System.Drawing.Point(3, 3)
        Me.bpnlPYAdj.Name = "bpnlPYAdj"
        Me.bpnlPYAdj.Size = New System.Drawing.Size(786, 393)
        Me.bpnlPYAdj.TabIndex = 1
        '
        'txtPYAdjBFTotal
        '
        Me.txtPYAdjBFTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPYAdjBFTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPYAdjBFTotal.DecimalPoint = 0
        Me.txtPYAdjBFTotal.Enabled = False
        Me.txtPYAdjBFTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPYAdjBFTotal.Location = New System.Drawing.Point(382, 355)
        Me.txtPYAdjBFTotal.Name = "txtPYAdjBFTotal"
        Me.txtPYAdjBFTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtPYAdjBFTotal.TabIndex = 2
        Me.txtPYAdjBFTotal.TabStop = False
        Me.txtPYAdjBFTotal.Text = "0"
        Me.txtPYAdjBFTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPYAdjBFTotal.Visible = False
        '
        'txtPYAdjTotal
        '
        Me.txtPYAdjTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPYAdjTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPYAdjTotal.DecimalPoint = 0
        Me.txtPYAdjTotal.Enabled = False
        Me.txtPYAdjTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPYAdjTotal.Location = New System.Drawing.Point(622, 355)
        Me.txtPYAdjTotal.Name = "txtPYAdjTotal"
        Me.txtPYAdjTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtPYAdjTotal.TabIndex = 4
        Me.txtPYAdjTotal.TabStop = False
        Me.txtPYAdjTotal.Text = "0"
        Me.txtPYAdjTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPYAdjTotal
        '
        Me.lblPYAdjTotal.AutoSize = True
        Me.lblPYAdjTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPYAdjTotal.Location = New System.Drawing.Point(583, 358)
        Me.lblPYAdjTotal.Name = "lblPYAdjTotal"
        Me.lblPYAdjTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblPYAdjTotal.TabIndex = 3
        Me.lblPYAdjTotal.Text = "Total"
        '
        'dgvPYAdj
        '
        Me.dgvPYAdj.AllowUserToDeleteRows = False
        Me.dgvPYAdj.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPYAdj.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvPYAdj.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPYAdj.DataGridContextMenu = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPYAdj.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvPYAdj.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvPYAdj.Location = New System.Drawing.Point(0, 22)
        Me.dgvPYAdj.MultiSelect = False
        Me.dgvPYAdj.Name = "dgvPYAdj"
        Me.dgvPYAdj.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvPYAdj.Size = New System.Drawing.Size(786, 330)
        Me.dgvPYAdj.TabIndex = 1
        '
        'tabpTransfer
        '
        Me.tabpTransfer.Controls.Add(Me.bpnlTransfer)
        Me.tabpTransfer.Location = New System.Drawing.Point(4, 22)
        Me.tabpTransfer.Name = "tabpTransfer"
        Me.tabpTransfer.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpTransfer.Size = New System.Drawing.Size(792, 399)
        Me.tabpTransfer.TabIndex = 5
        Me.tabpTransfer.Text = "Transfer"
        Me.tabpTransfer.UseVisualStyleBackColor = True
        '
        'bpnlTransfer
        '
        Me.bpnlTransfer.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTransfer.Controls.Add(Me.lblTransferCoressponding)
        Me.bpnlTransfer.Controls.Add(Me.btnTransferClearPost)
        Me.bpnlTransfer.Controls.Add(Me.btnTransfer)
        Me.bpnlTransfer.Controls.Add(Me.dgvTransferBottom)
        Me.bpnlTransfer.Controls.Add(Me.lblTransferData)
        Me.bpnlTransfer.Controls.Add(Me.txtTransferTotal)
        Me.bpnlTransfer.Controls.Add(Me.lblTransferTotal)
        Me.bpnlTransfer.Controls.Add(Me.dgvTransferTop)
        Me.bpnlTransfer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTransfer.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTransfer.Name = "bpnlTransfer"
        Me.bpnlTransfer.Size = New System.Drawing.Size(786, 393)
        Me.bpnlTransfer.TabIndex = 0
        '
        'lblTransferCoressponding
        '
        Me.lblTransferCoressponding.AutoSize = True
        Me.lblTransferCoressponding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransferCoressponding.Location = New System.Drawing.Point(10, 212)
        Me.lblTransferCoressponding.Name = "lblTransferCoressponding"
        Me.lblTransferCoressponding.Size = New System.Drawing.Size(118, 15)
        Me.lblTransferCoressponding.TabIndex = 5
        Me.lblTransferCoressponding.Text = "Corresponding Entry"
        '
        'btnTransferClearPost
        '
        Me.btnTransferClearPost.Location = New System.Drawing.Point(597, 204)
        Me.btnTransferClearPost.Name = "btnTransferClearPost"
        Me.btnTransferClearPost.Size = New System.Drawing.Size(95, 23)
        Me.btnTransferClearPost.TabIndex = 6
        Me.btnTransferClearPost.Text = "Clear && Post all"
        Me.btnTransferClearPost.UseVisualStyleBackColor = True
        '
        'btnTransfer
        '
        Me.btnTransfer.Location = New System.Drawing.Point(698, 204)
        Me.btnTransfer.Name = "btnTransfer"
        Me.btnTransfer.Size = New System.Drawing.Size(75, 23)
        Me.btnTransfer.TabIndex = 7
        Me.btnTransfer.Text = "Post all"
        Me.btnTransfer.UseVisualStyleBackColor = True
        '
        'dgvTransferBottom
        '
        Me.dgvTransferBottom.AllowUserToAddRows = False
        Me.dgvTransferBottom.AllowUserToDeleteRows = False
        Me.dgvTransferBottom.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTransferBottom.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvTransferBottom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTransferBottom.DataGridContextMenu = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTransferBottom.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvTransferBottom.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTransferBottom.Location = New System.Drawing.Point(0, 234)
        Me.dgvTransferBottom.MultiSelect = False
        Me.dgvTransferBottom.Name = "dgvTransferBottom"
        Me.dgvTransferBottom.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTransferBottom.Size = New System.Drawing.Size(786, 150)
        Me.dgvTransferBottom.TabIndex = 8
        '
        'lblTransferData
        '
        Me.lblTransferData.AutoSize = True
        Me.lblTransferData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransferData.Location = New System.Drawing.Point(10, 4)
        Me.lblTransferData.Name = "lblTransferData"
        Me.lblTransferData.Size = New System.Drawing.Size(33, 15)
        Me.lblTransferData.TabIndex = 1
        Me.lblTransferData.Text = "Data"
        '
        'txtTransferTotal
        '
        Me.txtTransferTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTransferTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTransferTotal.DecimalPoint = 0
        Me.txtTransferTotal.Enabled = False
        Me.txtTransferTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTransferTotal.Location = New System.Drawing.Point(622, 177)
        Me.txtTransferTotal.Name = "txtTransferTotal"
        Me.txtTransferTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtTransferTotal.TabIndex = 4
        Me.txtTransferTotal.TabStop = False
        Me.txtTransferTotal.Text = "0"
        Me.txtTransferTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTransferTotal
        '
        Me.lblTransferTotal.AutoSize = True
        Me.lblTransferTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransferTotal.Location = New System.Drawing.Point(500, 180)
        Me.lblTransferTotal.Name = "lblTransferTotal"
        Me.lblTransferTotal.Size = New System.Drawing.Size(110, 15)
        Me.lblTransferTotal.TabIndex = 3
        Me.lblTransferTotal.Text = "Net amount (Dr)/Cr"
        '
        'dgvTransferTop
        '
        Me.dgvTransferTop.AllowUserToDeleteRows = False
        Me.dgvTransferTop.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTransferTop.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvTransferTop.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTransferTop.DataGridContextMenu = True
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTransferTop.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvTransferTop.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTransferTop.Location = New System.Drawing.Point(0, 22)
        Me.dgvTransferTop.MultiSelect = False
        Me.dgvTransferTop.Name = "dgvTransferTop"
        Me.dgvTransferTop.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTransferTop.Size = New System.Drawing.Size(786, 150)
        Me.dgvTransferTop.TabIndex = 2
        '
        'tbpReconciliation
        '
        Me.tbpReconciliation.Controls.Add(Me.bpnlReconciliation)
        Me.tbpReconciliation.Location = New System.Drawing.Point(4, 22)
        Me.tbpReconciliation.Name = "tbpReconciliation"
        Me.tbpReconciliation.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpReconciliation.Size = New System.Drawing.Size(792, 399)
        Me.tbpReconciliation.TabIndex = 3
        Me.tbpReconciliation.Text = "Reconciliation"
        Me.tbpReconciliation.UseVisualStyleBackColor = True
        '
        'bpnlReconciliation
        '
        Me.bpnlReconciliation.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationTotal)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalReconciliation)
        Me.bpnlReconciliation.Controls.Add(Me.lblTransferSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblTotalTransfer)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalTransfer)
        Me.bpnlReconciliation.Controls.Add(Me.lblPLSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblSOCIETranxSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblOCITranxSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblPYAdjSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblAdjustmentSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblTotalPL)
        Me.bpnlReconciliation.Controls.Add(Me.lblTotalSOCIETranx)
        Me.bpnlReconciliation.Controls.Add(Me.lblTotalOCITranx)
        Me.bpnlReconciliation.Controls.Add(Me.lblTotalPYAdj)
        Me.bpnlReconciliation.Controls.Add(Me.lblTotalAdjustment)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalPL)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalSOCIETranx)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalOCITranx)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalPYAdj)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalAdjustment)
        Me.bpnlReconciliation.Controls.Add(Me.txtBalanceCF)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexCurrentJournalEntries)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexReconTotal)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexVariance)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexTBEndPeriod)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexJournalEntries)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalBalBF)
        Me.bpnlReconciliation.Controls.Add(Me.txtVariance)
        Me.bpnlReconciliation.Controls.Add(Me.lblVariance)
        Me.bpnlReconciliation.Controls.Add(Me.lblBalanCF)
        Me.bpnlReconciliation.Controls.Add(Me.lblBalanceBF)
        Me.bpnlReconciliation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlReconciliation.Location = New System.Drawing.Point(3, 3)
        Me.bpnlReconciliation.Name = "bpnlReconciliation"
        Me.bpnlReconciliation.Size = New System.Drawing.Size(786, 393)
        Me.bpnlReconciliation.TabIndex = 2
        '
        'lblReconciliationSign
        '
        Me.lblReconciliationSign.AutoSize = True
        Me.lblReconciliationSign.Location = New System.Drawing.Point(620, 220)
        Me.lblReconciliationSign.Name = "lblReconciliationSign"
        Me.lblReconciliationSign.Size = New System.Drawing.Size(13, 13)
        Me.lblReconciliationSign.TabIndex = 22
        Me.lblReconciliationSign.Text = "="
        '
        'lblReconciliationTotal
        '
        Me.lblReconciliationTotal.AutoSize = True
        Me.lblReconciliationTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReconciliationTotal.Location = New System.Drawing.Point(12, 218)
        Me.lblReconciliationTotal.Name = "lblReconciliationTotal"
        Me.lblReconciliationTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblReconciliationTotal.TabIndex = 21
        Me.lblReconciliationTotal.Text = "Total"
        '
        'txtTotalReconciliation
        '
        Me.txtTotalReconciliation.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalReconciliation.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalReconciliation.DecimalPoint = 0
        Me.txtTotalReconciliation.Enabled = False
        Me.txtTotalReconciliation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalReconciliation.Location = New System.Drawing.Point(642, 215)
        Me.txtTotalReconciliation.Name = "txtTotalReconciliation"
        Me.txtTotalReconciliation.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalReconciliation.TabIndex = 23
        Me.txtTotalReconciliation.TabStop = False
        Me.txtTotalReconciliation.Text = "0"
        Me.txtTotalReconciliation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTransferSign
        '
        Me.lblTransferSign.AutoSize = True
        Me.lblTransferSign.Location = New System.Drawing.Point(620, 193)
        Me.lblTransferSign.Name = "lblTransferSign"
        Me.lblTransferSign.Size = New System.Drawing.Size(13, 13)
        Me.lblTransferSign.TabIndex = 19
        Me.lblTransferSign.Text = "+"
        '
        'lblTotalTransfer
        '
        Me.lblTotalTransfer.AutoSize = True
        Me.lblTotalTransfer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalTransfer.Location = New System.Drawing.Point(12, 191)
        Me.lblTotalTransfer.Name = "lblTotalTransfer"
        Me.lblTotalTransfer.Size = New System.Drawing.Size(95, 15)
        Me.lblTotalTransfer.TabIndex = 18
        Me.lblTotalTransfer.Text = "Total of Transfer"
        '
        'txtTotalTransfer
        '
        Me.txtTotalTransfer.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalTransfer.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalTransfer.DecimalPoint = 0
        Me.txtTotalTransfer.Enabled = False
        Me.txtTotalTransfer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalTransfer.Location = New System.Drawing.Point(642, 188)
        Me.txtTotalTransfer.Name = "txtTotalTransfer"
        Me.txtTotalTransfer.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalTransfer.TabIndex = 20
        Me.txtTotalTransfer.TabStop = False
        Me.txtTotalTransfer.Text = "0"
        Me.txtTotalTransfer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPLSign
        '
        Me.lblPLSign.AutoSize = True
        Me.lblPLSign.Location = New System.Drawing.Point(620, 166)
        Me.lblPLSign.Name = "lblPLSign"
        Me.lblPLSign.Size = New System.Drawing.Size(13, 13)
        Me.lblPLSign.TabIndex = 16
        Me.lblPLSign.Text = "+"
        '
        'lblSOCIETranxSign
        '
        Me.lblSOCIETranxSign.AutoSize = True
        Me.lblSOCIETranxSign.Location = New System.Drawing.Point(620, 138)
        Me.lblSOCIETranxSign.Name = "lblSOCIETranxSign"
        Me.lblSOCIETranxSign.Size = New System.Drawing.Size(13, 13)
        Me.lblSOCIETranxSign.TabIndex = 13
        Me.lblSOCIETranxSign.Text = "+"
        '
        'lblOCITranxSign
        '
        Me.lblOCITranxSign.AutoSize = True
        Me.lblOCITranxSign.Location = New System.Drawing.Point(620, 112)
        Me.lblOCITranxSign.Name = "lblOCITranxSign"
        Me.lblOCITranxSign.Size = New System.Drawing.Size(13, 13)
        Me.lblOCITranxSign.TabIndex = 10
        Me.lblOCITranxSign.Text = "+"
        '
        'lblPYAdjSign
        '
        Me.lblPYAdjSign.AutoSize = True
        Me.lblPYAdjSign.Location = New System.Drawing.Point(620, 84)
        Me.lblPYAdjSign.Name = "lblPYAdjSign"
        Me.lblPYAdjSign.Size = New System.Drawing.Size(13, 13)
        Me.lblPYAdjSign.TabIndex = 7
        Me.lblPYAdjSign.Text = "+"
        '
        'lblAdjustmentSign
        '
        Me.lblAdjustmentSign.AutoSize = True
        Me.lblAdjustmentSign.Location = New System.Drawing.Point(620, 57)
        Me.lblAdjustmentSign.Name = "lblAdjustmentSign"
        Me.lblAdjustmentSign.Size = New System.Drawing.Size(13, 13)
        Me.lblAdjustmentSign.TabIndex = 4
        Me.lblAdjustmentSign.Text = "+"
        '
        'lblTotalPL
        '
        Me.lblTotalPL.AutoSize = True
        Me.lblTotalPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPL.Location = New System.Drawing.Point(12, 164)
        Me.lblTotalPL.Name = "lblTotalPL"
        Me.lblTotalPL.Size = New System.Drawing.Size(107, 15)
        Me.lblTotalPL.TabIndex = 15
        Me.lblTotalPL.Text = "Total of Profit/Loss"
        '
        'lblTotalSOCIETranx
        '
        Me.lblTotalSOCIETranx.AutoSize = True
        Me.lblTotalSOCIETranx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalSOCIETranx.Location = New System.Drawing.Point(12, 137)
        Me.lblTotalSOCIETranx.Name = "lblTotalSOCIETranx"
        Me.lblTotalSOCIETranx.Size = New System.Drawing.Size(120, 15)
        Me.lblTotalSOCIETranx.TabIndex = 12
        Me.lblTotalSOCIETranx.Text = "Total of SOCIE Tranx"
        '
        'lblTotalOCITranx
        '
        Me.lblTotalOCITranx.AutoSize = True
        Me.lblTotalOCITranx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalOCITranx.Location = New System.Drawing.Point(12, 110)
        Me.lblTotalOCITranx.Name = "lblTotalOCITranx"
        Me.lblTotalOCITranx.Size = New System.Drawing.Size(104, 15)
        Me.lblTotalOCITranx.TabIndex = 9
        Me.lblTotalOCITranx.Text = "Total of OCI Tranx"
        '
        'lblTotalPYAdj
        '
        Me.lblTotalPYAdj.AutoSize = True
        Me.lblTotalPYAdj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPYAdj.Location = New System.Drawing.Point(12, 84)
        Me.lblTotalPYAdj.Name = "lblTotalPYAdj"
        Me.lblTotalPYAdj.Size = New System.Drawing.Size(85, 15)
        Me.lblTotalPYAdj.TabIndex = 6
        Me.lblTotalPYAdj.Text = "Total of PY Adj"
        '
        'lblTotalAdjustment
        '
        Me.lblTotalAdjustment.AutoSize = True
        Me.lblTotalAdjustment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalAdjustment.Location = New System.Drawing.Point(12, 56)
        Me.lblTotalAdjustment.Name = "lblTotalAdjustment"
        Me.lblTotalAdjustment.Size = New System.Drawing.Size(68, 15)
        Me.lblTotalAdjustment.TabIndex = 3
        Me.lblTotalAdjustment.Text = "Adjustment"
        '
        'txtTotalPL
        '
        Me.txtTotalPL.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalPL.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalPL.DecimalPoint = 0
        Me.txtTotalPL.Enabled = False
        Me.txtTotalPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalPL.Location = New System.Drawing.Point(642, 161)
        Me.txtTotalPL.Name = "txtTotalPL"
        Me.txtTotalPL.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalPL.TabIndex = 17
        Me.txtTotalPL.TabStop = False
        Me.txtTotalPL.Text = "0"
        Me.txtTotalPL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalSOCIETranx
        '
        Me.txtTotalSOCIETranx.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalSOCIETranx.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalSOCIETranx.DecimalPoint = 0
        Me.txtTotalSOCIETranx.Enabled = False
        Me.txtTotalSOCIETranx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalSOCIETranx.Location = New System.Drawing.Point(642, 134)
        Me.txtTotalSOCIETranx.Name = "txtTotalSOCIETranx"
        Me.txtTotalSOCIETranx.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalSOCIETranx.TabIndex = 14
        Me.txtTotalSOCIETranx.TabStop = False
        Me.txtTotalSOCIETranx.Text = "0"
        Me.txtTotalSOCIETranx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalOCITranx
        '
        Me.txtTotalOCITranx.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalOCITranx.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalOCITranx.DecimalPoint = 0
        Me.txtTotalOCITranx.Enabled = False
        Me.txtTotalOCITranx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalOCITranx.Location = New System.Drawing.Point(642, 107)
        Me.txtTotalOCITranx.Name = "txtTotalOCITranx"
        Me.txtTotalOCITranx.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalOCITranx.TabIndex = 11
        Me.txtTotalOCITranx.TabStop = False
        Me.txtTotalOCITranx.Text = "0"
        Me.txtTotalOCITranx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalPYAdj
        '
        Me.txtTotalPYAdj.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalPYAdj.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalPYAdj.DecimalPoint = 0
        Me.txtTotalPYAdj.Enabled = False
        Me.txtTotalPYAdj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalPYAdj.Location = New System.Drawing.Point(642, 80)
        Me.txtTotalPYAdj.Name = "txtTotalPYAdj"
        Me.txtTotalPYAdj.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalPYAdj.TabIndex = 8
        Me.txtTotalPYAdj.TabStop = False
        Me.txtTotalPYAdj.Text = "0"
        Me.txtTotalPYAdj.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalAdjustment
        '
        Me.txtTotalAdjustment.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalAdjustment.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalAdjustment.DecimalPoint = 0
        Me.txtTotalAdjustment.Enabled = False
        Me.txtTotalAdjustment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAdjustment.Location = New System.Drawing.Point(642, 53)
        Me.txtTotalAdjustment.Name = "txtTotalAdjustment"
        Me.txtTotalAdjustment.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalAdjustment.TabIndex = 5
        Me.txtTotalAdjustment.TabStop = False
        Me.txtTotalAdjustment.Text = "0"
        Me.txtTotalAdjustment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBalanceCF
        '
        Me.txtBalanceCF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtBalanceCF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtBalanceCF.DecimalPoint = 0
        Me.txtBalanceCF.Enabled = False
        Me.txtBalanceCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBalanceCF.Location = New System.Drawing.Point(642, 257)
        Me.txtBalanceCF.Name = "txtBalanceCF"
        Me.txtBalanceCF.Size = New System.Drawing.Size(114, 21)
        Me.txtBalanceCF.TabIndex = 25
        Me.txtBalanceCF.TabStop = False
        Me.txtBalanceCF.Text = "0"
        Me.txtBalanceCF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtForexCurrentJournalEntries
        '
        Me.txtForexCurrentJournalEntries.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtForexCurrentJournalEntries.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtForexCurrentJournalEntries.DecimalPoint = 0
        Me.txtForexCurrentJournalEntries.Enabled = False
        Me.txtForexCurrentJournalEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForexCurrentJournalEntries.Location = New System.Drawing.Point(574, 568)
        Me.txtForexCurrentJournalEntries.Name = "txtForexCurrentJournalEntries"
        Me.txtForexCurrentJournalEntries.Size = New System.Drawing.Size(114, 21)
        Me.txtForexCurrentJournalEntries.TabIndex = 15
        Me.txtForexCurrentJournalEntries.Text = "0"
        Me.txtForexCurrentJournalEntries.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtForexCurrentJournalEntries.Visible = False
        '
        'txtForexReconTotal
        '
        Me.txtForexReconTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtForexReconTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtForexReconTotal.DecimalPoint = 0
        Me.txtForexReconTotal.Enabled = False
        Me.txtForexReconTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForexReconTotal.Location = New System.Drawing.Point(339, 568)
        Me.txtForexReconTotal.Name = "txtForexReconTotal"
        Me.txtForexReconTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtForexReconTotal.TabIndex = 9
        Me.txtForexReconTotal.Text = "0"
        Me.txtForexReconTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtForexReconTotal.Visible = False
        '
        'txtForexVariance
        '
        Me.txtForexVariance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtForexVariance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtForexVariance.DecimalPoint = 0
        Me.txtForexVariance.Enabled = False
        Me.txtForexVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForexVariance.Location = New System.Drawing.Point(574, 592)
        Me.txtForexVariance.Name = "txtForexVariance"
        Me.txtForexVariance.Size = New System.Drawing.Size(114, 21)
        Me.txtForexVariance.TabIndex = 18
        Me.txtForexVariance.Text = "0"
        Me.txtForexVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtForexVariance.Visible = False
        '
        'txtForexTBEndPeriod
        '
        Me.txtForexTBEndPeriod.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtForexTBEndPeriod.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtForexTBEndPeriod.DecimalPoint = 0
        Me.txtForexTBEndPeriod.Enabled = False
        Me.txtForexTBEndPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForexTBEndPeriod.Location = New System.Drawing.Point(339, 595)
        Me.txtForexTBEndPeriod.Name = "txtForexTBEndPeriod"
        Me.txtForexTBEndPeriod.Size = New System.Drawing.Size(114, 21)
        Me.txtForexTBEndPeriod.TabIndex = 12
        Me.txtForexTBEndPeriod.Text = "0"
        Me.txtForexTBEndPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtForexTBEndPeriod.Visible = False
        '
        'txtForexJournalEntries
        '
        Me.txtForexJournalEntries.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtForexJournalEntries.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtForexJournalEntries.DecimalPoint = 0
        Me.txtForexJournalEntries.Enabled = False
        Me.txtForexJournalEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForexJournalEntries.Location = New System.Drawing.Point(124, 592)
        Me.txtForexJournalEntries.Name = "txtForexJournalEntries"
        Me.txtForexJournalEntries.Size = New System.Drawing.Size(114, 21)
        Me.txtForexJournalEntries.TabIndex = 5
        Me.txtForexJournalEntries.Text = "0"
        Me.txtForexJournalEntries.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtForexJournalEntries.Visible = False
        '
        'txtTotalBalBF
        '
        Me.txtTotalBalBF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalBalBF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalBalBF.DecimalPoint = 0
        Me.txtTotalBalBF.Enabled = False
        Me.txtTotalBalBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalBalBF.Location = New System.Drawing.Point(642, 25)
        Me.txtTotalBalBF.Name = "txtTotalBalBF"
        Me.txtTotalBalBF.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalBalBF.TabIndex = 2
        Me.txtTotalBalBF.TabStop = False
        Me.txtTotalBalBF.Text = "0"
        Me.txtTotalBalBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtVariance
        '
        Me.txtVariance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtVariance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtVariance.DecimalPoint = 0
        Me.txtVariance.Enabled = False
        Me.txtVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariance.Location = New System.Drawing.Point(642, 284)
        Me.txtVariance.Name = "txtVariance"
        Me.txtVariance.Size = New System.Drawing.Size(114, 21)
        Me.txtVariance.TabIndex = 27
        Me.txtVariance.TabStop = False
        Me.txtVariance.Text = "0"
        Me.txtVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVariance
        '
        Me.lblVariance.AutoSize = True
        Me.lblVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVariance.Location = New System.Drawing.Point(12, 287)
        Me.lblVariance.Name = "lblVariance"
        Me.lblVariance.Size = New System.Drawing.Size(55, 15)
        Me.lblVariance.TabIndex = 26
        Me.lblVariance.Text = "Variance"
        '
        'lblBalanCF
        '
        Me.lblBalanCF.AutoSize = True
        Me.lblBalanCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBalanCF.Location = New System.Drawing.Point(12, 260)
        Me.lblBalanCF.Name = "lblBalanCF"
        Me.lblBalanCF.Size = New System.Drawing.Size(73, 15)
        Me.lblBalanCF.TabIndex = 24
        Me.lblBalanCF.Text = "Balance C/F"
        '
        'lblBalanceBF
        '
        Me.lblBalanceBF.AutoSize = True
        Me.lblBalanceBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBalanceBF.Location = New System.Drawing.Point(12, 28)
        Me.lblBalanceBF.Name = "lblBalanceBF"
        Me.lblBalanceBF.Size = New System.Drawing.Size(73, 15)
        Me.lblBalanceBF.TabIndex = 1
        Me.lblBalanceBF.Text = "Balance B/F"
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Location = New System.Drawing.Point(2, 3)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(861, 587)
        Me.BlendPanel4.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.BlendPanel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(864, 592)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'bpnlTrans
        '
        Me.bpnlTrans.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTrans.Location = New System.Drawing.Point(2, 0)
        Me.bpnlTrans.Name = "bpnlTrans"
        Me.bpnlTrans.Size = New System.Drawing.Size(861, 587)
        Me.bpnlTrans.TabIndex = 1
        '
        'bpnlIncomeExpenditure
        '
        Me.bpnlIncomeExpenditure.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlIncomeExpenditure.Location = New System.Drawing.Point(2, 3)
        Me.bpnlIncomeExpenditure.Name = "bpnlIncomeExpenditure"
        Me.bpnlIncomeExpenditure.Size = New System.Drawing.Size(861, 587)
        Me.bpnlIncomeExpenditure.TabIndex = 1
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Location = New System.Drawing.Point(2, 3)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(861, 587)
        Me.BlendPanel6.TabIndex = 2
        '
        'bpnlIncDec
        '
        Me.bpnlIncDec.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlIncDec.Location = New System.Drawing.Point(2, 3)
        Me.bpnlIncDec.Name = "bpnlIncDec"
        Me.bpnlIncDec.Size = New System.Drawing.Size(861, 587)
        Me.bpnlIncDec.TabIndex = 1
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
        Me.cboEntity.Location = New System.Drawing.Point(500, 50)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(227, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 6
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(407, 52)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = "Group"
        Me.cboGroup.AddFormName = "M_Entity"
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = "ObreRix"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(106, 50)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(227, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 4
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(11, 52)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 3
        Me.lblGroup.Text = "Group"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(106, 28)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(227, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 2
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(11, 30)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 1
        Me.lblPeriod.Text = "Period"
        '
        'cboMainCat
        '
        Me.cboMainCat.AddFormDescription = "SOCIE Main Category Setup"
        Me.cboMainCat.AddFormName = "M_SOCIE_MainCategory"
        Me.cboMainCat.AllowTextValidating = True
        Me.cboMainCat.assemblyName = "ValsaNo"
        Me.cboMainCat.BackColor = System.Drawing.Color.Transparent
        Me.cboMainCat.ConnectionString = Nothing
        Me.cboMainCat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMainCat.DecimalPoint = 0
        Me.cboMainCat.IncludeField = Nothing
        Me.cboMainCat.IncludeID = False
        Me.cboMainCat.Location = New System.Drawing.Point(106, 72)
        Me.cboMainCat.LookupDataBinding = Nothing
        Me.cboMainCat.MaxLength = Nothing
        Me.cboMainCat.Name = "cboMainCat"
        Me.cboMainCat.OrderBy = Nothing
        Me.cboMainCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMainCat.ReturnValue = Nothing
        Me.cboMainCat.RowsPerPage = 0
        Me.cboMainCat.SetQuerry = Nothing
        Me.cboMainCat.Size = New System.Drawing.Size(227, 21)
        Me.cboMainCat.StarRankingField = Nothing
        Me.cboMainCat.TabIndex = 8
        Me.cboMainCat.WhereClause = Nothing
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainCategory.Location = New System.Drawing.Point(11, 74)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(86, 15)
        Me.lblMainCategory.TabIndex = 7
        Me.lblMainCategory.Text = "Main Category"
        '
        'cboSubCat
        '
        Me.cboSubCat.AddFormDescription = "SOCIE Sub Category Setup"
        Me.cboSubCat.AddFormName = "M_SOCIE_SubCategory"
        Me.cboSubCat.AllowTextValidating = True
        Me.cboSubCat.assemblyName = "ValsaNo"
        Me.cboSubCat.BackColor = System.Drawing.Color.Transparent
        Me.cboSubCat.ConnectionString = Nothing
        Me.cboSubCat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSubCat.DecimalPoint = 0
        Me.cboSubCat.IncludeField = Nothing
        Me.cboSubCat.IncludeID = False
        Me.cboSubCat.Location = New System.Drawing.Point(500, 72)
        Me.cboSubCat.LookupDataBinding = Nothing
        Me.cboSubCat.MaxLength = Nothing
        Me.cboSubCat.Name = "cboSubCat"
        Me.cboSubCat.OrderBy = Nothing
        Me.cboSubCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCat.ReturnValue = Nothing
        Me.cboSubCat.RowsPerPage = 0
        Me.cboSubCat.SetQuerry = Nothing
        Me.cboSubCat.Size = New System.Drawing.Size(227, 21)
        Me.cboSubCat.StarRankingField = Nothing
        Me.cboSubCat.TabIndex = 10
        Me.cboSubCat.WhereClause = Nothing
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCategory.Location = New System.Drawing.Point(407, 74)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(80, 15)
        Me.lblSubCategory.TabIndex = 9
        Me.lblSubCategory.Text = "Sub Category"
        '
        'lblSubCat
        '
        Me.lblSubCat.AutoSize = True
        Me.lblSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCat.Location = New System.Drawing.Point(404, 113)
        Me.lblSubCat.Name = "lblSubCat"
        Me.lblSubCat.Size = New System.Drawing.Size(80, 15)
        Me.lblSubCat.TabIndex = 114
        Me.lblSubCat.Text = "Sub Category"
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(617, 380)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 98
        Me.lblTotal.Text = "Total"
        '
        'lblJournalEntry
        '
        Me.lblJournalEntry.AutoSize = True
        Me.lblJournalEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournalEntry.Location = New System.Drawing.Point(16, 29)
        Me.lblJournalEntry.Name = "lblJournalEntry"
        Me.lblJournalEntry.Size = New System.Drawing.Size(89, 15)
        Me.lblJournalEntry.TabIndex = 107
        Me.lblJournalEntry.Text = "Journal Entries"
        '
        'txtTotal
        '
        Me.txtTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotal.DecimalPoint = 0
        Me.txtTotal.Enabled = False
        Me.txtTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal.Location = New System.Drawing.Point(651, 288)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtTotal.TabIndex = 114
        Me.txtTotal.Text = "0"
        Me.txtTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtReconTotal
        '
        Me.txtReconTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtReconTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtReconTotal.DecimalPoint = 0
        Me.txtReconTotal.Enabled = False
        Me.txtReconTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReconTotal.Location = New System.Drawing.Point(573, 46)
        Me.txtReconTotal.Name = "txtReconTotal"
        Me.txtReconTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtReconTotal.TabIndex = 10
        Me.txtReconTotal.Text = "0"
        Me.txtReconTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEndTotal
        '
        Me.lblEndTotal.AutoSize = True
        Me.lblEndTotal.Location = New System.Drawing.Point(574, 319)
        Me.lblEndTotal.Name = "lblEndTotal"
        Me.lblEndTotal.Size = New System.Drawing.Size(31, 13)
        Me.lblEndTotal.TabIndex = 127
        Me.lblEndTotal.Text = "Total"
        '
        'txtBeginTotal
        '
        Me.txtBeginTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtBeginTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtBeginTotal.DecimalPoint = 0
        Me.txtBeginTotal.Enabled = False
        Me.txtBeginTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeginTotal.Location = New System.Drawing.Point(573, 46)
        Me.txtBeginTotal.Name = "txtBeginTotal"
        Me.txtBeginTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtBeginTotal.TabIndex = 10
        Me.txtBeginTotal.Text = "0"
        Me.txtBeginTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEndJournalEntries
        '
        Me.txtEndJournalEntries.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtEndJournalEntries.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEndJournalEntries.DecimalPoint = 0
        Me.txtEndJournalEntries.Enabled = False
        Me.txtEndJournalEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEndJournalEntries.Location = New System.Drawing.Point(207, 337)
        Me.txtEndJournalEntries.Name = "txtEndJournalEntries"
        Me.txtEndJournalEntries.Size = New System.Drawing.Size(114, 21)
        Me.txtEndJournalEntries.TabIndex = 16
        Me.txtEndJournalEntries.Text = "0"
        Me.txtEndJournalEntries.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEndTotal
        '
        Me.txtEndTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtEndTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEndTotal.DecimalPoint = 0
        Me.txtEndTotal.Enabled = False
        Me.txtEndTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEndTotal.Location = New System.Drawing.Point(573, 337)
        Me.txtEndTotal.Name = "txtEndTotal"
        Me.txtEndTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtEndTotal.TabIndex = 121
        Me.txtEndTotal.Text = "0"
        Me.txtEndTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOpenDisposal
        '
        Me.txtOpenDisposal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtOpenDisposal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOpenDisposal.DecimalPoint = 0
        Me.txtOpenDisposal.Enabled = False
        Me.txtOpenDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpenDisposal.Location = New System.Drawing.Point(428, 46)
        Me.txtOpenDisposal.Name = "txtOpenDisposal"
        Me.txtOpenDisposal.Size = New System.Drawing.Size(114, 21)
        Me.txtOpenDisposal.TabIndex = 128
        Me.txtOpenDisposal.Text = "0"
        Me.txtOpenDisposal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOpenDisposal
        '
        Me.lblOpenDisposal.AutoSize = True
        Me.lblOpenDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenDisposal.Location = New System.Drawing.Point(425, 27)
        Me.lblOpenDisposal.Name = "lblOpenDisposal"
        Me.lblOpenDisposal.Size = New System.Drawing.Size(55, 15)
        Me.lblOpenDisposal.TabIndex = 129
        Me.lblOpenDisposal.Text = "Disposal"
        '
        'txtBeginDisposal
        '
        Me.txtBeginDisposal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtBeginDisposal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtBeginDisposal.DecimalPoint = 0
        Me.txtBeginDisposal.Enabled = False
        Me.txtBeginDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeginDisposal.Location = New System.Drawing.Point(428, 46)
        Me.txtBeginDisposal.Name = "txtBeginDisposal"
        Me.txtBeginDisposal.Size = New System.Drawing.Size(114, 21)
        Me.txtBeginDisposal.TabIndex = 128
        Me.txtBeginDisposal.Text = "0"
        Me.txtBeginDisposal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Trx_SOCIEEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 562)
        Me.Name = "Trx_SOCIEEntry"
        Me.Text = "Trx_SOCIEEntry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabSOCIEInput.ResumeLayout(False)
        Me.tabpOCITranx.ResumeLayout(False)
        Me.bpnlOCITranx.ResumeLayout(False)
        Me.bpnlOCITranx.PerformLayout()
        CType(Me.dgvOCITranx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpSOCIETranx.ResumeLayout(False)
        Me.bpnlSOCIETranx.ResumeLayout(False)
        Me.bpnlSOCIETranx.PerformLayout()
        CType(Me.dgvSOCIETranx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpPL.ResumeLayout(False)
        Me.bpnlPL.ResumeLayout(False)
        Me.bpnlPL.PerformLayout()
        Me.tabpPYAdj.ResumeLayout(False)
        Me.bpnlPYAdj.ResumeLayout(False)
        Me.bpnlPYAdj.PerformLayout()
        CType(Me.dgvPYAdj, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpTransfer.ResumeLayout(False)
        Me.bpnlTransfer.ResumeLayout(False)
        Me.bpnlTransfer.PerformLayout()
        CType(Me.dgvTransferBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTransferTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpReconciliation.ResumeLayout(False)
        Me.bpnlReconciliation.ResumeLayout(False)
        Me.bpnlReconciliation.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
 
End Class
