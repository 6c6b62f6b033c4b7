Partial Class M_XBRL_Linkage_SOCIE
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cboObreRixSource = New DrateTix.FMerge_LookUp()
        Me.lblObreRixSource = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtDesc = New DrateTix.FMerge_TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.lblSetup = New System.Windows.Forms.Label()
        Me.lblSetupLine = New System.Windows.Forms.Label()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.tabXBRL = New System.Windows.Forms.TabControl()
        Me.TabLinkage = New System.Windows.Forms.TabPage()
        Me.bpnlAccAmtSetup = New VbPowerPack.BlendPanel()
        Me.chkNotDefaultValueType = New System.Windows.Forms.CheckBox()
        Me.cboSOCIESubTransTo = New DrateTix.FMerge_LookUp()
        Me.lblSOCIESubTransTo = New System.Windows.Forms.Label()
        Me.cboSOCIESubTransFrom = New DrateTix.FMerge_LookUp()
        Me.lblSOCIESubTransFrom = New System.Windows.Forms.Label()
        Me.cboSOCIEMainTransaction = New DrateTix.FMerge_LookUp()
        Me.lblSOCIEMainTransaction = New System.Windows.Forms.Label()
        Me.txtColElementText = New DrateTix.FMerge_TextBox()
        Me.lblColElementText = New System.Windows.Forms.Label()
        Me.cboXBRLCategory = New DrateTix.FMerge_LookUp()
        Me.lblXBRLCategory = New System.Windows.Forms.Label()
        Me.cboXBRLWorksheet = New DrateTix.FMerge_LookUp()
        Me.lblXBRLWorksheet = New System.Windows.Forms.Label()
        Me.cboXBRLItem = New DrateTix.FMerge_LookUp()
        Me.lblXBRLItem = New System.Windows.Forms.Label()
        Me.txtElementText = New DrateTix.FMerge_TextBox()
        Me.lblElementText = New System.Windows.Forms.Label()
        Me.txtElementID = New DrateTix.FMerge_TextBox()
        Me.lblElementID = New System.Windows.Forms.Label()
        Me.cboXBRLSection = New DrateTix.FMerge_LookUp()
        Me.lblXBRLSection = New System.Windows.Forms.Label()
        Me.cboValueType = New DrateTix.FMerge_LookUp()
        Me.cboNature = New DrateTix.FMerge_LookUp()
        Me.lblValueType = New System.Windows.Forms.Label()
        Me.lblNature = New System.Windows.Forms.Label()
        Me.cboXBRLSet = New DrateTix.FMerge_LookUp()
        Me.lblXBRLSet = New System.Windows.Forms.Label()
        Me.cboSOCIESubCategory = New DrateTix.FMerge_LookUp()
        Me.lblSOCIESubCategory = New System.Windows.Forms.Label()
        Me.cboSOCIEMainCategory = New DrateTix.FMerge_LookUp()
        Me.lblSOCIEMainCategory = New System.Windows.Forms.Label()
        Me.lblLinkageSetupLine = New System.Windows.Forms.Label()
        Me.cboTransType = New DrateTix.FMerge_LookUp()
        Me.lblLinkageSetup = New System.Windows.Forms.Label()
        Me.lblTranxType = New System.Windows.Forms.Label()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.lblItemLine = New System.Windows.Forms.Label()
        Me.lblCategoryLine = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.TabExceptionCategory = New System.Windows.Forms.TabPage()
        Me.bpnlJournalEntry = New VbPowerPack.BlendPanel()
        Me.dgvCategory = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEntityCategoryLine = New System.Windows.Forms.Label()
        Me.lblEntityCategory = New System.Windows.Forms.Label()
        Me.TabExceptionItem = New System.Windows.Forms.TabPage()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.dgvItem = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEntityItemLine = New System.Windows.Forms.Label()
        Me.lblEntityItem = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabXBRL.SuspendLayout()
        Me.TabLinkage.SuspendLayout()
        Me.bpnlAccAmtSetup.SuspendLayout()
        Me.TabExceptionCategory.SuspendLayout()
        Me.bpnlJournalEntry.SuspendLayout()
        CType(Me.dgvCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabExceptionItem.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        CType(Me.dgvItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(934, 592)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(926, 566)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(926, 566)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.tabXBRL)
        Me.bpnlTabPage.Controls.Add(Me.cboObreRixSource)
        Me.bpnlTabPage.Controls.Add(Me.lblObreRixSource)
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblSetup)
        Me.bpnlTabPage.Controls.Add(Me.lblSetupLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Size = New System.Drawing.Size(920, 560)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetupLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblObreRixSource, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboObreRixSource, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabXBRL, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(920, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(934, 592)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "XBRL Taxonomy Linkage - SOCIE"
        Me.dgvSummary.AddFormName = "XBRL Taxonomy Linkage - SOCIE"
        Me.dgvSummary.DGVTitle = "XBRL Taxonomy Linkage - SOCIE"
        Me.dgvSummary.Size = New System.Drawing.Size(920, 560)
        '
        'cboObreRixSource
        '
        Me.cboObreRixSource.AddFormDescription = ""
        Me.cboObreRixSource.AddFormName = ""
        Me.cboObreRixSource.AllowTextValidating = True
        Me.cboObreRixSource.assemblyName = ""
        Me.cboObreRixSource.BackColor = System.Drawing.Color.Transparent
        Me.cboObreRixSource.ConnectionString = Nothing
        Me.cboObreRixSource.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboObreRixSource.DecimalPoint = 0
        Me.cboObreRixSource.Enabled = False
        Me.cboObreRixSource.IncludeField = Nothing
        Me.cboObreRixSource.IncludeID = False
        Me.cboObreRixSource.Location = New System.Drawing.Point(599, 71)
        Me.cboObreRixSource.LookupDataBinding = Nothing
        Me.cboObreRixSource.MaxLength = Nothing
        Me.cboObreRixSource.Name = "cboObreRixSource"
        Me.cboObreRixSource.OrderBy = Nothing
        Me.cboObreRixSource.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboObreRixSource.ReturnValue = Nothing
        Me.cboObreRixSource.RowsPerPage = 0
        Me.cboObreRixSource.SetQuerry = Nothing
        Me.cboObreRixSource.Size = New System.Drawing.Size(257, 21)
        Me.cboObreRixSource.StarRankingField = Nothing
        Me.cboObreRixSource.TabIndex = 8
        Me.cboObreRixSource.TabStop = False
        Me.cboObreRixSource.Tag = ""
        Me.cboObreRixSource.Visible = False
        Me.cboObreRixSource.WhereClause = Nothing
        '
        'lblObreRixSource
        '
        Me.lblObreRixSource.AutoSize = True
        Me.lblObreRixSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblObreRixSource.Location = New System.Drawing.Point(596, 53)
        Me.lblObreRixSource.Name = "lblObreRixSource"
        Me.lblObreRixSource.Size = New System.Drawing.Size(114, 15)
        Me.lblObreRixSource.TabIndex = 7
        Me.lblObreRixSource.Text = "ObreRix Source"
        Me.lblObreRixSource.Visible = False
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(34, 78)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 5
        Me.lblDesc.Text = "Description"
        '
        'txtDesc
        '
        Me.txtDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDesc.Location = New System.Drawing.Point(158, 75)
        Me.txtDesc.MaxLength = 255
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(370, 20)
        Me.txtDesc.TabIndex = 6
        Me.txtDesc.Tag = "Description"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(34, 55)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(158, 52)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(370, 20)
        Me.txtCode.TabIndex = 4
        Me.txtCode.Tag = "Code"
        '
        'lblSetup
        '
        Me.lblSetup.AutoSize = True
        Me.lblSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSetup.Location = New System.Drawing.Point(4, 29)
        Me.lblSetup.Name = "lblSetup"
        Me.lblSetup.Size = New System.Drawing.Size(44, 15)
        Me.lblSetup.TabIndex = 1
        Me.lblSetup.Text = "Setup"
        '
        'lblSetupLine
        '
        Me.lblSetupLine.AutoSize = True
        Me.lblSetupLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSetupLine.Location = New System.Drawing.Point(62, 31)
        Me.lblSetupLine.Name = "lblSetupLine"
        Me.lblSetupLine.Size = New System.Drawing.Size(835, 13)
        Me.lblSetupLine.TabIndex = 2
        Me.lblSetupLine.Text = "__________________________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(5, 98)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 9
        Me.lblDetails.Text = "Details"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailLine.Location = New System.Drawing.Point(62, 98)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(835, 13)
        Me.lblDetailLine.TabIndex = 10
        Me.lblDetailLine.Text = "__________________________________________________________________________________________________________________________________________"
        '
        'tabXBRL
        '
        Me.tabXBRL.Controls.Add(Me.TabLinkage)
        Me.tabXBRL.Controls.Add(Me.TabExceptionCategory)
        Me.tabXBRL.Controls.Add(Me.TabExceptionItem)
        Me.tabXBRL.Location = New System.Drawing.Point(5, 116)
        Me.tabXBRL.Name = "tabXBRL"
        Me.tabXBRL.SelectedIndex = 0
        Me.tabXBRL.Size = New System.Drawing.Size(910, 440)
        Me.tabXBRL.TabIndex = 11
        Me.tabXBRL.TabStop = False
        '
        'TabLinkage
        '
        Me.TabLinkage.Controls.Add(Me.bpnlAccAmtSetup)
        Me.TabLinkage.Location = New System.Drawing.Point(4, 22)
        Me.TabLinkage.Name = "TabLinkage"
        Me.TabLinkage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLinkage.Size = New System.Drawing.Size(902, 414)
        Me.TabLinkage.TabIndex = 1
        Me.TabLinkage.Text = "Linkage Setup"
        Me.TabLinkage.UseVisualStyleBackColor = True
        '
        'bpnlAccAmtSetup
        '
        Me.bpnlAccAmtSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAccAmtSetup.Controls.Add(Me.chkNotDefaultValueType)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboSOCIESubTransTo)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSOCIESubTransTo)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboSOCIESubTransFrom)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSOCIESubTransFrom)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboSOCIEMainTransaction)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSOCIEMainTransaction)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtColElementText)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblColElementText)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboXBRLCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblXBRLCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboXBRLWorksheet)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblXBRLWorksheet)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboXBRLItem)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblXBRLItem)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtElementText)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblElementText)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtElementID)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblElementID)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboXBRLSection)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblXBRLSection)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboValueType)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboNature)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblValueType)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNature)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboXBRLSet)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblXBRLSet)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboSOCIESubCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSOCIESubCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboSOCIEMainCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSOCIEMainCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblLinkageSetupLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTransType)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblLinkageSetup)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTranxType)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblItem)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblItemLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblCategoryLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblCategory)
        Me.bpnlAccAmtSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAccAmtSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAccAmtSetup.Name = "bpnlAccAmtSetup"
        Me.bpnlAccAmtSetup.Size = New System.Drawing.Size(896, 408)
        Me.bpnlAccAmtSetup.TabIndex = 1
        '
        'chkNotDefaultValueType
        '
        Me.chkNotDefaultValueType.AutoSize = True
        Me.chkNotDefaultValueType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNotDefaultValueType.Location = New System.Drawing.Point(496, 377)
        Me.chkNotDefaultValueType.Name = "chkNotDefaultValueType"
        Me.chkNotDefaultValueType.Size = New System.Drawing.Size(105, 19)
        Me.chkNotDefaultValueType.TabIndex = 41
        Me.chkNotDefaultValueType.Text = "Tick to change"
        Me.chkNotDefaultValueType.UseVisualStyleBackColor = True
        '
        'cboSOCIESubTransTo
        '
        Me.cboSOCIESubTransTo.AddFormDescription = ""
        Me.cboSOCIESubTransTo.AddFormName = ""
        Me.cboSOCIESubTransTo.AllowTextValidating = True
        Me.cboSOCIESubTransTo.assemblyName = ""
        Me.cboSOCIESubTransTo.BackColor = System.Drawing.Color.Transparent
        Me.cboSOCIESubTransTo.ConnectionString = Nothing
        Me.cboSOCIESubTransTo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSOCIESubTransTo.DecimalPoint = 0
        Me.cboSOCIESubTransTo.Enabled = False
        Me.cboSOCIESubTransTo.IncludeField = Nothing
        Me.cboSOCIESubTransTo.IncludeID = False
        Me.cboSOCIESubTransTo.Location = New System.Drawing.Point(610, 222)
        Me.cboSOCIESubTransTo.LookupDataBinding = Nothing
        Me.cboSOCIESubTransTo.MaxLength = Nothing
        Me.cboSOCIESubTransTo.Name = "cboSOCIESubTransTo"
        Me.cboSOCIESubTransTo.OrderBy = Nothing
        Me.cboSOCIESubTransTo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSOCIESubTransTo.ReturnValue = Nothing
        Me.cboSOCIESubTransTo.RowsPerPage = 0
        Me.cboSOCIESubTransTo.SetQuerry = Nothing
        Me.cboSOCIESubTransTo.Size = New System.Drawing.Size(253, 21)
        Me.cboSOCIESubTransTo.StarRankingField = Nothing
        Me.cboSOCIESubTransTo.TabIndex = 28
        Me.cboSOCIESubTransTo.WhereClause = Nothing
        '
        'lblSOCIESubTransTo
        '
        Me.lblSOCIESubTransTo.AutoSize = True
        Me.lblSOCIESubTransTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCIESubTransTo.Location = New System.Drawing.Point(490, 225)
        Me.lblSOCIESubTransTo.Name = "lblSOCIESubTransTo"
        Me.lblSOCIESubTransTo.Size = New System.Drawing.Size(21, 15)
        Me.lblSOCIESubTransTo.TabIndex = 27
        Me.lblSOCIESubTransTo.Text = "To"
        '
        'cboSOCIESubTransFrom
        '
        Me.cboSOCIESubTransFrom.AddFormDescription = ""
        Me.cboSOCIESubTransFrom.AddFormName = ""
        Me.cboSOCIESubTransFrom.AllowTextValidating = True
        Me.cboSOCIESubTransFrom.assemblyName = ""
        Me.cboSOCIESubTransFrom.BackColor = System.Drawing.Color.Transparent
        Me.cboSOCIESubTransFrom.ConnectionString = Nothing
        Me.cboSOCIESubTransFrom.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSOCIESubTransFrom.DecimalPoint = 0
        Me.cboSOCIESubTransFrom.Enabled = False
        Me.cboSOCIESubTransFrom.IncludeField = Nothing
        Me.cboSOCIESubTransFrom.IncludeID = False
        Me.cboSOCIESubTransFrom.Location = New System.Drawing.Point(216, 222)
        Me.cboSOCIESubTransFrom.LookupDataBinding = Nothing
        Me.cboSOCIESubTransFrom.MaxLength = Nothing
        Me.cboSOCIESubTransFrom.Name = "cboSOCIESubTransFrom"
        Me.cboSOCIESubTransFrom.OrderBy = Nothing
        Me.cboSOCIESubTransFrom.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSOCIESubTransFrom.ReturnValue = Nothing
        Me.cboSOCIESubTransFrom.RowsPerPage = 0
        Me.cboSOCIESubTransFrom.SetQuerry = Nothing
        Me.cboSOCIESubTransFrom.Size = New System.Drawing.Size(253, 21)
        Me.cboSOCIESubTransFrom.StarRankingField = Nothing
        Me.cboSOCIESubTransFrom.TabIndex = 26
        Me.cboSOCIESubTransFrom.WhereClause = Nothing
        '
        'lblSOCIESubTransFrom
        '
        Me.lblSOCIESubTransFrom.AutoSize = True
        Me.lblSOCIESubTransFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCIESubTransFrom.Location = New System.Drawing.Point(24, 225)
        Me.lblSOCIESubTransFrom.Name = "lblSOCIESubTransFrom"
        Me.lblSOCIESubTransFrom.Size = New System.Drawing.Size(190, 15)
        Me.lblSOCIESubTransFrom.TabIndex = 25
        Me.lblSOCIESubTransFrom.Text = "SOCIE\OCI Sub Transaction From"
        '
        'cboSOCIEMainTransaction
        '
        Me.cboSOCIEMainTransaction.AddFormDescription = ""
        Me.cboSOCIEMainTransaction.AddFormName = ""
        Me.cboSOCIEMainTransaction.AllowTextValidating = True
        Me.cboSOCIEMainTransaction.assemblyName = ""
        Me.cboSOCIEMainTransaction.BackColor = System.Drawing.Color.Transparent
        Me.cboSOCIEMainTransaction.ConnectionString = Nothing
        Me.cboSOCIEMainTransaction.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSOCIEMainTransaction.DecimalPoint = 0
        Me.cboSOCIEMainTransaction.IncludeField = Nothing
        Me.cboSOCIEMainTransaction.IncludeID = False
        Me.cboSOCIEMainTransaction.Location = New System.Drawing.Point(216, 196)
        Me.cboSOCIEMainTransaction.LookupDataBinding = Nothing
        Me.cboSOCIEMainTransaction.MaxLength = Nothing
        Me.cboSOCIEMainTransaction.Name = "cboSOCIEMainTransaction"
        Me.cboSOCIEMainTransaction.OrderBy = Nothing
        Me.cboSOCIEMainTransaction.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSOCIEMainTransaction.ReturnValue = Nothing
        Me.cboSOCIEMainTransaction.RowsPerPage = 0
        Me.cboSOCIEMainTransaction.SetQuerry = Nothing
        Me.cboSOCIEMainTransaction.Size = New System.Drawing.Size(253, 21)
        Me.cboSOCIEMainTransaction.StarRankingField = Nothing
        Me.cboSOCIEMainTransaction.TabIndex = 24
        Me.cboSOCIEMainTransaction.WhereClause = Nothing
        '
        'lblSOCIEMainTransaction
        '
        Me.lblSOCIEMainTransaction.AutoSize = True
        Me.lblSOCIEMainTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCIEMainTransaction.Location = New System.Drawing.Point(24, 200)
        Me.lblSOCIEMainTransaction.Name = "lblSOCIEMainTransaction"
        Me.lblSOCIEMainTransaction.Size = New System.Drawing.Size(164, 15)
        Me.lblSOCIEMainTransaction.TabIndex = 23
        Me.lblSOCIEMainTransaction.Text = "SOCIE\OCI Main Transaction"
        '
        'txtColElementText
        '
        Me.txtColElementText.BackColor = System.Drawing.Color.Beige
        Me.txtColElementText.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtColElementText.Enabled = False
        Me.txtColElementText.Location = New System.Drawing.Point(216, 152)
        Me.txtColElementText.MaxLength = 255
        Me.txtColElementText.Name = "txtColElementText"
        Me.txtColElementText.ReadOnly = True
        Me.txtColElementText.Size = New System.Drawing.Size(400, 20)
        Me.txtColElementText.TabIndex = 18
        Me.txtColElementText.TabStop = False
        Me.txtColElementText.Tag = ""
        '
        'lblColElementText
        '
        Me.lblColElementText.AutoSize = True
        Me.lblColElementText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblColElementText.Location = New System.Drawing.Point(24, 155)
        Me.lblColElementText.Name = "lblColElementText"
        Me.lblColElementText.Size = New System.Drawing.Size(150, 15)
        Me.lblColElementText.TabIndex = 17
        Me.lblColElementText.Text = "XBRL Column Description"
        '
        'cboXBRLCategory
        '
        Me.cboXBRLCategory.AddFormDescription = "XBRL Category Setup"
        Me.cboXBRLCategory.AddFormName = "M_XBRL_SubCategory"
        Me.cboXBRLCategory.AllowTextValidating = True
        Me.cboXBRLCategory.assemblyName = "ValsaNo"
        Me.cboXBRLCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboXBRLCategory.ConnectionString = Nothing
        Me.cboXBRLCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboXBRLCategory.DecimalPoint = 0
        Me.cboXBRLCategory.Enabled = False
        Me.cboXBRLCategory.IncludeField = Nothing
        Me.cboXBRLCategory.IncludeID = False
        Me.cboXBRLCategory.Location = New System.Drawing.Point(216, 126)
        Me.cboXBRLCategory.LookupDataBinding = Nothing
        Me.cboXBRLCategory.MaxLength = Nothing
        Me.cboXBRLCategory.Name = "cboXBRLCategory"
        Me.cboXBRLCategory.OrderBy = Nothing
        Me.cboXBRLCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboXBRLCategory.ReturnValue = Nothing
        Me.cboXBRLCategory.RowsPerPage = 0
        Me.cboXBRLCategory.SetQuerry = Nothing
        Me.cboXBRLCategory.Size = New System.Drawing.Size(400, 21)
        Me.cboXBRLCategory.StarRankingField = Nothing
        Me.cboXBRLCategory.TabIndex = 16
        Me.cboXBRLCategory.WhereClause = Nothing
        '
        'lblXBRLCategory
        '
        Me.lblXBRLCategory.AutoSize = True
        Me.lblXBRLCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLCategory.Location = New System.Drawing.Point(24, 129)
        Me.lblXBRLCategory.Name = "lblXBRLCategory"
        Me.lblXBRLCategory.Size = New System.Drawing.Size(90, 15)
        Me.lblXBRLCategory.TabIndex = 15
        Me.lblXBRLCategory.Text = "XBRL Category"
        '
        'cboXBRLWorksheet
        '
        Me.cboXBRLWorksheet.AddFormDescription = "XBRL Worksheet Setup"
        Me.cboXBRLWorksheet.AddFormName = "M_XBRL_MainCategory"
        Me.cboXBRLWorksheet.AllowTextValidating = True
        Me.cboXBRLWorksheet.assemblyName = "ValsaNo"
        Me.cboXBRLWorksheet.BackColor = System.Drawing.Color.Transparent
        Me.cboXBRLWorksheet.ConnectionString = Nothing
        Me.cboXBRLWorksheet.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboXBRLWorksheet.DecimalPoint = 0
        Me.cboXBRLWorksheet.Enabled = False
        Me.cboXBRLWorksheet.IncludeField = Nothing
        Me.cboXBRLWorksheet.IncludeID = False
        Me.cboXBRLWorksheet.Location = New System.Drawing.Point(216, 100)
        Me.cboXBRLWorksheet.LookupDataBinding = Nothing
        Me.cboXBRLWorksheet.MaxLength = Nothing
        Me.cboXBRLWorksheet.Name = "cboXBRLWorksheet"
        Me.cboXBRLWorksheet.OrderBy = Nothing
        Me.cboXBRLWorksheet.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboXBRLWorksheet.ReturnValue = Nothing
        Me.cboXBRLWorksheet.RowsPerPage = 0
        Me.cboXBRLWorksheet.SetQuerry = Nothing
        Me.cboXBRLWorksheet.Size = New System.Drawing.Size(400, 21)
        Me.cboXBRLWorksheet.StarRankingField = Nothing
        Me.cboXBRLWorksheet.TabIndex = 14
        Me.cboXBRLWorksheet.WhereClause = Nothing
        '
        'lblXBRLWorksheet
        '
        Me.lblXBRLWorksheet.AutoSize = True
        Me.lblXBRLWorksheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLWorksheet.Location = New System.Drawing.Point(24, 103)
        Me.lblXBRLWorksheet.Name = "lblXBRLWorksheet"
        Me.lblXBRLWorksheet.Size = New System.Drawing.Size(100, 15)
        Me.lblXBRLWorksheet.TabIndex = 13
        Me.lblXBRLWorksheet.Text = "XBRL Worksheet"
        '
        'cboXBRLItem
        '
        Me.cboXBRLItem.AddFormDescription = "XBRL Item Setup"
        Me.cboXBRLItem.AddFormName = "M_XBRL_Item"
        Me.cboXBRLItem.AllowTextValidating = True
        Me.cboXBRLItem.assemblyName = "ValsaNo"
        Me.cboXBRLItem.BackColor = System.Drawing.Color.Transparent
        Me.cboXBRLItem.ConnectionString = Nothing
        Me.cboXBRLItem.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboXBRLItem.DecimalPoint = 0
        Me.cboXBRLItem.Enabled = False
        Me.cboXBRLItem.IncludeField = Nothing
        Me.cboXBRLItem.IncludeID = False
        Me.cboXBRLItem.Location = New System.Drawing.Point(216, 274)
        Me.cboXBRLItem.LookupDataBinding = Nothing
        Me.cboXBRLItem.MaxLength = Nothing
        Me.cboXBRLItem.Name = "cboXBRLItem"
        Me.cboXBRLItem.OrderBy = Nothing
        Me.cboXBRLItem.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboXBRLItem.ReturnValue = Nothing
        Me.cboXBRLItem.RowsPerPage = 0
        Me.cboXBRLItem.SetQuerry = Nothing
        Me.cboXBRLItem.Size = New System.Drawing.Size(530, 21)
        Me.cboXBRLItem.StarRankingField = Nothing
        Me.cboXBRLItem.TabIndex = 32
        Me.cboXBRLItem.WhereClause = Nothing
        '
        'lblXBRLItem
        '
        Me.lblXBRLItem.AutoSize = True
        Me.lblXBRLItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLItem.Location = New System.Drawing.Point(24, 276)
        Me.lblXBRLItem.Name = "lblXBRLItem"
        Me.lblXBRLItem.Size = New System.Drawing.Size(66, 15)
        Me.lblXBRLItem.TabIndex = 31
        Me.lblXBRLItem.Text = "XBRL Item"
        '
        'txtElementText
        '
        Me.txtElementText.BackColor = System.Drawing.Color.Beige
        Me.txtElementText.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtElementText.Enabled = False
        Me.txtElementText.Location = New System.Drawing.Point(216, 300)
        Me.txtElementText.MaxLength = 255
        Me.txtElementText.Name = "txtElementText"
        Me.txtElementText.ReadOnly = True
        Me.txtElementText.Size = New System.Drawing.Size(530, 20)
        Me.txtElementText.TabIndex = 34
        Me.txtElementText.TabStop = False
        Me.txtElementText.Tag = ""
        '
        'lblElementText
        '
        Me.lblElementText.AutoSize = True
        Me.lblElementText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblElementText.Location = New System.Drawing.Point(24, 304)
        Me.lblElementText.Name = "lblElementText"
        Me.lblElementText.Size = New System.Drawing.Size(87, 15)
        Me.lblElementText.TabIndex = 33
        Me.lblElementText.Text = "Element Label"
        '
        'txtElementID
        '
        Me.txtElementID.BackColor = System.Drawing.Color.Beige
        Me.txtElementID.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtElementID.Enabled = False
        Me.txtElementID.Location = New System.Drawing.Point(216, 325)
        Me.txtElementID.MaxLength = 255
        Me.txtElementID.Name = "txtElementID"
        Me.txtElementID.ReadOnly = True
        Me.txtElementID.Size = New System.Drawing.Size(530, 20)
        Me.txtElementID.TabIndex = 36
        Me.txtElementID.TabStop = False
        Me.txtElementID.Tag = ""
        '
        'lblElementID
        '
        Me.lblElementID.AutoSize = True
        Me.lblElementID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblElementID.Location = New System.Drawing.Point(24, 328)
        Me.lblElementID.Name = "lblElementID"
        Me.lblElementID.Size = New System.Drawing.Size(68, 15)
        Me.lblElementID.TabIndex = 35
        Me.lblElementID.Text = "Element ID"
        '
        'cboXBRLSection
        '
        Me.cboXBRLSection.AddFormDescription = "XBRL Section Setup"
        Me.cboXBRLSection.AddFormName = "M_XBRL_Section"
        Me.cboXBRLSection.AllowTextValidating = True
        Me.cboXBRLSection.assemblyName = "ValsaNo"
        Me.cboXBRLSection.BackColor = System.Drawing.Color.Transparent
        Me.cboXBRLSection.ConnectionString = Nothing
        Me.cboXBRLSection.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboXBRLSection.DecimalPoint = 0
        Me.cboXBRLSection.Enabled = False
        Me.cboXBRLSection.IncludeField = Nothing
        Me.cboXBRLSection.IncludeID = False
        Me.cboXBRLSection.Location = New System.Drawing.Point(216, 248)
        Me.cboXBRLSection.LookupDataBinding = Nothing
        Me.cboXBRLSection.MaxLength = Nothing
        Me.cboXBRLSection.Name = "cboXBRLSection"
        Me.cboXBRLSection.OrderBy = Nothing
        Me.cboXBRLSection.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboXBRLSection.ReturnValue = Nothing
        Me.cboXBRLSection.RowsPerPage = 0
        Me.cboXBRLSection.SetQuerry = Nothing
        Me.cboXBRLSection.Size = New System.Drawing.Size(530, 21)
        Me.cboXBRLSection.StarRankingField = Nothing
        Me.cboXBRLSection.TabIndex = 30
        Me.cboXBRLSection.WhereClause = Nothing
        '
        'lblXBRLSection
        '
        Me.lblXBRLSection.AutoSize = True
        Me.lblXBRLSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLSection.Location = New System.Drawing.Point(24, 251)
        Me.lblXBRLSection.Name = "lblXBRLSection"
        Me.lblXBRLSection.Size = New System.Drawing.Size(83, 15)
        Me.lblXBRLSection.TabIndex = 29
        Me.lblXBRLSection.Text = "XBRL Section"
        '
        'cboValueType
        '
        Me.cboValueType.AddFormDescription = ""
        Me.cboValueType.AddFormName = ""
        Me.cboValueType.AllowTextValidating = True
        Me.cboValueType.assemblyName = ""
        Me.cboValueType.BackColor = System.Drawing.Color.Transparent
        Me.cboValueType.ConnectionString = Nothing
        Me.cboValueType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboValueType.DecimalPoint = 0
        Me.cboValueType.IncludeField = Nothing
        Me.cboValueType.IncludeID = False
        Me.cboValueType.Location = New System.Drawing.Point(216, 376)
        Me.cboValueType.LookupDataBinding = Nothing
        Me.cboValueType.MaxLength = Nothing
        Me.cboValueType.Name = "cboValueType"
        Me.cboValueType.OrderBy = Nothing
        Me.cboValueType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboValueType.ReturnValue = Nothing
        Me.cboValueType.RowsPerPage = 0
        Me.cboValueType.SetQuerry = Nothing
        Me.cboValueType.Size = New System.Drawing.Size(253, 21)
        Me.cboValueType.StarRankingField = Nothing
        Me.cboValueType.TabIndex = 40
        Me.cboValueType.WhereClause = Nothing
        '
        'cboNature
        '
        Me.cboNature.AddFormDescription = ""
        Me.cboNature.AddFormName = ""
        Me.cboNature.AllowTextValidating = True
        Me.cboNature.assemblyName = ""
        Me.cboNature.BackColor = System.Drawing.Color.Transparent
        Me.cboNature.ConnectionString = Nothing
        Me.cboNature.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNature.DecimalPoint = 0
        Me.cboNature.IncludeField = Nothing
        Me.cboNature.IncludeID = False
        Me.cboNature.Location = New System.Drawing.Point(216, 350)
        Me.cboNature.LookupDataBinding = Nothing
        Me.cboNature.MaxLength = Nothing
        Me.cboNature.Name = "cboNature"
        Me.cboNature.OrderBy = Nothing
        Me.cboNature.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNature.ReturnValue = Nothing
        Me.cboNature.RowsPerPage = 0
        Me.cboNature.SetQuerry = Nothing
        Me.cboNature.Size = New System.Drawing.Size(253, 21)
        Me.cboNature.StarRankingField = Nothing
        Me.cboNature.TabIndex = 38
        Me.cboNature.WhereClause = Nothing
        '
        'lblValueType
        '
        Me.lblValueType.AutoSize = True
        Me.lblValueType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValueType.Location = New System.Drawing.Point(24, 380)
        Me.lblValueType.Name = "lblValueType"
        Me.lblValueType.Size = New System.Drawing.Size(67, 15)
        Me.lblValueType.TabIndex = 39
        Me.lblValueType.Text = "Value Type"
        '
        'lblNature
        '
        Me.lblNature.AutoSize = True
        Me.lblNature.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNature.Location = New System.Drawing.Point(24, 353)
        Me.lblNature.Name = "lblNature"
        Me.lblNature.Size = New System.Drawing.Size(44, 15)
        Me.lblNature.TabIndex = 37
        Me.lblNature.Text = "Nature"
        '
        'cboXBRLSet
        '
        Me.cboXBRLSet.AddFormDescription = "XBRL Set Setup"
        Me.cboXBRLSet.AddFormName = "M_XBRL_Set"
        Me.cboXBRLSet.AllowTextValidating = True
        Me.cboXBRLSet.assemblyName = "ValsaNo"
        Me.cboXBRLSet.BackColor = System.Drawing.Color.Transparent
        Me.cboXBRLSet.ConnectionString = Nothing
        Me.cboXBRLSet.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboXBRLSet.DecimalPoint = 0
        Me.cboXBRLSet.IncludeField = Nothing
        Me.cboXBRLSet.IncludeID = False
        Me.cboXBRLSet.Location = New System.Drawing.Point(610, 27)
        Me.cboXBRLSet.LookupDataBinding = Nothing
        Me.cboXBRLSet.MaxLength = Nothing
        Me.cboXBRLSet.Name = "cboXBRLSet"
        Me.cboXBRLSet.OrderBy = Nothing
        Me.cboXBRLSet.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboXBRLSet.ReturnValue = Nothing
        Me.cboXBRLSet.RowsPerPage = 0
        Me.cboXBRLSet.SetQuerry = Nothing
        Me.cboXBRLSet.Size = New System.Drawing.Size(253, 21)
        Me.cboXBRLSet.StarRankingField = Nothing
        Me.cboXBRLSet.TabIndex = 6
        Me.cboXBRLSet.Tag = ""
        Me.cboXBRLSet.WhereClause = Nothing
        '
        'lblXBRLSet
        '
        Me.lblXBRLSet.AutoSize = True
        Me.lblXBRLSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLSet.Location = New System.Drawing.Point(490, 31)
        Me.lblXBRLSet.Name = "lblXBRLSet"
        Me.lblXBRLSet.Size = New System.Drawing.Size(60, 15)
        Me.lblXBRLSet.TabIndex = 5
        Me.lblXBRLSet.Text = "XBRL Set"
        '
        'cboSOCIESubCategory
        '
        Me.cboSOCIESubCategory.AddFormDescription = "SOCIE Sub Category Setup"
        Me.cboSOCIESubCategory.AddFormName = "M_SOCIE_SubCategory"
        Me.cboSOCIESubCategory.AllowTextValidating = True
        Me.cboSOCIESubCategory.assemblyName = "ValsaNo"
        Me.cboSOCIESubCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboSOCIESubCategory.ConnectionString = Nothing
        Me.cboSOCIESubCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSOCIESubCategory.DecimalPoint = 0
        Me.cboSOCIESubCategory.Enabled = False
        Me.cboSOCIESubCategory.IncludeField = Nothing
        Me.cboSOCIESubCategory.IncludeID = False
        Me.cboSOCIESubCategory.Location = New System.Drawing.Point(610, 73)
        Me.cboSOCIESubCategory.LookupDataBinding = Nothing
        Me.cboSOCIESubCategory.MaxLength = Nothing
        Me.cboSOCIESubCategory.Name = "cboSOCIESubCategory"
        Me.cboSOCIESubCategory.OrderBy = Nothing
        Me.cboSOCIESubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSOCIESubCategory.ReturnValue = Nothing
        Me.cboSOCIESubCategory.RowsPerPage = 0
        Me.cboSOCIESubCategory.SetQuerry = Nothing
        Me.cboSOCIESubCategory.Size = New System.Drawing.Size(253, 21)
        Me.cboSOCIESubCategory.StarRankingField = Nothing
        Me.cboSOCIESubCategory.TabIndex = 12
        Me.cboSOCIESubCategory.WhereClause = Nothing
        '
        'lblSOCIESubCategory
        '
        Me.lblSOCIESubCategory.AutoSize = True
        Me.lblSOCIESubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCIESubCategory.Location = New System.Drawing.Point(490, 77)
        Me.lblSOCIESubCategory.Name = "lblSOCIESubCategory"
        Me.lblSOCIESubCategory.Size = New System.Drawing.Size(119, 15)
        Me.lblSOCIESubCategory.TabIndex = 11
        Me.lblSOCIESubCategory.Text = "SOCIE Sub Category"
        '
        'cboSOCIEMainCategory
        '
        Me.cboSOCIEMainCategory.AddFormDescription = "SOCIE Main Category Setup"
        Me.cboSOCIEMainCategory.AddFormName = "M_SOCIE_MainCategory"
        Me.cboSOCIEMainCategory.AllowTextValidating = True
        Me.cboSOCIEMainCategory.assemblyName = "ValsaNo"
        Me.cboSOCIEMainCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboSOCIEMainCategory.ConnectionString = Nothing
        Me.cboSOCIEMainCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSOCIEMainCategory.DecimalPoint = 0
        Me.cboSOCIEMainCategory.IncludeField = Nothing
        Me.cboSOCIEMainCategory.IncludeID = False
        Me.cboSOCIEMainCategory.Location = New System.Drawing.Point(216, 73)
        Me.cboSOCIEMainCategory.LookupDataBinding = Nothing
        Me.cboSOCIEMainCategory.MaxLength = Nothing
        Me.cboSOCIEMainCategory.Name = "cboSOCIEMainCategory"
        Me.cboSOCIEMainCategory.OrderBy = Nothing
        Me.cboSOCIEMainCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSOCIEMainCategory.ReturnValue = Nothing
        Me.cboSOCIEMainCategory.RowsPerPage = 0
        Me.cboSOCIEMainCategory.SetQuerry = Nothing
        Me.cboSOCIEMainCategory.Size = New System.Drawing.Size(253, 21)
        Me.cboSOCIEMainCategory.StarRankingField = Nothing
        Me.cboSOCIEMainCategory.TabIndex = 10
        Me.cboSOCIEMainCategory.WhereClause = Nothing
        '
        'lblSOCIEMainCategory
        '
        Me.lblSOCIEMainCategory.AutoSize = True
        Me.lblSOCIEMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCIEMainCategory.Location = New System.Drawing.Point(24, 77)
        Me.lblSOCIEMainCategory.Name = "lblSOCIEMainCategory"
        Me.lblSOCIEMainCategory.Size = New System.Drawing.Size(125, 15)
        Me.lblSOCIEMainCategory.TabIndex = 9
        Me.lblSOCIEMainCategory.Text = "SOCIE Main Category"
        '
        'lblLinkageSetupLine
        '
        Me.lblLinkageSetupLine.AutoSize = True
        Me.lblLinkageSetupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblLinkageSetupLine.Location = New System.Drawing.Point(130, 6)
        Me.lblLinkageSetupLine.Name = "lblLinkageSetupLine"
        Me.lblLinkageSetupLine.Size = New System.Drawing.Size(745, 13)
        Me.lblLinkageSetupLine.TabIndex = 2
        Me.lblLinkageSetupLine.Text = "___________________________________________________________________________________________________________________________"
        '
        'cboTransType
        '
        Me.cboTransType.AddFormDescription = ""
        Me.cboTransType.AddFormName = ""
        Me.cboTransType.AllowTextValidating = True
        Me.cboTransType.assemblyName = ""
        Me.cboTransType.BackColor = System.Drawing.Color.Transparent
        Me.cboTransType.ConnectionString = Nothing
        Me.cboTransType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTransType.DecimalPoint = 0
        Me.cboTransType.IncludeField = Nothing
        Me.cboTransType.IncludeID = False
        Me.cboTransType.Location = New System.Drawing.Point(216, 27)
        Me.cboTransType.LookupDataBinding = Nothing
        Me.cboTransType.MaxLength = Nothing
        Me.cboTransType.Name = "cboTransType"
        Me.cboTransType.OrderBy = Nothing
        Me.cboTransType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTransType.ReturnValue = Nothing
        Me.cboTransType.RowsPerPage = 0
        Me.cboTransType.SetQuerry = Nothing
        Me.cboTransType.Size = New System.Drawing.Size(253, 21)
        Me.cboTransType.StarRankingField = Nothing
        Me.cboTransType.TabIndex = 4
        Me.cboTransType.WhereClause = Nothing
        '
        'lblLinkageSetup
        '
        Me.lblLinkageSetup.AutoSize = True
        Me.lblLinkageSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkageSetup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblLinkageSetup.Location = New System.Drawing.Point(5, 7)
        Me.lblLinkageSetup.Name = "lblLinkageSetup"
        Me.lblLinkageSetup.Size = New System.Drawing.Size(99, 15)
        Me.lblLinkageSetup.TabIndex = 1
        Me.lblLinkageSetup.Text = "Linkage Setup"
        '
        'lblTranxType
        '
        Me.lblTranxType.AutoSize = True
        Me.lblTranxType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTranxType.Location = New System.Drawing.Point(24, 31)
        Me.lblTranxType.Name = "lblTranxType"
        Me.lblTranxType.Size = New System.Drawing.Size(139, 15)
        Me.lblTranxType.TabIndex = 3
        Me.lblTranxType.Text = "SOCIE Transaction Type"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(10, 179)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(100, 15)
        Me.lblItem.TabIndex = 21
        Me.lblItem.Text = "XBRL Element"
        '
        'lblItemLine
        '
        Me.lblItemLine.AutoSize = True
        Me.lblItemLine.ForeColor = System.Drawing.Color.Gray
        Me.lblItemLine.Location = New System.Drawing.Point(131, 178)
        Me.lblItemLine.Name = "lblItemLine"
        Me.lblItemLine.Size = New System.Drawing.Size(739, 13)
        Me.lblItemLine.TabIndex = 22
        Me.lblItemLine.Text = "__________________________________________________________________________________________________________________________"
        '
        'lblCategoryLine
        '
        Me.lblCategoryLine.AutoSize = True
        Me.lblCategoryLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCategoryLine.Location = New System.Drawing.Point(131, 53)
        Me.lblCategoryLine.Name = "lblCategoryLine"
        Me.lblCategoryLine.Size = New System.Drawing.Size(739, 13)
        Me.lblCategoryLine.TabIndex = 8
        Me.lblCategoryLine.Text = "__________________________________________________________________________________________________________________________"
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCategory.Location = New System.Drawing.Point(6, 54)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(103, 15)
        Me.lblCategory.TabIndex = 7
        Me.lblCategory.Text = "XBRL Category"
        '
        'TabExceptionCategory
        '
        Me.TabExceptionCategory.Controls.Add(Me.bpnlJournalEntry)
        Me.TabExceptionCategory.Location = New System.Drawing.Point(4, 22)
        Me.TabExceptionCategory.Name = "TabExceptionCategory"
        Me.TabExceptionCategory.Padding = New System.Windows.Forms.Padding(3)
        Me.TabExceptionCategory.Size = New System.Drawing.Size(902, 414)
        Me.TabExceptionCategory.TabIndex = 2
        Me.TabExceptionCategory.Text = "Exception (Category)"
        Me.TabExceptionCategory.UseVisualStyleBackColor = True
        '
        'bpnlJournalEntry
        '
        Me.bpnlJournalEntry.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlJournalEntry.Controls.Add(Me.dgvCategory)
        Me.bpnlJournalEntry.Controls.Add(Me.lblEntityCategoryLine)
        Me.bpnlJournalEntry.Controls.Add(Me.lblEntityCategory)
        Me.bpnlJournalEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlJournalEntry.Location = New System.Drawing.Point(3, 3)
        Me.bpnlJournalEntry.Name = "bpnlJournalEntry"
        Me.bpnlJournalEntry.Size = New System.Drawing.Size(896, 408)
        Me.bpnlJournalEntry.TabIndex = 2
        '
        'dgvCategory
        '
        Me.dgvCategory.AllowUserToDeleteRows = False
        Me.dgvCategory.AllowUserToResizeColumns = False
        Me.dgvCategory.AllowUserToResizeRows = False
        Me.dgvCategory.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCategory.BackgroundColor = System.Drawing.Color.White
        Me.dgvCategory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCategory.DataGridContextMenu = False
        Me.dgvCategory.Location = New System.Drawing.Point(3, 25)
        Me.dgvCategory.Name = "dgvCategory"
        Me.dgvCategory.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCategory.Size = New System.Drawing.Size(882, 360)
        Me.dgvCategory.TabIndex = 3
        '
        'lblEntityCategoryLine
        '
        Me.lblEntityCategoryLine.AutoSize = True
        Me.lblEntityCategoryLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityCategoryLine.Location = New System.Drawing.Point(130, 6)
        Me.lblEntityCategoryLine.Name = "lblEntityCategoryLine"
        Me.lblEntityCategoryLine.Size = New System.Drawing.Size(745, 13)
        Me.lblEntityCategoryLine.TabIndex = 2
        Me.lblEntityCategoryLine.Text = "___________________________________________________________________________________________________________________________"
        '
        'lblEntityCategory
        '
        Me.lblEntityCategory.AutoSize = True
        Me.lblEntityCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityCategory.Location = New System.Drawing.Point(5, 7)
        Me.lblEntityCategory.Name = "lblEntityCategory"
        Me.lblEntityCategory.Size = New System.Drawing.Size(121, 15)
        Me.lblEntityCategory.TabIndex = 1
        Me.lblEntityCategory.Text = "Individual Entities"
        '
        'TabExceptionItem
        '
        Me.TabExceptionItem.Controls.Add(Me.BlendPanel1)
        Me.TabExceptionItem.Location = New System.Drawing.Point(4, 22)
        Me.TabExceptionItem.Name = "TabExceptionItem"
        Me.TabExceptionItem.Padding = New System.Windows.Forms.Padding(3)
        Me.TabExceptionItem.Size = New System.Drawing.Size(902, 414)
        Me.TabExceptionItem.TabIndex = 3
        Me.TabExceptionItem.Text = "Exception (Element)"
        Me.TabExceptionItem.UseVisualStyleBackColor = True
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.dgvItem)
        Me.BlendPanel1.Controls.Add(Me.lblEntityItemLine)
        Me.BlendPanel1.Controls.Add(Me.lblEntityItem)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(896, 408)
        Me.BlendPanel1.TabIndex = 3
        '
        'dgvItem
        '
        Me.dgvItem.AllowUserToDeleteRows = False
        Me.dgvItem.AllowUserToResizeColumns = False
        Me.dgvItem.AllowUserToResizeRows = False
        Me.dgvItem.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvItem.BackgroundColor = System.Drawing.Color.White
        Me.dgvItem.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvItem.DataGridContextMenu = False
        Me.dgvItem.Location = New System.Drawing.Point(3, 25)
        Me.dgvItem.Name = "dgvItem"
        Me.dgvItem.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvItem.Size = New System.Drawing.Size(882, 360)
        Me.dgvItem.TabIndex = 3
        '
        'lblEntityItemLine
        '
        Me.lblEntityItemLine.AutoSize = True
        Me.lblEntityItemLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityItemLine.Location = New System.Drawing.Point(130, 6)
        Me.lblEntityItemLine.Name = "lblEntityItemLine"
        Me.lblEntityItemLine.Size = New System.Drawing.Size(745, 13)
        Me.lblEntityItemLine.TabIndex = 2
        Me.lblEntityItemLine.Text = "___________________________________________________________________________________________________________________________"
        '
        'lblEntityItem
        '
        Me.lblEntityItem.AutoSize = True
        Me.lblEntityItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityItem.Location = New System.Drawing.Point(5, 7)
        Me.lblEntityItem.Name = "lblEntityItem"
        Me.lblEntityItem.Size = New System.Drawing.Size(121, 15)
        Me.lblEntityItem.TabIndex = 1
        Me.lblEntityItem.Text = "Individual Entities"
        '
        'M_XBRL_Linkage_SOCIE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 592)
        Me.Name = "M_XBRL_Linkage_SOCIE"
        Me.Text = "M_XBRL_Linkage_SOCIE"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabXBRL.ResumeLayout(False)
        Me.TabLinkage.ResumeLayout(False)
        Me.bpnlAccAmtSetup.ResumeLayout(False)
        Me.bpnlAccAmtSetup.PerformLayout()
        Me.TabExceptionCategory.ResumeLayout(False)
        Me.bpnlJournalEntry.ResumeLayout(False)
        Me.bpnlJournalEntry.PerformLayout()
        CType(Me.dgvCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabExceptionItem.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        CType(Me.dgvItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
