<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_SOCIEEntry_Template
    Inherits bsForm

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
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.cboSubCat = New DrateTix.FMerge_LookUp
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.cboMainCat = New DrateTix.FMerge_LookUp
        Me.lblMainCategory = New System.Windows.Forms.Label
        Me.tabSOCIE = New System.Windows.Forms.TabControl
        Me.tabpOCITranx = New System.Windows.Forms.TabPage
        Me.txtOCITranxTotal = New DrateTix.FMerge_NumberBox
        Me.lblOCITranxTotal = New System.Windows.Forms.Label
        Me.dgvOCITranx = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpSOCIETranx = New System.Windows.Forms.TabPage
        Me.txtSOCIETranxTotal = New DrateTix.FMerge_NumberBox
        Me.lblSOCIETranxTotal = New System.Windows.Forms.Label
        Me.dgvSOCIETranx = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpPYAdj = New System.Windows.Forms.TabPage
        Me.txtPYAdjBFTotal = New DrateTix.FMerge_NumberBox
        Me.txtPYAdjTotal = New DrateTix.FMerge_NumberBox
        Me.lblPYAdjTotal = New System.Windows.Forms.Label
        Me.dgvPYAdj = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpTransfer = New System.Windows.Forms.TabPage
        Me.tablTransfer = New VbPowerPack.BlendPanel
        Me.txtTransferTotal = New DrateTix.FMerge_NumberBox
        Me.lblTransferTotal = New System.Windows.Forms.Label
        Me.dgvTransfer = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabSOCIE.SuspendLayout()
        Me.tabpOCITranx.SuspendLayout()
        CType(Me.dgvOCITranx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpSOCIETranx.SuspendLayout()
        CType(Me.dgvSOCIETranx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpPYAdj.SuspendLayout()
        CType(Me.dgvPYAdj, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpTransfer.SuspendLayout()
        Me.tablTransfer.SuspendLayout()
        CType(Me.dgvTransfer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(758, 536)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(750, 510)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(750, 510)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.tabSOCIE)
        Me.bpnlTabPage.Controls.Add(Me.cboSubCat)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboMainCat)
        Me.bpnlTabPage.Size = New System.Drawing.Size(744, 504)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMainCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSubCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabSOCIE, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(744, 25)
        Me.tlbBsForm.TabIndex = 14
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(758, 536)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "SOCIE Data Entry Template"
        Me.dgvSummary.AddFormName = "SOCIE Data Entry Template"
        Me.dgvSummary.DGVTitle = "SOCIE Data Entry Template"
        Me.dgvSummary.Size = New System.Drawing.Size(744, 504)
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
        Me.cboSubCat.Location = New System.Drawing.Point(490, 96)
        Me.cboSubCat.LookupDataBinding = Nothing
        Me.cboSubCat.MaxLength = Nothing
        Me.cboSubCat.Name = "cboSubCat"
        Me.cboSubCat.OrderBy = Nothing
        Me.cboSubCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCat.ReturnValue = Nothing
        Me.cboSubCat.RowsPerPage = 0
        Me.cboSubCat.SetQuerry = Nothing
        Me.cboSubCat.Size = New System.Drawing.Size(228, 21)
        Me.cboSubCat.StarRankingField = Nothing
        Me.cboSubCat.TabIndex = 12
        Me.cboSubCat.WhereClause = Nothing
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCategory.Location = New System.Drawing.Point(410, 99)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(80, 15)
        Me.lblSubCategory.TabIndex = 11
        Me.lblSubCategory.Text = "Sub Category"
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
        Me.cboMainCat.Location = New System.Drawing.Point(161, 96)
        Me.cboMainCat.LookupDataBinding = Nothing
        Me.cboMainCat.MaxLength = Nothing
        Me.cboMainCat.Name = "cboMainCat"
        Me.cboMainCat.OrderBy = Nothing
        Me.cboMainCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMainCat.ReturnValue = Nothing
        Me.cboMainCat.RowsPerPage = 0
        Me.cboMainCat.SetQuerry = Nothing
        Me.cboMainCat.Size = New System.Drawing.Size(228, 21)
        Me.cboMainCat.StarRankingField = Nothing
        Me.cboMainCat.TabIndex = 10
        Me.cboMainCat.WhereClause = Nothing
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainCategory.Location = New System.Drawing.Point(4, 99)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(86, 15)
        Me.lblMainCategory.TabIndex = 9
        Me.lblMainCategory.Text = "Main Category"
        '
        'tabSOCIE
        '
        Me.tabSOCIE.Controls.Add(Me.tabpOCITranx)
        Me.tabSOCIE.Controls.Add(Me.tabpSOCIETranx)
        Me.tabSOCIE.Controls.Add(Me.tabpPYAdj)
        Me.tabSOCIE.Controls.Add(Me.tabpTransfer)
        Me.tabSOCIE.Location = New System.Drawing.Point(3, 120)
        Me.tabSOCIE.Name = "tabSOCIE"
        Me.tabSOCIE.SelectedIndex = 0
        Me.tabSOCIE.Size = New System.Drawing.Size(738, 381)
        Me.tabSOCIE.TabIndex = 13
        '
        'tabpOCITranx
        '
        Me.tabpOCITranx.Controls.Add(Me.txtOCITranxTotal)
        Me.tabpOCITranx.Controls.Add(Me.lblOCITranxTotal)
        Me.tabpOCITranx.Controls.Add(Me.dgvOCITranx)
        Me.tabpOCITranx.Location = New System.Drawing.Point(4, 22)
        Me.tabpOCITranx.Name = "tabpOCITranx"
        Me.tabpOCITranx.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpOCITranx.Size = New System.Drawing.Size(730, 355)
        Me.tabpOCITranx.TabIndex = 0
        Me.tabpOCITranx.Text = "OCI Data (Link)"
        Me.tabpOCITranx.UseVisualStyleBackColor = True
        '
        'txtOCITranxTotal
        '
        Me.txtOCITranxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtOCITranxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOCITranxTotal.DecimalPoint = 0
        Me.txtOCITranxTotal.Enabled = False
        Me.txtOCITranxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOCITranxTotal.Location = New System.Drawing.Point(610, 328)
        Me.txtOCITranxTotal.Name = "txtOCITranxTotal"
        Me.txtOCITranxTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtOCITranxTotal.TabIndex = 3
        Me.txtOCITranxTotal.Text = "0"
        Me.txtOCITranxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOCITranxTotal
        '
        Me.lblOCITranxTotal.AutoSize = True
        Me.lblOCITranxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOCITranxTotal.Location = New System.Drawing.Point(571, 331)
        Me.lblOCITranxTotal.Name = "lblOCITranxTotal"
        Me.lblOCITranxTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblOCITranxTotal.TabIndex = 2
        Me.lblOCITranxTotal.Text = "Total"
        '
        'dgvOCITranx
        '
        Me.dgvOCITranx.AllowUserToDeleteRows = False
        Me.dgvOCITranx.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvOCITranx.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvOCITranx.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOCITranx.DataGridContextMenu = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOCITranx.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvOCITranx.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvOCITranx.Location = New System.Drawing.Point(3, 3)
        Me.dgvOCITranx.MultiSelect = False
        Me.dgvOCITranx.Name = "dgvOCITranx"
        Me.dgvOCITranx.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvOCITranx.Size = New System.Drawing.Size(724, 319)
        Me.dgvOCITranx.TabIndex = 1
        '
        'tabpSOCIETranx
        '
        Me.tabpSOCIETranx.Controls.Add(Me.txtSOCIETranxTotal)
        Me.tabpSOCIETranx.Controls.Add(Me.lblSOCIETranxTotal)
        Me.tabpSOCIETranx.Controls.Add(Me.dgvSOCIETranx)
        Me.tabpSOCIETranx.Location = New System.Drawing.Point(4, 22)
        Me.tabpSOCIETranx.Name = "tabpSOCIETranx"
        Me.tabpSOCIETranx.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpSOCIETranx.Size = New System.Drawing.Size(730, 355)
        Me.tabpSOCIETranx.TabIndex = 1
        Me.tabpSOCIETranx.Text = "SOCIE_Tranx"
        Me.tabpSOCIETranx.UseVisualStyleBackColor = True
        '
        'txtSOCIETranxTotal
        '
        Me.txtSOCIETranxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSOCIETranxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCIETranxTotal.DecimalPoint = 0
        Me.txtSOCIETranxTotal.Enabled = False
        Me.txtSOCIETranxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCIETranxTotal.Location = New System.Drawing.Point(610, 328)
        Me.txtSOCIETranxTotal.Name = "txtSOCIETranxTotal"
        Me.txtSOCIETranxTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtSOCIETranxTotal.TabIndex = 3
        Me.txtSOCIETranxTotal.Text = "0"
        Me.txtSOCIETranxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOCIETranxTotal
        '
        Me.lblSOCIETranxTotal.AutoSize = True
        Me.lblSOCIETranxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCIETranxTotal.Location = New System.Drawing.Point(571, 331)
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
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSOCIETranx.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvSOCIETranx.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvSOCIETranx.Location = New System.Drawing.Point(3, 3)
        Me.dgvSOCIETranx.MultiSelect = False
        Me.dgvSOCIETranx.Name = "dgvSOCIETranx"
        Me.dgvSOCIETranx.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSOCIETranx.Size = New System.Drawing.Size(724, 319)
        Me.dgvSOCIETranx.TabIndex = 1
        '
        'tabpPYAdj
        '
        Me.tabpPYAdj.Controls.Add(Me.txtPYAdjBFTotal)
        Me.tabpPYAdj.Controls.Add(Me.txtPYAdjTotal)
        Me.tabpPYAdj.Controls.Add(Me.lblPYAdjTotal)
        Me.tabpPYAdj.Controls.Add(Me.dgvPYAdj)
        Me.tabpPYAdj.Location = New System.Drawing.Point(4, 22)
        Me.tabpPYAdj.Name = "tabpPYAdj"
        Me.tabpPYAdj.Size = New System.Drawing.Size(730, 355)
        Me.tabpPYAdj.TabIndex = 2
        Me.tabpPYAdj.Text = "PY Adj"
        Me.tabpPYAdj.UseVisualStyleBackColor = True
        '
        'txtPYAdjBFTotal
        '
        Me.txtPYAdjBFTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPYAdjBFTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPYAdjBFTotal.DecimalPoint = 0
        Me.txtPYAdjBFTotal.Enabled = False
        Me.txtPYAdjBFTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPYAdjBFTotal.Location = New System.Drawing.Point(406, 328)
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
        Me.txtPYAdjTotal.Location = New System.Drawing.Point(610, 328)
        Me.txtPYAdjTotal.Name = "txtPYAdjTotal"
        Me.txtPYAdjTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtPYAdjTotal.TabIndex = 4
        Me.txtPYAdjTotal.Text = "0"
        Me.txtPYAdjTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPYAdjTotal
        '
        Me.lblPYAdjTotal.AutoSize = True
        Me.lblPYAdjTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPYAdjTotal.Location = New System.Drawing.Point(571, 331)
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
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPYAdj.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvPYAdj.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvPYAdj.Location = New System.Drawing.Point(3, 3)
        Me.dgvPYAdj.MultiSelect = False
        Me.dgvPYAdj.Name = "dgvPYAdj"
        Me.dgvPYAdj.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvPYAdj.Size = New System.Drawing.Size(724, 319)
        Me.dgvPYAdj.TabIndex = 1
        '
        'tabpTransfer
        '
        Me.tabpTransfer.Controls.Add(Me.tablTransfer)
        Me.tabpTransfer.Location = New System.Drawing.Point(4, 22)
        Me.tabpTransfer.Name = "tabpTransfer"
        Me.tabpTransfer.Size = New System.Drawing.Size(730, 355)
        Me.tabpTransfer.TabIndex = 4
        Me.tabpTransfer.Text = "Transfer"
        Me.tabpTransfer.UseVisualStyleBackColor = True
        '
        'tablTransfer
        '
        Me.tablTransfer.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.tablTransfer.Controls.Add(Me.txtTransferTotal)
        Me.tablTransfer.Controls.Add(Me.lblTransferTotal)
        Me.tablTransfer.Controls.Add(Me.dgvTransfer)
        Me.tablTransfer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tablTransfer.Location = New System.Drawing.Point(0, 0)
        Me.tablTransfer.Name = "tablTransfer"
        Me.tablTransfer.Size = New System.Drawing.Size(730, 355)
        Me.tablTransfer.TabIndex = 0
        '
        'txtTransferTotal
        '
        Me.txtTransferTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTransferTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTransferTotal.DecimalPoint = 0
        Me.txtTransferTotal.Enabled = False
        Me.txtTransferTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTransferTotal.Location = New System.Drawing.Point(610, 328)
        Me.txtTransferTotal.Name = "txtTransferTotal"
        Me.txtTransferTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtTransferTotal.TabIndex = 3
        Me.txtTransferTotal.Text = "0"
        Me.txtTransferTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTransferTotal
        '
        Me.lblTransferTotal.AutoSize = True
        Me.lblTransferTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransferTotal.Location = New System.Drawing.Point(490, 331)
        Me.lblTransferTotal.Name = "lblTransferTotal"
        Me.lblTransferTotal.Size = New System.Drawing.Size(110, 15)
        Me.lblTransferTotal.TabIndex = 2
        Me.lblTransferTotal.Text = "Net amount (Dr)/Cr"
        '
        'dgvTransfer
        '
        Me.dgvTransfer.AllowUserToDeleteRows = False
        Me.dgvTransfer.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTransfer.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvTransfer.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTransfer.DataGridContextMenu = True
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTransfer.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgvTransfer.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTransfer.Location = New System.Drawing.Point(3, 2)
        Me.dgvTransfer.MultiSelect = False
        Me.dgvTransfer.Name = "dgvTransfer"
        Me.dgvTransfer.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTransfer.Size = New System.Drawing.Size(724, 319)
        Me.dgvTransfer.TabIndex = 1
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(4, 54)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 3
        Me.lblDescription.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(161, 51)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(228, 20)
        Me.txtDescription.TabIndex = 4
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(4, 31)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(130, 15)
        Me.lblCode.TabIndex = 1
        Me.lblCode.Text = "SOCIE Template Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(161, 29)
        Me.txtCode.MaxLength = 20
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(228, 20)
        Me.txtCode.TabIndex = 2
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
        Me.cboEntity.Location = New System.Drawing.Point(490, 73)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(228, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 8
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(410, 76)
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
        Me.cboGroup.Location = New System.Drawing.Point(161, 73)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(228, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 6
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(4, 76)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 5
        Me.lblGroup.Text = "Group"
        '
        'Trx_SOCIEEntry_Template
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(758, 536)
        Me.Name = "Trx_SOCIEEntry_Template"
        Me.Text = "Trx_SOCIEEntry_Template"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabSOCIE.ResumeLayout(False)
        Me.tabpOCITranx.ResumeLayout(False)
        Me.tabpOCITranx.PerformLayout()
        CType(Me.dgvOCITranx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpSOCIETranx.ResumeLayout(False)
        Me.tabpSOCIETranx.PerformLayout()
        CType(Me.dgvSOCIETranx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpPYAdj.ResumeLayout(False)
        Me.tabpPYAdj.PerformLayout()
        CType(Me.dgvPYAdj, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpTransfer.ResumeLayout(False)
        Me.tablTransfer.ResumeLayout(False)
        Me.tablTransfer.PerformLayout()
        CType(Me.dgvTransfer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboSubCat As DrateTix.FMerge_LookUp
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents cboMainCat As DrateTix.FMerge_LookUp
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents tabSOCIE As System.Windows.Forms.TabControl
    Friend WithEvents tabpOCITranx As System.Windows.Forms.TabPage
    Friend WithEvents tabpSOCIETranx As System.Windows.Forms.TabPage
    Friend WithEvents tabpPYAdj As System.Windows.Forms.TabPage
    Friend WithEvents dgvOCITranx As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgvPYAdj As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents txtOCITranxTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOCITranxTotal As System.Windows.Forms.Label
    Friend WithEvents txtSOCIETranxTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblSOCIETranxTotal As System.Windows.Forms.Label
    Friend WithEvents txtPYAdjTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblPYAdjTotal As System.Windows.Forms.Label
    Friend WithEvents tabpTransfer As System.Windows.Forms.TabPage
    Friend WithEvents tablTransfer As VbPowerPack.BlendPanel
    Friend WithEvents txtTransferTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTransferTotal As System.Windows.Forms.Label
    Friend WithEvents dgvTransfer As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtPYAdjBFTotal As DrateTix.FMerge_NumberBox
End Class
