Partial Class Trx_Compare_Tool
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.tabComparing = New System.Windows.Forms.TabControl()
        Me.TabCompareTB = New System.Windows.Forms.TabPage()
        Me.bpnlCompareTB = New VbPowerPack.BlendPanel()
        Me.lblTBNet = New System.Windows.Forms.Label()
        Me.txtTBNet = New DrateTix.FMerge_NumberBox()
        Me.txtTBCredit = New DrateTix.FMerge_NumberBox()
        Me.btnTBAddCode = New System.Windows.Forms.Button()
        Me.txtTBDebit = New DrateTix.FMerge_NumberBox()
        Me.lblTBTotal = New System.Windows.Forms.Label()
        Me.dgvTB = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTBLine = New System.Windows.Forms.Label()
        Me.lblTB = New System.Windows.Forms.Label()
        Me.TabCompareMapping = New System.Windows.Forms.TabPage()
        Me.bpnlMapping = New VbPowerPack.BlendPanel()
        Me.chkMapHideMap = New System.Windows.Forms.CheckBox()
        Me.dgvMappingDetail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboMappingSort = New DrateTix.FMerge_LookUp()
        Me.lblMappingSort = New System.Windows.Forms.Label()
        Me.btnMapAdd = New System.Windows.Forms.Button()
        Me.dgvMapping = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblMappingLine = New System.Windows.Forms.Label()
        Me.lblMapping = New System.Windows.Forms.Label()
        Me.TabCompareL2 = New System.Windows.Forms.TabPage()
        Me.bpnlLevel2 = New VbPowerPack.BlendPanel()
        Me.dgvL2L3 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL2HideTB = New System.Windows.Forms.CheckBox()
        Me.chkL2Amt = New System.Windows.Forms.CheckBox()
        Me.txtLevel2Total = New DrateTix.FMerge_NumberBox()
        Me.lblLevel2Total = New System.Windows.Forms.Label()
        Me.dgvLevel2Detail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL2ExpectedValue = New System.Windows.Forms.CheckBox()
        Me.chkL2NetVar = New System.Windows.Forms.CheckBox()
        Me.chkL2VarZero = New System.Windows.Forms.CheckBox()
        Me.dgvLevel2 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblLevel2Line = New System.Windows.Forms.Label()
        Me.lblLevel2 = New System.Windows.Forms.Label()
        Me.TabCompareL3 = New System.Windows.Forms.TabPage()
        Me.bpnlLevel3 = New VbPowerPack.BlendPanel()
        Me.dgvL3L4 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL3HideTB = New System.Windows.Forms.CheckBox()
        Me.chkL3Amt = New System.Windows.Forms.CheckBox()
        Me.txtLevel3Total = New DrateTix.FMerge_NumberBox()
        Me.lblLevel3Total = New System.Windows.Forms.Label()
        Me.dgvLevel3Detail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL3ExpectedValue = New System.Windows.Forms.CheckBox()
        Me.chkL3NetVar = New System.Windows.Forms.CheckBox()
        Me.chkL3VarZero = New System.Windows.Forms.CheckBox()
        Me.dgvLevel3 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblLevel3Line = New System.Windows.Forms.Label()
        Me.lblLevel3 = New System.Windows.Forms.Label()
        Me.TabCompareL4 = New System.Windows.Forms.TabPage()
        Me.bpnlLevel4 = New VbPowerPack.BlendPanel()
        Me.chkL4HideTB = New System.Windows.Forms.CheckBox()
        Me.chkL4Amt = New System.Windows.Forms.CheckBox()
        Me.txtLevel4Total = New DrateTix.FMerge_NumberBox()
        Me.lblLevel4Total = New System.Windows.Forms.Label()
        Me.dgvLevel4Detail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL4ExpectedValue = New System.Windows.Forms.CheckBox()
        Me.chkL4NetVar = New System.Windows.Forms.CheckBox()
        Me.chkL4VarZero = New System.Windows.Forms.CheckBox()
        Me.dgvLevel4 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblLevel4Line = New System.Windows.Forms.Label()
        Me.lblLevel4 = New System.Windows.Forms.Label()
        Me.TabCompareSingle = New System.Windows.Forms.TabPage()
        Me.bpnlSingleLl4 = New VbPowerPack.BlendPanel()
        Me.chkSubCatFilter = New System.Windows.Forms.CheckBox()
        Me.chkMainCatFilter = New System.Windows.Forms.CheckBox()
        Me.cboRedunLevel4 = New DrateTix.FMerge_LookUp()
        Me.lblRedunLevel4 = New System.Windows.Forms.Label()
        Me.btnSingleL4Jr = New System.Windows.Forms.Button()
        Me.txtSingleL4NetVar = New DrateTix.FMerge_NumberBox()
        Me.lblSingleL4NetVar = New System.Windows.Forms.Label()
        Me.txtSingleL4Adj = New DrateTix.FMerge_NumberBox()
        Me.lblSingleL4Adj = New System.Windows.Forms.Label()
        Me.txtSingleL4Var = New DrateTix.FMerge_NumberBox()
        Me.lblSingleL4Var = New System.Windows.Forms.Label()
        Me.txtSingleL4ExpResult = New DrateTix.FMerge_NumberBox()
        Me.lblSingleL4ExpResult = New System.Windows.Forms.Label()
        Me.txtSingleL4MapAmt = New DrateTix.FMerge_NumberBox()
        Me.lblSingleL4MapAmt = New System.Windows.Forms.Label()
        Me.txtSingleL4TotalMappedAmt = New DrateTix.FMerge_NumberBox()
        Me.txtSingleL4TotalTBAmt = New DrateTix.FMerge_NumberBox()
        Me.lblSingleTotal = New System.Windows.Forms.Label()
        Me.chkMapWithoutError = New System.Windows.Forms.CheckBox()
        Me.cboSubCat = New DrateTix.FMerge_LookUp()
        Me.lblSubCat = New System.Windows.Forms.Label()
        Me.cboMainCat = New DrateTix.FMerge_LookUp()
        Me.lblMainCat = New System.Windows.Forms.Label()
        Me.cboFilterLevel4 = New DrateTix.FMerge_LookUp()
        Me.lblFilterLevel4 = New System.Windows.Forms.Label()
        Me.chkMapWithError = New System.Windows.Forms.CheckBox()
        Me.chkMapL4 = New System.Windows.Forms.CheckBox()
        Me.chkUnMap = New System.Windows.Forms.CheckBox()
        Me.dgvSingleL4 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblSingleL4Line = New System.Windows.Forms.Label()
        Me.lblSingleL4 = New System.Windows.Forms.Label()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.cboVersion = New DrateTix.FMerge_LookUp()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabComparing.SuspendLayout()
        Me.TabCompareTB.SuspendLayout()
        Me.bpnlCompareTB.SuspendLayout()
        CType(Me.dgvTB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCompareMapping.SuspendLayout()
        Me.bpnlMapping.SuspendLayout()
        CType(Me.dgvMappingDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCompareL2.SuspendLayout()
        Me.bpnlLevel2.SuspendLayout()
        CType(Me.dgvL2L3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel2Detail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCompareL3.SuspendLayout()
        Me.bpnlLevel3.SuspendLayout()
        CType(Me.dgvL3L4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel3Detail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCompareL4.SuspendLayout()
        Me.bpnlLevel4.SuspendLayout()
        CType(Me.dgvLevel4Detail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCompareSingle.SuspendLayout()
        Me.bpnlSingleLl4.SuspendLayout()
        CType(Me.dgvSingleL4, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(976, 536)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboVersion)
        Me.bpnlTabPage.Controls.Add(Me.lblVersion)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.tabComparing)
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 530)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabComparing, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblVersion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboVersion, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(970, 25)
        Me.tlbBsForm.TabIndex = 14
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 562)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Comparing Tool"
        Me.dgvSummary.AddFormName = "Comparing Tool"
        Me.dgvSummary.DGVTitle = "Comparing Tool"
        Me.dgvSummary.Size = New System.Drawing.Size(970, 530)
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(275, 82)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 7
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
        Me.cboEntity.Location = New System.Drawing.Point(363, 79)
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
        Me.cboEntity.TabIndex = 8
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(665, 56)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 9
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
        Me.cboPeriod.Location = New System.Drawing.Point(745, 54)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(180, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 10
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(130, 30)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(819, 15)
        Me.lblDetailLine.TabIndex = 2
        Me.lblDetailLine.Text = "____________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(6, 30)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(109, 15)
        Me.lblDetails.TabIndex = 1
        Me.lblDetails.Text = "Comparing Tool"
        '
        'tabComparing
        '
        Me.tabComparing.Controls.Add(Me.TabCompareTB)
        Me.tabComparing.Controls.Add(Me.TabCompareMapping)
        Me.tabComparing.Controls.Add(Me.TabCompareL2)
        Me.tabComparing.Controls.Add(Me.TabCompareL3)
        Me.tabComparing.Controls.Add(Me.TabCompareL4)
        Me.tabComparing.Controls.Add(Me.TabCompareSingle)
        Me.tabComparing.Location = New System.Drawing.Point(5, 107)
        Me.tabComparing.Name = "tabComparing"
        Me.tabComparing.SelectedIndex = 0
        Me.tabComparing.Size = New System.Drawing.Size(960, 418)
        Me.tabComparing.TabIndex = 13
        Me.tabComparing.TabStop = False
        '
        'TabCompareTB
        '
        Me.TabCompareTB.Controls.Add(Me.bpnlCompareTB)
        Me.TabCompareTB.Location = New System.Drawing.Point(4, 22)
        Me.TabCompareTB.Name = "TabCompareTB"
        Me.TabCompareTB.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCompareTB.Size = New System.Drawing.Size(952, 392)
        Me.TabCompareTB.TabIndex = 1
        Me.TabCompareTB.Text = "Trial Balance"
        Me.TabCompareTB.UseVisualStyleBackColor = True
        '
        'bpnlCompareTB
        '
        Me.bpnlCompareTB.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCompareTB.Controls.Add(Me.lblTBNet)
        Me.bpnlCompareTB.Controls.Add(Me.txtTBNet)
        Me.bpnlCompareTB.Controls.Add(Me.txtTBCredit)
        Me.bpnlCompareTB.Controls.Add(Me.btnTBAddCode)
        Me.bpnlCompareTB.Controls.Add(Me.txtTBDebit)
        Me.bpnlCompareTB.Controls.Add(Me.lblTBTotal)
        Me.bpnlCompareTB.Controls.Add(Me.dgvTB)
        Me.bpnlCompareTB.Controls.Add(Me.lblTBLine)
        Me.bpnlCompareTB.Controls.Add(Me.lblTB)
        Me.bpnlCompareTB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCompareTB.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCompareTB.Name = "bpnlCompareTB"
        Me.bpnlCompareTB.Size = New System.Drawing.Size(946, 386)
        Me.bpnlCompareTB.TabIndex = 1
        '
        'lblTBNet
        '
        Me.lblTBNet.AutoSize = True
        Me.lblTBNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBNet.Location = New System.Drawing.Point(578, 360)
        Me.lblTBNet.Name = "lblTBNet"
        Me.lblTBNet.Size = New System.Drawing.Size(26, 15)
        Me.lblTBNet.TabIndex = 8
        Me.lblTBNet.Text = "Net"
        '
        'txtTBNet
        '
        Me.txtTBNet.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTBNet.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBNet.DecimalPoint = 0
        Me.txtTBNet.Enabled = False
        Me.txtTBNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBNet.Location = New System.Drawing.Point(769, 356)
        Me.txtTBNet.Name = "txtTBNet"
        Me.txtTBNet.Size = New System.Drawing.Size(114, 21)
        Me.txtTBNet.TabIndex = 9
        Me.txtTBNet.TabStop = False
        Me.txtTBNet.Text = "0"
        Me.txtTBNet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTBCredit
        '
        Me.txtTBCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTBCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBCredit.DecimalPoint = 0
        Me.txtTBCredit.Enabled = False
        Me.txtTBCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBCredit.Location = New System.Drawing.Point(769, 329)
        Me.txtTBCredit.Name = "txtTBCredit"
        Me.txtTBCredit.Size = New System.Drawing.Size(114, 21)
        Me.txtTBCredit.TabIndex = 7
        Me.txtTBCredit.TabStop = False
        Me.txtTBCredit.Text = "0"
        Me.txtTBCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnTBAddCode
        '
        Me.btnTBAddCode.Location = New System.Drawing.Point(842, 24)
        Me.btnTBAddCode.Name = "btnTBAddCode"
        Me.btnTBAddCode.Size = New System.Drawing.Size(100, 23)
        Me.btnTBAddCode.TabIndex = 3
        Me.btnTBAddCode.Text = "Add TB Code"
        Me.btnTBAddCode.UseVisualStyleBackColor = True
        '
        'txtTBDebit
        '
        Me.txtTBDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTBDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBDebit.DecimalPoint = 0
        Me.txtTBDebit.Enabled = False
        Me.txtTBDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBDebit.Location = New System.Drawing.Point(642, 329)
        Me.txtTBDebit.Name = "txtTBDebit"
        Me.txtTBDebit.Size = New System.Drawing.Size(114, 21)
        Me.txtTBDebit.TabIndex = 6
        Me.txtTBDebit.TabStop = False
        Me.txtTBDebit.Text = "0"
        Me.txtTBDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTBTotal
        '
        Me.lblTBTotal.AutoSize = True
        Me.lblTBTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBTotal.Location = New System.Drawing.Point(578, 332)
        Me.lblTBTotal.Name = "lblTBTotal"
        Me.lblTBTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTBTotal.TabIndex = 5
        Me.lblTBTotal.Text = "Total"
        '
        'dgvTB
        '
        Me.dgvTB.AllowUserToAddRows = False
        Me.dgvTB.AllowUserToDeleteRows = False
        Me.dgvTB.AllowUserToResizeColumns = False
        Me.dgvTB.AllowUserToResizeRows = False
        Me.dgvTB.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTB.BackgroundColor = System.Drawing.Color.White
        Me.dgvTB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTB.DataGridContextMenu = False
        Me.dgvTB.Location = New System.Drawing.Point(2, 53)
        Me.dgvTB.Name = "dgvTB"
        Me.dgvTB.RowHeadersWidth = 20
        Me.dgvTB.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTB.Size = New System.Drawing.Size(940, 270)
        Me.dgvTB.TabIndex = 4
        '
        'lblTBLine
        '
        Me.lblTBLine.AutoSize = True
        Me.lblTBLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTBLine.Location = New System.Drawing.Point(120, 6)
        Me.lblTBLine.Name = "lblTBLine"
        Me.lblTBLine.Size = New System.Drawing.Size(805, 13)
        Me.lblTBLine.TabIndex = 2
        Me.lblTBLine.Text = "_____________________________________________________________________________________________________________________________________"
        '
        'lblTB
        '
        Me.lblTB.AutoSize = True
        Me.lblTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTB.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTB.Location = New System.Drawing.Point(5, 7)
        Me.lblTB.Name = "lblTB"
        Me.lblTB.Size = New System.Drawing.Size(92, 15)
        Me.lblTB.TabIndex = 1
        Me.lblTB.Text = "Trial Balance"
        '
        'TabCompareMapping
        '
        Me.TabCompareMapping.Controls.Add(Me.bpnlMapping)
        Me.TabCompareMapping.Location = New System.Drawing.Point(4, 22)
        Me.TabCompareMapping.Name = "TabCompareMapping"
        Me.TabCompareMapping.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCompareMapping.Size = New System.Drawing.Size(952, 392)
        Me.TabCompareMapping.TabIndex = 2
        Me.TabCompareMapping.Text = "Mapping"
        Me.TabCompareMapping.UseVisualStyleBackColor = True
        '
        'bpnlMapping
        '
        Me.bpnlMapping.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlMapping.Controls.Add(Me.chkMapHideMap)
        Me.bpnlMapping.Controls.Add(Me.dgvMappingDetail)
        Me.bpnlMapping.Controls.Add(Me.cboMappingSort)
        Me.bpnlMapping.Controls.Add(Me.lblMappingSort)
        Me.bpnlMapping.Controls.Add(Me.btnMapAdd)
        Me.bpnlMapping.Controls.Add(Me.dgvMapping)
        Me.bpnlMapping.Controls.Add(Me.lblMappingLine)
        Me.bpnlMapping.Controls.Add(Me.lblMapping)
        Me.bpnlMapping.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlMapping.Location = New System.Drawing.Point(3, 3)
        Me.bpnlMapping.Name = "bpnlMapping"
        Me.bpnlMapping.Size = New System.Drawing.Size(946, 386)
        Me.bpnlMapping.TabIndex = 2
        '
        'chkMapHideMap
        '
        Me.chkMapHideMap.AutoSize = True
        Me.chkMapHideMap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMapHideMap.Location = New System.Drawing.Point(545, 28)
        Me.chkMapHideMap.Name = "chkMapHideMap"
        Me.chkMapHideMap.Size = New System.Drawing.Size(151, 19)
        Me.chkMapHideMap.TabIndex = 5
        Me.chkMapHideMap.Text = "Hide Mapped TB Code"
        Me.chkMapHideMap.UseVisualStyleBackColor = True
        '
        'dgvMappingDetail
        '
        Me.dgvMappingDetail.AllowUserToAddRows = False
        Me.dgvMappingDetail.AllowUserToDeleteRows = False
        Me.dgvMappingDetail.AllowUserToResizeColumns = False
        Me.dgvMappingDetail.AllowUserToResizeRows = False
        Me.dgvMappingDetail.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMappingDetail.BackgroundColor = System.Drawing.Color.White
        Me.dgvMappingDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMappingDetail.DataGridContextMenu = False
        Me.dgvMappingDetail.Location = New System.Drawing.Point(3, 259)
        Me.dgvMappingDetail.Name = "dgvMappingDetail"
        Me.dgvMappingDetail.RowHeadersWidth = 20
        Me.dgvMappingDetail.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMappingDetail.Size = New System.Drawing.Size(890, 117)
        Me.dgvMappingDetail.TabIndex = 8
        '
        'cboMappingSort
        '
        Me.cboMappingSort.AddFormDescription = ""
        Me.cboMappingSort.AddFormName = ""
        Me.cboMappingSort.AllowTextValidating = True
        Me.cboMappingSort.assemblyName = ""
        Me.cboMappingSort.BackColor = System.Drawing.Color.Transparent
        Me.cboMappingSort.ConnectionString = Nothing
        Me.cboMappingSort.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMappingSort.DecimalPoint = 0
        Me.cboMappingSort.IncludeField = Nothing
        Me.cboMappingSort.IncludeID = False
        Me.cboMappingSort.Location = New System.Drawing.Point(173, 26)
        Me.cboMappingSort.LookupDataBinding = Nothing
        Me.cboMappingSort.MaxLength = Nothing
        Me.cboMappingSort.Name = "cboMappingSort"
        Me.cboMappingSort.OrderBy = Nothing
        Me.cboMappingSort.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMappingSort.ReturnValue = Nothing
        Me.cboMappingSort.RowsPerPage = 0
        Me.cboMappingSort.SetQuerry = Nothing
        Me.cboMappingSort.Size = New System.Drawing.Size(255, 21)
        Me.cboMappingSort.StarRankingField = Nothing
        Me.cboMappingSort.TabIndex = 4
        Me.cboMappingSort.WhereClause = Nothing
        '
        'lblMappingSort
        '
        Me.lblMappingSort.AutoSize = True
        Me.lblMappingSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMappingSort.Location = New System.Drawing.Point(18, 29)
        Me.lblMappingSort.Name = "lblMappingSort"
        Me.lblMappingSort.Size = New System.Drawing.Size(46, 15)
        Me.lblMappingSort.TabIndex = 3
        Me.lblMappingSort.Text = "Sorting"
        '
        'btnMapAdd
        '
        Me.btnMapAdd.Location = New System.Drawing.Point(804, 24)
        Me.btnMapAdd.Name = "btnMapAdd"
        Me.btnMapAdd.Size = New System.Drawing.Size(138, 23)
        Me.btnMapAdd.TabIndex = 6
        Me.btnMapAdd.Text = "Add Mapping Code"
        Me.btnMapAdd.UseVisualStyleBackColor = True
        '
        'dgvMapping
        '
        Me.dgvMapping.AllowUserToAddRows = False
        Me.dgvMapping.AllowUserToDeleteRows = False
        Me.dgvMapping.AllowUserToResizeColumns = False
        Me.dgvMapping.AllowUserToResizeRows = False
        Me.dgvMapping.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMapping.BackgroundColor = System.Drawing.Color.White
        Me.dgvMapping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMapping.DataGridContextMenu = False
        Me.dgvMapping.Location = New System.Drawing.Point(2, 53)
        Me.dgvMapping.Name = "dgvMapping"
        Me.dgvMapping.RowHeadersWidth = 20
        Me.dgvMapping.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMapping.Size = New System.Drawing.Size(940, 200)
        Me.dgvMapping.TabIndex = 7
        '
        'lblMappingLine
        '
        Me.lblMappingLine.AutoSize = True
        Me.lblMappingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblMappingLine.Location = New System.Drawing.Point(100, 6)
        Me.lblMappingLine.Name = "lblMappingLine"
        Me.lblMappingLine.Size = New System.Drawing.Size(823, 13)
        Me.lblMappingLine.TabIndex = 2
        Me.lblMappingLine.Text = "________________________________________________________________________________________________________________________________________"
        '
        'lblMapping
        '
        Me.lblMapping.AutoSize = True
        Me.lblMapping.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapping.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMapping.Location = New System.Drawing.Point(5, 7)
        Me.lblMapping.Name = "lblMapping"
        Me.lblMapping.Size = New System.Drawing.Size(63, 15)
        Me.lblMapping.TabIndex = 1
        Me.lblMapping.Text = "Mapping"
        '
        'TabCompareL2
        '
        Me.TabCompareL2.Controls.Add(Me.bpnlLevel2)
        Me.TabCompareL2.Location = New System.Drawing.Point(4, 22)
        Me.TabCompareL2.Name = "TabCompareL2"
        Me.TabCompareL2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCompareL2.Size = New System.Drawing.Size(952, 392)
        Me.TabCompareL2.TabIndex = 3
        Me.TabCompareL2.Text = "Var Level 2"
        Me.TabCompareL2.UseVisualStyleBackColor = True
        '
        'bpnlLevel2
        '
        Me.bpnlLevel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlLevel2.Controls.Add(Me.dgvL2L3)
        Me.bpnlLevel2.Controls.Add(Me.chkL2HideTB)
        Me.bpnlLevel2.Controls.Add(Me.chkL2Amt)
        Me.bpnlLevel2.Controls.Add(Me.txtLevel2Total)
        Me.bpnlLevel2.Controls.Add(Me.lblLevel2Total)
        Me.bpnlLevel2.Controls.Add(Me.dgvLevel2Detail)
        Me.bpnlLevel2.Controls.Add(Me.chkL2ExpectedValue)
        Me.bpnlLevel2.Controls.Add(Me.chkL2NetVar)
        Me.bpnlLevel2.Controls.Add(Me.chkL2VarZero)
        Me.bpnlLevel2.Controls.Add(Me.dgvLevel2)
        Me.bpnlLevel2.Controls.Add(Me.lblLevel2Line)
        Me.bpnlLevel2.Controls.Add(Me.lblLevel2)
        Me.bpnlLevel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlLevel2.Location = New System.Drawing.Point(3, 3)
        Me.bpnlLevel2.Name = "bpnlLevel2"
        Me.bpnlLevel2.Size = New System.Drawing.Size(946, 386)
        Me.bpnlLevel2.TabIndex = 3
        '
        'dgvL2L3
        '
        Me.dgvL2L3.AllowUserToAddRows = False
        Me.dgvL2L3.AllowUserToDeleteRows = False
        Me.dgvL2L3.AllowUserToResizeColumns = False
        Me.dgvL2L3.AllowUserToResizeRows = False
        Me.dgvL2L3.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvL2L3.BackgroundColor = System.Drawing.Color.White
        Me.dgvL2L3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvL2L3.DataGridContextMenu = False
        Me.dgvL2L3.Location = New System.Drawing.Point(589, 240)
        Me.dgvL2L3.Name = "dgvL2L3"
        Me.dgvL2L3.RowHeadersWidth = 20
        Me.dgvL2L3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvL2L3.Size = New System.Drawing.Size(353, 115)
        Me.dgvL2L3.TabIndex = 12
        '
        'chkL2HideTB
        '
        Me.chkL2HideTB.AutoSize = True
        Me.chkL2HideTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL2HideTB.Location = New System.Drawing.Point(429, 219)
        Me.chkL2HideTB.Name = "chkL2HideTB"
        Me.chkL2HideTB.Size = New System.Drawing.Size(154, 19)
        Me.chkL2HideTB.TabIndex = 8
        Me.chkL2HideTB.Text = "Hide TB Amount is zero"
        Me.chkL2HideTB.UseVisualStyleBackColor = True
        '
        'chkL2Amt
        '
        Me.chkL2Amt.AutoSize = True
        Me.chkL2Amt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL2Amt.Location = New System.Drawing.Point(286, 25)
        Me.chkL2Amt.Name = "chkL2Amt"
        Me.chkL2Amt.Size = New System.Drawing.Size(153, 19)
        Me.chkL2Amt.TabIndex = 3
        Me.chkL2Amt.Text = "Hide L2 Amount is zero"
        Me.chkL2Amt.UseVisualStyleBackColor = True
        '
        'txtLevel2Total
        '
        Me.txtLevel2Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtLevel2Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtLevel2Total.DecimalPoint = 0
        Me.txtLevel2Total.Enabled = False
        Me.txtLevel2Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLevel2Total.Location = New System.Drawing.Point(394, 359)
        Me.txtLevel2Total.Name = "txtLevel2Total"
        Me.txtLevel2Total.Size = New System.Drawing.Size(114, 21)
        Me.txtLevel2Total.TabIndex = 11
        Me.txtLevel2Total.TabStop = False
        Me.txtLevel2Total.Text = "0"
        Me.txtLevel2Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLevel2Total
        '
        Me.lblLevel2Total.AutoSize = True
        Me.lblLevel2Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel2Total.Location = New System.Drawing.Point(330, 363)
        Me.lblLevel2Total.Name = "lblLevel2Total"
        Me.lblLevel2Total.Size = New System.Drawing.Size(34, 15)
        Me.lblLevel2Total.TabIndex = 10
        Me.lblLevel2Total.Text = "Total"
        '
        'dgvLevel2Detail
        '
        Me.dgvLevel2Detail.AllowUserToAddRows = False
        Me.dgvLevel2Detail.AllowUserToDeleteRows = False
        Me.dgvLevel2Detail.AllowUserToResizeColumns = False
        Me.dgvLevel2Detail.AllowUserToResizeRows = False
        Me.dgvLevel2Detail.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLevel2Detail.BackgroundColor = System.Drawing.Color.White
        Me.dgvLevel2Detail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLevel2Detail.DataGridContextMenu = False
        Me.dgvLevel2Detail.Location = New System.Drawing.Point(3, 240)
        Me.dgvLevel2Detail.Name = "dgvLevel2Detail"
        Me.dgvLevel2Detail.RowHeadersWidth = 20
        Me.dgvLevel2Detail.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvLevel2Detail.Size = New System.Drawing.Size(580, 115)
        Me.dgvLevel2Detail.TabIndex = 9
        '
        'chkL2ExpectedValue
        '
        Me.chkL2ExpectedValue.AutoSize = True
        Me.chkL2ExpectedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL2ExpectedValue.Location = New System.Drawing.Point(460, 25)
        Me.chkL2ExpectedValue.Name = "chkL2ExpectedValue"
        Me.chkL2ExpectedValue.Size = New System.Drawing.Size(183, 19)
        Me.chkL2ExpectedValue.TabIndex = 4
        Me.chkL2ExpectedValue.Text = "Hide Expected Result is zero"
        Me.chkL2ExpectedValue.UseVisualStyleBackColor = True
        '
        'chkL2NetVar
        '
        Me.chkL2NetVar.AutoSize = True
        Me.chkL2NetVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL2NetVar.Location = New System.Drawing.Point(793, 25)
        Me.chkL2NetVar.Name = "chkL2NetVar"
        Me.chkL2NetVar.Size = New System.Drawing.Size(134, 19)
        Me.chkL2NetVar.TabIndex = 6
        Me.chkL2NetVar.Text = "Hide Net Var is zero"
        Me.chkL2NetVar.UseVisualStyleBackColor = True
        '
        'chkL2VarZero
        '
        Me.chkL2VarZero.AutoSize = True
        Me.chkL2VarZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL2VarZero.Location = New System.Drawing.Point(660, 25)
        Me.chkL2VarZero.Name = "chkL2VarZero"
        Me.chkL2VarZero.Size = New System.Drawing.Size(112, 19)
        Me.chkL2VarZero.TabIndex = 5
        Me.chkL2VarZero.Text = "Hide Var is zero"
        Me.chkL2VarZero.UseVisualStyleBackColor = True
        '
        'dgvLevel2
        '
        Me.dgvLevel2.AllowUserToAddRows = False
        Me.dgvLevel2.AllowUserToDeleteRows = False
        Me.dgvLevel2.AllowUserToResizeColumns = False
        Me.dgvLevel2.AllowUserToResizeRows = False
        Me.dgvLevel2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLevel2.BackgroundColor = System.Drawing.Color.White
        Me.dgvLevel2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLevel2.DataGridContextMenu = False
        Me.dgvLevel2.Location = New System.Drawing.Point(2, 50)
        Me.dgvLevel2.Name = "dgvLevel2"
        Me.dgvLevel2.RowHeadersWidth = 20
        Me.dgvLevel2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvLevel2.Size = New System.Drawing.Size(940, 165)
        Me.dgvLevel2.TabIndex = 7
        '
        'lblLevel2Line
        '
        Me.lblLevel2Line.AutoSize = True
        Me.lblLevel2Line.ForeColor = System.Drawing.Color.Gray
        Me.lblLevel2Line.Location = New System.Drawing.Point(266, 6)
        Me.lblLevel2Line.Name = "lblLevel2Line"
        Me.lblLevel2Line.Size = New System.Drawing.Size(649, 13)
        Me.lblLevel2Line.TabIndex = 2
        Me.lblLevel2Line.Text = "___________________________________________________________________________________________________________"
        '
        'lblLevel2
        '
        Me.lblLevel2.AutoSize = True
        Me.lblLevel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblLevel2.Location = New System.Drawing.Point(5, 7)
        Me.lblLevel2.Name = "lblLevel2"
        Me.lblLevel2.Size = New System.Drawing.Size(228, 15)
        Me.lblLevel2.TabIndex = 1
        Me.lblLevel2.Text = "Variance Chart of Accounts Level 2"
        '
        'TabCompareL3
        '
        Me.TabCompareL3.Controls.Add(Me.bpnlLevel3)
        Me.TabCompareL3.Location = New System.Drawing.Point(4, 22)
        Me.TabCompareL3.Name = "TabCompareL3"
        Me.TabCompareL3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCompareL3.Size = New System.Drawing.Size(952, 392)
        Me.TabCompareL3.TabIndex = 4
        Me.TabCompareL3.Text = "Var Level 3"
        Me.TabCompareL3.UseVisualStyleBackColor = True
        '
        'bpnlLevel3
        '
        Me.bpnlLevel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlLevel3.Controls.Add(Me.dgvL3L4)
        Me.bpnlLevel3.Controls.Add(Me.chkL3HideTB)
        Me.bpnlLevel3.Controls.Add(Me.chkL3Amt)
        Me.bpnlLevel3.Controls.Add(Me.txtLevel3Total)
        Me.bpnlLevel3.Controls.Add(Me.lblLevel3Total)
        Me.bpnlLevel3.Controls.Add(Me.dgvLevel3Detail)
        Me.bpnlLevel3.Controls.Add(Me.chkL3ExpectedValue)
        Me.bpnlLevel3.Controls.Add(Me.chkL3NetVar)
        Me.bpnlLevel3.Controls.Add(Me.chkL3VarZero)
        Me.bpnlLevel3.Controls.Add(Me.dgvLevel3)
        Me.bpnlLevel3.Controls.Add(Me.lblLevel3Line)
        Me.bpnlLevel3.Controls.Add(Me.lblLevel3)
        Me.bpnlLevel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlLevel3.Location = New System.Drawing.Point(3, 3)
        Me.bpnlLevel3.Name = "bpnlLevel3"
        Me.bpnlLevel3.Size = New System.Drawing.Size(946, 386)
        Me.bpnlLevel3.TabIndex = 4
        '
        'dgvL3L4
        '
        Me.dgvL3L4.AllowUserToAddRows = False
        Me.dgvL3L4.AllowUserToDeleteRows = False
        Me.dgvL3L4.AllowUserToResizeColumns = False
        Me.dgvL3L4.AllowUserToResizeRows = False
        Me.dgvL3L4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvL3L4.BackgroundColor = System.Drawing.Color.White
        Me.dgvL3L4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvL3L4.DataGridContextMenu = False
        Me.dgvL3L4.Location = New System.Drawing.Point(589, 240)
        Me.dgvL3L4.Name = "dgvL3L4"
        Me.dgvL3L4.RowHeadersWidth = 20
        Me.dgvL3L4.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvL3L4.Size = New System.Drawing.Size(353, 115)
        Me.dgvL3L4.TabIndex = 12
        '
        'chkL3HideTB
        '
        Me.chkL3HideTB.AutoSize = True
        Me.chkL3HideTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL3HideTB.Location = New System.Drawing.Point(429, 219)
        Me.chkL3HideTB.Name = "chkL3HideTB"
        Me.chkL3HideTB.Size = New System.Drawing.Size(154, 19)
        Me.chkL3HideTB.TabIndex = 8
        Me.chkL3HideTB.Text = "Hide TB Amount is zero"
        Me.chkL3HideTB.UseVisualStyleBackColor = True
        '
        'chkL3Amt
        '
        Me.chkL3Amt.AutoSize = True
        Me.chkL3Amt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL3Amt.Location = New System.Drawing.Point(286, 25)
        Me.chkL3Amt.Name = "chkL3Amt"
        Me.chkL3Amt.Size = New System.Drawing.Size(153, 19)
        Me.chkL3Amt.TabIndex = 3
        Me.chkL3Amt.Text = "Hide L3 Amount is zero"
        Me.chkL3Amt.UseVisualStyleBackColor = True
        '
        'txtLevel3Total
        '
        Me.txtLevel3Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtLevel3Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtLevel3Total.DecimalPoint = 0
        Me.txtLevel3Total.Enabled = False
        Me.txtLevel3Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLevel3Total.Location = New System.Drawing.Point(394, 359)
        Me.txtLevel3Total.Name = "txtLevel3Total"
        Me.txtLevel3Total.Size = New System.Drawing.Size(114, 21)
        Me.txtLevel3Total.TabIndex = 11
        Me.txtLevel3Total.TabStop = False
        Me.txtLevel3Total.Text = "0"
        Me.txtLevel3Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLevel3Total
        '
        Me.lblLevel3Total.AutoSize = True
        Me.lblLevel3Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel3Total.Location = New System.Drawing.Point(330, 363)
        Me.lblLevel3Total.Name = "lblLevel3Total"
        Me.lblLevel3Total.Size = New System.Drawing.Size(34, 15)
        Me.lblLevel3Total.TabIndex = 10
        Me.lblLevel3Total.Text = "Total"
        '
        'dgvLevel3Detail
        '
        Me.dgvLevel3Detail.AllowUserToAddRows = False
        Me.dgvLevel3Detail.AllowUserToDeleteRows = False
        Me.dgvLevel3Detail.AllowUserToResizeColumns = False
        Me.dgvLevel3Detail.AllowUserToResizeRows = False
        Me.dgvLevel3Detail.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLevel3Detail.BackgroundColor = System.Drawing.Color.White
        Me.dgvLevel3Detail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLevel3Detail.DataGridContextMenu = False
        Me.dgvLevel3Detail.Location = New System.Drawing.Point(3, 240)
        Me.dgvLevel3Detail.Name = "dgvLevel3Detail"
        Me.dgvLevel3Detail.RowHeadersWidth = 20
        Me.dgvLevel3Detail.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvLevel3Detail.Size = New System.Drawing.Size(580, 115)
        Me.dgvLevel3Detail.TabIndex = 9
        '
        'chkL3ExpectedValue
        '
        Me.chkL3ExpectedValue.AutoSize = True
        Me.chkL3ExpectedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL3ExpectedValue.Location = New System.Drawing.Point(460, 25)
        Me.chkL3ExpectedValue.Name = "chkL3ExpectedValue"
        Me.chkL3ExpectedValue.Size = New System.Drawing.Size(183, 19)
        Me.chkL3ExpectedValue.TabIndex = 4
        Me.chkL3ExpectedValue.Text = "Hide Expected Result is zero"
        Me.chkL3ExpectedValue.UseVisualStyleBackColor = True
        '
        'chkL3NetVar
        '
        Me.chkL3NetVar.AutoSize = True
        Me.chkL3NetVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL3NetVar.Location = New System.Drawing.Point(793, 25)
        Me.chkL3NetVar.Name = "chkL3NetVar"
        Me.chkL3NetVar.Size = New System.Drawing.Size(134, 19)
        Me.chkL3NetVar.TabIndex = 6
        Me.chkL3NetVar.Text = "Hide Net Var is zero"
        Me.chkL3NetVar.UseVisualStyleBackColor = True
        '
        'chkL3VarZero
        '
        Me.chkL3VarZero.AutoSize = True
        Me.chkL3VarZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL3VarZero.Location = New System.Drawing.Point(660, 25)
        Me.chkL3VarZero.Name = "chkL3VarZero"
        Me.chkL3VarZero.Size = New System.Drawing.Size(112, 19)
        Me.chkL3VarZero.TabIndex = 5
        Me.chkL3VarZero.Text = "Hide Var is zero"
        Me.chkL3VarZero.UseVisualStyleBackColor = True
        '
        'dgvLevel3
        '
        Me.dgvLevel3.AllowUserToAddRows = False
        Me.dgvLevel3.AllowUserToDeleteRows = False
        Me.dgvLevel3.AllowUserToResizeColumns = False
        Me.dgvLevel3.AllowUserToResizeRows = False
        Me.dgvLevel3.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLevel3.BackgroundColor = System.Drawing.Color.White
        Me.dgvLevel3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLevel3.DataGridContextMenu = False
        Me.dgvLevel3.Location = New System.Drawing.Point(2, 50)
        Me.dgvLevel3.Name = "dgvLevel3"
        Me.dgvLevel3.RowHeadersWidth = 20
        Me.dgvLevel3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvLevel3.Size = New System.Drawing.Size(940, 165)
        Me.dgvLevel3.TabIndex = 7
        '
        'lblLevel3Line
        '
        Me.lblLevel3Line.AutoSize = True
        Me.lblLevel3Line.ForeColor = System.Drawing.Color.Gray
        Me.lblLevel3Line.Location = New System.Drawing.Point(266, 6)
        Me.lblLevel3Line.Name = "lblLevel3Line"
        Me.lblLevel3Line.Size = New System.Drawing.Size(649, 13)
        Me.lblLevel3Line.TabIndex = 2
        Me.lblLevel3Line.Text = "___________________________________________________________________________________________________________"
        '
        'lblLevel3
        '
        Me.lblLevel3.AutoSize = True
        Me.lblLevel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblLevel3.Location = New System.Drawing.Point(5, 7)
        Me.lblLevel3.Name = "lblLevel3"
        Me.lblLevel3.Size = New System.Drawing.Size(228, 15)
        Me.lblLevel3.TabIndex = 1
        Me.lblLevel3.Text = "Variance Chart of Accounts Level 3"
        '
        'TabCompareL4
        '
        Me.TabCompareL4.Controls.Add(Me.bpnlLevel4)
        Me.TabCompareL4.Location = New System.Drawing.Point(4, 22)
        Me.TabCompareL4.Name = "TabCompareL4"
        Me.TabCompareL4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCompareL4.Size = New System.Drawing.Size(952, 392)
        Me.TabCompareL4.TabIndex = 5
        Me.TabCompareL4.Text = "Var Level 4"
        Me.TabCompareL4.UseVisualStyleBackColor = True
        '
        'bpnlLevel4
        '
        Me.bpnlLevel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlLevel4.Controls.Add(Me.chkL4HideTB)
        Me.bpnlLevel4.Controls.Add(Me.chkL4Amt)
        Me.bpnlLevel4.Controls.Add(Me.txtLevel4Total)
        Me.bpnlLevel4.Controls.Add(Me.lblLevel4Total)
        Me.bpnlLevel4.Controls.Add(Me.dgvLevel4Detail)
        Me.bpnlLevel4.Controls.Add(Me.chkL4ExpectedValue)
        Me.bpnlLevel4.Controls.Add(Me.chkL4NetVar)
        Me.bpnlLevel4.Controls.Add(Me.chkL4VarZero)
        Me.bpnlLevel4.Controls.Add(Me.dgvLevel4)
        Me.bpnlLevel4.Controls.Add(Me.lblLevel4Line)
        Me.bpnlLevel4.Controls.Add(Me.lblLevel4)
        Me.bpnlLevel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlLevel4.Location = New System.Drawing.Point(3, 3)
        Me.bpnlLevel4.Name = "bpnlLevel4"
        Me.bpnlLevel4.Size = New System.Drawing.Size(946, 386)
        Me.bpnlLevel4.TabIndex = 5
        '
        'chkL4HideTB
        '
        Me.chkL4HideTB.AutoSize = True
        Me.chkL4HideTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL4HideTB.Location = New System.Drawing.Point(579, 219)
        Me.chkL4HideTB.Name = "chkL4HideTB"
        Me.chkL4HideTB.Size = New System.Drawing.Size(154, 19)
        Me.chkL4HideTB.TabIndex = 8
        Me.chkL4HideTB.Text = "Hide TB Amount is zero"
        Me.chkL4HideTB.UseVisualStyleBackColor = True
        '
        'chkL4Amt
        '
        Me.chkL4Amt.AutoSize = True
        Me.chkL4Amt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL4Amt.Location = New System.Drawing.Point(286, 25)
        Me.chkL4Amt.Name = "chkL4Amt"
        Me.chkL4Amt.Size = New System.Drawing.Size(153, 19)
        Me.chkL4Amt.TabIndex = 3
        Me.chkL4Amt.Text = "Hide L4 Amount is zero"
        Me.chkL4Amt.UseVisualStyleBackColor = True
        '
        'txtLevel4Total
        '
        Me.txtLevel4Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtLevel4Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtLevel4Total.DecimalPoint = 0
        Me.txtLevel4Total.Enabled = False
        Me.txtLevel4Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLevel4Total.Location = New System.Drawing.Point(519, 359)
        Me.txtLevel4Total.Name = "txtLevel4Total"
        Me.txtLevel4Total.Size = New System.Drawing.Size(114, 21)
        Me.txtLevel4Total.TabIndex = 11
        Me.txtLevel4Total.TabStop = False
        Me.txtLevel4Total.Text = "0"
        Me.txtLevel4Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLevel4Total
        '
        Me.lblLevel4Total.AutoSize = True
        Me.lblLevel4Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel4Total.Location = New System.Drawing.Point(455, 363)
        Me.lblLevel4Total.Name = "lblLevel4Total"
        Me.lblLevel4Total.Size = New System.Drawing.Size(34, 15)
        Me.lblLevel4Total.TabIndex = 10
        Me.lblLevel4Total.Text = "Total"
        '
        'dgvLevel4Detail
        '
        Me.dgvLevel4Detail.AllowUserToAddRows = False
        Me.dgvLevel4Detail.AllowUserToDeleteRows = False
        Me.dgvLevel4Detail.AllowUserToResizeColumns = False
        Me.dgvLevel4Detail.AllowUserToResizeRows = False
        Me.dgvLevel4Detail.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLevel4Detail.BackgroundColor = System.Drawing.Color.White
        Me.dgvLevel4Detail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLevel4Detail.DataGridContextMenu = False
        Me.dgvLevel4Detail.Location = New System.Drawing.Point(3, 240)
        Me.dgvLevel4Detail.Name = "dgvLevel4Detail"
        Me.dgvLevel4Detail.RowHeadersWidth = 20
        Me.dgvLevel4Detail.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvLevel4Detail.Size = New System.Drawing.Size(730, 115)
        Me.dgvLevel4Detail.TabIndex = 9
        '
        'chkL4ExpectedValue
        '
        Me.chkL4ExpectedValue.AutoSize = True
        Me.chkL4ExpectedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL4ExpectedValue.Location = New System.Drawing.Point(460, 25)
        Me.chkL4ExpectedValue.Name = "chkL4ExpectedValue"
        Me.chkL4ExpectedValue.Size = New System.Drawing.Size(183, 19)
        Me.chkL4ExpectedValue.TabIndex = 4
        Me.chkL4ExpectedValue.Text = "Hide Expected Result is zero"
        Me.chkL4ExpectedValue.UseVisualStyleBackColor = True
        '
        'chkL4NetVar
        '
        Me.chkL4NetVar.AutoSize = True
        Me.chkL4NetVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL4NetVar.Location = New System.Drawing.Point(793, 25)
        Me.chkL4NetVar.Name = "chkL4NetVar"
        Me.chkL4NetVar.Size = New System.Drawing.Size(134, 19)
        Me.chkL4NetVar.TabIndex = 6
        Me.chkL4NetVar.Text = "Hide Net Var is zero"
        Me.chkL4NetVar.UseVisualStyleBackColor = True
        '
        'chkL4VarZero
        '
        Me.chkL4VarZero.AutoSize = True
        Me.chkL4VarZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL4VarZero.Location = New System.Drawing.Point(660, 25)
        Me.chkL4VarZero.Name = "chkL4VarZero"
        Me.chkL4VarZero.Size = New System.Drawing.Size(112, 19)
        Me.chkL4VarZero.TabIndex = 5
        Me.chkL4VarZero.Text = "Hide Var is zero"
        Me.chkL4VarZero.UseVisualStyleBackColor = True
        '
        'dgvLevel4
        '
        Me.dgvLevel4.AllowUserToAddRows = False
        Me.dgvLevel4.AllowUserToDeleteRows = False
        Me.dgvLevel4.AllowUserToResizeColumns = False
        Me.dgvLevel4.AllowUserToResizeRows = False
        Me.dgvLevel4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvLevel4.BackgroundColor = System.Drawing.Color.White
        Me.dgvLevel4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLevel4.DataGridContextMenu = False
        Me.dgvLevel4.Location = New System.Drawing.Point(2, 50)
        Me.dgvLevel4.Name = "dgvLevel4"
        Me.dgvLevel4.RowHeadersWidth = 20
        Me.dgvLevel4.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvLevel4.Size = New System.Drawing.Size(940, 165)
        Me.dgvLevel4.TabIndex = 7
        '
        'lblLevel4Line
        '
        Me.lblLevel4Line.AutoSize = True
        Me.lblLevel4Line.ForeColor = System.Drawing.Color.Gray
        Me.lblLevel4Line.Location = New System.Drawing.Point(263, 6)
        Me.lblLevel4Line.Name = "lblLevel4Line"
        Me.lblLevel4Line.Size = New System.Drawing.Size(649, 13)
        Me.lblLevel4Line.TabIndex = 2
        Me.lblLevel4Line.Text = "___________________________________________________________________________________________________________"
        '
        'lblLevel4
        '
        Me.lblLevel4.AutoSize = True
        Me.lblLevel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblLevel4.Location = New System.Drawing.Point(5, 7)
        Me.lblLevel4.Name = "lblLevel4"
        Me.lblLevel4.Size = New System.Drawing.Size(228, 15)
        Me.lblLevel4.TabIndex = 1
        Me.lblLevel4.Text = "Variance Chart of Accounts Level 4"
        '
        'TabCompareSingle
        '
        Me.TabCompareSingle.Controls.Add(Me.bpnlSingleLl4)
        Me.TabCompareSingle.Location = New System.Drawing.Point(4, 22)
        Me.TabCompareSingle.Name = "TabCompareSingle"
        Me.TabCompareSingle.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCompareSingle.Size = New System.Drawing.Size(952, 392)
        Me.TabCompareSingle.TabIndex = 6
        Me.TabCompareSingle.Text = "Single Level 4"
        Me.TabCompareSingle.UseVisualStyleBackColor = True
        '
        'bpnlSingleLl4
        '
        Me.bpnlSingleLl4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlSingleLl4.Controls.Add(Me.chkSubCatFilter)
        Me.bpnlSingleLl4.Controls.Add(Me.chkMainCatFilter)
        Me.bpnlSingleLl4.Controls.Add(Me.cboRedunLevel4)
        Me.bpnlSingleLl4.Controls.Add(Me.lblRedunLevel4)
        Me.bpnlSingleLl4.Controls.Add(Me.btnSingleL4Jr)
        Me.bpnlSingleLl4.Controls.Add(Me.txtSingleL4NetVar)
        Me.bpnlSingleLl4.Controls.Add(Me.lblSingleL4NetVar)
        Me.bpnlSingleLl4.Controls.Add(Me.txtSingleL4Adj)
        Me.bpnlSingleLl4.Controls.Add(Me.lblSingleL4Adj)
        Me.bpnlSingleLl4.Controls.Add(Me.txtSingleL4Var)
        Me.bpnlSingleLl4.Controls.Add(Me.lblSingleL4Var)
        Me.bpnlSingleLl4.Controls.Add(Me.txtSingleL4ExpResult)
        Me.bpnlSingleLl4.Controls.Add(Me.lblSingleL4ExpResult)
        Me.bpnlSingleLl4.Controls.Add(Me.txtSingleL4MapAmt)
        Me.bpnlSingleLl4.Controls.Add(Me.lblSingleL4MapAmt)
        Me.bpnlSingleLl4.Controls.Add(Me.txtSingleL4TotalMappedAmt)
        Me.bpnlSingleLl4.Controls.Add(Me.txtSingleL4TotalTBAmt)
        Me.bpnlSingleLl4.Controls.Add(Me.lblSingleTotal)
        Me.bpnlSingleLl4.Controls.Add(Me.chkMapWithoutError)
        Me.bpnlSingleLl4.Controls.Add(Me.cboSubCat)
        Me.bpnlSingleLl4.Controls.Add(Me.lblSubCat)
        Me.bpnlSingleLl4.Controls.Add(Me.cboMainCat)
        Me.bpnlSingleLl4.Controls.Add(Me.lblMainCat)
        Me.bpnlSingleLl4.Controls.Add(Me.cboFilterLevel4)
        Me.bpnlSingleLl4.Controls.Add(Me.lblFilterLevel4)
        Me.bpnlSingleLl4.Controls.Add(Me.chkMapWithError)
        Me.bpnlSingleLl4.Controls.Add(Me.chkMapL4)
        Me.bpnlSingleLl4.Controls.Add(Me.chkUnMap)
        Me.bpnlSingleLl4.Controls.Add(Me.dgvSingleL4)
        Me.bpnlSingleLl4.Controls.Add(Me.lblSingleL4Line)
        Me.bpnlSingleLl4.Controls.Add(Me.lblSingleL4)
        Me.bpnlSingleLl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlSingleLl4.Location = New System.Drawing.Point(3, 3)
        Me.bpnlSingleLl4.Name = "bpnlSingleLl4"
        Me.bpnlSingleLl4.Size = New System.Drawing.Size(946, 386)
        Me.bpnlSingleLl4.TabIndex = 6
        '
        'chkSubCatFilter
        '
        Me.chkSubCatFilter.AutoSize = True
        Me.chkSubCatFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubCatFilter.Location = New System.Drawing.Point(454, 87)
        Me.chkSubCatFilter.Name = "chkSubCatFilter"
        Me.chkSubCatFilter.Size = New System.Drawing.Size(91, 19)
        Me.chkSubCatFilter.TabIndex = 10
        Me.chkSubCatFilter.Text = "Enable filter"
        Me.chkSubCatFilter.UseVisualStyleBackColor = True
        '
        'chkMainCatFilter
        '
        Me.chkMainCatFilter.AutoSize = True
        Me.chkMainCatFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMainCatFilter.Location = New System.Drawing.Point(454, 58)
        Me.chkMainCatFilter.Name = "chkMainCatFilter"
        Me.chkMainCatFilter.Size = New System.Drawing.Size(91, 19)
        Me.chkMainCatFilter.TabIndex = 7
        Me.chkMainCatFilter.Text = "Enable filter"
        Me.chkMainCatFilter.UseVisualStyleBackColor = True
        '
        'cboRedunLevel4
        '
        Me.cboRedunLevel4.AddFormDescription = ""
        Me.cboRedunLevel4.AddFormName = ""
        Me.cboRedunLevel4.AllowTextValidating = True
        Me.cboRedunLevel4.assemblyName = ""
        Me.cboRedunLevel4.BackColor = System.Drawing.Color.Transparent
        Me.cboRedunLevel4.ConnectionString = Nothing
        Me.cboRedunLevel4.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRedunLevel4.DecimalPoint = 0
        Me.cboRedunLevel4.Enabled = False
        Me.cboRedunLevel4.IncludeField = Nothing
        Me.cboRedunLevel4.IncludeID = False
        Me.cboRedunLevel4.Location = New System.Drawing.Point(8, 355)
        Me.cboRedunLevel4.LookupDataBinding = Nothing
        Me.cboRedunLevel4.MaxLength = Nothing
        Me.cboRedunLevel4.Name = "cboRedunLevel4"
        Me.cboRedunLevel4.OrderBy = Nothing
        Me.cboRedunLevel4.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRedunLevel4.ReturnValue = Nothing
        Me.cboRedunLevel4.RowsPerPage = 0
        Me.cboRedunLevel4.SetQuerry = Nothing
        Me.cboRedunLevel4.Size = New System.Drawing.Size(255, 21)
        Me.cboRedunLevel4.StarRankingField = Nothing
        Me.cboRedunLevel4.TabIndex = 25
        Me.cboRedunLevel4.WhereClause = Nothing
        '
        'lblRedunLevel4
        '
        Me.lblRedunLevel4.AutoSize = True
        Me.lblRedunLevel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRedunLevel4.Location = New System.Drawing.Point(54, 337)
        Me.lblRedunLevel4.Name = "lblRedunLevel4"
        Me.lblRedunLevel4.Size = New System.Drawing.Size(150, 15)
        Me.lblRedunLevel4.TabIndex = 19
        Me.lblRedunLevel4.Text = "Chart of Accounts - Level 4"
        '
        'btnSingleL4Jr
        '
        Me.btnSingleL4Jr.Location = New System.Drawing.Point(765, 355)
        Me.btnSingleL4Jr.Name = "btnSingleL4Jr"
        Me.btnSingleL4Jr.Size = New System.Drawing.Size(50, 23)
        Me.btnSingleL4Jr.TabIndex = 30
        Me.btnSingleL4Jr.Text = "Jr"
        Me.btnSingleL4Jr.UseVisualStyleBackColor = True
        '
        'txtSingleL4NetVar
        '
        Me.txtSingleL4NetVar.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSingleL4NetVar.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSingleL4NetVar.DecimalPoint = 0
        Me.txtSingleL4NetVar.Enabled = False
        Me.txtSingleL4NetVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSingleL4NetVar.Location = New System.Drawing.Point(825, 355)
        Me.txtSingleL4NetVar.Name = "txtSingleL4NetVar"
        Me.txtSingleL4NetVar.Size = New System.Drawing.Size(114, 21)
        Me.txtSingleL4NetVar.TabIndex = 31
        Me.txtSingleL4NetVar.TabStop = False
        Me.txtSingleL4NetVar.Text = "0"
        Me.txtSingleL4NetVar.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSingleL4NetVar
        '
        Me.lblSingleL4NetVar.AutoSize = True
        Me.lblSingleL4NetVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSingleL4NetVar.Location = New System.Drawing.Point(860, 337)
        Me.lblSingleL4NetVar.Name = "lblSingleL4NetVar"
        Me.lblSingleL4NetVar.Size = New System.Drawing.Size(47, 15)
        Me.lblSingleL4NetVar.TabIndex = 24
        Me.lblSingleL4NetVar.Text = "Net Var"
        '
        'txtSingleL4Adj
        '
        Me.txtSingleL4Adj.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSingleL4Adj.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSingleL4Adj.DecimalPoint = 0
        Me.txtSingleL4Adj.Enabled = False
        Me.txtSingleL4Adj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSingleL4Adj.Location = New System.Drawing.Point(641, 355)
        Me.txtSingleL4Adj.Name = "txtSingleL4Adj"
        Me.txtSingleL4Adj.Size = New System.Drawing.Size(114, 21)
        Me.txtSingleL4Adj.TabIndex = 29
        Me.txtSingleL4Adj.TabStop = False
        Me.txtSingleL4Adj.Text = "0"
        Me.txtSingleL4Adj.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSingleL4Adj
        '
        Me.lblSingleL4Adj.AutoSize = True
        Me.lblSingleL4Adj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSingleL4Adj.Location = New System.Drawing.Point(689, 337)
        Me.lblSingleL4Adj.Name = "lblSingleL4Adj"
        Me.lblSingleL4Adj.Size = New System.Drawing.Size(24, 15)
        Me.lblSingleL4Adj.TabIndex = 23
        Me.lblSingleL4Adj.Text = "Adj"
        '
        'txtSingleL4Var
        '
        Me.txtSingleL4Var.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSingleL4Var.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSingleL4Var.DecimalPoint = 0
        Me.txtSingleL4Var.Enabled = False
        Me.txtSingleL4Var.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSingleL4Var.Location = New System.Drawing.Point(517, 355)
        Me.txtSingleL4Var.Name = "txtSingleL4Var"
        Me.txtSingleL4Var.Size = New System.Drawing.Size(114, 21)
        Me.txtSingleL4Var.TabIndex = 28
        Me.txtSingleL4Var.TabStop = False
        Me.txtSingleL4Var.Text = "0"
        Me.txtSingleL4Var.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSingleL4Var
        '
        Me.lblSingleL4Var.AutoSize = True
        Me.lblSingleL4Var.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSingleL4Var.Location = New System.Drawing.Point(562, 337)
        Me.lblSingleL4Var.Name = "lblSingleL4Var"
        Me.lblSingleL4Var.Size = New System.Drawing.Size(25, 15)
        Me.lblSingleL4Var.TabIndex = 22
        Me.lblSingleL4Var.Text = "Var"
        '
        'txtSingleL4ExpResult
        '
        Me.txtSingleL4ExpResult.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSingleL4ExpResult.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSingleL4ExpResult.DecimalPoint = 0
        Me.txtSingleL4ExpResult.Enabled = False
        Me.txtSingleL4ExpResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSingleL4ExpResult.Location = New System.Drawing.Point(393, 355)
        Me.txtSingleL4ExpResult.Name = "txtSingleL4ExpResult"
        Me.txtSingleL4ExpResult.Size = New System.Drawing.Size(114, 21)
        Me.txtSingleL4ExpResult.TabIndex = 27
        Me.txtSingleL4ExpResult.TabStop = False
        Me.txtSingleL4ExpResult.Text = "0"
        Me.txtSingleL4ExpResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSingleL4ExpResult
        '
        Me.lblSingleL4ExpResult.AutoSize = True
        Me.lblSingleL4ExpResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSingleL4ExpResult.Location = New System.Drawing.Point(403, 337)
        Me.lblSingleL4ExpResult.Name = "lblSingleL4ExpResult"
        Me.lblSingleL4ExpResult.Size = New System.Drawing.Size(96, 15)
        Me.lblSingleL4ExpResult.TabIndex = 21
        Me.lblSingleL4ExpResult.Text = "Expected Result"
        '
        'txtSingleL4MapAmt
        '
        Me.txtSingleL4MapAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSingleL4MapAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSingleL4MapAmt.DecimalPoint = 0
        Me.txtSingleL4MapAmt.Enabled = False
        Me.txtSingleL4MapAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSingleL4MapAmt.Location = New System.Drawing.Point(269, 355)
        Me.txtSingleL4MapAmt.Name = "txtSingleL4MapAmt"
        Me.txtSingleL4MapAmt.Size = New System.Drawing.Size(114, 21)
        Me.txtSingleL4MapAmt.TabIndex = 26
        Me.txtSingleL4MapAmt.TabStop = False
        Me.txtSingleL4MapAmt.Text = "0"
        Me.txtSingleL4MapAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSingleL4MapAmt
        '
        Me.lblSingleL4MapAmt.AutoSize = True
        Me.lblSingleL4MapAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSingleL4MapAmt.Location = New System.Drawing.Point(270, 337)
        Me.lblSingleL4MapAmt.Name = "lblSingleL4MapAmt"
        Me.lblSingleL4MapAmt.Size = New System.Drawing.Size(116, 15)
        Me.lblSingleL4MapAmt.TabIndex = 20
        Me.lblSingleL4MapAmt.Text = "Mapped TB Amount"
        '
        'txtSingleL4TotalMappedAmt
        '
        Me.txtSingleL4TotalMappedAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSingleL4TotalMappedAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSingleL4TotalMappedAmt.DecimalPoint = 0
        Me.txtSingleL4TotalMappedAmt.Enabled = False
        Me.txtSingleL4TotalMappedAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSingleL4TotalMappedAmt.Location = New System.Drawing.Point(823, 307)
        Me.txtSingleL4TotalMappedAmt.Name = "txtSingleL4TotalMappedAmt"
        Me.txtSingleL4TotalMappedAmt.Size = New System.Drawing.Size(114, 21)
        Me.txtSingleL4TotalMappedAmt.TabIndex = 18
        Me.txtSingleL4TotalMappedAmt.TabStop = False
        Me.txtSingleL4TotalMappedAmt.Text = "0"
        Me.txtSingleL4TotalMappedAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSingleL4TotalTBAmt
        '
        Me.txtSingleL4TotalTBAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSingleL4TotalTBAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSingleL4TotalTBAmt.DecimalPoint = 0
        Me.txtSingleL4TotalTBAmt.Enabled = False
        Me.txtSingleL4TotalTBAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSingleL4TotalTBAmt.Location = New System.Drawing.Point(696, 307)
        Me.txtSingleL4TotalTBAmt.Name = "txtSingleL4TotalTBAmt"
        Me.txtSingleL4TotalTBAmt.Size = New System.Drawing.Size(114, 21)
        Me.txtSingleL4TotalTBAmt.TabIndex = 17
        Me.txtSingleL4TotalTBAmt.TabStop = False
        Me.txtSingleL4TotalTBAmt.Text = "0"
        Me.txtSingleL4TotalTBAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSingleTotal
        '
        Me.lblSingleTotal.AutoSize = True
        Me.lblSingleTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSingleTotal.Location = New System.Drawing.Point(632, 310)
        Me.lblSingleTotal.Name = "lblSingleTotal"
        Me.lblSingleTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblSingleTotal.TabIndex = 16
        Me.lblSingleTotal.Text = "Total"
        '
        'chkMapWithoutError
        '
        Me.chkMapWithoutError.AutoSize = True
        Me.chkMapWithoutError.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMapWithoutError.Location = New System.Drawing.Point(568, 102)
        Me.chkMapWithoutError.Name = "chkMapWithoutError"
        Me.chkMapWithoutError.Size = New System.Drawing.Size(240, 19)
        Me.chkMapWithoutError.TabIndex = 14
        Me.chkMapWithoutError.Text = "Show Mapped TB Codes without Errors"
        Me.chkMapWithoutError.UseVisualStyleBackColor = True
        '
        'cboSubCat
        '
        Me.cboSubCat.AddFormDescription = ""
        Me.cboSubCat.AddFormName = ""
        Me.cboSubCat.AllowTextValidating = True
        Me.cboSubCat.assemblyName = ""
        Me.cboSubCat.BackColor = System.Drawing.Color.Transparent
        Me.cboSubCat.ConnectionString = Nothing
        Me.cboSubCat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSubCat.DecimalPoint = 0
        Me.cboSubCat.Enabled = False
        Me.cboSubCat.IncludeField = Nothing
        Me.cboSubCat.IncludeID = False
        Me.cboSubCat.Location = New System.Drawing.Point(184, 84)
        Me.cboSubCat.LookupDataBinding = Nothing
        Me.cboSubCat.MaxLength = Nothing
        Me.cboSubCat.Name = "cboSubCat"
        Me.cboSubCat.OrderBy = Nothing
        Me.cboSubCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCat.ReturnValue = Nothing
        Me.cboSubCat.RowsPerPage = 0
        Me.cboSubCat.SetQuerry = Nothing
        Me.cboSubCat.Size = New System.Drawing.Size(255, 21)
        Me.cboSubCat.StarRankingField = Nothing
        Me.cboSubCat.TabIndex = 9
        Me.cboSubCat.WhereClause = Nothing
        '
        'lblSubCat
        '
        Me.lblSubCat.AutoSize = True
        Me.lblSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCat.Location = New System.Drawing.Point(18, 87)
        Me.lblSubCat.Name = "lblSubCat"
        Me.lblSubCat.Size = New System.Drawing.Size(137, 15)
        Me.lblSubCat.TabIndex = 8
        Me.lblSubCat.Text = "TB Code - Sub Category"
        '
        'cboMainCat
        '
        Me.cboMainCat.AddFormDescription = ""
        Me.cboMainCat.AddFormName = ""
        Me.cboMainCat.AllowTextValidating = True
        Me.cboMainCat.assemblyName = ""
        Me.cboMainCat.BackColor = System.Drawing.Color.Transparent
        Me.cboMainCat.ConnectionString = Nothing
        Me.cboMainCat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMainCat.DecimalPoint = 0
        Me.cboMainCat.IncludeField = Nothing
        Me.cboMainCat.IncludeID = False
        Me.cboMainCat.Location = New System.Drawing.Point(184, 57)
        Me.cboMainCat.LookupDataBinding = Nothing
        Me.cboMainCat.MaxLength = Nothing
        Me.cboMainCat.Name = "cboMainCat"
        Me.cboMainCat.OrderBy = Nothing
        Me.cboMainCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMainCat.ReturnValue = Nothing
        Me.cboMainCat.RowsPerPage = 0
        Me.cboMainCat.SetQuerry = Nothing
        Me.cboMainCat.Size = New System.Drawing.Size(255, 21)
        Me.cboMainCat.StarRankingField = Nothing
        Me.cboMainCat.TabIndex = 6
        Me.cboMainCat.WhereClause = Nothing
        '
        'lblMainCat
        '
        Me.lblMainCat.AutoSize = True
        Me.lblMainCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCat.Location = New System.Drawing.Point(18, 60)
        Me.lblMainCat.Name = "lblMainCat"
        Me.lblMainCat.Size = New System.Drawing.Size(143, 15)
        Me.lblMainCat.TabIndex = 5
        Me.lblMainCat.Text = "TB Code - Main Category"
        '
        'cboFilterLevel4
        '
        Me.cboFilterLevel4.AddFormDescription = ""
        Me.cboFilterLevel4.AddFormName = ""
        Me.cboFilterLevel4.AllowTextValidating = True
        Me.cboFilterLevel4.assemblyName = ""
        Me.cboFilterLevel4.BackColor = System.Drawing.Color.Transparent
        Me.cboFilterLevel4.ConnectionString = Nothing
        Me.cboFilterLevel4.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFilterLevel4.DecimalPoint = 0
        Me.cboFilterLevel4.IncludeField = Nothing
        Me.cboFilterLevel4.IncludeID = False
        Me.cboFilterLevel4.Location = New System.Drawing.Point(184, 30)
        Me.cboFilterLevel4.LookupDataBinding = Nothing
        Me.cboFilterLevel4.MaxLength = Nothing
        Me.cboFilterLevel4.Name = "cboFilterLevel4"
        Me.cboFilterLevel4.OrderBy = Nothing
        Me.cboFilterLevel4.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFilterLevel4.ReturnValue = Nothing
        Me.cboFilterLevel4.RowsPerPage = 0
        Me.cboFilterLevel4.SetQuerry = Nothing
        Me.cboFilterLevel4.Size = New System.Drawing.Size(255, 21)
        Me.cboFilterLevel4.StarRankingField = Nothing
        Me.cboFilterLevel4.TabIndex = 4
        Me.cboFilterLevel4.WhereClause = Nothing
        '
        'lblFilterLevel4
        '
        Me.lblFilterLevel4.AutoSize = True
        Me.lblFilterLevel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterLevel4.Location = New System.Drawing.Point(18, 33)
        Me.lblFilterLevel4.Name = "lblFilterLevel4"
        Me.lblFilterLevel4.Size = New System.Drawing.Size(150, 15)
        Me.lblFilterLevel4.TabIndex = 3
        Me.lblFilterLevel4.Text = "Chart of Accounts - Level 4"
        '
        'chkMapWithError
        '
        Me.chkMapWithError.AutoSize = True
        Me.chkMapWithError.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMapWithError.Location = New System.Drawing.Point(568, 77)
        Me.chkMapWithError.Name = "chkMapWithError"
        Me.chkMapWithError.Size = New System.Drawing.Size(223, 19)
        Me.chkMapWithError.TabIndex = 13
        Me.chkMapWithError.Text = "Show Mapped TB Codes with Errors"
        Me.chkMapWithError.UseVisualStyleBackColor = True
        '
        'chkMapL4
        '
        Me.chkMapL4.AutoSize = True
        Me.chkMapL4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMapL4.Location = New System.Drawing.Point(568, 25)
        Me.chkMapL4.Name = "chkMapL4"
        Me.chkMapL4.Size = New System.Drawing.Size(370, 19)
        Me.chkMapL4.TabIndex = 11
        Me.chkMapL4.Text = "Show TB Codes Mapped to selected Chart of Accounts - Level 4"
        Me.chkMapL4.UseVisualStyleBackColor = True
        '
        'chkUnMap
        '
        Me.chkUnMap.AutoSize = True
        Me.chkUnMap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnMap.Location = New System.Drawing.Point(568, 51)
        Me.chkUnMap.Name = "chkUnMap"
        Me.chkUnMap.Size = New System.Drawing.Size(178, 19)
        Me.chkUnMap.TabIndex = 12
        Me.chkUnMap.Text = "Show Unmapped TB Codes"
        Me.chkUnMap.UseVisualStyleBackColor = True
        '
        'dgvSingleL4
        '
        Me.dgvSingleL4.AllowUserToAddRows = False
        Me.dgvSingleL4.AllowUserToDeleteRows = False
        Me.dgvSingleL4.AllowUserToResizeColumns = False
        Me.dgvSingleL4.AllowUserToResizeRows = False
        Me.dgvSingleL4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSingleL4.BackgroundColor = System.Drawing.Color.White
        Me.dgvSingleL4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSingleL4.DataGridContextMenu = False
        Me.dgvSingleL4.Location = New System.Drawing.Point(2, 129)
        Me.dgvSingleL4.Name = "dgvSingleL4"
        Me.dgvSingleL4.RowHeadersWidth = 20
        Me.dgvSingleL4.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSingleL4.Size = New System.Drawing.Size(940, 170)
        Me.dgvSingleL4.TabIndex = 15
        '
        'lblSingleL4Line
        '
        Me.lblSingleL4Line.AutoSize = True
        Me.lblSingleL4Line.ForeColor = System.Drawing.Color.Gray
        Me.lblSingleL4Line.Location = New System.Drawing.Point(263, 6)
        Me.lblSingleL4Line.Name = "lblSingleL4Line"
        Me.lblSingleL4Line.Size = New System.Drawing.Size(649, 13)
        Me.lblSingleL4Line.TabIndex = 2
        Me.lblSingleL4Line.Text = "___________________________________________________________________________________________________________"
        '
        'lblSingleL4
        '
        Me.lblSingleL4.AutoSize = True
        Me.lblSingleL4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSingleL4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSingleL4.Location = New System.Drawing.Point(5, 7)
        Me.lblSingleL4.Name = "lblSingleL4"
        Me.lblSingleL4.Size = New System.Drawing.Size(213, 15)
        Me.lblSingleL4.TabIndex = 1
        Me.lblSingleL4.Text = "Single Chart of Accounts Level 4"
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(200, 100)
        Me.BlendPanel1.TabIndex = 0
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(363, 54)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(255, 20)
        Me.txtDescription.TabIndex = 6
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(275, 56)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 5
        Me.lblDescription.Text = "Description"
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCode.Location = New System.Drawing.Point(86, 54)
        Me.txtCode.MaxLength = 20
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(144, 20)
        Me.txtCode.TabIndex = 4
        Me.txtCode.Tag = ""
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(34, 56)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "Code"
        '
        'cboVersion
        '
        Me.cboVersion.AddFormDescription = ""
        Me.cboVersion.AddFormName = ""
        Me.cboVersion.AllowTextValidating = True
        Me.cboVersion.assemblyName = ""
        Me.cboVersion.BackColor = System.Drawing.Color.Transparent
        Me.cboVersion.ConnectionString = Nothing
        Me.cboVersion.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboVersion.DecimalPoint = 0
        Me.cboVersion.IncludeField = Nothing
        Me.cboVersion.IncludeID = False
        Me.cboVersion.Location = New System.Drawing.Point(745, 79)
        Me.cboVersion.LookupDataBinding = Nothing
        Me.cboVersion.MaxLength = Nothing
        Me.cboVersion.Name = "cboVersion"
        Me.cboVersion.OrderBy = Nothing
        Me.cboVersion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboVersion.ReturnValue = Nothing
        Me.cboVersion.RowsPerPage = 0
        Me.cboVersion.SetQuerry = Nothing
        Me.cboVersion.Size = New System.Drawing.Size(180, 21)
        Me.cboVersion.StarRankingField = Nothing
        Me.cboVersion.TabIndex = 12
        Me.cboVersion.WhereClause = Nothing
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(665, 82)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblVersion.TabIndex = 11
        Me.lblVersion.Text = "Version"
        '
        'Trx_Compare_Tool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 562)
        Me.Name = "Trx_Compare_Tool"
        Me.Text = "Trx_Compare_Tool"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabComparing.ResumeLayout(False)
        Me.TabCompareTB.ResumeLayout(False)
        Me.bpnlCompareTB.ResumeLayout(False)
        Me.bpnlCompareTB.PerformLayout()
        CType(Me.dgvTB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCompareMapping.ResumeLayout(False)
        Me.bpnlMapping.ResumeLayout(False)
        Me.bpnlMapping.PerformLayout()
        CType(Me.dgvMappingDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCompareL2.ResumeLayout(False)
        Me.bpnlLevel2.ResumeLayout(False)
        Me.bpnlLevel2.PerformLayout()
        CType(Me.dgvL2L3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel2Detail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCompareL3.ResumeLayout(False)
        Me.bpnlLevel3.ResumeLayout(False)
        Me.bpnlLevel3.PerformLayout()
        CType(Me.dgvL3L4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel3Detail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCompareL4.ResumeLayout(False)
        Me.bpnlLevel4.ResumeLayout(False)
        Me.bpnlLevel4.PerformLayout()
        CType(Me.dgvLevel4Detail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCompareSingle.ResumeLayout(False)
        Me.bpnlSingleLl4.ResumeLayout(False)
        Me.bpnlSingleLl4.PerformLayout()
        CType(Me.dgvSingleL4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
