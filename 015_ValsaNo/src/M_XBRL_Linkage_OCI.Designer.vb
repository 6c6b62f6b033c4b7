<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_XBRL_Linkage_OCI
    Inherits DrateTix.bsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tabXBRL = New System.Windows.Forms.TabControl
        Me.TabLinkage = New System.Windows.Forms.TabPage
        Me.bpnlAccAmtSetup = New VbPowerPack.BlendPanel
        Me.chkNotDefaultValueType = New System.Windows.Forms.CheckBox
        Me.cboOCISubTransTo = New DrateTix.FMerge_LookUp
        Me.lblOCISubTransTo = New System.Windows.Forms.Label
        Me.cboOCISubTransFrom = New DrateTix.FMerge_LookUp
        Me.lblOCISubTransFrom = New System.Windows.Forms.Label
        Me.cboOCIMainTransaction = New DrateTix.FMerge_LookUp
        Me.lblOCMainTransaction = New System.Windows.Forms.Label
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
        Me.lblLinkageSetupLine = New System.Windows.Forms.Label
        Me.cboTransType = New DrateTix.FMerge_LookUp
        Me.lblLinkageSetup = New System.Windows.Forms.Label
        Me.lblTranxType = New System.Windows.Forms.Label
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
        Me.lblDetails = New System.Windows.Forms.Label
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabXBRL.SuspendLayout()
        Me.TabLinkage.SuspendLayout()
        Me.bpnlAccAmtSetup.SuspendLayout()
        Me.TabExceptionItem.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        CType(Me.dgvItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(934, 562)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(926, 536)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(926, 536)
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
        Me.bpnlTabPage.Size = New System.Drawing.Size(920, 530)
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
        Me.tlbBsForm.Size = New System.Drawing.Size(920, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(934, 562)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "XBRL Taxonomy Linkage - OCI"
        Me.dgvSummary.AddFormName = "XBRL Taxonomy Linkage - OCI"
        Me.dgvSummary.DGVTitle = "XBRL Taxonomy Linkage - OCI"
        Me.dgvSummary.Size = New System.Drawing.Size(920, 530)
        '
        'tabXBRL
        '
        Me.tabXBRL.Controls.Add(Me.TabLinkage)
        Me.tabXBRL.Controls.Add(Me.TabExceptionItem)
        Me.tabXBRL.Location = New System.Drawing.Point(5, 116)
        Me.tabXBRL.Name = "tabXBRL"
        Me.tabXBRL.SelectedIndex = 0
        Me.tabXBRL.Size = New System.Drawing.Size(910, 410)
        Me.tabXBRL.TabIndex = 11
        Me.tabXBRL.TabStop = False
        '
        'TabLinkage
        '
        Me.TabLinkage.Controls.Add(Me.bpnlAccAmtSetup)
        Me.TabLinkage.Location = New System.Drawing.Point(4, 22)
        Me.TabLinkage.Name = "TabLinkage"
        Me.TabLinkage.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLinkage.Size = New System.Drawing.Size(902, 384)
        Me.TabLinkage.TabIndex = 1
        Me.TabLinkage.Text = "Linkage Setup"
        Me.TabLinkage.UseVisualStyleBackColor = True
        '
        'bpnlAccAmtSetup
        '
        Me.bpnlAccAmtSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAccAmtSetup.Controls.Add(Me.chkNotDefaultValueType)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboOCISubTransTo)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblOCISubTransTo)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboOCISubTransFrom)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblOCISubTransFrom)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboOCIMainTransaction)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblOCMainTransaction)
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
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblLinkageSetupLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTransType)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblLinkageSetup)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTranxType)
        Me.bpnlAccAmtSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAccAmtSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAccAmtSetup.Name = "bpnlAccAmtSetup"
        Me.bpnlAccAmtSetup.Size = New System.Drawing.Size(896, 378)
        Me.bpnlAccAmtSetup.TabIndex = 1
        '
        'chkNotDefaultValueType
        '
        Me.chkNotDefaultValueType.AutoSize = True
        Me.chkNotDefaultValueType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNotDefaultValueType.Location = New System.Drawing.Point(496, 260)
        Me.chkNotDefaultValueType.Name = "chkNotDefaultValueType"
        Me.chkNotDefaultValueType.Size = New System.Drawing.Size(105, 19)
        Me.chkNotDefaultValueType.TabIndex = 26
        Me.chkNotDefaultValueType.Text = "Tick to change"
        Me.chkNotDefaultValueType.UseVisualStyleBackColor = True
        '
        'cboOCISubTransTo
        '
        Me.cboOCISubTransTo.AddFormDescription = "OCI Sub Transaction Setup"
        Me.cboOCISubTransTo.AddFormName = "Trx_OtherSubCategory"
        Me.cboOCISubTransTo.AllowTextValidating = True
        Me.cboOCISubTransTo.assemblyName = "ValsaNo"
        Me.cboOCISubTransTo.BackColor = System.Drawing.Color.Transparent
        Me.cboOCISubTransTo.ConnectionString = Nothing
        Me.cboOCISubTransTo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOCISubTransTo.DecimalPoint = 0
        Me.cboOCISubTransTo.Enabled = False
        Me.cboOCISubTransTo.IncludeField = Nothing
        Me.cboOCISubTransTo.IncludeID = False
        Me.cboOCISubTransTo.Location = New System.Drawing.Point(610, 105)
        Me.cboOCISubTransTo.LookupDataBinding = Nothing
        Me.cboOCISubTransTo.MaxLength = Nothing
        Me.cboOCISubTransTo.Name = "cboOCISubTransTo"
        Me.cboOCISubTransTo.OrderBy = Nothing
        Me.cboOCISubTransTo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOCISubTransTo.ReturnValue = Nothing
        Me.cboOCISubTransTo.RowsPerPage = 0
        Me.cboOCISubTransTo.SetQuerry = Nothing
        Me.cboOCISubTransTo.Size = New System.Drawing.Size(253, 21)
        Me.cboOCISubTransTo.StarRankingField = Nothing
        Me.cboOCISubTransTo.TabIndex = 12
        Me.cboOCISubTransTo.WhereClause = Nothing
        '
        'lblOCISubTransTo
        '
        Me.lblOCISubTransTo.AutoSize = True
        Me.lblOCISubTransTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOCISubTransTo.Location = New System.Drawing.Point(490, 108)
        Me.lblOCISubTransTo.Name = "lblOCISubTransTo"
        Me.lblOCISubTransTo.Size = New System.Drawing.Size(21, 15)
        Me.lblOCISubTransTo.TabIndex = 11
        Me.lblOCISubTransTo.Text = "To"
        '
        'cboOCISubTransFrom
        '
        Me.cboOCISubTransFrom.AddFormDescription = "OCI Sub Transaction Setup"
        Me.cboOCISubTransFrom.AddFormName = "Trx_OtherSubCategory"
        Me.cboOCISubTransFrom.AllowTextValidating = True
        Me.cboOCISubTransFrom.assemblyName = "ValsaNo"
        Me.cboOCISubTransFrom.BackColor = System.Drawing.Color.Transparent
        Me.cboOCISubTransFrom.ConnectionString = Nothing
        Me.cboOCISubTransFrom.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOCISubTransFrom.DecimalPoint = 0
        Me.cboOCISubTransFrom.Enabled = False
        Me.cboOCISubTransFrom.IncludeField = Nothing
        Me.cboOCISubTransFrom.IncludeID = False
        Me.cboOCISubTransFrom.Location = New System.Drawing.Point(216, 105)
        Me.cboOCISubTransFrom.LookupDataBinding = Nothing
        Me.cboOCISubTransFrom.MaxLength = Nothing
        Me.cboOCISubTransFrom.Name = "cboOCISubTransFrom"
        Me.cboOCISubTransFrom.OrderBy = Nothing
        Me.cboOCISubTransFrom.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOCISubTransFrom.ReturnValue = Nothing
        Me.cboOCISubTransFrom.RowsPerPage = 0
        Me.cboOCISubTransFrom.SetQuerry = Nothing
        Me.cboOCISubTransFrom.Size = New System.Drawing.Size(253, 21)
        Me.cboOCISubTransFrom.StarRankingField = Nothing
        Me.cboOCISubTransFrom.TabIndex = 10
        Me.cboOCISubTransFrom.WhereClause = Nothing
        '
        'lblOCISubTransFrom
        '
        Me.lblOCISubTransFrom.AutoSize = True
        Me.lblOCISubTransFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOCISubTransFrom.Location = New System.Drawing.Point(24, 108)
        Me.lblOCISubTransFrom.Name = "lblOCISubTransFrom"
        Me.lblOCISubTransFrom.Size = New System.Drawing.Size(151, 15)
        Me.lblOCISubTransFrom.TabIndex = 9
        Me.lblOCISubTransFrom.Text = "OCI Sub Transaction From"
        '
        'cboOCIMainTransaction
        '
        Me.cboOCIMainTransaction.AddFormDescription = "OCI Main Transaction Setup"
        Me.cboOCIMainTransaction.AddFormName = "Trx_OtherCategory"
        Me.cboOCIMainTransaction.AllowTextValidating = True
        Me.cboOCIMainTransaction.assemblyName = "ValsaNo"
        Me.cboOCIMainTransaction.BackColor = System.Drawing.Color.Transparent
        Me.cboOCIMainTransaction.ConnectionString = Nothing
        Me.cboOCIMainTransaction.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOCIMainTransaction.DecimalPoint = 0
        Me.cboOCIMainTransaction.IncludeField = Nothing
        Me.cboOCIMainTransaction.IncludeID = False
        Me.cboOCIMainTransaction.Location = New System.Drawing.Point(216, 79)
        Me.cboOCIMainTransaction.LookupDataBinding = Nothing
        Me.cboOCIMainTransaction.MaxLength = Nothing
        Me.cboOCIMainTransaction.Name = "cboOCIMainTransaction"
        Me.cboOCIMainTransaction.OrderBy = Nothing
        Me.cboOCIMainTransaction.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOCIMainTransaction.ReturnValue = Nothing
        Me.cboOCIMainTransaction.RowsPerPage = 0
        Me.cboOCIMainTransaction.SetQuerry = Nothing
        Me.cboOCIMainTransaction.Size = New System.Drawing.Size(253, 21)
        Me.cboOCIMainTransaction.StarRankingField = Nothing
        Me.cboOCIMainTransaction.TabIndex = 8
        Me.cboOCIMainTransaction.WhereClause = Nothing
        '
        'lblOCMainTransaction
        '
        Me.lblOCMainTransaction.AutoSize = True
        Me.lblOCMainTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOCMainTransaction.Location = New System.Drawing.Point(24, 83)
        Me.lblOCMainTransaction.Name = "lblOCMainTransaction"
        Me.lblOCMainTransaction.Size = New System.Drawing.Size(125, 15)
        Me.lblOCMainTransaction.TabIndex = 7
        Me.lblOCMainTransaction.Text = "OCI Main Transaction"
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
        Me.cboXBRLItem.Location = New System.Drawing.Point(216, 157)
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
        Me.cboXBRLItem.TabIndex = 16
        Me.cboXBRLItem.WhereClause = Nothing
        '
        'lblXBRLItem
        '
        Me.lblXBRLItem.AutoSize = True
        Me.lblXBRLItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLItem.Location = New System.Drawing.Point(24, 160)
        Me.lblXBRLItem.Name = "lblXBRLItem"
        Me.lblXBRLItem.Size = New System.Drawing.Size(66, 15)
        Me.lblXBRLItem.TabIndex = 15
        Me.lblXBRLItem.Text = "XBRL Item"
        '
        'txtElementText
        '
        Me.txtElementText.BackColor = System.Drawing.Color.Beige
        Me.txtElementText.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtElementText.Enabled = False
        Me.txtElementText.Location = New System.Drawing.Point(216, 183)
        Me.txtElementText.MaxLength = 255
        Me.txtElementText.Name = "txtElementText"
        Me.txtElementText.ReadOnly = True
        Me.txtElementText.Size = New System.Drawing.Size(530, 20)
        Me.txtElementText.TabIndex = 18
        Me.txtElementText.TabStop = False
        Me.txtElementText.Tag = ""
        '
        'lblElementText
        '
        Me.lblElementText.AutoSize = True
        Me.lblElementText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblElementText.Location = New System.Drawing.Point(24, 187)
        Me.lblElementText.Name = "lblElementText"
        Me.lblElementText.Size = New System.Drawing.Size(87, 15)
        Me.lblElementText.TabIndex = 17
        Me.lblElementText.Text = "Element Label"
        '
        'txtElementID
        '
        Me.txtElementID.BackColor = System.Drawing.Color.Beige
        Me.txtElementID.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtElementID.Enabled = False
        Me.txtElementID.Location = New System.Drawing.Point(216, 208)
        Me.txtElementID.MaxLength = 255
        Me.txtElementID.Name = "txtElementID"
        Me.txtElementID.ReadOnly = True
        Me.txtElementID.Size = New System.Drawing.Size(530, 20)
        Me.txtElementID.TabIndex = 20
        Me.txtElementID.TabStop = False
        Me.txtElementID.Tag = ""
        '
        'lblElementID
        '
        Me.lblElementID.AutoSize = True
        Me.lblElementID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblElementID.Location = New System.Drawing.Point(24, 211)
        Me.lblElementID.Name = "lblElementID"
        Me.lblElementID.Size = New System.Drawing.Size(68, 15)
        Me.lblElementID.TabIndex = 19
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
        Me.cboXBRLSection.Location = New System.Drawing.Point(216, 131)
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
        Me.cboXBRLSection.TabIndex = 14
        Me.cboXBRLSection.WhereClause = Nothing
        '
        'lblXBRLSection
        '
        Me.lblXBRLSection.AutoSize = True
        Me.lblXBRLSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLSection.Location = New System.Drawing.Point(24, 134)
        Me.lblXBRLSection.Name = "lblXBRLSection"
        Me.lblXBRLSection.Size = New System.Drawing.Size(83, 15)
        Me.lblXBRLSection.TabIndex = 13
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
        Me.cboValueType.Location = New System.Drawing.Point(216, 259)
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
        Me.cboValueType.TabIndex = 25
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
        Me.cboNature.Location = New System.Drawing.Point(216, 233)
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
        Me.cboNature.TabIndex = 22
        Me.cboNature.WhereClause = Nothing
        '
        'lblValueType
        '
        Me.lblValueType.AutoSize = True
        Me.lblValueType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValueType.Location = New System.Drawing.Point(24, 261)
        Me.lblValueType.Name = "lblValueType"
        Me.lblValueType.Size = New System.Drawing.Size(67, 15)
        Me.lblValueType.TabIndex = 23
        Me.lblValueType.Text = "Value Type"
        '
        'lblNature
        '
        Me.lblNature.AutoSize = True
        Me.lblNature.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNature.Location = New System.Drawing.Point(24, 236)
        Me.lblNature.Name = "lblNature"
        Me.lblNature.Size = New System.Drawing.Size(44, 15)
        Me.lblNature.TabIndex = 21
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
        Me.cboXBRLSet.Location = New System.Drawing.Point(216, 53)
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
        Me.lblXBRLSet.Location = New System.Drawing.Point(24, 57)
        Me.lblXBRLSet.Name = "lblXBRLSet"
        Me.lblXBRLSet.Size = New System.Drawing.Size(60, 15)
        Me.lblXBRLSet.TabIndex = 5
        Me.lblXBRLSet.Text = "XBRL Set"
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
        Me.lblTranxType.Location = New System.Drawing.Point(24, 30)
        Me.lblTranxType.Name = "lblTranxType"
        Me.lblTranxType.Size = New System.Drawing.Size(123, 15)
        Me.lblTranxType.TabIndex = 3
        Me.lblTranxType.Text = "OCI Transaction Type"
        '
        'TabExceptionItem
        '
        Me.TabExceptionItem.Controls.Add(Me.BlendPanel1)
        Me.TabExceptionItem.Location = New System.Drawing.Point(4, 22)
        Me.TabExceptionItem.Name = "TabExceptionItem"
        Me.TabExceptionItem.Padding = New System.Windows.Forms.Padding(3)
        Me.TabExceptionItem.Size = New System.Drawing.Size(902, 384)
        Me.TabExceptionItem.TabIndex = 3
        Me.TabExceptionItem.Text = "Exception"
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
        Me.BlendPanel1.Size = New System.Drawing.Size(896, 378)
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
        Me.dgvItem.Size = New System.Drawing.Size(882, 340)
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
        'M_XBRL_Linkage_OCI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 562)
        Me.Name = "M_XBRL_Linkage_OCI"
        Me.Text = "M_XBRL_Linkage_OCI"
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
        Me.TabExceptionItem.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        CType(Me.dgvItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tabXBRL As System.Windows.Forms.TabControl
    Friend WithEvents TabLinkage As System.Windows.Forms.TabPage
    Friend WithEvents bpnlAccAmtSetup As VbPowerPack.BlendPanel
    Friend WithEvents chkNotDefaultValueType As System.Windows.Forms.CheckBox
    Public WithEvents cboOCISubTransTo As DrateTix.FMerge_LookUp
    Public WithEvents lblOCISubTransTo As System.Windows.Forms.Label
    Public WithEvents cboOCISubTransFrom As DrateTix.FMerge_LookUp
    Public WithEvents lblOCISubTransFrom As System.Windows.Forms.Label
    Public WithEvents cboOCIMainTransaction As DrateTix.FMerge_LookUp
    Public WithEvents lblOCMainTransaction As System.Windows.Forms.Label
    Friend WithEvents cboXBRLItem As DrateTix.FMerge_LookUp
    Friend WithEvents lblXBRLItem As System.Windows.Forms.Label
    Friend WithEvents txtElementText As DrateTix.FMerge_TextBox
    Friend WithEvents lblElementText As System.Windows.Forms.Label
    Friend WithEvents txtElementID As DrateTix.FMerge_TextBox
    Friend WithEvents lblElementID As System.Windows.Forms.Label
    Friend WithEvents cboXBRLSection As DrateTix.FMerge_LookUp
    Friend WithEvents lblXBRLSection As System.Windows.Forms.Label
    Public WithEvents cboValueType As DrateTix.FMerge_LookUp
    Public WithEvents cboNature As DrateTix.FMerge_LookUp
    Public WithEvents lblValueType As System.Windows.Forms.Label
    Public WithEvents lblNature As System.Windows.Forms.Label
    Friend WithEvents cboXBRLSet As DrateTix.FMerge_LookUp
    Friend WithEvents lblXBRLSet As System.Windows.Forms.Label
    Friend WithEvents lblLinkageSetupLine As System.Windows.Forms.Label
    Public WithEvents cboTransType As DrateTix.FMerge_LookUp
    Friend WithEvents lblLinkageSetup As System.Windows.Forms.Label
    Public WithEvents lblTranxType As System.Windows.Forms.Label
    Friend WithEvents TabExceptionItem As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents dgvItem As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEntityItemLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityItem As System.Windows.Forms.Label
    Friend WithEvents cboObreRixSource As DrateTix.FMerge_LookUp
    Friend WithEvents lblObreRixSource As System.Windows.Forms.Label
    Public WithEvents lblDesc As System.Windows.Forms.Label
    Public WithEvents txtDesc As DrateTix.FMerge_TextBox
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblSetup As System.Windows.Forms.Label
    Friend WithEvents lblSetupLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
End Class
