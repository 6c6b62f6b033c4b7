<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_OtherComprehensiveIcomeTemplate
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
        Me.components = New System.ComponentModel.Container()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblPercentageOfShareholding = New System.Windows.Forms.Label()
        Me.cboPercentageOfShareholding = New DrateTix.FMerge_LookUp()
        Me.chkIsGroup = New System.Windows.Forms.CheckBox()
        Me.lblAggregateCode2 = New System.Windows.Forms.Label()
        Me.txtAggregate = New DrateTix.FMerge_TextBox()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblDetailsLine = New System.Windows.Forms.Label()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.txtRemarks = New DrateTix.FMerge_TextBox()
        Me.lblRemarks = New System.Windows.Forms.Label()
        Me.lblOCILine = New System.Windows.Forms.Label()
        Me.lblOthersComprehensiveIncome = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtTotalLocalSubGroupMI = New DrateTix.FMerge_TextBox()
        Me.txtTotalLocalTax = New DrateTix.FMerge_TextBox()
        Me.txtTotalMI = New DrateTix.FMerge_TextBox()
        Me.txtTotalForexSubGroupMI = New DrateTix.FMerge_TextBox()
        Me.txtTotalForexTax = New DrateTix.FMerge_TextBox()
        Me.lblTotalLocalSubGroupMI = New System.Windows.Forms.Label()
        Me.lblTotalMI = New System.Windows.Forms.Label()
        Me.lblTotalForexSubGroupMI = New System.Windows.Forms.Label()
        Me.lblTotalLocalTax = New System.Windows.Forms.Label()
        Me.lblTotalForexTax = New System.Windows.Forms.Label()
        Me.txtTotalLocal = New DrateTix.FMerge_TextBox()
        Me.lblTotalLocal = New System.Windows.Forms.Label()
        Me.txtTotalForex = New DrateTix.FMerge_TextBox()
        Me.lblTotalForex = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(973, 560)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(965, 534)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(965, 534)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtTotalLocalSubGroupMI)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalLocalTax)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalMI)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalForexSubGroupMI)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalForexTax)
        Me.bpnlTabPage.Controls.Add(Me.lblTotalLocalSubGroupMI)
        Me.bpnlTabPage.Controls.Add(Me.lblTotalMI)
        Me.bpnlTabPage.Controls.Add(Me.lblTotalForexSubGroupMI)
        Me.bpnlTabPage.Controls.Add(Me.lblTotalLocalTax)
        Me.bpnlTabPage.Controls.Add(Me.lblTotalForexTax)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalLocal)
        Me.bpnlTabPage.Controls.Add(Me.lblTotalLocal)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalForex)
        Me.bpnlTabPage.Controls.Add(Me.lblTotalForex)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.lblOCILine)
        Me.bpnlTabPage.Controls.Add(Me.lblOthersComprehensiveIncome)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailsLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageOfShareholding)
        Me.bpnlTabPage.Controls.Add(Me.cboPercentageOfShareholding)
        Me.bpnlTabPage.Controls.Add(Me.chkIsGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregate)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Size = New System.Drawing.Size(959, 528)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPercentageOfShareholding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageOfShareholding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOthersComprehensiveIncome, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOCILine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotalForex, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalForex, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotalLocal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalLocal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotalForexTax, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotalLocalTax, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotalForexSubGroupMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotalMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotalLocalSubGroupMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalForexTax, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalForexSubGroupMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalLocalTax, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalLocalSubGroupMI, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(959, 25)
        Me.tlbBsForm.TabIndex = 14
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(973, 560)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "OCI Data Entry Template"
        Me.dgvSummary.AddFormName = "Add OCI Data Entry Template"
        Me.dgvSummary.DGVTitle = "OCI Data Entry Template"
        Me.dgvSummary.Size = New System.Drawing.Size(959, 528)
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = True
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(10, 185)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidth = 10
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(939, 255)
        Me.dgvDetails.TabIndex = 8
        '
        'lblPercentageOfShareholding
        '
        Me.lblPercentageOfShareholding.AutoSize = True
        Me.lblPercentageOfShareholding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentageOfShareholding.Location = New System.Drawing.Point(518, 58)
        Me.lblPercentageOfShareholding.Name = "lblPercentageOfShareholding"
        Me.lblPercentageOfShareholding.Size = New System.Drawing.Size(152, 15)
        Me.lblPercentageOfShareholding.TabIndex = 55
        Me.lblPercentageOfShareholding.Text = "Noncontrolling Interest (%)"
        '
        'cboPercentageOfShareholding
        '
        Me.cboPercentageOfShareholding.AddFormDescription = "Entity"
        Me.cboPercentageOfShareholding.AddFormName = "M_Entity"
        Me.cboPercentageOfShareholding.AllowTextValidating = True
        Me.cboPercentageOfShareholding.assemblyName = "ObreRix"
        Me.cboPercentageOfShareholding.BackColor = System.Drawing.Color.Transparent
        Me.cboPercentageOfShareholding.ConnectionString = Nothing
        Me.cboPercentageOfShareholding.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPercentageOfShareholding.DecimalPoint = 0
        Me.cboPercentageOfShareholding.IncludeField = Nothing
        Me.cboPercentageOfShareholding.IncludeID = False
        Me.cboPercentageOfShareholding.Location = New System.Drawing.Point(671, 55)
        Me.cboPercentageOfShareholding.LookupDataBinding = Nothing
        Me.cboPercentageOfShareholding.MaxLength = Nothing
        Me.cboPercentageOfShareholding.Name = "cboPercentageOfShareholding"
        Me.cboPercentageOfShareholding.OrderBy = Nothing
        Me.cboPercentageOfShareholding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPercentageOfShareholding.ReturnValue = Nothing
        Me.cboPercentageOfShareholding.RowsPerPage = 0
        Me.cboPercentageOfShareholding.SetQuerry = Nothing
        Me.cboPercentageOfShareholding.Size = New System.Drawing.Size(260, 21)
        Me.cboPercentageOfShareholding.StarRankingField = Nothing
        Me.cboPercentageOfShareholding.TabIndex = 6
        Me.cboPercentageOfShareholding.WhereClause = Nothing
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = True
        Me.chkIsGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsGroup.Location = New System.Drawing.Point(444, 111)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(60, 19)
        Me.chkIsGroup.TabIndex = 4
        Me.chkIsGroup.TabStop = False
        Me.chkIsGroup.Text = "Group"
        Me.chkIsGroup.UseVisualStyleBackColor = True
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode2.Location = New System.Drawing.Point(520, 82)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(95, 15)
        Me.lblAggregateCode2.TabIndex = 53
        Me.lblAggregateCode2.Text = "Aggregate Code"
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Location = New System.Drawing.Point(671, 81)
        Me.txtAggregate.MaxLength = 100
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(260, 20)
        Me.txtAggregate.TabIndex = 7
        Me.txtAggregate.Tag = "AggregateCode"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(13, 110)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 52
        Me.lblEntity.Text = "Entity"
        '
        'cboInvestingCo
        '
        Me.cboInvestingCo.AddFormDescription = "Group"
        Me.cboInvestingCo.AddFormName = "M_Entity"
        Me.cboInvestingCo.AllowTextValidating = True
        Me.cboInvestingCo.assemblyName = "ObreRix"
        Me.cboInvestingCo.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestingCo.ConnectionString = Nothing
        Me.cboInvestingCo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestingCo.DecimalPoint = 0
        Me.cboInvestingCo.IncludeField = Nothing
        Me.cboInvestingCo.IncludeID = False
        Me.cboInvestingCo.Location = New System.Drawing.Point(158, 135)
        Me.cboInvestingCo.LookupDataBinding = Nothing
        Me.cboInvestingCo.MaxLength = Nothing
        Me.cboInvestingCo.Name = "cboInvestingCo"
        Me.cboInvestingCo.OrderBy = Nothing
        Me.cboInvestingCo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestingCo.ReturnValue = Nothing
        Me.cboInvestingCo.RowsPerPage = 0
        Me.cboInvestingCo.SetQuerry = Nothing
        Me.cboInvestingCo.Size = New System.Drawing.Size(280, 21)
        Me.cboInvestingCo.StarRankingField = Nothing
        Me.cboInvestingCo.TabIndex = 5
        Me.cboInvestingCo.WhereClause = Nothing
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
        Me.cboEntity.Location = New System.Drawing.Point(158, 108)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(13, 135)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(128, 15)
        Me.lblGroup.TabIndex = 51
        Me.lblGroup.Text = "Holding Company Grp"
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailsLine.Location = New System.Drawing.Point(73, 164)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(883, 13)
        Me.lblDetailsLine.TabIndex = 57
        Me.lblDetailsLine.Text = "__________________________________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(11, 167)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 56
        Me.lblDetails.Text = "Details"
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(76, 451)
        Me.txtRemarks.MaxLength = 500
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(284, 64)
        Me.txtRemarks.TabIndex = 9
        Me.txtRemarks.Tag = "Remarks"
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(17, 451)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 63
        Me.lblRemarks.Text = "Remarks"
        '
        'lblOCILine
        '
        Me.lblOCILine.AutoSize = True
        Me.lblOCILine.ForeColor = System.Drawing.Color.Silver
        Me.lblOCILine.Location = New System.Drawing.Point(210, 28)
        Me.lblOCILine.Name = "lblOCILine"
        Me.lblOCILine.Size = New System.Drawing.Size(739, 13)
        Me.lblOCILine.TabIndex = 69
        Me.lblOCILine.Text = "__________________________________________________________________________________________________________________________"
        '
        'lblOthersComprehensiveIncome
        '
        Me.lblOthersComprehensiveIncome.AutoSize = True
        Me.lblOthersComprehensiveIncome.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthersComprehensiveIncome.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblOthersComprehensiveIncome.Location = New System.Drawing.Point(5, 30)
        Me.lblOthersComprehensiveIncome.Name = "lblOthersComprehensiveIncome"
        Me.lblOthersComprehensiveIncome.Size = New System.Drawing.Size(203, 15)
        Me.lblOthersComprehensiveIncome.TabIndex = 68
        Me.lblOthersComprehensiveIncome.Text = "Others Comprehensive Income"
        '
        'txtDescription
        '
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(158, 81)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(280, 20)
        Me.txtDescription.TabIndex = 3
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(13, 82)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 72
        Me.lblDescription.Text = "Description"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(158, 55)
        Me.txtCode.MaxLength = 20
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 2
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(13, 56)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(91, 15)
        Me.lblCode.TabIndex = 70
        Me.lblCode.Text = "Template Code"
        '
        'txtTotalLocalSubGroupMI
        '
        Me.txtTotalLocalSubGroupMI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalLocalSubGroupMI.Enabled = False
        Me.txtTotalLocalSubGroupMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalLocalSubGroupMI.Location = New System.Drawing.Point(862, 507)
        Me.txtTotalLocalSubGroupMI.Name = "txtTotalLocalSubGroupMI"
        Me.txtTotalLocalSubGroupMI.Size = New System.Drawing.Size(86, 21)
        Me.txtTotalLocalSubGroupMI.TabIndex = 85
        Me.txtTotalLocalSubGroupMI.TabStop = False
        Me.txtTotalLocalSubGroupMI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTotalLocalSubGroupMI.Visible = False
        '
        'txtTotalLocalTax
        '
        Me.txtTotalLocalTax.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalLocalTax.Enabled = False
        Me.txtTotalLocalTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalLocalTax.Location = New System.Drawing.Point(626, 504)
        Me.txtTotalLocalTax.Name = "txtTotalLocalTax"
        Me.txtTotalLocalTax.Size = New System.Drawing.Size(86, 21)
        Me.txtTotalLocalTax.TabIndex = 86
        Me.txtTotalLocalTax.TabStop = False
        Me.txtTotalLocalTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTotalLocalTax.Visible = False
        '
        'txtTotalMI
        '
        Me.txtTotalMI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalMI.Enabled = False
        Me.txtTotalMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalMI.Location = New System.Drawing.Point(825, 478)
        Me.txtTotalMI.Name = "txtTotalMI"
        Me.txtTotalMI.Size = New System.Drawing.Size(86, 21)
        Me.txtTotalMI.TabIndex = 13
        Me.txtTotalMI.TabStop = False
        Me.txtTotalMI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalForexSubGroupMI
        '
        Me.txtTotalForexSubGroupMI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalForexSubGroupMI.Enabled = False
        Me.txtTotalForexSubGroupMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalForexSubGroupMI.Location = New System.Drawing.Point(825, 451)
        Me.txtTotalForexSubGroupMI.Name = "txtTotalForexSubGroupMI"
        Me.txtTotalForexSubGroupMI.Size = New System.Drawing.Size(86, 21)
        Me.txtTotalForexSubGroupMI.TabIndex = 12
        Me.txtTotalForexSubGroupMI.TabStop = False
        Me.txtTotalForexSubGroupMI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalForexTax
        '
        Me.txtTotalForexTax.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalForexTax.Enabled = False
        Me.txtTotalForexTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalForexTax.Location = New System.Drawing.Point(484, 478)
        Me.txtTotalForexTax.Name = "txtTotalForexTax"
        Me.txtTotalForexTax.Size = New System.Drawing.Size(86, 21)
        Me.txtTotalForexTax.TabIndex = 11
        Me.txtTotalForexTax.TabStop = False
        Me.txtTotalForexTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalLocalSubGroupMI
        '
        Me.lblTotalLocalSubGroupMI.AutoSize = True
        Me.lblTotalLocalSubGroupMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalLocalSubGroupMI.Location = New System.Drawing.Point(716, 510)
        Me.lblTotalLocalSubGroupMI.Name = "lblTotalLocalSubGroupMI"
        Me.lblTotalLocalSubGroupMI.Size = New System.Drawing.Size(143, 15)
        Me.lblTotalLocalSubGroupMI.TabIndex = 97
        Me.lblTotalLocalSubGroupMI.Text = "Total Local SubGroup MI"
        Me.lblTotalLocalSubGroupMI.Visible = False
        '
        'lblTotalMI
        '
        Me.lblTotalMI.AutoSize = True
        Me.lblTotalMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalMI.Location = New System.Drawing.Point(600, 480)
        Me.lblTotalMI.Name = "lblTotalMI"
        Me.lblTotalMI.Size = New System.Drawing.Size(57, 15)
        Me.lblTotalMI.TabIndex = 93
        Me.lblTotalMI.Text = "Total NCI"
        '
        'lblTotalForexSubGroupMI
        '
        Me.lblTotalForexSubGroupMI.AutoSize = True
        Me.lblTotalForexSubGroupMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalForexSubGroupMI.Location = New System.Drawing.Point(600, 452)
        Me.lblTotalForexSubGroupMI.Name = "lblTotalForexSubGroupMI"
        Me.lblTotalForexSubGroupMI.Size = New System.Drawing.Size(219, 15)
        Me.lblTotalForexSubGroupMI.TabIndex = 95
        Me.lblTotalForexSubGroupMI.Text = "Total SubGroup Noncontrolling Interest"
        '
        'lblTotalLocalTax
        '
        Me.lblTotalLocalTax.AutoSize = True
        Me.lblTotalLocalTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalLocalTax.Location = New System.Drawing.Point(530, 507)
        Me.lblTotalLocalTax.Name = "lblTotalLocalTax"
        Me.lblTotalLocalTax.Size = New System.Drawing.Size(90, 15)
        Me.lblTotalLocalTax.TabIndex = 96
        Me.lblTotalLocalTax.Text = "Total Local Tax"
        Me.lblTotalLocalTax.Visible = False
        '
        'lblTotalForexTax
        '
        Me.lblTotalForexTax.AutoSize = True
        Me.lblTotalForexTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalForexTax.Location = New System.Drawing.Point(374, 480)
        Me.lblTotalForexTax.Name = "lblTotalForexTax"
        Me.lblTotalForexTax.Size = New System.Drawing.Size(108, 15)
        Me.lblTotalForexTax.TabIndex = 94
        Me.lblTotalForexTax.Text = "Total Tax (Inc)/Exp"
        '
        'txtTotalLocal
        '
        Me.txtTotalLocal.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalLocal.Enabled = False
        Me.txtTotalLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalLocal.Location = New System.Drawing.Point(439, 504)
        Me.txtTotalLocal.Name = "txtTotalLocal"
        Me.txtTotalLocal.Size = New System.Drawing.Size(85, 21)
        Me.txtTotalLocal.TabIndex = 87
        Me.txtTotalLocal.TabStop = False
        Me.txtTotalLocal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTotalLocal.Visible = False
        '
        'lblTotalLocal
        '
        Me.lblTotalLocal.AutoSize = True
        Me.lblTotalLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalLocal.Location = New System.Drawing.Point(366, 507)
        Me.lblTotalLocal.Name = "lblTotalLocal"
        Me.lblTotalLocal.Size = New System.Drawing.Size(67, 15)
        Me.lblTotalLocal.TabIndex = 92
        Me.lblTotalLocal.Text = "Total Local"
        Me.lblTotalLocal.Visible = False
        '
        'txtTotalForex
        '
        Me.txtTotalForex.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalForex.Enabled = False
        Me.txtTotalForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalForex.Location = New System.Drawing.Point(484, 451)
        Me.txtTotalForex.Name = "txtTotalForex"
        Me.txtTotalForex.Size = New System.Drawing.Size(86, 21)
        Me.txtTotalForex.TabIndex = 10
        Me.txtTotalForex.TabStop = False
        Me.txtTotalForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalForex
        '
        Me.lblTotalForex.AutoSize = True
        Me.lblTotalForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalForex.Location = New System.Drawing.Point(374, 454)
        Me.lblTotalForex.Name = "lblTotalForex"
        Me.lblTotalForex.Size = New System.Drawing.Size(79, 15)
        Me.lblTotalForex.TabIndex = 91
        Me.lblTotalForex.Text = "Total Amount"
        '
        'Trx_OtherComprehensiveIcomeTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(973, 560)
        Me.Name = "Trx_OtherComprehensiveIcomeTemplate"
        Me.Text = "Trx_OtherComprehensiveIcome_Template"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents lblPercentageOfShareholding As System.Windows.Forms.Label
    Public WithEvents cboPercentageOfShareholding As DrateTix.FMerge_LookUp
    Public WithEvents chkIsGroup As System.Windows.Forms.CheckBox
    Public WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Public WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Public WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Public WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Public WithEvents lblOCILine As System.Windows.Forms.Label
    Public WithEvents lblOthersComprehensiveIncome As System.Windows.Forms.Label
    Public WithEvents txtDescription As DrateTix.FMerge_TextBox
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents txtCode As DrateTix.FMerge_TextBox
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents txtTotalLocalSubGroupMI As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalLocalTax As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalMI As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalForexSubGroupMI As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalForexTax As DrateTix.FMerge_TextBox
    Public WithEvents lblTotalLocalSubGroupMI As System.Windows.Forms.Label
    Public WithEvents lblTotalMI As System.Windows.Forms.Label
    Public WithEvents lblTotalForexSubGroupMI As System.Windows.Forms.Label
    Public WithEvents lblTotalLocalTax As System.Windows.Forms.Label
    Public WithEvents lblTotalForexTax As System.Windows.Forms.Label
    Public WithEvents txtTotalLocal As DrateTix.FMerge_TextBox
    Public WithEvents lblTotalLocal As System.Windows.Forms.Label
    Public WithEvents txtTotalForex As DrateTix.FMerge_TextBox
    Public WithEvents lblTotalForex As System.Windows.Forms.Label
End Class
