Partial Class Trx_CashFlowStatement
    Inherits DrateTix.bsForm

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
        Me.tabCashFlowInput = New System.Windows.Forms.TabControl
        Me.tabpCashFlowMovement = New System.Windows.Forms.TabPage
        Me.bpnlCashFlowMovement = New VbPowerPack.BlendPanel
        Me.txtCashFlowTotal = New DrateTix.FMerge_NumberBox
        Me.lblCashFlowTotal = New System.Windows.Forms.Label
        Me.dgvCashFlowMovement = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpTransferInOut = New System.Windows.Forms.TabPage
        Me.bpnlTransfer = New VbPowerPack.BlendPanel
        Me.txtTransferTotal = New DrateTix.FMerge_NumberBox
        Me.lblTransferTotal = New System.Windows.Forms.Label
        Me.dgvTransferInOut = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpIncomeExpenditure = New System.Windows.Forms.TabPage
        Me.bpnlNonCash = New VbPowerPack.BlendPanel
        Me.llblNonCash = New System.Windows.Forms.LinkLabel
        Me.txtIncomeTotal = New DrateTix.FMerge_NumberBox
        Me.lblIncomeTotal = New System.Windows.Forms.Label
        Me.dgvNonCashIncome = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpIMIAcqDisp = New System.Windows.Forms.TabPage
        Me.bpnlMIAcqDisp = New VbPowerPack.BlendPanel
        Me.llblMIAcqDisp = New System.Windows.Forms.LinkLabel
        Me.txtMIAcqDispTotal = New DrateTix.FMerge_NumberBox
        Me.lblMIAcqDispTotal = New System.Windows.Forms.Label
        Me.dgvMIAcqDisp = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tbpReconciliation = New System.Windows.Forms.TabPage
        Me.bpnlReconciliation = New VbPowerPack.BlendPanel
        Me.btnCFSubGroupForexReport = New VbPowerPack.ImageButton
        Me.lblCashFlowSubGroupForex = New System.Windows.Forms.Label
        Me.txtCashFlowSubGroupForex = New DrateTix.FMerge_NumberBox
        Me.btnCFForexReport = New VbPowerPack.ImageButton
        Me.btnTBForexReport = New VbPowerPack.ImageButton
        Me.btnReconciliationReport = New VbPowerPack.ImageButton
        Me.lblEndSign = New System.Windows.Forms.Label
        Me.lblResultSign = New System.Windows.Forms.Label
        Me.lblForexSign = New System.Windows.Forms.Label
        Me.lblReconciliationMIAcqDispSign = New System.Windows.Forms.Label
        Me.lblReconciliationNonCashSign = New System.Windows.Forms.Label
        Me.lblReconciliationTrfSign = New System.Windows.Forms.Label
        Me.lblReconciliationMovementSign = New System.Windows.Forms.Label
        Me.lblReconciliationMIAcqDisp = New System.Windows.Forms.Label
        Me.lblReconciliationNonCash = New System.Windows.Forms.Label
        Me.lblReconciliationTrf = New System.Windows.Forms.Label
        Me.lblReconciliationMovement = New System.Windows.Forms.Label
        Me.txtReconciliationMIAcqDisp = New DrateTix.FMerge_NumberBox
        Me.txtReconciliationNonCash = New DrateTix.FMerge_NumberBox
        Me.txtReconciliationTrf = New DrateTix.FMerge_NumberBox
        Me.txtReconciliationMovement = New DrateTix.FMerge_NumberBox
        Me.txtCashFlowForex = New DrateTix.FMerge_NumberBox
        Me.chkEditCFForexDifference = New System.Windows.Forms.CheckBox
        Me.txtForexTotal = New DrateTix.FMerge_NumberBox
        Me.lblForexToTal = New System.Windows.Forms.Label
        Me.lblCashFlowForex = New System.Windows.Forms.Label
        Me.txtTBForex = New DrateTix.FMerge_NumberBox
        Me.lblTBForex = New System.Windows.Forms.Label
        Me.txtReconciliationAmt = New DrateTix.FMerge_NumberBox
        Me.lblEndEqualSign = New System.Windows.Forms.Label
        Me.lblOpeningEqual = New System.Windows.Forms.Label
        Me.lblEndMinus = New System.Windows.Forms.Label
        Me.lblOpeningMinus = New System.Windows.Forms.Label
        Me.lblEndPlus2 = New System.Windows.Forms.Label
        Me.lblOpeningPlus2 = New System.Windows.Forms.Label
        Me.lblEndPlus1 = New System.Windows.Forms.Label
        Me.lblOpeningPlus1 = New System.Windows.Forms.Label
        Me.lblEndPreAcq = New System.Windows.Forms.Label
        Me.txtEndPreAcq = New DrateTix.FMerge_NumberBox
        Me.lblBeginDisposal = New System.Windows.Forms.Label
        Me.txtDisposalBegin = New DrateTix.FMerge_NumberBox
        Me.lblTotalEnd = New System.Windows.Forms.Label
        Me.lblDisposal = New System.Windows.Forms.Label
        Me.lblTBEnd = New System.Windows.Forms.Label
        Me.lblOpeningTotal = New System.Windows.Forms.Label
        Me.lblOpenPreAcq = New System.Windows.Forms.Label
        Me.lblOpeningTB = New System.Windows.Forms.Label
        Me.txtTotalEnd = New DrateTix.FMerge_NumberBox
        Me.txtDisposal = New DrateTix.FMerge_NumberBox
        Me.txtPreAcqBegin = New DrateTix.FMerge_NumberBox
        Me.txtForexCurrentJournalEntries = New DrateTix.FMerge_NumberBox
        Me.txtForexReconTotal = New DrateTix.FMerge_NumberBox
        Me.txtForexVariance = New DrateTix.FMerge_NumberBox
        Me.txtForexTBEndPeriod = New DrateTix.FMerge_NumberBox
        Me.txtForexJournalEntries = New DrateTix.FMerge_NumberBox
        Me.lblJournalEntriesEnd = New System.Windows.Forms.Label
        Me.txtJournalEntriesEnd = New DrateTix.FMerge_NumberBox
        Me.btnPost = New System.Windows.Forms.Button
        Me.txtTotalBegin = New DrateTix.FMerge_NumberBox
        Me.txtVariance = New DrateTix.FMerge_NumberBox
        Me.lblPost = New System.Windows.Forms.Label
        Me.lblVariance = New System.Windows.Forms.Label
        Me.txtTBEndPeriod = New DrateTix.FMerge_NumberBox
        Me.lblTBEndPeriod = New System.Windows.Forms.Label
        Me.txtJournalEntries = New DrateTix.FMerge_NumberBox
        Me.lblOpenJournalEntries = New System.Windows.Forms.Label
        Me.txtTBBegin = New DrateTix.FMerge_NumberBox
        Me.lblTBBegin = New System.Windows.Forms.Label
        Me.tabpIncreaseDecrease = New System.Windows.Forms.TabPage
        Me.bpnlIncrDecr = New VbPowerPack.BlendPanel
        Me.txtAmount = New DrateTix.FMerge_NumberBox
        Me.lblAmount = New System.Windows.Forms.Label
        Me.cboCashFlowHeader = New DrateTix.FMerge_LookUp
        Me.cboTransactionDesc = New DrateTix.FMerge_LookUp
        Me.lblCashFlowHeader = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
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
        Me.txtCashFlowRate = New DrateTix.FMerge_NumberBox
        Me.lblJournalEntries = New System.Windows.Forms.Label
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
        Me.tabCashFlowInput.SuspendLayout()
        Me.tabpCashFlowMovement.SuspendLayout()
        Me.bpnlCashFlowMovement.SuspendLayout()
        CType(Me.dgvCashFlowMovement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpTransferInOut.SuspendLayout()
        Me.bpnlTransfer.SuspendLayout()
        CType(Me.dgvTransferInOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpIncomeExpenditure.SuspendLayout()
        Me.bpnlNonCash.SuspendLayout()
        CType(Me.dgvNonCashIncome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpIMIAcqDisp.SuspendLayout()
        Me.bpnlMIAcqDisp.SuspendLayout()
        CType(Me.dgvMIAcqDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpReconciliation.SuspendLayout()
        Me.bpnlReconciliation.SuspendLayout()
        Me.tabpIncreaseDecrease.SuspendLayout()
        Me.bpnlIncrDecr.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(820, 531)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(812, 510)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(812, 505)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboSubCat)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.tabCashFlowInput)
        Me.bpnlTabPage.Controls.Add(Me.cboMainCat)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Size = New System.Drawing.Size(806, 499)
        Me.bpnlTabPage.TabIndex = 0
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMainCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabCashFlowInput, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSubCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowRecurringMenu = True
        Me.tlbBsForm.Size = New System.Drawing.Size(806, 25)
        Me.tlbBsForm.TabIndex = 11
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(820, 531)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Cash Flow Transaction"
        Me.dgvSummary.AddFormName = "Cash Flow "
        Me.dgvSummary.DGVTitle = "Cash Flow Transaction "
        Me.dgvSummary.Size = New System.Drawing.Size(806, 504)
        '
        'tabCashFlowInput
        '
        Me.tabCashFlowInput.Controls.Add(Me.tabpCashFlowMovement)
        Me.tabCashFlowInput.Controls.Add(Me.tabpTransferInOut)
        Me.tabCashFlowInput.Controls.Add(Me.tabpIncomeExpenditure)
        Me.tabCashFlowInput.Controls.Add(Me.tabpIMIAcqDisp)
        Me.tabCashFlowInput.Controls.Add(Me.tbpReconciliation)
        Me.tabCashFlowInput.Controls.Add(Me.tabpIncreaseDecrease)
        Me.tabCashFlowInput.Location = New System.Drawing.Point(3, 99)
        Me.tabCashFlowInput.Name = "tabCashFlowInput"
        Me.tabCashFlowInput.SelectedIndex = 0
        Me.tabCashFlowInput.Size = New System.Drawing.Size(800, 395)
        Me.tabCashFlowInput.TabIndex = 10
        Me.tabCashFlowInput.TabStop = False
        '
        'tabpCashFlowMovement
        '
        Me.tabpCashFlowMovement.Controls.Add(Me.bpnlCashFlowMovement)
        Me.tabpCashFlowMovement.Location = New System.Drawing.Point(4, 22)
        Me.tabpCashFlowMovement.Name = "tabpCashFlowMovement"
        Me.tabpCashFlowMovement.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpCashFlowMovement.Size = New System.Drawing.Size(792, 369)
        Me.tabpCashFlowMovement.TabIndex = 0
        Me.tabpCashFlowMovement.Text = "Cash Flow Movement"
        Me.tabpCashFlowMovement.UseVisualStyleBackColor = True
        '
        'bpnlCashFlowMovement
        '
        Me.bpnlCashFlowMovement.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCashFlowMovement.Controls.Add(Me.txtCashFlowTotal)
        Me.bpnlCashFlowMovement.Controls.Add(Me.lblCashFlowTotal)
        Me.bpnlCashFlowMovement.Controls.Add(Me.dgvCashFlowMovement)
        Me.bpnlCashFlowMovement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCashFlowMovement.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCashFlowMovement.Name = "bpnlCashFlowMovement"
        Me.bpnlCashFlowMovement.Size = New System.Drawing.Size(786, 363)
        Me.bpnlCashFlowMovement.TabIndex = 0
        '
        'txtCashFlowTotal
        '
        Me.txtCashFlowTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCashFlowTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCashFlowTotal.DecimalPoint = 0
        Me.txtCashFlowTotal.Enabled = False
        Me.txtCashFlowTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCashFlowTotal.Location = New System.Drawing.Point(622, 337)
        Me.txtCashFlowTotal.Name = "txtCashFlowTotal"
        Me.txtCashFlowTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCashFlowTotal.TabIndex = 3
        Me.txtCashFlowTotal.TabStop = False
        Me.txtCashFlowTotal.Text = "0"
        Me.txtCashFlowTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCashFlowTotal
        '
        Me.lblCashFlowTotal.AutoSize = True
        Me.lblCashFlowTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowTotal.Location = New System.Drawing.Point(583, 340)
        Me.lblCashFlowTotal.Name = "lblCashFlowTotal"
        Me.lblCashFlowTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblCashFlowTotal.TabIndex = 2
        Me.lblCashFlowTotal.Text = "Total"
        '
        'dgvCashFlowMovement
        '
        Me.dgvCashFlowMovement.AllowUserToDeleteRows = False
        Me.dgvCashFlowMovement.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCashFlowMovement.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvCashFlowMovement.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCashFlowMovement.DataGridContextMenu = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCashFlowMovement.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCashFlowMovement.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvCashFlowMovement.Location = New System.Drawing.Point(0, 22)
        Me.dgvCashFlowMovement.MultiSelect = False
        Me.dgvCashFlowMovement.Name = "dgvCashFlowMovement"
        Me.dgvCashFlowMovement.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCashFlowMovement.Size = New System.Drawing.Size(786, 310)
        Me.dgvCashFlowMovement.TabIndex = 1
        '
        'tabpTransferInOut
        '
        Me.tabpTransferInOut.Controls.Add(Me.bpnlTransfer)
        Me.tabpTransferInOut.Location = New System.Drawing.Point(4, 22)
        Me.tabpTransferInOut.Name = "tabpTransferInOut"
        Me.tabpTransferInOut.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpTransferInOut.Size = New System.Drawing.Size(792, 369)
        Me.tabpTransferInOut.TabIndex = 1
        Me.tabpTransferInOut.Text = "Trf In/Out"
        Me.tabpTransferInOut.UseVisualStyleBackColor = True
        '
        'bpnlTransfer
        '
        Me.bpnlTransfer.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTransfer.Controls.Add(Me.txtTransferTotal)
        Me.bpnlTransfer.Controls.Add(Me.lblTransferTotal)
        Me.bpnlTransfer.Controls.Add(Me.dgvTransferInOut)
        Me.bpnlTransfer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTransfer.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTransfer.Name = "bpnlTransfer"
        Me.bpnlTransfer.Size = New System.Drawing.Size(786, 363)
        Me.bpnlTransfer.TabIndex = 1
        '
        'txtTransferTotal
        '
        Me.txtTransferTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTransferTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTransferTotal.DecimalPoint = 0
        Me.txtTransferTotal.Enabled = False
        Me.txtTransferTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTransferTotal.Location = New System.Drawing.Point(622, 337)
        Me.txtTransferTotal.Name = "txtTransferTotal"
        Me.txtTransferTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtTransferTotal.TabIndex = 5
        Me.txtTransferTotal.TabStop = False
        Me.txtTransferTotal.Text = "0"
        Me.txtTransferTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTransferTotal
        '
        Me.lblTransferTotal.AutoSize = True
        Me.lblTransferTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransferTotal.Location = New System.Drawing.Point(583, 340)
        Me.lblTransferTotal.Name = "lblTransferTotal"
        Me.lblTransferTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTransferTotal.TabIndex = 4
        Me.lblTransferTotal.Text = "Total"
        '
        'dgvTransferInOut
        '
        Me.dgvTransferInOut.AllowUserToDeleteRows = False
        Me.dgvTransferInOut.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTransferInOut.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvTransferInOut.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTransferInOut.DataGridContextMenu = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTransferInOut.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTransferInOut.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgvTransferInOut.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTransferInOut.Location = New System.Drawing.Point(0, 0)
        Me.dgvTransferInOut.MultiSelect = False
        Me.dgvTransferInOut.Name = "dgvTransferInOut"
        Me.dgvTransferInOut.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTransferInOut.Size = New System.Drawing.Size(786, 331)
        Me.dgvTransferInOut.TabIndex = 1
        '
        'tabpIncomeExpenditure
        '
        Me.tabpIncomeExpenditure.Controls.Add(Me.bpnlNonCash)
        Me.tabpIncomeExpenditure.Location = New System.Drawing.Point(4, 22)
        Me.tabpIncomeExpenditure.Name = "tabpIncomeExpenditure"
        Me.tabpIncomeExpenditure.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpIncomeExpenditure.Size = New System.Drawing.Size(792, 369)
        Me.tabpIncomeExpenditure.TabIndex = 2
        Me.tabpIncomeExpenditure.Text = "Non-Cash, Fin & Inv (Inc)/Exp"
        Me.tabpIncomeExpenditure.UseVisualStyleBackColor = True
        '
        'bpnlNonCash
        '
        Me.bpnlNonCash.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlNonCash.Controls.Add(Me.llblNonCash)
        Me.bpnlNonCash.Controls.Add(Me.txtIncomeTotal)
        Me.bpnlNonCash.Controls.Add(Me.lblIncomeTotal)
        Me.bpnlNonCash.Controls.Add(Me.dgvNonCashIncome)
        Me.bpnlNonCash.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlNonCash.Location = New System.Drawing.Point(3, 3)
        Me.bpnlNonCash.Name = "bpnlNonCash"
        Me.bpnlNonCash.Size = New System.Drawing.Size(786, 363)
        Me.bpnlNonCash.TabIndex = 1
        '
        'llblNonCash
        '
        Me.llblNonCash.AutoSize = True
        Me.llblNonCash.Location = New System.Drawing.Point(721, 6)
        Me.llblNonCash.Name = "llblNonCash"
        Me.llblNonCash.Size = New System.Drawing.Size(55, 13)
        Me.llblNonCash.TabIndex = 1
        Me.llblNonCash.TabStop = True
        Me.llblNonCash.Text = "Update all"
        '
        'txtIncomeTotal
        '
        Me.txtIncomeTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtIncomeTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtIncomeTotal.DecimalPoint = 0
        Me.txtIncomeTotal.Enabled = False
        Me.txtIncomeTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIncomeTotal.Location = New System.Drawing.Point(622, 337)
        Me.txtIncomeTotal.Name = "txtIncomeTotal"
        Me.txtIncomeTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtIncomeTotal.TabIndex = 6
        Me.txtIncomeTotal.TabStop = False
        Me.txtIncomeTotal.Text = "0"
        Me.txtIncomeTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIncomeTotal
        '
        Me.lblIncomeTotal.AutoSize = True
        Me.lblIncomeTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncomeTotal.Location = New System.Drawing.Point(583, 340)
        Me.lblIncomeTotal.Name = "lblIncomeTotal"
        Me.lblIncomeTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblIncomeTotal.TabIndex = 5
        Me.lblIncomeTotal.Text = "Total"
        '
        'dgvNonCashIncome
        '
        Me.dgvNonCashIncome.AllowUserToDeleteRows = False
        Me.dgvNonCashIncome.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvNonCashIncome.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvNonCashIncome.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNonCashIncome.DataGridContextMenu = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvNonCashIncome.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvNonCashIncome.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvNonCashIncome.Location = New System.Drawing.Point(0, 22)
        Me.dgvNonCashIncome.MultiSelect = False
        Me.dgvNonCashIncome.Name = "dgvNonCashIncome"
        Me.dgvNonCashIncome.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvNonCashIncome.Size = New System.Drawing.Size(786, 310)
        Me.dgvNonCashIncome.TabIndex = 2
        '
        'tabpIMIAcqDisp
        '
        Me.tabpIMIAcqDisp.Controls.Add(Me.bpnlMIAcqDisp)
        Me.tabpIMIAcqDisp.Location = New System.Drawing.Point(4, 22)
        Me.tabpIMIAcqDisp.Name = "tabpIMIAcqDisp"
        Me.tabpIMIAcqDisp.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpIMIAcqDisp.Size = New System.Drawing.Size(792, 369)
        Me.tabpIMIAcqDisp.TabIndex = 5
        Me.tabpIMIAcqDisp.Text = "NCI/Acq/Disp"
        Me.tabpIMIAcqDisp.UseVisualStyleBackColor = True
        '
        'bpnlMIAcqDisp
        '
        Me.bpnlMIAcqDisp.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlMIAcqDisp.Controls.Add(Me.llblMIAcqDisp)
        Me.bpnlMIAcqDisp.Controls.Add(Me.txtMIAcqDispTotal)
        Me.bpnlMIAcqDisp.Controls.Add(Me.lblMIAcqDispTotal)
        Me.bpnlMIAcqDisp.Controls.Add(Me.dgvMIAcqDisp)
        Me.bpnlMIAcqDisp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlMIAcqDisp.Location = New System.Drawing.Point(3, 3)
        Me.bpnlMIAcqDisp.Name = "bpnlMIAcqDisp"
        Me.bpnlMIAcqDisp.Size = New System.Drawing.Size(786, 363)
        Me.bpnlMIAcqDisp.TabIndex = 0
        '
        'llblMIAcqDisp
        '
        Me.llblMIAcqDisp.AutoSize = True
        Me.llblMIAcqDisp.Location = New System.Drawing.Point(721, 6)
        Me.llblMIAcqDisp.Name = "llblMIAcqDisp"
        Me.llblMIAcqDisp.Size = New System.Drawing.Size(55, 13)
        Me.llblMIAcqDisp.TabIndex = 1
        Me.llblMIAcqDisp.TabStop = True
        Me.llblMIAcqDisp.Text = "Update all"
        '
        'txtMIAcqDispTotal
        '
        Me.txtMIAcqDispTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtMIAcqDispTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMIAcqDispTotal.DecimalPoint = 0
        Me.txtMIAcqDispTotal.Enabled = False
        Me.txtMIAcqDispTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMIAcqDispTotal.Location = New System.Drawing.Point(622, 337)
        Me.txtMIAcqDispTotal.Name = "txtMIAcqDispTotal"
        Me.txtMIAcqDispTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtMIAcqDispTotal.TabIndex = 6
        Me.txtMIAcqDispTotal.TabStop = False
        Me.txtMIAcqDispTotal.Text = "0"
        Me.txtMIAcqDispTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMIAcqDispTotal
        '
        Me.lblMIAcqDispTotal.AutoSize = True
        Me.lblMIAcqDispTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMIAcqDispTotal.Location = New System.Drawing.Point(583, 340)
        Me.lblMIAcqDispTotal.Name = "lblMIAcqDispTotal"
        Me.lblMIAcqDispTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblMIAcqDispTotal.TabIndex = 5
        Me.lblMIAcqDispTotal.Text = "Total"
        '
        'dgvMIAcqDisp
        '
        Me.dgvMIAcqDisp.AllowUserToDeleteRows = False
        Me.dgvMIAcqDisp.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMIAcqDisp.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvMIAcqDisp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMIAcqDisp.DataGridContextMenu = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMIAcqDisp.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvMIAcqDisp.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvMIAcqDisp.Location = New System.Drawing.Point(0, 22)
        Me.dgvMIAcqDisp.MultiSelect = False
        Me.dgvMIAcqDisp.Name = "dgvMIAcqDisp"
        Me.dgvMIAcqDisp.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMIAcqDisp.Size = New System.Drawing.Size(786, 310)
        Me.dgvMIAcqDisp.TabIndex = 2
        '
        'tbpReconciliation
        '
        Me.tbpReconciliation.Controls.Add(Me.bpnlReconciliation)
        Me.tbpReconciliation.Location = New System.Drawing.Point(4, 22)
        Me.tbpReconciliation.Name = "tbpReconciliation"
        Me.tbpReconciliation.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpReconciliation.Size = New System.Drawing.Size(792, 369)
        Me.tbpReconciliation.TabIndex = 3
        Me.tbpReconciliation.Text = "Reconciliation Movement"
        Me.tbpReconciliation.UseVisualStyleBackColor = True
        '
        'bpnlReconciliation
        '
        Me.bpnlReconciliation.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlReconciliation.Controls.Add(Me.btnCFSubGroupForexReport)
        Me.bpnlReconciliation.Controls.Add(Me.lblCashFlowSubGroupForex)
        Me.bpnlReconciliation.Controls.Add(Me.txtCashFlowSubGroupForex)
        Me.bpnlReconciliation.Controls.Add(Me.btnCFForexReport)
        Me.bpnlReconciliation.Controls.Add(Me.btnTBForexReport)
        Me.bpnlReconciliation.Controls.Add(Me.btnReconciliationReport)
        Me.bpnlReconciliation.Controls.Add(Me.lblEndSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblResultSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblForexSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationMIAcqDispSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationNonCashSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationTrfSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationMovementSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationMIAcqDisp)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationNonCash)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationTrf)
        Me.bpnlReconciliation.Controls.Add(Me.lblReconciliationMovement)
        Me.bpnlReconciliation.Controls.Add(Me.txtReconciliationMIAcqDisp)
        Me.bpnlReconciliation.Controls.Add(Me.txtReconciliationNonCash)
        Me.bpnlReconciliation.Controls.Add(Me.txtReconciliationTrf)
        Me.bpnlReconciliation.Controls.Add(Me.txtReconciliationMovement)
        Me.bpnlReconciliation.Controls.Add(Me.txtCashFlowForex)
        Me.bpnlReconciliation.Controls.Add(Me.chkEditCFForexDifference)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexTotal)
        Me.bpnlReconciliation.Controls.Add(Me.lblForexToTal)
        Me.bpnlReconciliation.Controls.Add(Me.lblCashFlowForex)
        Me.bpnlReconciliation.Controls.Add(Me.txtTBForex)
        Me.bpnlReconciliation.Controls.Add(Me.lblTBForex)
        Me.bpnlReconciliation.Controls.Add(Me.txtReconciliationAmt)
        Me.bpnlReconciliation.Controls.Add(Me.lblEndEqualSign)
        Me.bpnlReconciliation.Controls.Add(Me.lblOpeningEqual)
        Me.bpnlReconciliation.Controls.Add(Me.lblEndMinus)
        Me.bpnlReconciliation.Controls.Add(Me.lblOpeningMinus)
        Me.bpnlReconciliation.Controls.Add(Me.lblEndPlus2)
        Me.bpnlReconciliation.Controls.Add(Me.lblOpeningPlus2)
        Me.bpnlReconciliation.Controls.Add(Me.lblEndPlus1)
        Me.bpnlReconciliation.Controls.Add(Me.lblOpeningPlus1)
        Me.bpnlReconciliation.Controls.Add(Me.lblEndPreAcq)
        Me.bpnlReconciliation.Controls.Add(Me.txtEndPreAcq)
        Me.bpnlReconciliation.Controls.Add(Me.lblBeginDisposal)
        Me.bpnlReconciliation.Controls.Add(Me.txtDisposalBegin)
        Me.bpnlReconciliation.Controls.Add(Me.lblTotalEnd)
        Me.bpnlReconciliation.Controls.Add(Me.lblDisposal)
        Me.bpnlReconciliation.Controls.Add(Me.lblTBEnd)
        Me.bpnlReconciliation.Controls.Add(Me.lblOpeningTotal)
        Me.bpnlReconciliation.Controls.Add(Me.lblOpenPreAcq)
        Me.bpnlReconciliation.Controls.Add(Me.lblOpeningTB)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalEnd)
        Me.bpnlReconciliation.Controls.Add(Me.txtDisposal)
        Me.bpnlReconciliation.Controls.Add(Me.txtPreAcqBegin)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexCurrentJournalEntries)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexReconTotal)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexVariance)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexTBEndPeriod)
        Me.bpnlReconciliation.Controls.Add(Me.txtForexJournalEntries)
        Me.bpnlReconciliation.Controls.Add(Me.lblJournalEntriesEnd)
        Me.bpnlReconciliation.Controls.Add(Me.txtJournalEntriesEnd)
        Me.bpnlReconciliation.Controls.Add(Me.btnPost)
        Me.bpnlReconciliation.Controls.Add(Me.txtTotalBegin)
        Me.bpnlReconciliation.Controls.Add(Me.txtVariance)
        Me.bpnlReconciliation.Controls.Add(Me.lblPost)
        Me.bpnlReconciliation.Controls.Add(Me.lblVariance)
        Me.bpnlReconciliation.Controls.Add(Me.txtTBEndPeriod)
        Me.bpnlReconciliation.Controls.Add(Me.lblTBEndPeriod)
        Me.bpnlReconciliation.Controls.Add(Me.txtJournalEntries)
        Me.bpnlReconciliation.Controls.Add(Me.lblOpenJournalEntries)
        Me.bpnlReconciliation.Controls.Add(Me.txtTBBegin)
        Me.bpnlReconciliation.Controls.Add(Me.lblTBBegin)
        Me.bpnlReconciliation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlReconciliation.Location = New System.Drawing.Point(3, 3)
        Me.bpnlReconciliation.Name = "bpnlReconciliation"
        Me.bpnlReconciliation.Size = New System.Drawing.Size(786, 363)
        Me.bpnlReconciliation.TabIndex = 2
        '
        'btnCFSubGroupForexReport
        '
        Me.btnCFSubGroupForexReport.BackColor = System.Drawing.Color.Transparent
        Me.btnCFSubGroupForexReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCFSubGroupForexReport.Location = New System.Drawing.Point(410, 211)
        Me.btnCFSubGroupForexReport.Name = "btnCFSubGroupForexReport"
        Me.btnCFSubGroupForexReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnCFSubGroupForexReport.Size = New System.Drawing.Size(16, 16)
        Me.btnCFSubGroupForexReport.SizeMode = VbPowerPack.ImageButtonSizeMode.Normal
        Me.btnCFSubGroupForexReport.TabIndex = 38
        Me.btnCFSubGroupForexReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblCashFlowSubGroupForex
        '
        Me.lblCashFlowSubGroupForex.AutoSize = True
        Me.lblCashFlowSubGroupForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowSubGroupForex.Location = New System.Drawing.Point(288, 176)
        Me.lblCashFlowSubGroupForex.Name = "lblCashFlowSubGroupForex"
        Me.lblCashFlowSubGroupForex.Size = New System.Drawing.Size(130, 30)
        Me.lblCashFlowSubGroupForex.TabIndex = 31
        Me.lblCashFlowSubGroupForex.Text = "Cash Flow Sub-Group " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Forex Difference"
        '
        'txtCashFlowSubGroupForex
        '
        Me.txtCashFlowSubGroupForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCashFlowSubGroupForex.BackColor = System.Drawing.Color.White
        Me.txtCashFlowSubGroupForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCashFlowSubGroupForex.DecimalPoint = 0
        Me.txtCashFlowSubGroupForex.Enabled = False
        Me.txtCashFlowSubGroupForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCashFlowSubGroupForex.Location = New System.Drawing.Point(291, 208)
        Me.txtCashFlowSubGroupForex.Name = "txtCashFlowSubGroupForex"
        Me.txtCashFlowSubGroupForex.ReadOnly = True
        Me.txtCashFlowSubGroupForex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCashFlowSubGroupForex.Size = New System.Drawing.Size(115, 21)
        Me.txtCashFlowSubGroupForex.TabIndex = 37
        Me.txtCashFlowSubGroupForex.Text = "0"
        Me.txtCashFlowSubGroupForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCFForexReport
        '
        Me.btnCFForexReport.BackColor = System.Drawing.Color.Transparent
        Me.btnCFForexReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCFForexReport.Location = New System.Drawing.Point(268, 211)
        Me.btnCFForexReport.Name = "btnCFForexReport"
        Me.btnCFForexReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnCFForexReport.Size = New System.Drawing.Size(16, 16)
        Me.btnCFForexReport.SizeMode = VbPowerPack.ImageButtonSizeMode.Normal
        Me.btnCFForexReport.TabIndex = 36
        Me.btnCFForexReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnTBForexReport
        '
        Me.btnTBForexReport.BackColor = System.Drawing.Color.Transparent
        Me.btnTBForexReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnTBForexReport.Location = New System.Drawing.Point(133, 211)
        Me.btnTBForexReport.Name = "btnTBForexReport"
        Me.btnTBForexReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnTBForexReport.Size = New System.Drawing.Size(16, 16)
        Me.btnTBForexReport.SizeMode = VbPowerPack.ImageButtonSizeMode.Normal
        Me.btnTBForexReport.TabIndex = 34
        Me.btnTBForexReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnReconciliationReport
        '
        Me.btnReconciliationReport.BackColor = System.Drawing.Color.Transparent
        Me.btnReconciliationReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnReconciliationReport.Location = New System.Drawing.Point(762, 315)
        Me.btnReconciliationReport.Name = "btnReconciliationReport"
        Me.btnReconciliationReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnReconciliationReport.Size = New System.Drawing.Size(16, 16)
        Me.btnReconciliationReport.SizeMode = VbPowerPack.ImageButtonSizeMode.Normal
        Me.btnReconciliationReport.TabIndex = 61
        Me.btnReconciliationReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblEndSign
        '
        Me.lblEndSign.AutoSize = True
        Me.lblEndSign.Location = New System.Drawing.Point(620, 294)
        Me.lblEndSign.Name = "lblEndSign"
        Me.lblEndSign.Size = New System.Drawing.Size(10, 13)
        Me.lblEndSign.TabIndex = 56
        Me.lblEndSign.Text = "-"
        '
        'lblResultSign
        '
        Me.lblResultSign.AutoSize = True
        Me.lblResultSign.Location = New System.Drawing.Point(620, 316)
        Me.lblResultSign.Name = "lblResultSign"
        Me.lblResultSign.Size = New System.Drawing.Size(13, 13)
        Me.lblResultSign.TabIndex = 59
        Me.lblResultSign.Text = "="
        '
        'lblForexSign
        '
        Me.lblForexSign.AutoSize = True
        Me.lblForexSign.Location = New System.Drawing.Point(620, 211)
        Me.lblForexSign.Name = "lblForexSign"
        Me.lblForexSign.Size = New System.Drawing.Size(13, 13)
        Me.lblForexSign.TabIndex = 39
        Me.lblForexSign.Text = "+"
        '
        'lblReconciliationMIAcqDispSign
        '
        Me.lblReconciliationMIAcqDispSign.AutoSize = True
        Me.lblReconciliationMIAcqDispSign.Location = New System.Drawing.Point(620, 155)
        Me.lblReconciliationMIAcqDispSign.Name = "lblReconciliationMIAcqDispSign"
        Me.lblReconciliationMIAcqDispSign.Size = New System.Drawing.Size(10, 13)
        Me.lblReconciliationMIAcqDispSign.TabIndex = 27
        Me.lblReconciliationMIAcqDispSign.Text = "-"
        '
        'lblReconciliationNonCashSign
        '
        Me.lblReconciliationNonCashSign.AutoSize = True
        Me.lblReconciliationNonCashSign.Location = New System.Drawing.Point(620, 127)
        Me.lblReconciliationNonCashSign.Name = "lblReconciliationNonCashSign"
        Me.lblReconciliationNonCashSign.Size = New System.Drawing.Size(10, 13)
        Me.lblReconciliationNonCashSign.TabIndex = 24
        Me.lblReconciliationNonCashSign.Text = "-"
        '
        'lblReconciliationTrfSign
        '
        Me.lblReconciliationTrfSign.AutoSize = True
        Me.lblReconciliationTrfSign.Location = New System.Drawing.Point(620, 99)
        Me.lblReconciliationTrfSign.Name = "lblReconciliationTrfSign"
        Me.lblReconciliationTrfSign.Size = New System.Drawing.Size(10, 13)
        Me.lblReconciliationTrfSign.TabIndex = 21
        Me.lblReconciliationTrfSign.Text = "-"
        '
        'lblReconciliationMovementSign
        '
        Me.lblReconciliationMovementSign.AutoSize = True
        Me.lblReconciliationMovementSign.Location = New System.Drawing.Point(620, 72)
        Me.lblReconciliationMovementSign.Name = "lblReconciliationMovementSign"
        Me.lblReconciliationMovementSign.Size = New System.Drawing.Size(10, 13)
        Me.lblReconciliationMovementSign.TabIndex = 18
        Me.lblReconciliationMovementSign.Text = "-"
        '
        'lblReconciliationMIAcqDisp
        '
        Me.lblReconciliationMIAcqDisp.AutoSize = True
        Me.lblReconciliationMIAcqDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReconciliationMIAcqDisp.Location = New System.Drawing.Point(12, 153)
        Me.lblReconciliationMIAcqDisp.Name = "lblReconciliationMIAcqDisp"
        Me.lblReconciliationMIAcqDisp.Size = New System.Drawing.Size(144, 15)
        Me.lblReconciliationMIAcqDisp.TabIndex = 26
        Me.lblReconciliationMIAcqDisp.Text = "Total of NCI/Acq/Disposal"
        '
        'lblReconciliationNonCash
        '
        Me.lblReconciliationNonCash.AutoSize = True
        Me.lblReconciliationNonCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReconciliationNonCash.Location = New System.Drawing.Point(12, 126)
        Me.lblReconciliationNonCash.Name = "lblReconciliationNonCash"
        Me.lblReconciliationNonCash.Size = New System.Drawing.Size(281, 15)
        Me.lblReconciliationNonCash.TabIndex = 23
        Me.lblReconciliationNonCash.Text = "Total of Non-Cash, Fin && Inv (Income)/ Expenditure"
        '
        'lblReconciliationTrf
        '
        Me.lblReconciliationTrf.AutoSize = True
        Me.lblReconciliationTrf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReconciliationTrf.Location = New System.Drawing.Point(12, 99)
        Me.lblReconciliationTrf.Name = "lblReconciliationTrf"
        Me.lblReconciliationTrf.Size = New System.Drawing.Size(130, 15)
        Me.lblReconciliationTrf.TabIndex = 20
        Me.lblReconciliationTrf.Text = "Total of Transfer In/Out"
        '
        'lblReconciliationMovement
        '
        Me.lblReconciliationMovement.AutoSize = True
        Me.lblReconciliationMovement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReconciliationMovement.Location = New System.Drawing.Point(12, 71)
        Me.lblReconciliationMovement.Name = "lblReconciliationMovement"
        Me.lblReconciliationMovement.Size = New System.Drawing.Size(168, 15)
        Me.lblReconciliationMovement.TabIndex = 17
        Me.lblReconciliationMovement.Text = "Total of Cash Flow Movement"
        '
        'txtReconciliationMIAcqDisp
        '
        Me.txtReconciliationMIAcqDisp.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtReconciliationMIAcqDisp.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtReconciliationMIAcqDisp.DecimalPoint = 0
        Me.txtReconciliationMIAcqDisp.Enabled = False
        Me.txtReconciliationMIAcqDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReconciliationMIAcqDisp.Location = New System.Drawing.Point(642, 150)
        Me.txtReconciliationMIAcqDisp.Name = "txtReconciliationMIAcqDisp"
        Me.txtReconciliationMIAcqDisp.Size = New System.Drawing.Size(114, 21)
        Me.txtReconciliationMIAcqDisp.TabIndex = 28
        Me.txtReconciliationMIAcqDisp.TabStop = False
        Me.txtReconciliationMIAcqDisp.Text = "0"
        Me.txtReconciliationMIAcqDisp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtReconciliationNonCash
        '
        Me.txtReconciliationNonCash.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtReconciliationNonCash.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtReconciliationNonCash.DecimalPoint = 0
        Me.txtReconciliationNonCash.Enabled = False
        Me.txtReconciliationNonCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReconciliationNonCash.Location = New System.Drawing.Point(642, 123)
        Me.txtReconciliationNonCash.Name = "txtReconciliationNonCash"
        Me.txtReconciliationNonCash.Size = New System.Drawing.Size(114, 21)
        Me.txtReconciliationNonCash.TabIndex = 25
        Me.txtReconciliationNonCash.TabStop = False
        Me.txtReconciliationNonCash.Text = "0"
        Me.txtReconciliationNonCash.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtReconciliationTrf
        '
        Me.txtReconciliationTrf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtReconciliationTrf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtReconciliationTrf.DecimalPoint = 0
        Me.txtReconciliationTrf.Enabled = False
        Me.txtReconciliationTrf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReconciliationTrf.Location = New System.Drawing.Point(642, 95)
        Me.txtReconciliationTrf.Name = "txtReconciliationTrf"
        Me.txtReconciliationTrf.Size = New System.Drawing.Size(114, 21)
        Me.txtReconciliationTrf.TabIndex = 22
        Me.txtReconciliationTrf.TabStop = False
        Me.txtReconciliationTrf.Text = "0"
        Me.txtReconciliationTrf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtReconciliationMovement
        '
        Me.txtReconciliationMovement.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtReconciliationMovement.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtReconciliationMovement.DecimalPoint = 0
        Me.txtReconciliationMovement.Enabled = False
        Me.txtReconciliationMovement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReconciliationMovement.Location = New System.Drawing.Point(642, 68)
        Me.txtReconciliationMovement.Name = "txtReconciliationMovement"
        Me.txtReconciliationMovement.Size = New System.Drawing.Size(114, 21)
        Me.txtReconciliationMovement.TabIndex = 19
        Me.txtReconciliationMovement.TabStop = False
        Me.txtReconciliationMovement.Text = "0"
        Me.txtReconciliationMovement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCashFlowForex
        '
        Me.txtCashFlowForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCashFlowForex.BackColor = System.Drawing.Color.White
        Me.txtCashFlowForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCashFlowForex.DecimalPoint = 0
        Me.txtCashFlowForex.Enabled = False
        Me.txtCashFlowForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCashFlowForex.Location = New System.Drawing.Point(152, 208)
        Me.txtCashFlowForex.Name = "txtCashFlowForex"
        Me.txtCashFlowForex.ReadOnly = True
        Me.txtCashFlowForex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCashFlowForex.Size = New System.Drawing.Size(115, 21)
        Me.txtCashFlowForex.TabIndex = 35
        Me.txtCashFlowForex.Text = "0"
        Me.txtCashFlowForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkEditCFForexDifference
        '
        Me.chkEditCFForexDifference.AutoSize = True
        Me.chkEditCFForexDifference.Location = New System.Drawing.Point(152, 235)
        Me.chkEditCFForexDifference.Name = "chkEditCFForexDifference"
        Me.chkEditCFForexDifference.Size = New System.Drawing.Size(203, 17)
        Me.chkEditCFForexDifference.TabIndex = 41
        Me.chkEditCFForexDifference.Text = "Tick to edit cash flow forex difference"
        Me.chkEditCFForexDifference.UseVisualStyleBackColor = True
        '
        'txtForexTotal
        '
        Me.txtForexTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtForexTotal.BackColor = System.Drawing.Color.White
        Me.txtForexTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtForexTotal.DecimalPoint = 0
        Me.txtForexTotal.Enabled = False
        Me.txtForexTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForexTotal.Location = New System.Drawing.Point(642, 208)
        Me.txtForexTotal.Name = "txtForexTotal"
        Me.txtForexTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtForexTotal.TabIndex = 40
        Me.txtForexTotal.TabStop = False
        Me.txtForexTotal.Text = "0"
        Me.txtForexTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblForexToTal
        '
        Me.lblForexToTal.AutoSize = True
        Me.lblForexToTal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForexToTal.Location = New System.Drawing.Point(682, 176)
        Me.lblForexToTal.Name = "lblForexToTal"
        Me.lblForexToTal.Size = New System.Drawing.Size(34, 15)
        Me.lblForexToTal.TabIndex = 32
        Me.lblForexToTal.Text = "Total"
        '
        'lblCashFlowForex
        '
        Me.lblCashFlowForex.AutoSize = True
        Me.lblCashFlowForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowForex.Location = New System.Drawing.Point(149, 176)
        Me.lblCashFlowForex.Name = "lblCashFlowForex"
        Me.lblCashFlowForex.Size = New System.Drawing.Size(101, 30)
        Me.lblCashFlowForex.TabIndex = 30
        Me.lblCashFlowForex.Text = "Cash Flow Forex " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Difference"
        '
        'txtTBForex
        '
        Me.txtTBForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTBForex.BackColor = System.Drawing.Color.White
        Me.txtTBForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBForex.DecimalPoint = 0
        Me.txtTBForex.Enabled = False
        Me.txtTBForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBForex.Location = New System.Drawing.Point(19, 208)
        Me.txtTBForex.Name = "txtTBForex"
        Me.txtTBForex.Size = New System.Drawing.Size(114, 21)
        Me.txtTBForex.TabIndex = 33
        Me.txtTBForex.TabStop = False
        Me.txtTBForex.Text = "0"
        Me.txtTBForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTBForex
        '
        Me.lblTBForex.AutoSize = True
        Me.lblTBForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBForex.Location = New System.Drawing.Point(16, 176)
        Me.lblTBForex.Name = "lblTBForex"
        Me.lblTBForex.Size = New System.Drawing.Size(115, 15)
        Me.lblTBForex.TabIndex = 29
        Me.lblTBForex.Text = "TB Forex Difference"
        '
        'txtReconciliationAmt
        '
        Me.txtReconciliationAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtReconciliationAmt.BackColor = System.Drawing.Color.White
        Me.txtReconciliationAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtReconciliationAmt.DecimalPoint = 0
        Me.txtReconciliationAmt.Enabled = False
        Me.txtReconciliationAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReconciliationAmt.Location = New System.Drawing.Point(534, 4)
        Me.txtReconciliationAmt.Name = "txtReconciliationAmt"
        Me.txtReconciliationAmt.ReadOnly = True
        Me.txtReconciliationAmt.Size = New System.Drawing.Size(114, 21)
        Me.txtReconciliationAmt.TabIndex = 2
        Me.txtReconciliationAmt.TabStop = False
        Me.txtReconciliationAmt.Text = "0"
        Me.txtReconciliationAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtReconciliationAmt.Visible = False
        '
        'lblEndEqualSign
        '
        Me.lblEndEqualSign.AutoSize = True
        Me.lblEndEqualSign.Location = New System.Drawing.Point(550, 294)
        Me.lblEndEqualSign.Name = "lblEndEqualSign"
        Me.lblEndEqualSign.Size = New System.Drawing.Size(13, 13)
        Me.lblEndEqualSign.TabIndex = 55
        Me.lblEndEqualSign.Text = "="
        '
        'lblOpeningEqual
        '
        Me.lblOpeningEqual.AutoSize = True
        Me.lblOpeningEqual.Location = New System.Drawing.Point(550, 45)
        Me.lblOpeningEqual.Name = "lblOpeningEqual"
        Me.lblOpeningEqual.Size = New System.Drawing.Size(13, 13)
        Me.lblOpeningEqual.TabIndex = 15
        Me.lblOpeningEqual.Text = "="
        '
        'lblEndMinus
        '
        Me.lblEndMinus.AutoSize = True
        Me.lblEndMinus.Location = New System.Drawing.Point(272, 294)
        Me.lblEndMinus.Name = "lblEndMinus"
        Me.lblEndMinus.Size = New System.Drawing.Size(10, 13)
        Me.lblEndMinus.TabIndex = 51
        Me.lblEndMinus.Text = "-"
        '
        'lblOpeningMinus
        '
        Me.lblOpeningMinus.AutoSize = True
        Me.lblOpeningMinus.Location = New System.Drawing.Point(272, 45)
        Me.lblOpeningMinus.Name = "lblOpeningMinus"
        Me.lblOpeningMinus.Size = New System.Drawing.Size(10, 13)
        Me.lblOpeningMinus.TabIndex = 11
        Me.lblOpeningMinus.Text = "-"
        '
        'lblEndPlus2
        '
        Me.lblEndPlus2.AutoSize = True
        Me.lblEndPlus2.Location = New System.Drawing.Point(410, 294)
        Me.lblEndPlus2.Name = "lblEndPlus2"
        Me.lblEndPlus2.Size = New System.Drawing.Size(13, 13)
        Me.lblEndPlus2.TabIndex = 53
        Me.lblEndPlus2.Text = "+"
        '
        'lblOpeningPlus2
        '
        Me.lblOpeningPlus2.AutoSize = True
        Me.lblOpeningPlus2.Location = New System.Drawing.Point(409, 45)
        Me.lblOpeningPlus2.Name = "lblOpeningPlus2"
        Me.lblOpeningPlus2.Size = New System.Drawing.Size(13, 13)
        Me.lblOpeningPlus2.TabIndex = 13
        Me.lblOpeningPlus2.Text = "+"
        '
        'lblEndPlus1
        '
        Me.lblEndPlus1.AutoSize = True
        Me.lblEndPlus1.Location = New System.Drawing.Point(135, 294)
        Me.lblEndPlus1.Name = "lblEndPlus1"
        Me.lblEndPlus1.Size = New System.Drawing.Size(13, 13)
        Me.lblEndPlus1.TabIndex = 49
        Me.lblEndPlus1.Text = "+"
        '
        'lblOpeningPlus1
        '
        Me.lblOpeningPlus1.AutoSize = True
        Me.lblOpeningPlus1.Location = New System.Drawing.Point(136, 45)
        Me.lblOpeningPlus1.Name = "lblOpeningPlus1"
        Me.lblOpeningPlus1.Size = New System.Drawing.Size(13, 13)
        Me.lblOpeningPlus1.TabIndex = 9
        Me.lblOpeningPlus1.Text = "+"
        '
        'lblEndPreAcq
        '
        Me.lblEndPreAcq.AutoSize = True
        Me.lblEndPreAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndPreAcq.Location = New System.Drawing.Point(288, 273)
        Me.lblEndPreAcq.Name = "lblEndPreAcq"
        Me.lblEndPreAcq.Size = New System.Drawing.Size(66, 15)
        Me.lblEndPreAcq.TabIndex = 45
        Me.lblEndPreAcq.Text = "Acquisition"
        '
        'txtEndPreAcq
        '
        Me.txtEndPreAcq.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtEndPreAcq.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEndPreAcq.DecimalPoint = 0
        Me.txtEndPreAcq.Enabled = False
        Me.txtEndPreAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEndPreAcq.Location = New System.Drawing.Point(291, 289)
        Me.txtEndPreAcq.Name = "txtEndPreAcq"
        Me.txtEndPreAcq.Size = New System.Drawing.Size(114, 21)
        Me.txtEndPreAcq.TabIndex = 52
        Me.txtEndPreAcq.TabStop = False
        Me.txtEndPreAcq.Text = "0"
        Me.txtEndPreAcq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBeginDisposal
        '
        Me.lblBeginDisposal.AutoSize = True
        Me.lblBeginDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeginDisposal.Location = New System.Drawing.Point(425, 23)
        Me.lblBeginDisposal.Name = "lblBeginDisposal"
        Me.lblBeginDisposal.Size = New System.Drawing.Size(55, 15)
        Me.lblBeginDisposal.TabIndex = 6
        Me.lblBeginDisposal.Text = "Disposal"
        '
        'txtDisposalBegin
        '
        Me.txtDisposalBegin.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtDisposalBegin.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDisposalBegin.DecimalPoint = 0
        Me.txtDisposalBegin.Enabled = False
        Me.txtDisposalBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalBegin.Location = New System.Drawing.Point(428, 40)
        Me.txtDisposalBegin.Name = "txtDisposalBegin"
        Me.txtDisposalBegin.Size = New System.Drawing.Size(114, 21)
        Me.txtDisposalBegin.TabIndex = 14
        Me.txtDisposalBegin.TabStop = False
        Me.txtDisposalBegin.Text = "0"
        Me.txtDisposalBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalEnd
        '
        Me.lblTotalEnd.AutoSize = True
        Me.lblTotalEnd.Location = New System.Drawing.Point(682, 273)
        Me.lblTotalEnd.Name = "lblTotalEnd"
        Me.lblTotalEnd.Size = New System.Drawing.Size(31, 13)
        Me.lblTotalEnd.TabIndex = 47
        Me.lblTotalEnd.Text = "Total"
        '
        'lblDisposal
        '
        Me.lblDisposal.AutoSize = True
        Me.lblDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisposal.Location = New System.Drawing.Point(425, 273)
        Me.lblDisposal.Name = "lblDisposal"
        Me.lblDisposal.Size = New System.Drawing.Size(55, 15)
        Me.lblDisposal.TabIndex = 46
        Me.lblDisposal.Text = "Disposal"
        '
        'lblTBEnd
        '
        Me.lblTBEnd.AutoSize = True
        Me.lblTBEnd.Location = New System.Drawing.Point(12, 273)
        Me.lblTBEnd.Name = "lblTBEnd"
        Me.lblTBEnd.Size = New System.Drawing.Size(75, 13)
        Me.lblTBEnd.TabIndex = 43
        Me.lblTBEnd.Text = " Trial Balance "
        '
        'lblOpeningTotal
        '
        Me.lblOpeningTotal.AutoSize = True
        Me.lblOpeningTotal.Location = New System.Drawing.Point(682, 26)
        Me.lblOpeningTotal.Name = "lblOpeningTotal"
        Me.lblOpeningTotal.Size = New System.Drawing.Size(31, 13)
        Me.lblOpeningTotal.TabIndex = 7
        Me.lblOpeningTotal.Text = "Total"
        '
        'lblOpenPreAcq
        '
        Me.lblOpenPreAcq.AutoSize = True
        Me.lblOpenPreAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenPreAcq.Location = New System.Drawing.Point(288, 24)
        Me.lblOpenPreAcq.Name = "lblOpenPreAcq"
        Me.lblOpenPreAcq.Size = New System.Drawing.Size(66, 15)
        Me.lblOpenPreAcq.TabIndex = 5
        Me.lblOpenPreAcq.Text = "Acquisition"
        '
        'lblOpeningTB
        '
        Me.lblOpeningTB.AutoSize = True
        Me.lblOpeningTB.Location = New System.Drawing.Point(12, 26)
        Me.lblOpeningTB.Name = "lblOpeningTB"
        Me.lblOpeningTB.Size = New System.Drawing.Size(75, 13)
        Me.lblOpeningTB.TabIndex = 3
        Me.lblOpeningTB.Text = " Trial Balance "
        '
        'txtTotalEnd
        '
        Me.txtTotalEnd.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalEnd.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalEnd.DecimalPoint = 0
        Me.txtTotalEnd.Enabled = False
        Me.txtTotalEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalEnd.Location = New System.Drawing.Point(642, 289)
        Me.txtTotalEnd.Name = "txtTotalEnd"
        Me.txtTotalEnd.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalEnd.TabIndex = 57
        Me.txtTotalEnd.TabStop = False
        Me.txtTotalEnd.Text = "0"
        Me.txtTotalEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDisposal
        '
        Me.txtDisposal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtDisposal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDisposal.DecimalPoint = 0
        Me.txtDisposal.Enabled = False
        Me.txtDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposal.Location = New System.Drawing.Point(428, 289)
        Me.txtDisposal.Name = "txtDisposal"
        Me.txtDisposal.Size = New System.Drawing.Size(114, 21)
        Me.txtDisposal.TabIndex = 54
        Me.txtDisposal.TabStop = False
        Me.txtDisposal.Text = "0"
        Me.txtDisposal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPreAcqBegin
        '
        Me.txtPreAcqBegin.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPreAcqBegin.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPreAcqBegin.DecimalPoint = 0
        Me.txtPreAcqBegin.Enabled = False
        Me.txtPreAcqBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreAcqBegin.Location = New System.Drawing.Point(291, 40)
        Me.txtPreAcqBegin.Name = "txtPreAcqBegin"
        Me.txtPreAcqBegin.Size = New System.Drawing.Size(114, 21)
        Me.txtPreAcqBegin.TabIndex = 12
        Me.txtPreAcqBegin.TabStop = False
        Me.txtPreAcqBegin.Text = "0"
        Me.txtPreAcqBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        'lblJournalEntriesEnd
        '
        Me.lblJournalEntriesEnd.AutoSize = True
        Me.lblJournalEntriesEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournalEntriesEnd.Location = New System.Drawing.Point(149, 273)
        Me.lblJournalEntriesEnd.Name = "lblJournalEntriesEnd"
        Me.lblJournalEntriesEnd.Size = New System.Drawing.Size(89, 15)
        Me.lblJournalEntriesEnd.TabIndex = 44
        Me.lblJournalEntriesEnd.Text = "Journal Entries"
        '
        'txtJournalEntriesEnd
        '
        Me.txtJournalEntriesEnd.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtJournalEntriesEnd.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtJournalEntriesEnd.DecimalPoint = 0
        Me.txtJournalEntriesEnd.Enabled = False
        Me.txtJournalEntriesEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJournalEntriesEnd.Location = New System.Drawing.Point(152, 289)
        Me.txtJournalEntriesEnd.Name = "txtJournalEntriesEnd"
        Me.txtJournalEntriesEnd.Size = New System.Drawing.Size(114, 21)
        Me.txtJournalEntriesEnd.TabIndex = 50
        Me.txtJournalEntriesEnd.TabStop = False
        Me.txtJournalEntriesEnd.Text = "0"
        Me.txtJournalEntriesEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnPost
        '
        Me.btnPost.Location = New System.Drawing.Point(642, 335)
        Me.btnPost.Name = "btnPost"
        Me.btnPost.Size = New System.Drawing.Size(114, 23)
        Me.btnPost.TabIndex = 63
        Me.btnPost.Text = "Post"
        Me.btnPost.UseVisualStyleBackColor = True
        '
        'txtTotalBegin
        '
        Me.txtTotalBegin.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalBegin.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalBegin.DecimalPoint = 0
        Me.txtTotalBegin.Enabled = False
        Me.txtTotalBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalBegin.Location = New System.Drawing.Point(642, 40)
        Me.txtTotalBegin.Name = "txtTotalBegin"
        Me.txtTotalBegin.Size = New System.Drawing.Size(114, 21)
        Me.txtTotalBegin.TabIndex = 16
        Me.txtTotalBegin.TabStop = False
        Me.txtTotalBegin.Text = "0"
        Me.txtTotalBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtVariance
        '
        Me.txtVariance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtVariance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtVariance.DecimalPoint = 0
        Me.txtVariance.Enabled = False
        Me.txtVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariance.Location = New System.Drawing.Point(642, 312)
        Me.txtVariance.Name = "txtVariance"
        Me.txtVariance.Size = New System.Drawing.Size(114, 21)
        Me.txtVariance.TabIndex = 60
        Me.txtVariance.TabStop = False
        Me.txtVariance.Text = "0"
        Me.txtVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPost
        '
        Me.lblPost.AutoSize = True
        Me.lblPost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPost.Location = New System.Drawing.Point(12, 338)
        Me.lblPost.Name = "lblPost"
        Me.lblPost.Size = New System.Drawing.Size(192, 15)
        Me.lblPost.TabIndex = 62
        Me.lblPost.Text = "Post to changes in working capital"
        '
        'lblVariance
        '
        Me.lblVariance.AutoSize = True
        Me.lblVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVariance.Location = New System.Drawing.Point(12, 315)
        Me.lblVariance.Name = "lblVariance"
        Me.lblVariance.Size = New System.Drawing.Size(288, 15)
        Me.lblVariance.TabIndex = 58
        Me.lblVariance.Text = "Variance/ Net Increase/Decrease In Working Capital"
        '
        'txtTBEndPeriod
        '
        Me.txtTBEndPeriod.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTBEndPeriod.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBEndPeriod.DecimalPoint = 0
        Me.txtTBEndPeriod.Enabled = False
        Me.txtTBEndPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBEndPeriod.Location = New System.Drawing.Point(19, 289)
        Me.txtTBEndPeriod.Name = "txtTBEndPeriod"
        Me.txtTBEndPeriod.Size = New System.Drawing.Size(114, 21)
        Me.txtTBEndPeriod.TabIndex = 48
        Me.txtTBEndPeriod.TabStop = False
        Me.txtTBEndPeriod.Text = "0"
        Me.txtTBEndPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTBEndPeriod
        '
        Me.lblTBEndPeriod.AutoSize = True
        Me.lblTBEndPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBEndPeriod.Location = New System.Drawing.Point(16, 254)
        Me.lblTBEndPeriod.Name = "lblTBEndPeriod"
        Me.lblTBEndPeriod.Size = New System.Drawing.Size(108, 15)
        Me.lblTBEndPeriod.TabIndex = 42
        Me.lblTBEndPeriod.Text = "As at end of period"
        '
        'txtJournalEntries
        '
        Me.txtJournalEntries.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtJournalEntries.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtJournalEntries.DecimalPoint = 0
        Me.txtJournalEntries.Enabled = False
        Me.txtJournalEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJournalEntries.Location = New System.Drawing.Point(152, 40)
        Me.txtJournalEntries.Name = "txtJournalEntries"
        Me.txtJournalEntries.Size = New System.Drawing.Size(114, 21)
        Me.txtJournalEntries.TabIndex = 10
        Me.txtJournalEntries.TabStop = False
        Me.txtJournalEntries.Text = "0"
        Me.txtJournalEntries.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOpenJournalEntries
        '
        Me.lblOpenJournalEntries.AutoSize = True
        Me.lblOpenJournalEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenJournalEntries.Location = New System.Drawing.Point(149, 24)
        Me.lblOpenJournalEntries.Name = "lblOpenJournalEntries"
        Me.lblOpenJournalEntries.Size = New System.Drawing.Size(89, 15)
        Me.lblOpenJournalEntries.TabIndex = 4
        Me.lblOpenJournalEntries.Text = "Journal Entries"
        '
        'txtTBBegin
        '
        Me.txtTBBegin.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTBBegin.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBBegin.DecimalPoint = 0
        Me.txtTBBegin.Enabled = False
        Me.txtTBBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBBegin.Location = New System.Drawing.Point(19, 40)
        Me.txtTBBegin.Name = "txtTBBegin"
        Me.txtTBBegin.Size = New System.Drawing.Size(114, 21)
        Me.txtTBBegin.TabIndex = 8
        Me.txtTBBegin.TabStop = False
        Me.txtTBBegin.Text = "0"
        Me.txtTBBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTBBegin
        '
        Me.lblTBBegin.AutoSize = True
        Me.lblTBBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBBegin.Location = New System.Drawing.Point(16, 4)
        Me.lblTBBegin.Name = "lblTBBegin"
        Me.lblTBBegin.Size = New System.Drawing.Size(142, 15)
        Me.lblTBBegin.TabIndex = 1
        Me.lblTBBegin.Text = "As at beginning of period"
        '
        'tabpIncreaseDecrease
        '
        Me.tabpIncreaseDecrease.Controls.Add(Me.bpnlIncrDecr)
        Me.tabpIncreaseDecrease.Location = New System.Drawing.Point(4, 22)
        Me.tabpIncreaseDecrease.Name = "tabpIncreaseDecrease"
        Me.tabpIncreaseDecrease.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpIncreaseDecrease.Size = New System.Drawing.Size(792, 369)
        Me.tabpIncreaseDecrease.TabIndex = 4
        Me.tabpIncreaseDecrease.Text = "Increase/Decrease In Working Capital"
        Me.tabpIncreaseDecrease.UseVisualStyleBackColor = True
        '
        'bpnlIncrDecr
        '
        Me.bpnlIncrDecr.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlIncrDecr.Controls.Add(Me.txtAmount)
        Me.bpnlIncrDecr.Controls.Add(Me.lblAmount)
        Me.bpnlIncrDecr.Controls.Add(Me.cboCashFlowHeader)
        Me.bpnlIncrDecr.Controls.Add(Me.cboTransactionDesc)
        Me.bpnlIncrDecr.Controls.Add(Me.lblCashFlowHeader)
        Me.bpnlIncrDecr.Controls.Add(Me.lblDescription)
        Me.bpnlIncrDecr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlIncrDecr.Location = New System.Drawing.Point(3, 3)
        Me.bpnlIncrDecr.Name = "bpnlIncrDecr"
        Me.bpnlIncrDecr.Size = New System.Drawing.Size(786, 363)
        Me.bpnlIncrDecr.TabIndex = 1
        '
        'txtAmount
        '
        Me.txtAmount.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtAmount.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAmount.DecimalPoint = 0
        Me.txtAmount.Enabled = False
        Me.txtAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmount.Location = New System.Drawing.Point(278, 61)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(100, 21)
        Me.txtAmount.TabIndex = 3
        Me.txtAmount.Text = "0"
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAmount
        '
        Me.lblAmount.AutoSize = True
        Me.lblAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmount.Location = New System.Drawing.Point(29, 67)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(49, 15)
        Me.lblAmount.TabIndex = 113
        Me.lblAmount.Text = "Amount"
        '
        'cboCashFlowHeader
        '
        Me.cboCashFlowHeader.AddFormDescription = Nothing
        Me.cboCashFlowHeader.AddFormName = Nothing
        Me.cboCashFlowHeader.AllowTextValidating = True
        Me.cboCashFlowHeader.assemblyName = Nothing
        Me.cboCashFlowHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboCashFlowHeader.ConnectionString = Nothing
        Me.cboCashFlowHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCashFlowHeader.DecimalPoint = 0
        Me.cboCashFlowHeader.IncludeField = Nothing
        Me.cboCashFlowHeader.IncludeID = False
        Me.cboCashFlowHeader.Location = New System.Drawing.Point(278, 7)
        Me.cboCashFlowHeader.LookupDataBinding = Nothing
        Me.cboCashFlowHeader.MaxLength = Nothing
        Me.cboCashFlowHeader.Name = "cboCashFlowHeader"
        Me.cboCashFlowHeader.OrderBy = Nothing
        Me.cboCashFlowHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCashFlowHeader.ReturnValue = Nothing
        Me.cboCashFlowHeader.RowsPerPage = 0
        Me.cboCashFlowHeader.SetQuerry = Nothing
        Me.cboCashFlowHeader.Size = New System.Drawing.Size(332, 21)
        Me.cboCashFlowHeader.StarRankingField = Nothing
        Me.cboCashFlowHeader.TabIndex = 1
        Me.cboCashFlowHeader.Tag = ""
        Me.cboCashFlowHeader.WhereClause = Nothing
        '
        'cboTransactionDesc
        '
        Me.cboTransactionDesc.AddFormDescription = "Transaction Header"
        Me.cboTransactionDesc.AddFormName = "M_TransactionHeader"
        Me.cboTransactionDesc.AllowTextValidating = True
        Me.cboTransactionDesc.assemblyName = "ObreRix"
        Me.cboTransactionDesc.BackColor = System.Drawing.Color.Transparent
        Me.cboTransactionDesc.ConnectionString = Nothing
        Me.cboTransactionDesc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTransactionDesc.DecimalPoint = 0
        Me.cboTransactionDesc.IncludeField = Nothing
        Me.cboTransactionDesc.IncludeID = False
        Me.cboTransactionDesc.Location = New System.Drawing.Point(278, 34)
        Me.cboTransactionDesc.LookupDataBinding = Nothing
        Me.cboTransactionDesc.MaxLength = Nothing
        Me.cboTransactionDesc.Name = "cboTransactionDesc"
        Me.cboTransactionDesc.OrderBy = Nothing
        Me.cboTransactionDesc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTransactionDesc.ReturnValue = Nothing
        Me.cboTransactionDesc.RowsPerPage = 0
        Me.cboTransactionDesc.SetQuerry = Nothing
        Me.cboTransactionDesc.Size = New System.Drawing.Size(332, 21)
        Me.cboTransactionDesc.StarRankingField = Nothing
        Me.cboTransactionDesc.TabIndex = 2
        Me.cboTransactionDesc.Tag = ""
        Me.cboTransactionDesc.WhereClause = Nothing
        '
        'lblCashFlowHeader
        '
        Me.lblCashFlowHeader.AutoSize = True
        Me.lblCashFlowHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowHeader.Location = New System.Drawing.Point(29, 13)
        Me.lblCashFlowHeader.Name = "lblCashFlowHeader"
        Me.lblCashFlowHeader.Size = New System.Drawing.Size(173, 15)
        Me.lblCashFlowHeader.TabIndex = 71
        Me.lblCashFlowHeader.Text = "Cash Flow Statements Header"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(29, 40)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(136, 15)
        Me.lblDescription.TabIndex = 70
        Me.lblDescription.Text = "Transaction Description"
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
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
        Me.bpnlTrans.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTrans.Location = New System.Drawing.Point(2, 0)
        Me.bpnlTrans.Name = "bpnlTrans"
        Me.bpnlTrans.Size = New System.Drawing.Size(861, 587)
        Me.bpnlTrans.TabIndex = 1
        '
        'bpnlIncomeExpenditure
        '
        Me.bpnlIncomeExpenditure.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlIncomeExpenditure.Location = New System.Drawing.Point(2, 3)
        Me.bpnlIncomeExpenditure.Name = "bpnlIncomeExpenditure"
        Me.bpnlIncomeExpenditure.Size = New System.Drawing.Size(861, 587)
        Me.bpnlIncomeExpenditure.TabIndex = 1
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Location = New System.Drawing.Point(2, 3)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(861, 587)
        Me.BlendPanel6.TabIndex = 2
        '
        'bpnlIncDec
        '
        Me.bpnlIncDec.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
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
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(407, 52)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 7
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
        Me.cboGroup.TabIndex = 3
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(11, 52)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 5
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
        Me.cboMainCat.AddFormDescription = "Main Category"
        Me.cboMainCat.AddFormName = "M_MainCategory"
        Me.cboMainCat.AllowTextValidating = True
        Me.cboMainCat.assemblyName = "ObreRix"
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
        Me.cboMainCat.TabIndex = 5
        Me.cboMainCat.WhereClause = Nothing
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainCategory.Location = New System.Drawing.Point(11, 74)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(86, 15)
        Me.lblMainCategory.TabIndex = 9
        Me.lblMainCategory.Text = "Main Category"
        '
        'cboSubCat
        '
        Me.cboSubCat.AddFormDescription = "Sub Category"
        Me.cboSubCat.AddFormName = "M_SubCategory"
        Me.cboSubCat.AllowTextValidating = True
        Me.cboSubCat.assemblyName = "ObreRix"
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
        Me.cboSubCat.TabIndex = 6
        Me.cboSubCat.WhereClause = Nothing
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCategory.Location = New System.Drawing.Point(407, 74)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(80, 15)
        Me.lblSubCategory.TabIndex = 11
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
        'txtCashFlowRate
        '
        Me.txtCashFlowRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCashFlowRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCashFlowRate.DecimalPoint = 0
        Me.txtCashFlowRate.Enabled = False
        Me.txtCashFlowRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCashFlowRate.Location = New System.Drawing.Point(538, 404)
        Me.txtCashFlowRate.Name = "txtCashFlowRate"
        Me.txtCashFlowRate.Size = New System.Drawing.Size(114, 21)
        Me.txtCashFlowRate.TabIndex = 100
        Me.txtCashFlowRate.Text = "0"
        Me.txtCashFlowRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblJournalEntries
        '
        Me.lblJournalEntries.AutoSize = True
        Me.lblJournalEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournalEntries.Location = New System.Drawing.Point(204, 27)
        Me.lblJournalEntries.Name = "lblJournalEntries"
        Me.lblJournalEntries.Size = New System.Drawing.Size(89, 15)
        Me.lblJournalEntries.TabIndex = 107
        Me.lblJournalEntries.Text = "Journal Entries"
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
        'Trx_CashFlowStatement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 531)
        Me.Name = "Trx_CashFlowStatement"
        Me.Text = "Cash Flow Statement"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabCashFlowInput.ResumeLayout(False)
        Me.tabpCashFlowMovement.ResumeLayout(False)
        Me.bpnlCashFlowMovement.ResumeLayout(False)
        Me.bpnlCashFlowMovement.PerformLayout()
        CType(Me.dgvCashFlowMovement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpTransferInOut.ResumeLayout(False)
        Me.bpnlTransfer.ResumeLayout(False)
        Me.bpnlTransfer.PerformLayout()
        CType(Me.dgvTransferInOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpIncomeExpenditure.ResumeLayout(False)
        Me.bpnlNonCash.ResumeLayout(False)
        Me.bpnlNonCash.PerformLayout()
        CType(Me.dgvNonCashIncome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpIMIAcqDisp.ResumeLayout(False)
        Me.bpnlMIAcqDisp.ResumeLayout(False)
        Me.bpnlMIAcqDisp.PerformLayout()
        CType(Me.dgvMIAcqDisp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpReconciliation.ResumeLayout(False)
        Me.bpnlReconciliation.ResumeLayout(False)
        Me.bpnlReconciliation.PerformLayout()
        Me.tabpIncreaseDecrease.ResumeLayout(False)
        Me.bpnlIncrDecr.ResumeLayout(False)
        Me.bpnlIncrDecr.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
