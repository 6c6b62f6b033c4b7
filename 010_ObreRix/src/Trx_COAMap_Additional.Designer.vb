<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_COAMap_Additional
    Inherits DrateTix.bsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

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
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.cboLevel4AccountCode = New DrateTix.FMerge_LookUp
        Me.txtAccountCode = New DrateTix.FMerge_TextBox
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.lblLevel2AccountCode = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblAccountCode = New System.Windows.Forms.Label
        Me.lblEntiy = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tabSegmentation = New System.Windows.Forms.TabControl
        Me.tabpIndustry = New System.Windows.Forms.TabPage
        Me.dgvIndustry = New DrateTix.FMerge_DataGridView(Me.components)
        Me.tabpCustomerLocation = New System.Windows.Forms.TabPage
        Me.dgvCustomerLocation = New DrateTix.FMerge_DataGridView(Me.components)
        Me.tabpCustomerAssets = New System.Windows.Forms.TabPage
        Me.dgvCountry = New DrateTix.FMerge_DataGridView(Me.components)
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboFilterEntity = New DrateTix.FMerge_LookUp
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabSegmentation.SuspendLayout()
        Me.tabpIndustry.SuspendLayout()
        CType(Me.dgvIndustry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpCustomerLocation.SuspendLayout()
        CType(Me.dgvCustomerLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpCustomerAssets.SuspendLayout()
        CType(Me.dgvCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(672, 524)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.cboFilterEntity)
        Me.tabpSummary.Controls.Add(Me.lblEntity)
        Me.tabpSummary.Size = New System.Drawing.Size(664, 498)
        Me.tabpSummary.Controls.SetChildIndex(Me.dgvSummary, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.cboFilterEntity, 0)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(664, 498)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.Label2)
        Me.bpnlTabPage.Controls.Add(Me.lblEntiy)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboLevel4AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.txtAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.Label4)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.Label13)
        Me.bpnlTabPage.Controls.Add(Me.lblItem)
        Me.bpnlTabPage.Controls.Add(Me.lblLevel2AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.tabSegmentation)
        Me.bpnlTabPage.Size = New System.Drawing.Size(658, 492)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabSegmentation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLevel2AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblItem, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label13, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboLevel4AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntiy, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(658, 25)
        Me.tlbBsForm.TabIndex = 6
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(672, 524)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Accounts Code Setup - Level 5"
        Me.dgvSummary.AddFormName = "Accountss Code Setup - Level 5"
        Me.dgvSummary.DGVTitle = "Accounts Code Setup - Level 5"
        Me.dgvSummary.Size = New System.Drawing.Size(658, 492)
        '
        'cboLevel4AccountCode
        '
        Me.cboLevel4AccountCode.AddFormDescription = Nothing
        Me.cboLevel4AccountCode.AddFormName = Nothing
        Me.cboLevel4AccountCode.AllowTextValidating = True
        Me.cboLevel4AccountCode.assemblyName = Nothing
        Me.cboLevel4AccountCode.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel4AccountCode.ConnectionString = Nothing
        Me.cboLevel4AccountCode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel4AccountCode.DecimalPoint = 0
        Me.cboLevel4AccountCode.IncludeField = Nothing
        Me.cboLevel4AccountCode.IncludeID = False
        Me.cboLevel4AccountCode.Location = New System.Drawing.Point(208, 199)
        Me.cboLevel4AccountCode.LookupDataBinding = Nothing
        Me.cboLevel4AccountCode.MaxLength = Nothing
        Me.cboLevel4AccountCode.Name = "cboLevel4AccountCode"
        Me.cboLevel4AccountCode.OrderBy = Nothing
        Me.cboLevel4AccountCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboLevel4AccountCode.ReturnValue = Nothing
        Me.cboLevel4AccountCode.RowsPerPage = 0
        Me.cboLevel4AccountCode.SetQuerry = Nothing
        Me.cboLevel4AccountCode.Size = New System.Drawing.Size(301, 21)
        Me.cboLevel4AccountCode.StarRankingField = Nothing
        Me.cboLevel4AccountCode.TabIndex = 4
        Me.cboLevel4AccountCode.WhereClause = Nothing
        '
        'txtAccountCode
        '
        Me.txtAccountCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccountCode.Location = New System.Drawing.Point(208, 127)
        Me.txtAccountCode.MaxLength = 20
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.Size = New System.Drawing.Size(301, 20)
        Me.txtAccountCode.TabIndex = 2
        Me.txtAccountCode.Tag = ""
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(208, 162)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(301, 20)
        Me.txtDescription.TabIndex = 3
        Me.txtDescription.Tag = "Description"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(27, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 13)
        Me.Label4.TabIndex = 74
        Me.Label4.Text = "*"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(27, 130)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 73
        Me.Label7.Text = "*"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.Location = New System.Drawing.Point(69, 89)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(439, 13)
        Me.Label13.TabIndex = 72
        Me.Label13.Text = "_______________________________________________________________________" & _
            "_"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(29, 93)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(35, 15)
        Me.lblItem.TabIndex = 71
        Me.lblItem.Text = "Item"
        '
        'lblLevel2AccountCode
        '
        Me.lblLevel2AccountCode.AutoSize = True
        Me.lblLevel2AccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblLevel2AccountCode.Location = New System.Drawing.Point(45, 199)
        Me.lblLevel2AccountCode.Name = "lblLevel2AccountCode"
        Me.lblLevel2AccountCode.Size = New System.Drawing.Size(163, 15)
        Me.lblLevel2AccountCode.TabIndex = 70
        Me.lblLevel2AccountCode.Text = "Level 4 Accounts Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(45, 165)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 69
        Me.lblDescription.Text = "Description"
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAccountCode.Location = New System.Drawing.Point(45, 130)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(91, 15)
        Me.lblAccountCode.TabIndex = 68
        Me.lblAccountCode.Text = "Accounts Code "
        '
        'lblEntiy
        '
        Me.lblEntiy.AutoSize = True
        Me.lblEntiy.BackColor = System.Drawing.Color.Transparent
        Me.lblEntiy.Location = New System.Drawing.Point(45, 68)
        Me.lblEntiy.Name = "lblEntiy"
        Me.lblEntiy.Size = New System.Drawing.Size(33, 13)
        Me.lblEntiy.TabIndex = 78
        Me.lblEntiy.Text = "Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(208, 65)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(301, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Silver
        Me.Label1.Location = New System.Drawing.Point(70, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(439, 13)
        Me.Label1.TabIndex = 80
        Me.Label1.Text = "_______________________________________________________________________" & _
            "_"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label2.Location = New System.Drawing.Point(30, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 15)
        Me.Label2.TabIndex = 79
        Me.Label2.Text = "Entity"
        '
        'tabSegmentation
        '
        Me.tabSegmentation.Controls.Add(Me.tabpIndustry)
        Me.tabSegmentation.Controls.Add(Me.tabpCustomerLocation)
        Me.tabSegmentation.Controls.Add(Me.tabpCustomerAssets)
        Me.tabSegmentation.Location = New System.Drawing.Point(37, 226)
        Me.tabSegmentation.Name = "tabSegmentation"
        Me.tabSegmentation.SelectedIndex = 0
        Me.tabSegmentation.Size = New System.Drawing.Size(482, 261)
        Me.tabSegmentation.TabIndex = 5
        Me.tabSegmentation.TabStop = False
        '
        'tabpIndustry
        '
        Me.tabpIndustry.Controls.Add(Me.dgvIndustry)
        Me.tabpIndustry.Location = New System.Drawing.Point(4, 22)
        Me.tabpIndustry.Name = "tabpIndustry"
        Me.tabpIndustry.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpIndustry.Size = New System.Drawing.Size(474, 235)
        Me.tabpIndustry.TabIndex = 2
        Me.tabpIndustry.Text = "Industry"
        Me.tabpIndustry.UseVisualStyleBackColor = True
        '
        'dgvIndustry
        '
        Me.dgvIndustry.AllowUserToAddRows = False
        Me.dgvIndustry.AllowUserToDeleteRows = False
        Me.dgvIndustry.AllowUserToResizeColumns = False
        Me.dgvIndustry.AllowUserToResizeRows = False
        Me.dgvIndustry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvIndustry.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvIndustry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvIndustry.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvIndustry.Location = New System.Drawing.Point(3, 3)
        Me.dgvIndustry.MultiSelect = False
        Me.dgvIndustry.Name = "dgvIndustry"
        Me.dgvIndustry.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvIndustry.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvIndustry.RowHeadersWidth = 20
        Me.dgvIndustry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvIndustry.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvIndustry.Size = New System.Drawing.Size(468, 229)
        Me.dgvIndustry.TabIndex = 1
        '
        'tabpCustomerLocation
        '
        Me.tabpCustomerLocation.Controls.Add(Me.dgvCustomerLocation)
        Me.tabpCustomerLocation.Location = New System.Drawing.Point(4, 22)
        Me.tabpCustomerLocation.Name = "tabpCustomerLocation"
        Me.tabpCustomerLocation.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpCustomerLocation.Size = New System.Drawing.Size(474, 235)
        Me.tabpCustomerLocation.TabIndex = 1
        Me.tabpCustomerLocation.Text = "Customer Location"
        Me.tabpCustomerLocation.UseVisualStyleBackColor = True
        '
        'dgvCustomerLocation
        '
        Me.dgvCustomerLocation.AllowUserToAddRows = False
        Me.dgvCustomerLocation.AllowUserToDeleteRows = False
        Me.dgvCustomerLocation.AllowUserToResizeColumns = False
        Me.dgvCustomerLocation.AllowUserToResizeRows = False
        Me.dgvCustomerLocation.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCustomerLocation.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCustomerLocation.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvCustomerLocation.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCustomerLocation.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvCustomerLocation.Location = New System.Drawing.Point(3, 3)
        Me.dgvCustomerLocation.MultiSelect = False
        Me.dgvCustomerLocation.Name = "dgvCustomerLocation"
        Me.dgvCustomerLocation.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCustomerLocation.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvCustomerLocation.RowHeadersWidth = 20
        Me.dgvCustomerLocation.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCustomerLocation.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvCustomerLocation.Size = New System.Drawing.Size(469, 229)
        Me.dgvCustomerLocation.TabIndex = 1
        '
        'tabpCustomerAssets
        '
        Me.tabpCustomerAssets.Controls.Add(Me.dgvCountry)
        Me.tabpCustomerAssets.Location = New System.Drawing.Point(4, 22)
        Me.tabpCustomerAssets.Name = "tabpCustomerAssets"
        Me.tabpCustomerAssets.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpCustomerAssets.Size = New System.Drawing.Size(474, 235)
        Me.tabpCustomerAssets.TabIndex = 0
        Me.tabpCustomerAssets.Text = "Assets Location"
        Me.tabpCustomerAssets.UseVisualStyleBackColor = True
        '
        'dgvCountry
        '
        Me.dgvCountry.AllowUserToAddRows = False
        Me.dgvCountry.AllowUserToDeleteRows = False
        Me.dgvCountry.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCountry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvCountry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvCountry.Location = New System.Drawing.Point(3, 3)
        Me.dgvCountry.MultiSelect = False
        Me.dgvCountry.Name = "dgvCountry"
        Me.dgvCountry.ReadOnly = True
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvCountry.RowHeadersWidth = 20
        Me.dgvCountry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCountry.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvCountry.Size = New System.Drawing.Size(468, 229)
        Me.dgvCountry.TabIndex = 1
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(373, 40)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity"
        '
        'cboFilterEntity
        '
        Me.cboFilterEntity.AddFormDescription = Nothing
        Me.cboFilterEntity.AddFormName = Nothing
        Me.cboFilterEntity.AllowTextValidating = True
        Me.cboFilterEntity.assemblyName = Nothing
        Me.cboFilterEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboFilterEntity.ConnectionString = Nothing
        Me.cboFilterEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFilterEntity.DecimalPoint = 0
        Me.cboFilterEntity.IncludeField = Nothing
        Me.cboFilterEntity.IncludeID = False
        Me.cboFilterEntity.Location = New System.Drawing.Point(412, 36)
        Me.cboFilterEntity.LookupDataBinding = Nothing
        Me.cboFilterEntity.MaxLength = Nothing
        Me.cboFilterEntity.Name = "cboFilterEntity"
        Me.cboFilterEntity.OrderBy = Nothing
        Me.cboFilterEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboFilterEntity.ReturnValue = Nothing
        Me.cboFilterEntity.RowsPerPage = 0
        Me.cboFilterEntity.SetQuerry = Nothing
        Me.cboFilterEntity.Size = New System.Drawing.Size(238, 21)
        Me.cboFilterEntity.StarRankingField = Nothing
        Me.cboFilterEntity.TabIndex = 2
        Me.cboFilterEntity.WhereClause = Nothing
        '
        'Trx_COAMap_Additional
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(672, 524)
        Me.Name = "Trx_COAMap_Additional"
        Me.Text = "Map Chart of Account (Additional)"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpSummary.PerformLayout()
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabSegmentation.ResumeLayout(False)
        Me.tabpIndustry.ResumeLayout(False)
        CType(Me.dgvIndustry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpCustomerLocation.ResumeLayout(False)
        CType(Me.dgvCustomerLocation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpCustomerAssets.ResumeLayout(False)
        CType(Me.dgvCountry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboLevel4AccountCode As DrateTix.FMerge_LookUp
    Friend WithEvents txtAccountCode As DrateTix.FMerge_TextBox
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblLevel2AccountCode As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblEntiy As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents tabSegmentation As System.Windows.Forms.TabControl
    Friend WithEvents tabpCustomerAssets As System.Windows.Forms.TabPage
    Friend WithEvents tabpCustomerLocation As System.Windows.Forms.TabPage
    Friend WithEvents tabpIndustry As System.Windows.Forms.TabPage
    Friend WithEvents dgvCountry As DrateTix.FMerge_DataGridView
    Friend WithEvents dgvCustomerLocation As DrateTix.FMerge_DataGridView
    Friend WithEvents dgvIndustry As DrateTix.FMerge_DataGridView
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboFilterEntity As DrateTix.FMerge_LookUp
End Class
