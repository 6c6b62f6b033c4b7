Partial Class Trx_Edit_COAMapping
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
        Me.tabEditCOA = New System.Windows.Forms.TabControl
        Me.TabCompareTB = New System.Windows.Forms.TabPage
        Me.bpnlCompareTB = New VbPowerPack.BlendPanel
        Me.cboTBType = New DrateTix.FMerge_LookUp
        Me.lblTBType = New System.Windows.Forms.Label
        Me.lblTBNet = New System.Windows.Forms.Label
        Me.txtTBNet = New DrateTix.FMerge_NumberBox
        Me.txtTBCredit = New DrateTix.FMerge_NumberBox
        Me.txtTBDebit = New DrateTix.FMerge_NumberBox
        Me.lblTBTotal = New System.Windows.Forms.Label
        Me.dgvTB = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTBLine = New System.Windows.Forms.Label
        Me.lblTB = New System.Windows.Forms.Label
        Me.TabCOAMapping = New System.Windows.Forms.TabPage
        Me.bpnlMapping = New VbPowerPack.BlendPanel
        Me.btnMapAdd = New System.Windows.Forms.Button
        Me.dgvMappingDetail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboMappingSort = New DrateTix.FMerge_LookUp
        Me.lblMappingSort = New System.Windows.Forms.Label
        Me.chkMapHideMap = New System.Windows.Forms.CheckBox
        Me.dgvMapping = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblMappingLine = New System.Windows.Forms.Label
        Me.lblMapping = New System.Windows.Forms.Label
        Me.TabL2 = New System.Windows.Forms.TabPage
        Me.bpnlLevel2 = New VbPowerPack.BlendPanel
        Me.chkL2VarZero = New System.Windows.Forms.CheckBox
        Me.dgvL2L3 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL2HideTB = New System.Windows.Forms.CheckBox
        Me.txtLevel2Total = New DrateTix.FMerge_NumberBox
        Me.lblLevel2Total = New System.Windows.Forms.Label
        Me.dgvLevel2Detail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL2NetVar = New System.Windows.Forms.CheckBox
        Me.dgvLevel2 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblLevel2Line = New System.Windows.Forms.Label
        Me.lblLevel2 = New System.Windows.Forms.Label
        Me.TabL3 = New System.Windows.Forms.TabPage
        Me.bpnlLevel3 = New VbPowerPack.BlendPanel
        Me.chkL3VarZero = New System.Windows.Forms.CheckBox
        Me.dgvL3L4 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL3HideTB = New System.Windows.Forms.CheckBox
        Me.txtLevel3Total = New DrateTix.FMerge_NumberBox
        Me.lblLevel3Total = New System.Windows.Forms.Label
        Me.dgvLevel3Detail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL3NetVar = New System.Windows.Forms.CheckBox
        Me.dgvLevel3 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblLevel3Line = New System.Windows.Forms.Label
        Me.lblLevel3 = New System.Windows.Forms.Label
        Me.TabL4 = New System.Windows.Forms.TabPage
        Me.bpnlLevel4 = New VbPowerPack.BlendPanel
        Me.chkL4VarZero = New System.Windows.Forms.CheckBox
        Me.chkL4HideTB = New System.Windows.Forms.CheckBox
        Me.txtLevel4Total = New DrateTix.FMerge_NumberBox
        Me.lblLevel4Total = New System.Windows.Forms.Label
        Me.dgvLevel4Detail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkL4NetVar = New System.Windows.Forms.CheckBox
        Me.dgvLevel4 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblLevel4Line = New System.Windows.Forms.Label
        Me.lblLevel4 = New System.Windows.Forms.Label
        Me.btnRetrieve = New System.Windows.Forms.Button
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.pnlEffectiveCOA = New System.Windows.Forms.Panel
        Me.lblUpdateEffectiveCOA = New System.Windows.Forms.Label
        Me.cboEffectivePeriod = New DrateTix.FMerge_LookUp
        Me.lblEffectiveFrom = New System.Windows.Forms.Label
        Me.lblEffectiveYear = New System.Windows.Forms.Label
        Me.txtEffectiveYear = New DrateTix.FMerge_TextBox
        Me.lblEffectivePeriod = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabEditCOA.SuspendLayout()
        Me.TabCompareTB.SuspendLayout()
        Me.bpnlCompareTB.SuspendLayout()
        CType(Me.dgvTB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCOAMapping.SuspendLayout()
        Me.bpnlMapping.SuspendLayout()
        CType(Me.dgvMappingDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabL2.SuspendLayout()
        Me.bpnlLevel2.SuspendLayout()
        CType(Me.dgvL2L3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel2Detail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabL3.SuspendLayout()
        Me.bpnlLevel3.SuspendLayout()
        CType(Me.dgvL3L4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel3Detail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabL4.SuspendLayout()
        Me.bpnlLevel4.SuspendLayout()
        CType(Me.dgvLevel4Detail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEffectiveCOA.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(994, 601)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(986, 575)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(986, 575)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.pnlEffectiveCOA)
        Me.bpnlTabPage.Controls.Add(Me.btnRetrieve)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.tabEditCOA)
        Me.bpnlTabPage.Size = New System.Drawing.Size(980, 569)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabEditCOA, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRetrieve, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlEffectiveCOA, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(980, 25)
        Me.tlbBsForm.TabIndex = 14
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(994, 601)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Edit COA Mapping"
        Me.dgvSummary.AddFormName = "Edit COA Mapping"
        Me.dgvSummary.DGVTitle = "Edit COA Mapping"
        Me.dgvSummary.Size = New System.Drawing.Size(980, 569)
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(21, 96)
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
        Me.cboEntity.Location = New System.Drawing.Point(109, 92)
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
        Me.lblPeriod.Location = New System.Drawing.Point(21, 119)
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
        Me.cboPeriod.Location = New System.Drawing.Point(109, 115)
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
        Me.lblDetails.Size = New System.Drawing.Size(123, 15)
        Me.lblDetails.TabIndex = 1
        Me.lblDetails.Text = "Edit COA Mapping"
        '
        'tabEditCOA
        '
        Me.tabEditCOA.Controls.Add(Me.TabCompareTB)
        Me.tabEditCOA.Controls.Add(Me.TabCOAMapping)
        Me.tabEditCOA.Controls.Add(Me.TabL2)
        Me.tabEditCOA.Controls.Add(Me.TabL3)
        Me.tabEditCOA.Controls.Add(Me.TabL4)
        Me.tabEditCOA.Location = New System.Drawing.Point(5, 149)
        Me.tabEditCOA.Name = "tabEditCOA"
        Me.tabEditCOA.SelectedIndex = 0
        Me.tabEditCOA.Size = New System.Drawing.Size(970, 418)
        Me.tabEditCOA.TabIndex = 12
        Me.tabEditCOA.TabStop = False
        '
        'TabCompareTB
        '
        Me.TabCompareTB.Controls.Add(Me.bpnlCompareTB)
        Me.TabCompareTB.Location = New System.Drawing.Point(4, 22)
        Me.TabCompareTB.Name = "TabCompareTB"
        Me.TabCompareTB.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCompareTB.Size = New System.Drawing.Size(962, 392)
        Me.TabCompareTB.TabIndex = 1
        Me.TabCompareTB.Text = "Trial Balance"
        Me.TabCompareTB.UseVisualStyleBackColor = True
        '
        'bpnlCompareTB
        '
        Me.bpnlCompareTB.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCompareTB.Controls.Add(Me.cboTBType)
        Me.bpnlCompareTB.Controls.Add(Me.lblTBType)
        Me.bpnlCompareTB.Controls.Add(Me.lblTBNet)
        Me.bpnlCompareTB.Controls.Add(Me.txtTBNet)
        Me.bpnlCompareTB.Controls.Add(Me.txtTBCredit)
        Me.bpnlCompareTB.Controls.Add(Me.txtTBDebit)
        Me.bpnlCompareTB.Controls.Add(Me.lblTBTotal)
        Me.bpnlCompareTB.Controls.Add(Me.dgvTB)
        Me.bpnlCompareTB.Controls.Add(Me.lblTBLine)
        Me.bpnlCompareTB.Controls.Add(Me.lblTB)
        Me.bpnlCompareTB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCompareTB.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCompareTB.Name = "bpnlCompareTB"
        Me.bpnlCompareTB.Size = New System.Drawing.Size(956, 386)
        Me.bpnlCompareTB.TabIndex = 1
        '
        'cboTBType
        '
        Me.cboTBType.AddFormDescription = ""
        Me.cboTBType.AddFormName = ""
        Me.cboTBType.AllowTextValidating = True
        Me.cboTBType.assemblyName = ""
        Me.cboTBType.BackColor = System.Drawing.Color.Transparent
        Me.cboTBType.ConnectionString = Nothing
        Me.cboTBType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTBType.DecimalPoint = 0
        Me.cboTBType.IncludeField = Nothing
        Me.cboTBType.IncludeID = False
        Me.cboTBType.Location = New System.Drawing.Point(188, 26)
        Me.cboTBType.LookupDataBinding = Nothing
        Me.cboTBType.MaxLength = Nothing
        Me.cboTBType.Name = "cboTBType"
        Me.cboTBType.OrderBy = Nothing
        Me.cboTBType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTBType.ReturnValue = Nothing
        Me.cboTBType.RowsPerPage = 0
        Me.cboTBType.SetQuerry = Nothing
        Me.cboTBType.Size = New System.Drawing.Size(255, 21)
        Me.cboTBType.StarRankingField = Nothing
        Me.cboTBType.TabIndex = 4
        Me.cboTBType.WhereClause = Nothing
        '
        'lblTBType
        '
        Me.lblTBType.AutoSize = True
        Me.lblTBType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTBType.Location = New System.Drawing.Point(33, 29)
        Me.lblTBType.Name = "lblTBType"
        Me.lblTBType.Size = New System.Drawing.Size(108, 15)
        Me.lblTBType.TabIndex = 3
        Me.lblTBType.Text = "Trial Balance Type"
        '
        'lblTBNet
        '
        Me.lblTBNet.AutoSize = True
        Me.lblTBNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBNet.Location = New System.Drawing.Point(578, 360)
        Me.lblTBNet.Name = "lblTBNet"
        Me.lblTBNet.Size = New System.Drawing.Size(26, 15)
        Me.lblTBNet.TabIndex = 9
        Me.lblTBNet.Text = "Net"
        '
        'txtTBNet
        '
        Me.txtTBNet.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTBNet.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBNet.DecimalPoint = 0
        Me.txtTBNet.Enabled = False
        Me.txtTBNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBNet.Location = New System.Drawing.Point(769, 356)
        Me.txtTBNet.Name = "txtTBNet"
        Me.txtTBNet.Size = New System.Drawing.Size(114, 21)
        Me.txtTBNet.TabIndex = 10
        Me.txtTBNet.TabStop = False
        Me.txtTBNet.Text = "0"
        Me.txtTBNet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTBCredit
        '
        Me.txtTBCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTBCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBCredit.DecimalPoint = 0
        Me.txtTBCredit.Enabled = False
        Me.txtTBCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBCredit.Location = New System.Drawing.Point(769, 329)
        Me.txtTBCredit.Name = "txtTBCredit"
        Me.txtTBCredit.Size = New System.Drawing.Size(114, 21)
        Me.txtTBCredit.TabIndex = 8
        Me.txtTBCredit.TabStop = False
        Me.txtTBCredit.Text = "0"
        Me.txtTBCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTBDebit
        '
        Me.txtTBDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTBDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBDebit.DecimalPoint = 0
        Me.txtTBDebit.Enabled = False
        Me.txtTBDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBDebit.Location = New System.Drawing.Point(642, 329)
        Me.txtTBDebit.Name = "txtTBDebit"
        Me.txtTBDebit.Size = New System.Drawing.Size(114, 21)
        Me.txtTBDebit.TabIndex = 7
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
        Me.lblTBTotal.TabIndex = 6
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
        Me.dgvTB.TabIndex = 5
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
        'TabCOAMapping
        '
        Me.TabCOAMapping.Controls.Add(Me.bpnlMapping)
        Me.TabCOAMapping.Location = New System.Drawing.Point(4, 22)
        Me.TabCOAMapping.Name = "TabCOAMapping"
        Me.TabCOAMapping.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCOAMapping.Size = New System.Drawing.Size(962, 392)
        Me.TabCOAMapping.TabIndex = 2
        Me.TabCOAMapping.Text = "COA Mapping"
        Me.TabCOAMapping.UseVisualStyleBackColor = True
        '
        'bpnlMapping
        '
        Me.bpnlMapping.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlMapping.Controls.Add(Me.btnMapAdd)
        Me.bpnlMapping.Controls.Add(Me.dgvMappingDetail)
        Me.bpnlMapping.Controls.Add(Me.cboMappingSort)
        Me.bpnlMapping.Controls.Add(Me.lblMappingSort)
        Me.bpnlMapping.Controls.Add(Me.chkMapHideMap)
        Me.bpnlMapping.Controls.Add(Me.dgvMapping)
        Me.bpnlMapping.Controls.Add(Me.lblMappingLine)
        Me.bpnlMapping.Controls.Add(Me.lblMapping)
        Me.bpnlMapping.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlMapping.Location = New System.Drawing.Point(3, 3)
        Me.bpnlMapping.Name = "bpnlMapping"
        Me.bpnlMapping.Size = New System.Drawing.Size(956, 386)
        Me.bpnlMapping.TabIndex = 2
        '
        'btnMapAdd
        '
        Me.btnMapAdd.Location = New System.Drawing.Point(759, 352)
        Me.btnMapAdd.Name = "btnMapAdd"
        Me.btnMapAdd.Size = New System.Drawing.Size(183, 23)
        Me.btnMapAdd.TabIndex = 8
        Me.btnMapAdd.Text = "Upload COA Mapping && Refresh"
        Me.btnMapAdd.UseVisualStyleBackColor = True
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
        Me.dgvMappingDetail.Location = New System.Drawing.Point(2, 236)
        Me.dgvMappingDetail.Name = "dgvMappingDetail"
        Me.dgvMappingDetail.RowHeadersWidth = 20
        Me.dgvMappingDetail.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMappingDetail.Size = New System.Drawing.Size(940, 110)
        Me.dgvMappingDetail.TabIndex = 7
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
        Me.cboMappingSort.Location = New System.Drawing.Point(188, 26)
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
        Me.lblMappingSort.Location = New System.Drawing.Point(33, 29)
        Me.lblMappingSort.Name = "lblMappingSort"
        Me.lblMappingSort.Size = New System.Drawing.Size(46, 15)
        Me.lblMappingSort.TabIndex = 3
        Me.lblMappingSort.Text = "Sorting"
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
        Me.dgvMapping.Size = New System.Drawing.Size(940, 180)
        Me.dgvMapping.TabIndex = 6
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
        Me.lblMapping.Size = New System.Drawing.Size(94, 15)
        Me.lblMapping.TabIndex = 1
        Me.lblMapping.Text = "COA Mapping"
        '
        'TabL2
        '
        Me.TabL2.Controls.Add(Me.bpnlLevel2)
        Me.TabL2.Location = New System.Drawing.Point(4, 22)
        Me.TabL2.Name = "TabL2"
        Me.TabL2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabL2.Size = New System.Drawing.Size(962, 392)
        Me.TabL2.TabIndex = 3
        Me.TabL2.Text = "Level 2"
        Me.TabL2.UseVisualStyleBackColor = True
        '
        'bpnlLevel2
        '
        Me.bpnlLevel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlLevel2.Controls.Add(Me.chkL2VarZero)
        Me.bpnlLevel2.Controls.Add(Me.dgvL2L3)
        Me.bpnlLevel2.Controls.Add(Me.chkL2HideTB)
        Me.bpnlLevel2.Controls.Add(Me.txtLevel2Total)
        Me.bpnlLevel2.Controls.Add(Me.lblLevel2Total)
        Me.bpnlLevel2.Controls.Add(Me.dgvLevel2Detail)
        Me.bpnlLevel2.Controls.Add(Me.chkL2NetVar)
        Me.bpnlLevel2.Controls.Add(Me.dgvLevel2)
        Me.bpnlLevel2.Controls.Add(Me.lblLevel2Line)
        Me.bpnlLevel2.Controls.Add(Me.lblLevel2)
        Me.bpnlLevel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlLevel2.Location = New System.Drawing.Point(3, 3)
        Me.bpnlLevel2.Name = "bpnlLevel2"
        Me.bpnlLevel2.Size = New System.Drawing.Size(956, 386)
        Me.bpnlLevel2.TabIndex = 3
        '
        'chkL2VarZero
        '
        Me.chkL2VarZero.AutoSize = True
        Me.chkL2VarZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL2VarZero.Location = New System.Drawing.Point(820, 25)
        Me.chkL2VarZero.Name = "chkL2VarZero"
        Me.chkL2VarZero.Size = New System.Drawing.Size(112, 19)
        Me.chkL2VarZero.TabIndex = 4
        Me.chkL2VarZero.Text = "Hide Var is zero"
        Me.chkL2VarZero.UseVisualStyleBackColor = True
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
        Me.dgvL2L3.TabIndex = 8
        '
        'chkL2HideTB
        '
        Me.chkL2HideTB.AutoSize = True
        Me.chkL2HideTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL2HideTB.Location = New System.Drawing.Point(429, 219)
        Me.chkL2HideTB.Name = "chkL2HideTB"
        Me.chkL2HideTB.Size = New System.Drawing.Size(154, 19)
        Me.chkL2HideTB.TabIndex = 6
        Me.chkL2HideTB.Text = "Hide TB Amount is zero"
        Me.chkL2HideTB.UseVisualStyleBackColor = True
        '
        'txtLevel2Total
        '
        Me.txtLevel2Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtLevel2Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtLevel2Total.DecimalPoint = 0
        Me.txtLevel2Total.Enabled = False
        Me.txtLevel2Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLevel2Total.Location = New System.Drawing.Point(394, 359)
        Me.txtLevel2Total.Name = "txtLevel2Total"
        Me.txtLevel2Total.Size = New System.Drawing.Size(114, 21)
        Me.txtLevel2Total.TabIndex = 10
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
        Me.lblLevel2Total.TabIndex = 9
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
        Me.dgvLevel2Detail.TabIndex = 7
        '
        'chkL2NetVar
        '
        Me.chkL2NetVar.AutoSize = True
        Me.chkL2NetVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL2NetVar.Location = New System.Drawing.Point(630, 25)
        Me.chkL2NetVar.Name = "chkL2NetVar"
        Me.chkL2NetVar.Size = New System.Drawing.Size(162, 19)
        Me.chkL2NetVar.TabIndex = 3
        Me.chkL2NetVar.Text = "Hide zero amount record"
        Me.chkL2NetVar.UseVisualStyleBackColor = True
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
        Me.dgvLevel2.TabIndex = 5
        '
        'lblLevel2Line
        '
        Me.lblLevel2Line.AutoSize = True
        Me.lblLevel2Line.ForeColor = System.Drawing.Color.Gray
        Me.lblLevel2Line.Location = New System.Drawing.Point(180, 6)
        Me.lblLevel2Line.Name = "lblLevel2Line"
        Me.lblLevel2Line.Size = New System.Drawing.Size(757, 13)
        Me.lblLevel2Line.TabIndex = 2
        Me.lblLevel2Line.Text = "_____________________________________________________________________________________________________________________________"
        '
        'lblLevel2
        '
        Me.lblLevel2.AutoSize = True
        Me.lblLevel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblLevel2.Location = New System.Drawing.Point(5, 7)
        Me.lblLevel2.Name = "lblLevel2"
        Me.lblLevel2.Size = New System.Drawing.Size(168, 15)
        Me.lblLevel2.TabIndex = 1
        Me.lblLevel2.Text = "Chart of Accounts Level 2"
        '
        'TabL3
        '
        Me.TabL3.Controls.Add(Me.bpnlLevel3)
        Me.TabL3.Location = New System.Drawing.Point(4, 22)
        Me.TabL3.Name = "TabL3"
        Me.TabL3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabL3.Size = New System.Drawing.Size(962, 392)
        Me.TabL3.TabIndex = 4
        Me.TabL3.Text = "Level 3"
        Me.TabL3.UseVisualStyleBackColor = True
        '
        'bpnlLevel3
        '
        Me.bpnlLevel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlLevel3.Controls.Add(Me.chkL3VarZero)
        Me.bpnlLevel3.Controls.Add(Me.dgvL3L4)
        Me.bpnlLevel3.Controls.Add(Me.chkL3HideTB)
        Me.bpnlLevel3.Controls.Add(Me.txtLevel3Total)
        Me.bpnlLevel3.Controls.Add(Me.lblLevel3Total)
        Me.bpnlLevel3.Controls.Add(Me.dgvLevel3Detail)
        Me.bpnlLevel3.Controls.Add(Me.chkL3NetVar)
        Me.bpnlLevel3.Controls.Add(Me.dgvLevel3)
        Me.bpnlLevel3.Controls.Add(Me.lblLevel3Line)
        Me.bpnlLevel3.Controls.Add(Me.lblLevel3)
        Me.bpnlLevel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlLevel3.Location = New System.Drawing.Point(3, 3)
        Me.bpnlLevel3.Name = "bpnlLevel3"
        Me.bpnlLevel3.Size = New System.Drawing.Size(956, 386)
        Me.bpnlLevel3.TabIndex = 4
        '
        'chkL3VarZero
        '
        Me.chkL3VarZero.AutoSize = True
        Me.chkL3VarZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL3VarZero.Location = New System.Drawing.Point(820, 25)
        Me.chkL3VarZero.Name = "chkL3VarZero"
        Me.chkL3VarZero.Size = New System.Drawing.Size(112, 19)
        Me.chkL3VarZero.TabIndex = 4
        Me.chkL3VarZero.Text = "Hide Var is zero"
        Me.chkL3VarZero.UseVisualStyleBackColor = True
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
        Me.dgvL3L4.TabIndex = 8
        '
        'chkL3HideTB
        '
        Me.chkL3HideTB.AutoSize = True
        Me.chkL3HideTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL3HideTB.Location = New System.Drawing.Point(429, 219)
        Me.chkL3HideTB.Name = "chkL3HideTB"
        Me.chkL3HideTB.Size = New System.Drawing.Size(154, 19)
        Me.chkL3HideTB.TabIndex = 6
        Me.chkL3HideTB.Text = "Hide TB Amount is zero"
        Me.chkL3HideTB.UseVisualStyleBackColor = True
        '
        'txtLevel3Total
        '
        Me.txtLevel3Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtLevel3Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtLevel3Total.DecimalPoint = 0
        Me.txtLevel3Total.Enabled = False
        Me.txtLevel3Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLevel3Total.Location = New System.Drawing.Point(394, 359)
        Me.txtLevel3Total.Name = "txtLevel3Total"
        Me.txtLevel3Total.Size = New System.Drawing.Size(114, 21)
        Me.txtLevel3Total.TabIndex = 10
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
        Me.lblLevel3Total.TabIndex = 9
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
        Me.dgvLevel3Detail.TabIndex = 7
        '
        'chkL3NetVar
        '
        Me.chkL3NetVar.AutoSize = True
        Me.chkL3NetVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL3NetVar.Location = New System.Drawing.Point(630, 25)
        Me.chkL3NetVar.Name = "chkL3NetVar"
        Me.chkL3NetVar.Size = New System.Drawing.Size(162, 19)
        Me.chkL3NetVar.TabIndex = 3
        Me.chkL3NetVar.Text = "Hide zero amount record"
        Me.chkL3NetVar.UseVisualStyleBackColor = True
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
        Me.dgvLevel3.TabIndex = 5
        '
        'lblLevel3Line
        '
        Me.lblLevel3Line.AutoSize = True
        Me.lblLevel3Line.ForeColor = System.Drawing.Color.Gray
        Me.lblLevel3Line.Location = New System.Drawing.Point(180, 6)
        Me.lblLevel3Line.Name = "lblLevel3Line"
        Me.lblLevel3Line.Size = New System.Drawing.Size(757, 13)
        Me.lblLevel3Line.TabIndex = 2
        Me.lblLevel3Line.Text = "_____________________________________________________________________________________________________________________________"
        '
        'lblLevel3
        '
        Me.lblLevel3.AutoSize = True
        Me.lblLevel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblLevel3.Location = New System.Drawing.Point(5, 7)
        Me.lblLevel3.Name = "lblLevel3"
        Me.lblLevel3.Size = New System.Drawing.Size(168, 15)
        Me.lblLevel3.TabIndex = 1
        Me.lblLevel3.Text = "Chart of Accounts Level 3"
        '
        'TabL4
        '
        Me.TabL4.Controls.Add(Me.bpnlLevel4)
        Me.TabL4.Location = New System.Drawing.Point(4, 22)
        Me.TabL4.Name = "TabL4"
        Me.TabL4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabL4.Size = New System.Drawing.Size(962, 392)
        Me.TabL4.TabIndex = 5
        Me.TabL4.Text = "Level 4"
        Me.TabL4.UseVisualStyleBackColor = True
        '
        'bpnlLevel4
        '
        Me.bpnlLevel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlLevel4.Controls.Add(Me.chkL4VarZero)
        Me.bpnlLevel4.Controls.Add(Me.chkL4HideTB)
        Me.bpnlLevel4.Controls.Add(Me.txtLevel4Total)
        Me.bpnlLevel4.Controls.Add(Me.lblLevel4Total)
        Me.bpnlLevel4.Controls.Add(Me.dgvLevel4Detail)
        Me.bpnlLevel4.Controls.Add(Me.chkL4NetVar)
        Me.bpnlLevel4.Controls.Add(Me.dgvLevel4)
        Me.bpnlLevel4.Controls.Add(Me.lblLevel4Line)
        Me.bpnlLevel4.Controls.Add(Me.lblLevel4)
        Me.bpnlLevel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlLevel4.Location = New System.Drawing.Point(3, 3)
        Me.bpnlLevel4.Name = "bpnlLevel4"
        Me.bpnlLevel4.Size = New System.Drawing.Size(956, 386)
        Me.bpnlLevel4.TabIndex = 5
        '
        'chkL4VarZero
        '
        Me.chkL4VarZero.AutoSize = True
        Me.chkL4VarZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL4VarZero.Location = New System.Drawing.Point(820, 25)
        Me.chkL4VarZero.Name = "chkL4VarZero"
        Me.chkL4VarZero.Size = New System.Drawing.Size(112, 19)
        Me.chkL4VarZero.TabIndex = 4
        Me.chkL4VarZero.Text = "Hide Var is zero"
        Me.chkL4VarZero.UseVisualStyleBackColor = True
        '
        'chkL4HideTB
        '
        Me.chkL4HideTB.AutoSize = True
        Me.chkL4HideTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL4HideTB.Location = New System.Drawing.Point(579, 219)
        Me.chkL4HideTB.Name = "chkL4HideTB"
        Me.chkL4HideTB.Size = New System.Drawing.Size(154, 19)
        Me.chkL4HideTB.TabIndex = 6
        Me.chkL4HideTB.Text = "Hide TB Amount is zero"
        Me.chkL4HideTB.UseVisualStyleBackColor = True
        '
        'txtLevel4Total
        '
        Me.txtLevel4Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtLevel4Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtLevel4Total.DecimalPoint = 0
        Me.txtLevel4Total.Enabled = False
        Me.txtLevel4Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLevel4Total.Location = New System.Drawing.Point(519, 359)
        Me.txtLevel4Total.Name = "txtLevel4Total"
        Me.txtLevel4Total.Size = New System.Drawing.Size(114, 21)
        Me.txtLevel4Total.TabIndex = 9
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
        Me.lblLevel4Total.TabIndex = 8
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
        Me.dgvLevel4Detail.TabIndex = 7
        '
        'chkL4NetVar
        '
        Me.chkL4NetVar.AutoSize = True
        Me.chkL4NetVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL4NetVar.Location = New System.Drawing.Point(630, 25)
        Me.chkL4NetVar.Name = "chkL4NetVar"
        Me.chkL4NetVar.Size = New System.Drawing.Size(162, 19)
        Me.chkL4NetVar.TabIndex = 3
        Me.chkL4NetVar.Text = "Hide zero amount record"
        Me.chkL4NetVar.UseVisualStyleBackColor = True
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
        Me.dgvLevel4.TabIndex = 5
        '
        'lblLevel4Line
        '
        Me.lblLevel4Line.AutoSize = True
        Me.lblLevel4Line.ForeColor = System.Drawing.Color.Gray
        Me.lblLevel4Line.Location = New System.Drawing.Point(180, 6)
        Me.lblLevel4Line.Name = "lblLevel4Line"
        Me.lblLevel4Line.Size = New System.Drawing.Size(757, 13)
        Me.lblLevel4Line.TabIndex = 2
        Me.lblLevel4Line.Text = "_____________________________________________________________________________________________________________________________"
        '
        'lblLevel4
        '
        Me.lblLevel4.AutoSize = True
        Me.lblLevel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblLevel4.Location = New System.Drawing.Point(5, 7)
        Me.lblLevel4.Name = "lblLevel4"
        Me.lblLevel4.Size = New System.Drawing.Size(168, 15)
        Me.lblLevel4.TabIndex = 1
        Me.lblLevel4.Text = "Chart of Accounts Level 4"
        '
        'btnRetrieve
        '
        Me.btnRetrieve.Location = New System.Drawing.Point(859, 142)
        Me.btnRetrieve.Name = "btnRetrieve"
        Me.btnRetrieve.Size = New System.Drawing.Size(100, 23)
        Me.btnRetrieve.TabIndex = 13
        Me.btnRetrieve.Text = "Retrieve"
        Me.btnRetrieve.UseVisualStyleBackColor = True
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(200, 100)
        Me.BlendPanel1.TabIndex = 0
        '
        'pnlEffectiveCOA
        '
        Me.pnlEffectiveCOA.Controls.Add(Me.lblUpdateEffectiveCOA)
        Me.pnlEffectiveCOA.Controls.Add(Me.cboEffectivePeriod)
        Me.pnlEffectiveCOA.Controls.Add(Me.lblEffectiveFrom)
        Me.pnlEffectiveCOA.Controls.Add(Me.lblEffectiveYear)
        Me.pnlEffectiveCOA.Controls.Add(Me.txtEffectiveYear)
        Me.pnlEffectiveCOA.Controls.Add(Me.lblEffectivePeriod)
        Me.pnlEffectiveCOA.Location = New System.Drawing.Point(447, 48)
        Me.pnlEffectiveCOA.Name = "pnlEffectiveCOA"
        Me.pnlEffectiveCOA.Size = New System.Drawing.Size(293, 95)
        Me.pnlEffectiveCOA.TabIndex = 11
        '
        'lblUpdateEffectiveCOA
        '
        Me.lblUpdateEffectiveCOA.AutoSize = True
        Me.lblUpdateEffectiveCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdateEffectiveCOA.Location = New System.Drawing.Point(16, 5)
        Me.lblUpdateEffectiveCOA.Name = "lblUpdateEffectiveCOA"
        Me.lblUpdateEffectiveCOA.Size = New System.Drawing.Size(174, 15)
        Me.lblUpdateEffectiveCOA.TabIndex = 1
        Me.lblUpdateEffectiveCOA.Text = "Update Effective COA Mapping"
        '
        'cboEffectivePeriod
        '
        Me.cboEffectivePeriod.AddFormDescription = "Entity"
        Me.cboEffectivePeriod.AddFormName = "M_Entity"
        Me.cboEffectivePeriod.AllowTextValidating = True
        Me.cboEffectivePeriod.assemblyName = "ObreRix"
        Me.cboEffectivePeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboEffectivePeriod.ConnectionString = Nothing
        Me.cboEffectivePeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEffectivePeriod.DecimalPoint = 0
        Me.cboEffectivePeriod.IncludeField = Nothing
        Me.cboEffectivePeriod.IncludeID = False
        Me.cboEffectivePeriod.Location = New System.Drawing.Point(73, 66)
        Me.cboEffectivePeriod.LookupDataBinding = Nothing
        Me.cboEffectivePeriod.MaxLength = Nothing
        Me.cboEffectivePeriod.Name = "cboEffectivePeriod"
        Me.cboEffectivePeriod.OrderBy = Nothing
        Me.cboEffectivePeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEffectivePeriod.ReturnValue = Nothing
        Me.cboEffectivePeriod.RowsPerPage = 0
        Me.cboEffectivePeriod.SetQuerry = Nothing
        Me.cboEffectivePeriod.Size = New System.Drawing.Size(191, 21)
        Me.cboEffectivePeriod.StarRankingField = Nothing
        Me.cboEffectivePeriod.TabIndex = 6
        Me.cboEffectivePeriod.WhereClause = Nothing
        '
        'lblEffectiveFrom
        '
        Me.lblEffectiveFrom.AutoSize = True
        Me.lblEffectiveFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveFrom.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEffectiveFrom.Location = New System.Drawing.Point(16, 23)
        Me.lblEffectiveFrom.Name = "lblEffectiveFrom"
        Me.lblEffectiveFrom.Size = New System.Drawing.Size(98, 15)
        Me.lblEffectiveFrom.TabIndex = 2
        Me.lblEffectiveFrom.Text = "Effective from:"
        '
        'lblEffectiveYear
        '
        Me.lblEffectiveYear.AutoSize = True
        Me.lblEffectiveYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveYear.Location = New System.Drawing.Point(16, 44)
        Me.lblEffectiveYear.Name = "lblEffectiveYear"
        Me.lblEffectiveYear.Size = New System.Drawing.Size(32, 15)
        Me.lblEffectiveYear.TabIndex = 3
        Me.lblEffectiveYear.Text = "Year"
        '
        'txtEffectiveYear
        '
        Me.txtEffectiveYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEffectiveYear.Enabled = False
        Me.txtEffectiveYear.Location = New System.Drawing.Point(73, 41)
        Me.txtEffectiveYear.MaxLength = 255
        Me.txtEffectiveYear.Name = "txtEffectiveYear"
        Me.txtEffectiveYear.Size = New System.Drawing.Size(191, 20)
        Me.txtEffectiveYear.TabIndex = 4
        Me.txtEffectiveYear.Tag = ""
        '
        'lblEffectivePeriod
        '
        Me.lblEffectivePeriod.AutoSize = True
        Me.lblEffectivePeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectivePeriod.Location = New System.Drawing.Point(16, 69)
        Me.lblEffectivePeriod.Name = "lblEffectivePeriod"
        Me.lblEffectivePeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblEffectivePeriod.TabIndex = 5
        Me.lblEffectivePeriod.Text = "Period"
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCode.Location = New System.Drawing.Point(109, 48)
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
        Me.lblCode.Location = New System.Drawing.Point(21, 51)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "Code"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(109, 70)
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
        Me.lblDescription.Location = New System.Drawing.Point(21, 73)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 5
        Me.lblDescription.Text = "Description"
        '
        'Trx_Edit_COAMapping
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(994, 601)
        Me.Name = "Trx_Edit_COAMapping"
        Me.Text = "Trx_Edit_COAMapping"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabEditCOA.ResumeLayout(False)
        Me.TabCompareTB.ResumeLayout(False)
        Me.bpnlCompareTB.ResumeLayout(False)
        Me.bpnlCompareTB.PerformLayout()
        CType(Me.dgvTB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCOAMapping.ResumeLayout(False)
        Me.bpnlMapping.ResumeLayout(False)
        Me.bpnlMapping.PerformLayout()
        CType(Me.dgvMappingDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabL2.ResumeLayout(False)
        Me.bpnlLevel2.ResumeLayout(False)
        Me.bpnlLevel2.PerformLayout()
        CType(Me.dgvL2L3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel2Detail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabL3.ResumeLayout(False)
        Me.bpnlLevel3.ResumeLayout(False)
        Me.bpnlLevel3.PerformLayout()
        CType(Me.dgvL3L4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel3Detail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabL4.ResumeLayout(False)
        Me.bpnlLevel4.ResumeLayout(False)
        Me.bpnlLevel4.PerformLayout()
        CType(Me.dgvLevel4Detail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEffectiveCOA.ResumeLayout(False)
        Me.pnlEffectiveCOA.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblTBType As System.Windows.Forms.Label
    Friend WithEvents lblMappingSort As System.Windows.Forms.Label
    Friend WithEvents pnlEffectiveCOA As System.Windows.Forms.Panel
    Friend WithEvents lblUpdateEffectiveCOA As System.Windows.Forms.Label
    Friend WithEvents lblEffectiveFrom As System.Windows.Forms.Label
    Friend WithEvents lblEffectiveYear As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
End Class
