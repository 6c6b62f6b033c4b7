Partial Class M_XBRL_Linkage_Notes
    Inherits bsForm

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblDetails = New System.Windows.Forms.Label
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.tabXBRL = New System.Windows.Forms.TabControl
        Me.TabLinkage = New System.Windows.Forms.TabPage
        Me.bpnlAccAmtSetup = New VbPowerPack.BlendPanel
        Me.chkNotDefaultValueType = New System.Windows.Forms.CheckBox
        Me.lblColElementText = New System.Windows.Forms.Label
        Me.txtColElementText = New DrateTix.FMerge_TextBox
        Me.chkDisableXBRLCat = New System.Windows.Forms.CheckBox
        Me.cboNTFSSubTransTo = New DrateTix.FMerge_LookUp
        Me.lblNTFSSubTransTo = New System.Windows.Forms.Label
        Me.cboNTFSSubTransFrom = New DrateTix.FMerge_LookUp
        Me.lblNTFSSubTransFrom = New System.Windows.Forms.Label
        Me.cboNTFSMainTransaction = New DrateTix.FMerge_LookUp
        Me.lblNTFSMainTransaction = New System.Windows.Forms.Label
        Me.cboXBRLCategory = New DrateTix.FMerge_LookUp
        Me.lblXBRLCategory = New System.Windows.Forms.Label
        Me.cboXBRLWorksheet = New DrateTix.FMerge_LookUp
        Me.lblXBRLWorksheet = New System.Windows.Forms.Label
        Me.cboXBRLItem = New DrateTix.FMerge_LookUp
        Me.lblXBRLItem = New System.Windows.Forms.Label
        Me.txtElementText = New DrateTix.FMerge_TextBox
        Me.lblElementText = New System.Windows.Forms.Label
        Me.txtElementID = New DrateTix.FMerge_TextBox
        Me.lblElementID = New System.Windows.Forms.Label
        Me.cboXBRLSection = New DrateTix.FMerge_LookUp
        Me.lblXBRLSection = New System.Windows.Forms.Label
        Me.cboValueType = New DrateTix.FMerge_LookUp
        Me.cboNature = New DrateTix.FMerge_LookUp
        Me.lblValueType = New System.Windows.Forms.Label
        Me.lblNature = New System.Windows.Forms.Label
        Me.cboXBRLSet = New DrateTix.FMerge_LookUp
        Me.lblXBRLSet = New System.Windows.Forms.Label
        Me.cboNTFSSubCategory = New DrateTix.FMerge_LookUp
        Me.lblNTFSSubCategory = New System.Windows.Forms.Label
        Me.cboNotesMainCategory = New DrateTix.FMerge_LookUp
        Me.lblNotesMainCategory = New System.Windows.Forms.Label
        Me.lblLinkageSetupLine = New System.Windows.Forms.Label
        Me.cboTemplate = New DrateTix.FMerge_LookUp
        Me.lblLinkageSetup = New System.Windows.Forms.Label
        Me.lblTemplate = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.lblItemLine = New System.Windows.Forms.Label
        Me.lblCategoryLine = New System.Windows.Forms.Label
        Me.lblCategory = New System.Windows.Forms.Label
        Me.TabExceptionCategory = New System.Windows.Forms.TabPage
        Me.bpnlJournalEntry = New VbPowerPack.BlendPanel
        Me.dgvCategory = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEntityCategoryLine = New System.Windows.Forms.Label
        Me.lblEntityCategory = New System.Windows.Forms.Label
        Me.TabExceptionItem = New System.Windows.Forms.TabPage
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.dgvItem = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEntityItemLine = New System.Windows.Forms.Label
        Me.lblEntityItem = New System.Windows.Forms.Label
        Me.cboObreRixSource = New DrateTix.FMerge_LookUp
        Me.lblObreRixSource = New System.Windows.Forms.Label
        Me.lblDesc = New System.Windows.Forms.Label
        Me.txtDesc = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.lblSetup = New System.Windows.Forms.Label
        Me.lblSetupLine = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(934, 607)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(926, 581)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(926, 581)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboObreRixSource)
        Me.bpnlTabPage.Controls.Add(Me.lblObreRixSource)
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblSetup)
        Me.bpnlTabPage.Controls.Add(Me.lblSetupLine)
        Me.bpnlTabPage.Controls.Add(Me.tabXBRL)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Size = New System.Drawing.Size(920, 575)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabXBRL, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetupLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblObreRixSource, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboObreRixSource, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(920, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(934, 607)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "XBRL Taxonomy Linkage - Notes"
        Me.dgvSummary.AddFormName = "XBRL Taxonomy Linkage - Notes"
        Me.dgvSummary.DGVTitle = "XBRL Taxonomy Linkage - Notes"
        Me.dgvSummary.Size = New System.Drawing.Size(920, 575)
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(5, 121)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 9
        Me.lblDetails.Text = "Details"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailLine.Location = New System.Drawing.Point(62, 121)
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
        Me.tabXBRL.Location = New System.Drawing.Point(5, 139)
        Me.tabXBRL.Name = "tabXBRL"
        Me.tabXBRL.SelectedIndex = 0
        Me.tabXBRL.Size = New System.Drawing.Size(910, 430)
        Me.tabXBRL.TabIndex = 11
        Me.tabXBRL.TabStop = False
        '
        'TabLinkage
        '
        Me.TabLinkage.Controls.Add(Me.bpnlAccAmtSetup)
        Me.TabLinkage.Location = New System.Drawing.Point(4, 22)
        Me.TabLinkage.Name = "TabLinkage"
        Me.TabLinkage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLinkage.Size = New System.Drawing.Size(902, 404)
        Me.TabLinkage.TabIndex = 1
        Me.TabLinkage.Text = "Linkage Setup"
        Me.TabLinkage.UseVisualStyleBackColor = True
        '
        'bpnlAccAmtSetup
        '
        Me.bpnlAccAmtSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAccAmtSetup.Controls.Add(Me.chkNotDefaultValueType)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblColElementText)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtColElementText)
        Me.bpnlAccAmtSetup.Controls.Add(Me.chkDisableXBRLCat)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboNTFSSubTransTo)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNTFSSubTransTo)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboNTFSSubTransFrom)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNTFSSubTransFrom)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboNTFSMainTransaction)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNTFSMainTransaction)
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
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboNTFSSubCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNTFSSubCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboNotesMainCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNotesMainCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblLinkageSetupLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTemplate)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblLinkageSetup)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTemplate)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblItem)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblItemLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblCategoryLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblCategory)
        Me.bpnlAccAmtSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAccAmtSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAccAmtSetup.Name = "bpnlAccAmtSetup"
        Me.bpnlAccAmtSetup.Size = New System.Drawing.Size(896, 398)
        Me.bpnlAccAmtSetup.TabIndex = 1
        '
        'chkNotDefaultValueType
        '
        Me.chkNotDefaultValueType.AutoSize = True
        Me.chkNotDefaultValueType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNotDefaultValueType.Location = New System.Drawing.Point(492, 371)
        Me.chkNotDefaultValueType.Name = "chkNotDefaultValueType"
        Me.chkNotDefaultValueType.Size = New System.Drawing.Size(105, 19)
        Me.chkNotDefaultValueType.TabIndex = 40
        Me.chkNotDefaultValueType.Text = "Tick to change"
        Me.chkNotDefaultValueType.UseVisualStyleBackColor = True
        '
        'lblColElementText
        '
        Me.lblColElementText.AutoSize = True
        Me.lblColElementText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblColElementText.Location = New System.Drawing.Point(33, 151)
        Me.lblColElementText.Name = "lblColElementText"
        Me.lblColElementText.Size = New System.Drawing.Size(150, 15)
        Me.lblColElementText.TabIndex = 18
        Me.lblColElementText.Text = "XBRL Column Description"
        '
        'txtColElementText
        '
        Me.txtColElementText.BackColor = System.Drawing.Color.Beige
        Me.txtColElementText.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtColElementText.Enabled = False
        Me.txtColElementText.Location = New System.Drawing.Point(216, 148)
        Me.txtColElementText.MaxLength = 255
        Me.txtColElementText.Name = "txtColElementText"
        Me.txtColElementText.ReadOnly = True
        Me.txtColElementText.Size = New System.Drawing.Size(400, 20)
        Me.txtColElementText.TabIndex = 19
        Me.txtColElementText.TabStop = False
        Me.txtColElementText.Tag = ""
        '
        'chkDisableXBRLCat
        '
        Me.chkDisableXBRLCat.AutoSize = True
        Me.chkDisableXBRLCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisableXBRLCat.Location = New System.Drawing.Point(633, 98)
        Me.chkDisableXBRLCat.Name = "chkDisableXBRLCat"
        Me.chkDisableXBRLCat.Size = New System.Drawing.Size(190, 19)
        Me.chkDisableXBRLCat.TabIndex = 15
        Me.chkDisableXBRLCat.Text = "Tick to disable XBRL Category"
        Me.chkDisableXBRLCat.UseVisualStyleBackColor = True
        '
        'cboNTFSSubTransTo
        '
        Me.cboNTFSSubTransTo.AddFormDescription = "NTFS Sub Category Setup"
        Me.cboNTFSSubTransTo.AddFormName = "M_NTFS_Tranx_Sub"
        Me.cboNTFSSubTransTo.AllowTextValidating = True
        Me.cboNTFSSubTransTo.assemblyName = "TortaLio"
        Me.cboNTFSSubTransTo.BackColor = System.Drawing.Color.Transparent
        Me.cboNTFSSubTransTo.ConnectionString = Nothing
        Me.cboNTFSSubTransTo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNTFSSubTransTo.DecimalPoint = 0
        Me.cboNTFSSubTransTo.Enabled = False
        Me.cboNTFSSubTransTo.IncludeField = Nothing
        Me.cboNTFSSubTransTo.IncludeID = False
        Me.cboNTFSSubTransTo.Location = New System.Drawing.Point(610, 213)
        Me.cboNTFSSubTransTo.LookupDataBinding = Nothing
        Me.cboNTFSSubTransTo.MaxLength = Nothing
        Me.cboNTFSSubTransTo.Name = "cboNTFSSubTransTo"
        Me.cboNTFSSubTransTo.OrderBy = Nothing
        Me.cboNTFSSubTransTo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNTFSSubTransTo.ReturnValue = Nothing
        Me.cboNTFSSubTransTo.RowsPerPage = 0
        Me.cboNTFSSubTransTo.SetQuerry = Nothing
        Me.cboNTFSSubTransTo.Size = New System.Drawing.Size(253, 21)
        Me.cboNTFSSubTransTo.StarRankingField = Nothing
        Me.cboNTFSSubTransTo.TabIndex = 27
        Me.cboNTFSSubTransTo.WhereClause = Nothing
        '
        'lblNTFSSubTransTo
        '
        Me.lblNTFSSubTransTo.AutoSize = True
        Me.lblNTFSSubTransTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNTFSSubTransTo.Location = New System.Drawing.Point(490, 216)
        Me.lblNTFSSubTransTo.Name = "lblNTFSSubTransTo"
        Me.lblNTFSSubTransTo.Size = New System.Drawing.Size(21, 15)
        Me.lblNTFSSubTransTo.TabIndex = 26
        Me.lblNTFSSubTransTo.Text = "To"
        '
        'cboNTFSSubTransFrom
        '
        Me.cboNTFSSubTransFrom.AddFormDescription = "NTFS Sub Transaction Setup"
        Me.cboNTFSSubTransFrom.AddFormName = "M_NTFS_Tranx_Sub"
        Me.cboNTFSSubTransFrom.AllowTextValidating = True
        Me.cboNTFSSubTransFrom.assemblyName = "TortaLio"
        Me.cboNTFSSubTransFrom.BackColor = System.Drawing.Color.Transparent
        Me.cboNTFSSubTransFrom.ConnectionString = Nothing
        Me.cboNTFSSubTransFrom.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNTFSSubTransFrom.DecimalPoint = 0
        Me.cboNTFSSubTransFrom.Enabled = False
        Me.cboNTFSSubTransFrom.IncludeField = Nothing
        Me.cboNTFSSubTransFrom.IncludeID = False
        Me.cboNTFSSubTransFrom.Location = New System.Drawing.Point(216, 213)
        Me.cboNTFSSubTransFrom.LookupDataBinding = Nothing
        Me.cboNTFSSubTransFrom.MaxLength = Nothing
        Me.cboNTFSSubTransFrom.Name = "cboNTFSSubTransFrom"
        Me.cboNTFSSubTransFrom.OrderBy = Nothing
        Me.cboNTFSSubTransFrom.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNTFSSubTransFrom.ReturnValue = Nothing
        Me.cboNTFSSubTransFrom.RowsPerPage = 0
        Me.cboNTFSSubTransFrom.SetQuerry = Nothing
        Me.cboNTFSSubTransFrom.Size = New System.Drawing.Size(253, 21)
        Me.cboNTFSSubTransFrom.StarRankingField = Nothing
        Me.cboNTFSSubTransFrom.TabIndex = 25
        Me.cboNTFSSubTransFrom.WhereClause = Nothing
        '
        'lblNTFSSubTransFrom
        '
        Me.lblNTFSSubTransFrom.AutoSize = True
        Me.lblNTFSSubTransFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNTFSSubTransFrom.Location = New System.Drawing.Point(33, 216)
        Me.lblNTFSSubTransFrom.Name = "lblNTFSSubTransFrom"
        Me.lblNTFSSubTransFrom.Size = New System.Drawing.Size(162, 15)
        Me.lblNTFSSubTransFrom.TabIndex = 24
        Me.lblNTFSSubTransFrom.Text = "NTFS Sub Transaction From"
        '
        'cboNTFSMainTransaction
        '
        Me.cboNTFSMainTransaction.AddFormDescription = "NTFS Main Transaction Setup"
        Me.cboNTFSMainTransaction.AddFormName = "M_NTFS_Tranx_Main"
        Me.cboNTFSMainTransaction.AllowTextValidating = True
        Me.cboNTFSMainTransaction.assemblyName = "TortaLio"
        Me.cboNTFSMainTransaction.BackColor = System.Drawing.Color.Transparent
        Me.cboNTFSMainTransaction.ConnectionString = Nothing
        Me.cboNTFSMainTransaction.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNTFSMainTransaction.DecimalPoint = 0
        Me.cboNTFSMainTransaction.Enabled = False
        Me.cboNTFSMainTransaction.IncludeField = Nothing
        Me.cboNTFSMainTransaction.IncludeID = False
        Me.cboNTFSMainTransaction.Location = New System.Drawing.Point(216, 187)
        Me.cboNTFSMainTransaction.LookupDataBinding = Nothing
        Me.cboNTFSMainTransaction.MaxLength = Nothing
        Me.cboNTFSMainTransaction.Name = "cboNTFSMainTransaction"
        Me.cboNTFSMainTransaction.OrderBy = Nothing
        Me.cboNTFSMainTransaction.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNTFSMainTransaction.ReturnValue = Nothing
        Me.cboNTFSMainTransaction.RowsPerPage = 0
        Me.cboNTFSMainTransaction.SetQuerry = Nothing
        Me.cboNTFSMainTransaction.Size = New System.Drawing.Size(253, 21)
        Me.cboNTFSMainTransaction.StarRankingField = Nothing
        Me.cboNTFSMainTransaction.TabIndex = 23
        Me.cboNTFSMainTransaction.WhereClause = Nothing
        '
        'lblNTFSMainTransaction
        '
        Me.lblNTFSMainTransaction.AutoSize = True
        Me.lblNTFSMainTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNTFSMainTransaction.Location = New System.Drawing.Point(33, 191)
        Me.lblNTFSMainTransaction.Name = "lblNTFSMainTransaction"
        Me.lblNTFSMainTransaction.Size = New System.Drawing.Size(136, 15)
        Me.lblNTFSMainTransaction.TabIndex = 22
        Me.lblNTFSMainTransaction.Text = "NTFS Main Transaction"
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
        Me.cboXBRLCategory.Location = New System.Drawing.Point(216, 122)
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
        Me.cboXBRLCategory.TabIndex = 17
        Me.cboXBRLCategory.WhereClause = Nothing
        '
        'lblXBRLCategory
        '
        Me.lblXBRLCategory.AutoSize = True
        Me.lblXBRLCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLCategory.Location = New System.Drawing.Point(33, 125)
        Me.lblXBRLCategory.Name = "lblXBRLCategory"
        Me.lblXBRLCategory.Size = New System.Drawing.Size(90, 15)
        Me.lblXBRLCategory.TabIndex = 16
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
        Me.cboXBRLWorksheet.Location = New System.Drawing.Point(216, 96)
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
        Me.lblXBRLWorksheet.Location = New System.Drawing.Point(33, 99)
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
        Me.cboXBRLItem.Location = New System.Drawing.Point(216, 267)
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
        Me.cboXBRLItem.TabIndex = 31
        Me.cboXBRLItem.WhereClause = Nothing
        '
        'lblXBRLItem
        '
        Me.lblXBRLItem.AutoSize = True
        Me.lblXBRLItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLItem.Location = New System.Drawing.Point(33, 270)
        Me.lblXBRLItem.Name = "lblXBRLItem"
        Me.lblXBRLItem.Size = New System.Drawing.Size(66, 15)
        Me.lblXBRLItem.TabIndex = 30
        Me.lblXBRLItem.Text = "XBRL Item"
        '
        'txtElementText
        '
        Me.txtElementText.BackColor = System.Drawing.Color.Beige
        Me.txtElementText.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtElementText.Enabled = False
        Me.txtElementText.Location = New System.Drawing.Point(216, 294)
        Me.txtElementText.MaxLength = 255
        Me.txtElementText.Name = "txtElementText"
        Me.txtElementText.ReadOnly = True
        Me.txtElementText.Size = New System.Drawing.Size(530, 20)
        Me.txtElementText.TabIndex = 33
        Me.txtElementText.TabStop = False
        Me.txtElementText.Tag = ""
        '
        'lblElementText
        '
        Me.lblElementText.AutoSize = True
        Me.lblElementText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblElementText.Location = New System.Drawing.Point(33, 297)
        Me.lblElementText.Name = "lblElementText"
        Me.lblElementText.Size = New System.Drawing.Size(87, 15)
        Me.lblElementText.TabIndex = 32
        Me.lblElementText.Text = "Element Label"
        '
        'txtElementID
        '
        Me.txtElementID.BackColor = System.Drawing.Color.Beige
        Me.txtElementID.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtElementID.Enabled = False
        Me.txtElementID.Location = New System.Drawing.Point(216, 320)
        Me.txtElementID.MaxLength = 255
        Me.txtElementID.Name = "txtElementID"
        Me.txtElementID.ReadOnly = True
        Me.txtElementID.Size = New System.Drawing.Size(530, 20)
        Me.txtElementID.TabIndex = 35
        Me.txtElementID.TabStop = False
        Me.txtElementID.Tag = ""
        '
        'lblElementID
        '
        Me.lblElementID.AutoSize = True
        Me.lblElementID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblElementID.Location = New System.Drawing.Point(33, 322)
        Me.lblElementID.Name = "lblElementID"
        Me.lblElementID.Size = New System.Drawing.Size(68, 15)
        Me.lblElementID.TabIndex = 34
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
        Me.cboXBRLSection.Location = New System.Drawing.Point(216, 240)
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
        Me.cboXBRLSection.TabIndex = 29
        Me.cboXBRLSection.WhereClause = Nothing
        '
        'lblXBRLSection
        '
        Me.lblXBRLSection.AutoSize = True
        Me.lblXBRLSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLSection.Location = New System.Drawing.Point(33, 243)
        Me.lblXBRLSection.Name = "lblXBRLSection"
        Me.lblXBRLSection.Size = New System.Drawing.Size(83, 15)
        Me.lblXBRLSection.TabIndex = 28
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
        Me.cboValueType.Location = New System.Drawing.Point(216, 371)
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
        Me.cboValueType.TabIndex = 39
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
        Me.cboNature.Location = New System.Drawing.Point(216, 345)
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
        Me.cboNature.TabIndex = 37
        Me.cboNature.WhereClause = Nothing
        '
        'lblValueType
        '
        Me.lblValueType.AutoSize = True
        Me.lblValueType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValueType.Location = New System.Drawing.Point(33, 373)
        Me.lblValueType.Name = "lblValueType"
        Me.lblValueType.Size = New System.Drawing.Size(67, 15)
        Me.lblValueType.TabIndex = 38
        Me.lblValueType.Text = "Value Type"
        '
        'lblNature
        '
        Me.lblNature.AutoSize = True
        Me.lblNature.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNature.Location = New System.Drawing.Point(33, 349)
        Me.lblNature.Name = "lblNature"
        Me.lblNature.Size = New System.Drawing.Size(44, 15)
        Me.lblNature.TabIndex = 36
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
        Me.cboXBRLSet.Location = New System.Drawing.Point(610, 26)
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
        Me.lblXBRLSet.Location = New System.Drawing.Point(490, 30)
        Me.lblXBRLSet.Name = "lblXBRLSet"
        Me.lblXBRLSet.Size = New System.Drawing.Size(60, 15)
        Me.lblXBRLSet.TabIndex = 5
        Me.lblXBRLSet.Text = "XBRL Set"
        '
        'cboNTFSSubCategory
        '
        Me.cboNTFSSubCategory.AddFormDescription = "NTFS Sub Category Setup"
        Me.cboNTFSSubCategory.AddFormName = "M_NTFS_SubCategory"
        Me.cboNTFSSubCategory.AllowTextValidating = True
        Me.cboNTFSSubCategory.assemblyName = "TortaLio"
        Me.cboNTFSSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboNTFSSubCategory.ConnectionString = Nothing
        Me.cboNTFSSubCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNTFSSubCategory.DecimalPoint = 0
        Me.cboNTFSSubCategory.Enabled = False
        Me.cboNTFSSubCategory.IncludeField = Nothing
        Me.cboNTFSSubCategory.IncludeID = False
        Me.cboNTFSSubCategory.Location = New System.Drawing.Point(610, 69)
        Me.cboNTFSSubCategory.LookupDataBinding = Nothing
        Me.cboNTFSSubCategory.MaxLength = Nothing
        Me.cboNTFSSubCategory.Name = "cboNTFSSubCategory"
        Me.cboNTFSSubCategory.OrderBy = Nothing
        Me.cboNTFSSubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNTFSSubCategory.ReturnValue = Nothing
        Me.cboNTFSSubCategory.RowsPerPage = 0
        Me.cboNTFSSubCategory.SetQuerry = Nothing
        Me.cboNTFSSubCategory.Size = New System.Drawing.Size(253, 21)
        Me.cboNTFSSubCategory.StarRankingField = Nothing
        Me.cboNTFSSubCategory.TabIndex = 12
        Me.cboNTFSSubCategory.WhereClause = Nothing
        '
        'lblNTFSSubCategory
        '
        Me.lblNTFSSubCategory.AutoSize = True
        Me.lblNTFSSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNTFSSubCategory.Location = New System.Drawing.Point(490, 73)
        Me.lblNTFSSubCategory.Name = "lblNTFSSubCategory"
        Me.lblNTFSSubCategory.Size = New System.Drawing.Size(114, 15)
        Me.lblNTFSSubCategory.TabIndex = 11
        Me.lblNTFSSubCategory.Text = "NTFS Sub Category"
        '
        'cboNotesMainCategory
        '
        Me.cboNotesMainCategory.AddFormDescription = "NTFS Main Category Setup"
        Me.cboNotesMainCategory.AddFormName = "M_NTFS_MainCategory"
        Me.cboNotesMainCategory.AllowTextValidating = True
        Me.cboNotesMainCategory.assemblyName = "TortaLio"
        Me.cboNotesMainCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboNotesMainCategory.ConnectionString = Nothing
        Me.cboNotesMainCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNotesMainCategory.DecimalPoint = 0
        Me.cboNotesMainCategory.Enabled = False
        Me.cboNotesMainCategory.IncludeField = Nothing
        Me.cboNotesMainCategory.IncludeID = False
        Me.cboNotesMainCategory.Location = New System.Drawing.Point(216, 69)
        Me.cboNotesMainCategory.LookupDataBinding = Nothing
        Me.cboNotesMainCategory.MaxLength = Nothing
        Me.cboNotesMainCategory.Name = "cboNotesMainCategory"
        Me.cboNotesMainCategory.OrderBy = Nothing
        Me.cboNotesMainCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNotesMainCategory.ReturnValue = Nothing
        Me.cboNotesMainCategory.RowsPerPage = 0
        Me.cboNotesMainCategory.SetQuerry = Nothing
        Me.cboNotesMainCategory.Size = New System.Drawing.Size(253, 21)
        Me.cboNotesMainCategory.StarRankingField = Nothing
        Me.cboNotesMainCategory.TabIndex = 10
        Me.cboNotesMainCategory.WhereClause = Nothing
        '
        'lblNotesMainCategory
        '
        Me.lblNotesMainCategory.AutoSize = True
        Me.lblNotesMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotesMainCategory.Location = New System.Drawing.Point(33, 73)
        Me.lblNotesMainCategory.Name = "lblNotesMainCategory"
        Me.lblNotesMainCategory.Size = New System.Drawing.Size(120, 15)
        Me.lblNotesMainCategory.TabIndex = 9
        Me.lblNotesMainCategory.Text = "NTFS Main Category"
        '
        'lblLinkageSetupLine
        '
        Me.lblLinkageSetupLine.AutoSize = True
        Me.lblLinkageSetupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblLinkageSetupLine.Location = New System.Drawing.Point(130, 5)
        Me.lblLinkageSetupLine.Name = "lblLinkageSetupLine"
        Me.lblLinkageSetupLine.Size = New System.Drawing.Size(745, 13)
        Me.lblLinkageSetupLine.TabIndex = 2
        Me.lblLinkageSetupLine.Text = "___________________________________________________________________________________________________________________________"
        '
        'cboTemplate
        '
        Me.cboTemplate.AddFormDescription = "NTFS Template Setup"
        Me.cboTemplate.AddFormName = "W_NTA_TemplateSetup"
        Me.cboTemplate.AllowTextValidating = True
        Me.cboTemplate.assemblyName = "TortaLio"
        Me.cboTemplate.BackColor = System.Drawing.Color.Transparent
        Me.cboTemplate.ConnectionString = Nothing
        Me.cboTemplate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTemplate.DecimalPoint = 0
        Me.cboTemplate.IncludeField = Nothing
        Me.cboTemplate.IncludeID = False
        Me.cboTemplate.Location = New System.Drawing.Point(216, 26)
        Me.cboTemplate.LookupDataBinding = Nothing
        Me.cboTemplate.MaxLength = Nothing
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.OrderBy = Nothing
        Me.cboTemplate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTemplate.ReturnValue = Nothing
        Me.cboTemplate.RowsPerPage = 0
        Me.cboTemplate.SetQuerry = Nothing
        Me.cboTemplate.Size = New System.Drawing.Size(253, 21)
        Me.cboTemplate.StarRankingField = Nothing
        Me.cboTemplate.TabIndex = 4
        Me.cboTemplate.WhereClause = Nothing
        '
        'lblLinkageSetup
        '
        Me.lblLinkageSetup.AutoSize = True
        Me.lblLinkageSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkageSetup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblLinkageSetup.Location = New System.Drawing.Point(5, 6)
        Me.lblLinkageSetup.Name = "lblLinkageSetup"
        Me.lblLinkageSetup.Size = New System.Drawing.Size(99, 15)
        Me.lblLinkageSetup.TabIndex = 1
        Me.lblLinkageSetup.Text = "Linkage Setup"
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemplate.Location = New System.Drawing.Point(33, 30)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(93, 15)
        Me.lblTemplate.TabIndex = 3
        Me.lblTemplate.Text = "NTFS Template"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(10, 170)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(100, 15)
        Me.lblItem.TabIndex = 20
        Me.lblItem.Text = "XBRL Element"
        '
        'lblItemLine
        '
        Me.lblItemLine.AutoSize = True
        Me.lblItemLine.ForeColor = System.Drawing.Color.Gray
        Me.lblItemLine.Location = New System.Drawing.Point(131, 169)
        Me.lblItemLine.Name = "lblItemLine"
        Me.lblItemLine.Size = New System.Drawing.Size(739, 13)
        Me.lblItemLine.TabIndex = 21
        Me.lblItemLine.Text = "__________________________________________________________________________________________________________________________"
        '
        'lblCategoryLine
        '
        Me.lblCategoryLine.AutoSize = True
        Me.lblCategoryLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCategoryLine.Location = New System.Drawing.Point(131, 49)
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
        Me.lblCategory.Location = New System.Drawing.Point(6, 50)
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
        Me.TabExceptionCategory.Size = New System.Drawing.Size(902, 404)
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
        Me.bpnlJournalEntry.Size = New System.Drawing.Size(896, 398)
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
        Me.TabExceptionItem.Size = New System.Drawing.Size(902, 404)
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
        Me.BlendPanel1.Size = New System.Drawing.Size(896, 398)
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
        Me.cboObreRixSource.IncludeField = Nothing
        Me.cboObreRixSource.IncludeID = False
        Me.cboObreRixSource.Location = New System.Drawing.Point(158, 99)
        Me.cboObreRixSource.LookupDataBinding = Nothing
        Me.cboObreRixSource.MaxLength = Nothing
        Me.cboObreRixSource.Name = "cboObreRixSource"
        Me.cboObreRixSource.OrderBy = Nothing
        Me.cboObreRixSource.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboObreRixSource.ReturnValue = Nothing
        Me.cboObreRixSource.RowsPerPage = 0
        Me.cboObreRixSource.SetQuerry = Nothing
        Me.cboObreRixSource.Size = New System.Drawing.Size(370, 21)
        Me.cboObreRixSource.StarRankingField = Nothing
        Me.cboObreRixSource.TabIndex = 8
        Me.cboObreRixSource.Tag = ""
        Me.cboObreRixSource.WhereClause = Nothing
        '
        'lblObreRixSource
        '
        Me.lblObreRixSource.AutoSize = True
        Me.lblObreRixSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblObreRixSource.Location = New System.Drawing.Point(34, 102)
        Me.lblObreRixSource.Name = "lblObreRixSource"
        Me.lblObreRixSource.Size = New System.Drawing.Size(114, 15)
        Me.lblObreRixSource.TabIndex = 7
        Me.lblObreRixSource.Text = "ObreRix Source"
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(34, 79)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 5
        Me.lblDesc.Text = "Description"
        '
        'txtDesc
        '
        Me.txtDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDesc.Location = New System.Drawing.Point(158, 76)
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
        Me.lblCode.Location = New System.Drawing.Point(34, 56)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(158, 53)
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
        Me.lblSetup.Location = New System.Drawing.Point(4, 30)
        Me.lblSetup.Name = "lblSetup"
        Me.lblSetup.Size = New System.Drawing.Size(44, 15)
        Me.lblSetup.TabIndex = 1
        Me.lblSetup.Text = "Setup"
        '
        'lblSetupLine
        '
        Me.lblSetupLine.AutoSize = True
        Me.lblSetupLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSetupLine.Location = New System.Drawing.Point(62, 32)
        Me.lblSetupLine.Name = "lblSetupLine"
        Me.lblSetupLine.Size = New System.Drawing.Size(835, 13)
        Me.lblSetupLine.TabIndex = 2
        Me.lblSetupLine.Text = "__________________________________________________________________________________________________________________________________________"
        '
        'M_XBRL_Linkage_Notes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 607)
        Me.Name = "M_XBRL_Linkage_Notes"
        Me.Text = "M_XBRL_Linkage_Notes"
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

    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents bpnlAccAmtSetup As VbPowerPack.BlendPanel
    Friend WithEvents lblColElementText As System.Windows.Forms.Label
    Friend WithEvents lblNTFSSubTransTo As System.Windows.Forms.Label
    Friend WithEvents lblNTFSSubTransFrom As System.Windows.Forms.Label
    Friend WithEvents lblNTFSMainTransaction As System.Windows.Forms.Label
    Friend WithEvents lblXBRLCategory As System.Windows.Forms.Label
    Friend WithEvents lblXBRLWorksheet As System.Windows.Forms.Label
    Friend WithEvents lblXBRLItem As System.Windows.Forms.Label
    Friend WithEvents lblElementText As System.Windows.Forms.Label
    Friend WithEvents lblElementID As System.Windows.Forms.Label
    Friend WithEvents lblXBRLSection As System.Windows.Forms.Label
    Friend WithEvents lblValueType As System.Windows.Forms.Label
    Friend WithEvents lblNature As System.Windows.Forms.Label
    Friend WithEvents lblXBRLSet As System.Windows.Forms.Label
    Friend WithEvents lblNTFSSubCategory As System.Windows.Forms.Label
    Friend WithEvents lblNotesMainCategory As System.Windows.Forms.Label
    Friend WithEvents lblLinkageSetupLine As System.Windows.Forms.Label
    Friend WithEvents lblLinkageSetup As System.Windows.Forms.Label
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblItemLine As System.Windows.Forms.Label
    Friend WithEvents lblCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents TabExceptionCategory As System.Windows.Forms.TabPage
    Friend WithEvents bpnlJournalEntry As VbPowerPack.BlendPanel
    Friend WithEvents lblEntityCategoryLine As System.Windows.Forms.Label
    Friend WithEvents TabExceptionItem As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents lblEntityItemLine As System.Windows.Forms.Label
    Friend WithEvents lblObreRixSource As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblSetup As System.Windows.Forms.Label
    Friend WithEvents lblSetupLine As System.Windows.Forms.Label
End Class
