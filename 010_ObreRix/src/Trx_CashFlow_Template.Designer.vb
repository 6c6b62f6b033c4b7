<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_CashFlow_Template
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.cboSubCat = New DrateTix.FMerge_LookUp
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.cboMainCat = New DrateTix.FMerge_LookUp
        Me.lblMainCategory = New System.Windows.Forms.Label
        Me.tabCashFlow = New System.Windows.Forms.TabControl
        Me.tabpCashFlowMovement = New System.Windows.Forms.TabPage
        Me.txtCashFlowTotal = New DrateTix.FMerge_NumberBox
        Me.lblCashFlowTotal = New System.Windows.Forms.Label
        Me.dgvCashFlowMovement = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpTransferInOut = New System.Windows.Forms.TabPage
        Me.txtTransferTotal = New DrateTix.FMerge_NumberBox
        Me.lblTransferTotal = New System.Windows.Forms.Label
        Me.dgvTransferInOut = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.bpnlNonCash = New System.Windows.Forms.TabPage
        Me.txtIncomeTotal = New DrateTix.FMerge_NumberBox
        Me.lblIncomeTotal = New System.Windows.Forms.Label
        Me.dgvNonCashIncome = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpMIAcqDisp = New System.Windows.Forms.TabPage
        Me.tablMIAcqDisp = New VbPowerPack.BlendPanel
        Me.txMIAcqDispTotal = New DrateTix.FMerge_NumberBox
        Me.lblMIAcqDispTotal = New System.Windows.Forms.Label
        Me.dgvMIAcqDisp = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabpIncreaseDecrease = New System.Windows.Forms.TabPage
        Me.bpnlIncrDecr = New VbPowerPack.BlendPanel
        Me.cboCashFlowHeader = New DrateTix.FMerge_LookUp
        Me.cboTransactionDesc = New DrateTix.FMerge_LookUp
        Me.lblCashFlowHeader = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.btnRetrieve = New System.Windows.Forms.Button
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabCashFlow.SuspendLayout()
        Me.tabpCashFlowMovement.SuspendLayout()
        CType(Me.dgvCashFlowMovement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpTransferInOut.SuspendLayout()
        CType(Me.dgvTransferInOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bpnlNonCash.SuspendLayout()
        CType(Me.dgvNonCashIncome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpMIAcqDisp.SuspendLayout()
        Me.tablMIAcqDisp.SuspendLayout()
        CType(Me.dgvMIAcqDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabpIncreaseDecrease.SuspendLayout()
        Me.bpnlIncrDecr.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(834, 537)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(826, 511)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(826, 511)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.btnRetrieve)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.tabCashFlow)
        Me.bpnlTabPage.Controls.Add(Me.cboSubCat)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboMainCat)
        Me.bpnlTabPage.Size = New System.Drawing.Size(820, 505)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMainCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSubCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabCashFlow, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRetrieve, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(820, 25)
        Me.tlbBsForm.TabIndex = 15
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(834, 537)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Cash Flow Template"
        Me.dgvSummary.AddFormName = "Cash Flow"
        Me.dgvSummary.DGVTitle = "Cash Flow Template"
        Me.dgvSummary.Size = New System.Drawing.Size(820, 505)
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
        Me.lblSubCategory.Location = New System.Drawing.Point(410, 97)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(80, 15)
        Me.lblSubCategory.TabIndex = 11
        Me.lblSubCategory.Text = "Sub Category"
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
        Me.lblMainCategory.Location = New System.Drawing.Point(7, 97)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(86, 15)
        Me.lblMainCategory.TabIndex = 9
        Me.lblMainCategory.Text = "Main Category"
        '
        'tabCashFlow
        '
        Me.tabCashFlow.Controls.Add(Me.tabpCashFlowMovement)
        Me.tabCashFlow.Controls.Add(Me.tabpTransferInOut)
        Me.tabCashFlow.Controls.Add(Me.bpnlNonCash)
        Me.tabCashFlow.Controls.Add(Me.tabpMIAcqDisp)
        Me.tabCashFlow.Controls.Add(Me.tabpIncreaseDecrease)
        Me.tabCashFlow.Location = New System.Drawing.Point(3, 120)
        Me.tabCashFlow.Name = "tabCashFlow"
        Me.tabCashFlow.SelectedIndex = 0
        Me.tabCashFlow.Size = New System.Drawing.Size(812, 381)
        Me.tabCashFlow.TabIndex = 13
        '
        'tabpCashFlowMovement
        '
        Me.tabpCashFlowMovement.Controls.Add(Me.txtCashFlowTotal)
        Me.tabpCashFlowMovement.Controls.Add(Me.lblCashFlowTotal)
        Me.tabpCashFlowMovement.Controls.Add(Me.dgvCashFlowMovement)
        Me.tabpCashFlowMovement.Location = New System.Drawing.Point(4, 22)
        Me.tabpCashFlowMovement.Name = "tabpCashFlowMovement"
        Me.tabpCashFlowMovement.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpCashFlowMovement.Size = New System.Drawing.Size(804, 355)
        Me.tabpCashFlowMovement.TabIndex = 0
        Me.tabpCashFlowMovement.Text = "Cash Flow Movement"
        Me.tabpCashFlowMovement.UseVisualStyleBackColor = True
        '
        'txtCashFlowTotal
        '
        Me.txtCashFlowTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCashFlowTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCashFlowTotal.DecimalPoint = 0
        Me.txtCashFlowTotal.Enabled = False
        Me.txtCashFlowTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCashFlowTotal.Location = New System.Drawing.Point(685, 328)
        Me.txtCashFlowTotal.Name = "txtCashFlowTotal"
        Me.txtCashFlowTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCashFlowTotal.TabIndex = 7
        Me.txtCashFlowTotal.Text = "0"
        Me.txtCashFlowTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCashFlowTotal
        '
        Me.lblCashFlowTotal.AutoSize = True
        Me.lblCashFlowTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowTotal.Location = New System.Drawing.Point(646, 331)
        Me.lblCashFlowTotal.Name = "lblCashFlowTotal"
        Me.lblCashFlowTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblCashFlowTotal.TabIndex = 6
        Me.lblCashFlowTotal.Text = "Total"
        '
        'dgvCashFlowMovement
        '
        Me.dgvCashFlowMovement.AllowUserToDeleteRows = False
        Me.dgvCashFlowMovement.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCashFlowMovement.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvCashFlowMovement.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCashFlowMovement.DataGridContextMenu = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCashFlowMovement.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCashFlowMovement.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvCashFlowMovement.Location = New System.Drawing.Point(3, 3)
        Me.dgvCashFlowMovement.MultiSelect = False
        Me.dgvCashFlowMovement.Name = "dgvCashFlowMovement"
        Me.dgvCashFlowMovement.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCashFlowMovement.Size = New System.Drawing.Size(798, 319)
        Me.dgvCashFlowMovement.TabIndex = 1
        '
        'tabpTransferInOut
        '
        Me.tabpTransferInOut.Controls.Add(Me.txtTransferTotal)
        Me.tabpTransferInOut.Controls.Add(Me.lblTransferTotal)
        Me.tabpTransferInOut.Controls.Add(Me.dgvTransferInOut)
        Me.tabpTransferInOut.Location = New System.Drawing.Point(4, 22)
        Me.tabpTransferInOut.Name = "tabpTransferInOut"
        Me.tabpTransferInOut.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpTransferInOut.Size = New System.Drawing.Size(804, 355)
        Me.tabpTransferInOut.TabIndex = 1
        Me.tabpTransferInOut.Text = "Transfer In/Out"
        Me.tabpTransferInOut.UseVisualStyleBackColor = True
        '
        'txtTransferTotal
        '
        Me.txtTransferTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTransferTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTransferTotal.DecimalPoint = 0
        Me.txtTransferTotal.Enabled = False
        Me.txtTransferTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTransferTotal.Location = New System.Drawing.Point(685, 328)
        Me.txtTransferTotal.Name = "txtTransferTotal"
        Me.txtTransferTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtTransferTotal.TabIndex = 7
        Me.txtTransferTotal.Text = "0"
        Me.txtTransferTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTransferTotal
        '
        Me.lblTransferTotal.AutoSize = True
        Me.lblTransferTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransferTotal.Location = New System.Drawing.Point(646, 331)
        Me.lblTransferTotal.Name = "lblTransferTotal"
        Me.lblTransferTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTransferTotal.TabIndex = 6
        Me.lblTransferTotal.Text = "Total"
        '
        'dgvTransferInOut
        '
        Me.dgvTransferInOut.AllowUserToDeleteRows = False
        Me.dgvTransferInOut.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTransferInOut.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvTransferInOut.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTransferInOut.DataGridContextMenu = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTransferInOut.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTransferInOut.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTransferInOut.Location = New System.Drawing.Point(3, 3)
        Me.dgvTransferInOut.MultiSelect = False
        Me.dgvTransferInOut.Name = "dgvTransferInOut"
        Me.dgvTransferInOut.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTransferInOut.Size = New System.Drawing.Size(798, 319)
        Me.dgvTransferInOut.TabIndex = 1
        '
        'bpnlNonCash
        '
        Me.bpnlNonCash.Controls.Add(Me.txtIncomeTotal)
        Me.bpnlNonCash.Controls.Add(Me.lblIncomeTotal)
        Me.bpnlNonCash.Controls.Add(Me.dgvNonCashIncome)
        Me.bpnlNonCash.Location = New System.Drawing.Point(4, 22)
        Me.bpnlNonCash.Name = "bpnlNonCash"
        Me.bpnlNonCash.Size = New System.Drawing.Size(804, 355)
        Me.bpnlNonCash.TabIndex = 2
        Me.bpnlNonCash.Text = "Non-Cash, Fin & Inv (Income)/Expd"
        Me.bpnlNonCash.UseVisualStyleBackColor = True
        '
        'txtIncomeTotal
        '
        Me.txtIncomeTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtIncomeTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtIncomeTotal.DecimalPoint = 0
        Me.txtIncomeTotal.Enabled = False
        Me.txtIncomeTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIncomeTotal.Location = New System.Drawing.Point(685, 328)
        Me.txtIncomeTotal.Name = "txtIncomeTotal"
        Me.txtIncomeTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtIncomeTotal.TabIndex = 7
        Me.txtIncomeTotal.Text = "0"
        Me.txtIncomeTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIncomeTotal
        '
        Me.lblIncomeTotal.AutoSize = True
        Me.lblIncomeTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncomeTotal.Location = New System.Drawing.Point(646, 331)
        Me.lblIncomeTotal.Name = "lblIncomeTotal"
        Me.lblIncomeTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblIncomeTotal.TabIndex = 6
        Me.lblIncomeTotal.Text = "Total"
        '
        'dgvNonCashIncome
        '
        Me.dgvNonCashIncome.AllowUserToDeleteRows = False
        Me.dgvNonCashIncome.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvNonCashIncome.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvNonCashIncome.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvNonCashIncome.DataGridContextMenu = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvNonCashIncome.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvNonCashIncome.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvNonCashIncome.Location = New System.Drawing.Point(3, 3)
        Me.dgvNonCashIncome.MultiSelect = False
        Me.dgvNonCashIncome.Name = "dgvNonCashIncome"
        Me.dgvNonCashIncome.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvNonCashIncome.Size = New System.Drawing.Size(798, 319)
        Me.dgvNonCashIncome.TabIndex = 1
        '
        'tabpMIAcqDisp
        '
        Me.tabpMIAcqDisp.Controls.Add(Me.tablMIAcqDisp)
        Me.tabpMIAcqDisp.Location = New System.Drawing.Point(4, 22)
        Me.tabpMIAcqDisp.Name = "tabpMIAcqDisp"
        Me.tabpMIAcqDisp.Size = New System.Drawing.Size(804, 355)
        Me.tabpMIAcqDisp.TabIndex = 4
        Me.tabpMIAcqDisp.Text = "NCI/Acq/Disp"
        Me.tabpMIAcqDisp.UseVisualStyleBackColor = True
        '
        'tablMIAcqDisp
        '
        Me.tablMIAcqDisp.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.tablMIAcqDisp.Controls.Add(Me.txMIAcqDispTotal)
        Me.tablMIAcqDisp.Controls.Add(Me.lblMIAcqDispTotal)
        Me.tablMIAcqDisp.Controls.Add(Me.dgvMIAcqDisp)
        Me.tablMIAcqDisp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tablMIAcqDisp.Location = New System.Drawing.Point(0, 0)
        Me.tablMIAcqDisp.Name = "tablMIAcqDisp"
        Me.tablMIAcqDisp.Size = New System.Drawing.Size(804, 355)
        Me.tablMIAcqDisp.TabIndex = 0
        '
        'txMIAcqDispTotal
        '
        Me.txMIAcqDispTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txMIAcqDispTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txMIAcqDispTotal.DecimalPoint = 0
        Me.txMIAcqDispTotal.Enabled = False
        Me.txMIAcqDispTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txMIAcqDispTotal.Location = New System.Drawing.Point(685, 328)
        Me.txMIAcqDispTotal.Name = "txMIAcqDispTotal"
        Me.txMIAcqDispTotal.Size = New System.Drawing.Size(114, 21)
        Me.txMIAcqDispTotal.TabIndex = 3
        Me.txMIAcqDispTotal.Text = "0"
        Me.txMIAcqDispTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMIAcqDispTotal
        '
        Me.lblMIAcqDispTotal.AutoSize = True
        Me.lblMIAcqDispTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMIAcqDispTotal.Location = New System.Drawing.Point(646, 331)
        Me.lblMIAcqDispTotal.Name = "lblMIAcqDispTotal"
        Me.lblMIAcqDispTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblMIAcqDispTotal.TabIndex = 2
        Me.lblMIAcqDispTotal.Text = "Total"
        '
        'dgvMIAcqDisp
        '
        Me.dgvMIAcqDisp.AllowUserToDeleteRows = False
        Me.dgvMIAcqDisp.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMIAcqDisp.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvMIAcqDisp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMIAcqDisp.DataGridContextMenu = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMIAcqDisp.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvMIAcqDisp.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvMIAcqDisp.Location = New System.Drawing.Point(3, 2)
        Me.dgvMIAcqDisp.MultiSelect = False
        Me.dgvMIAcqDisp.Name = "dgvMIAcqDisp"
        Me.dgvMIAcqDisp.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMIAcqDisp.Size = New System.Drawing.Size(798, 319)
        Me.dgvMIAcqDisp.TabIndex = 1
        '
        'tabpIncreaseDecrease
        '
        Me.tabpIncreaseDecrease.Controls.Add(Me.bpnlIncrDecr)
        Me.tabpIncreaseDecrease.Location = New System.Drawing.Point(4, 22)
        Me.tabpIncreaseDecrease.Name = "tabpIncreaseDecrease"
        Me.tabpIncreaseDecrease.Size = New System.Drawing.Size(804, 355)
        Me.tabpIncreaseDecrease.TabIndex = 3
        Me.tabpIncreaseDecrease.Text = "Increase/Decrease In Working Capital"
        Me.tabpIncreaseDecrease.UseVisualStyleBackColor = True
        '
        'bpnlIncrDecr
        '
        Me.bpnlIncrDecr.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlIncrDecr.Controls.Add(Me.cboCashFlowHeader)
        Me.bpnlIncrDecr.Controls.Add(Me.cboTransactionDesc)
        Me.bpnlIncrDecr.Controls.Add(Me.lblCashFlowHeader)
        Me.bpnlIncrDecr.Controls.Add(Me.Label1)
        Me.bpnlIncrDecr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlIncrDecr.Location = New System.Drawing.Point(0, 0)
        Me.bpnlIncrDecr.Name = "bpnlIncrDecr"
        Me.bpnlIncrDecr.Size = New System.Drawing.Size(804, 355)
        Me.bpnlIncrDecr.TabIndex = 0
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
        Me.cboCashFlowHeader.Location = New System.Drawing.Point(319, 13)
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
        Me.cboCashFlowHeader.TabIndex = 72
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
        Me.cboTransactionDesc.Location = New System.Drawing.Point(319, 40)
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
        Me.cboTransactionDesc.TabIndex = 73
        Me.cboTransactionDesc.Tag = ""
        Me.cboTransactionDesc.WhereClause = Nothing
        '
        'lblCashFlowHeader
        '
        Me.lblCashFlowHeader.AutoSize = True
        Me.lblCashFlowHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowHeader.Location = New System.Drawing.Point(70, 19)
        Me.lblCashFlowHeader.Name = "lblCashFlowHeader"
        Me.lblCashFlowHeader.Size = New System.Drawing.Size(173, 15)
        Me.lblCashFlowHeader.TabIndex = 75
        Me.lblCashFlowHeader.Text = "Cash Flow Statements Header"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(70, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 15)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "Transaction Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(4, 52)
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
        Me.lblCode.Location = New System.Drawing.Point(4, 29)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(151, 15)
        Me.lblCode.TabIndex = 1
        Me.lblCode.Text = "Cash Flow Template Code"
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
        Me.lblGroup.Location = New System.Drawing.Point(4, 75)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 5
        Me.lblGroup.Text = "Group"
        '
        'btnRetrieve
        '
        Me.btnRetrieve.Location = New System.Drawing.Point(736, 110)
        Me.btnRetrieve.Name = "btnRetrieve"
        Me.btnRetrieve.Size = New System.Drawing.Size(75, 23)
        Me.btnRetrieve.TabIndex = 14
        Me.btnRetrieve.Text = "Retrieve"
        Me.btnRetrieve.UseVisualStyleBackColor = True
        '
        'Trx_CashFlow_Template
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 537)
        Me.Name = "Trx_CashFlow_Template"
        Me.Text = "Cash Flow Template"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabCashFlow.ResumeLayout(False)
        Me.tabpCashFlowMovement.ResumeLayout(False)
        Me.tabpCashFlowMovement.PerformLayout()
        CType(Me.dgvCashFlowMovement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpTransferInOut.ResumeLayout(False)
        Me.tabpTransferInOut.PerformLayout()
        CType(Me.dgvTransferInOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bpnlNonCash.ResumeLayout(False)
        Me.bpnlNonCash.PerformLayout()
        CType(Me.dgvNonCashIncome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpMIAcqDisp.ResumeLayout(False)
        Me.tablMIAcqDisp.ResumeLayout(False)
        Me.tablMIAcqDisp.PerformLayout()
        CType(Me.dgvMIAcqDisp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabpIncreaseDecrease.ResumeLayout(False)
        Me.bpnlIncrDecr.ResumeLayout(False)
        Me.bpnlIncrDecr.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboSubCat As DrateTix.FMerge_LookUp
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents cboMainCat As DrateTix.FMerge_LookUp
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents tabCashFlow As System.Windows.Forms.TabControl
    Friend WithEvents tabpCashFlowMovement As System.Windows.Forms.TabPage
    Friend WithEvents tabpTransferInOut As System.Windows.Forms.TabPage
    Friend WithEvents bpnlNonCash As System.Windows.Forms.TabPage
    Friend WithEvents dgvCashFlowMovement As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgvTransferInOut As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgvNonCashIncome As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents tabpIncreaseDecrease As System.Windows.Forms.TabPage
    Friend WithEvents bpnlIncrDecr As VbPowerPack.BlendPanel
    Friend WithEvents cboCashFlowHeader As DrateTix.FMerge_LookUp
    Friend WithEvents cboTransactionDesc As DrateTix.FMerge_LookUp
    Friend WithEvents lblCashFlowHeader As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCashFlowTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblCashFlowTotal As System.Windows.Forms.Label
    Friend WithEvents txtTransferTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTransferTotal As System.Windows.Forms.Label
    Friend WithEvents txtIncomeTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblIncomeTotal As System.Windows.Forms.Label
    Friend WithEvents tabpMIAcqDisp As System.Windows.Forms.TabPage
    Friend WithEvents tablMIAcqDisp As VbPowerPack.BlendPanel
    Friend WithEvents txMIAcqDispTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblMIAcqDispTotal As System.Windows.Forms.Label
    Friend WithEvents dgvMIAcqDisp As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnRetrieve As System.Windows.Forms.Button
End Class
