<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_OthersComprehensiveIcome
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
        Me.lblOCILine = New System.Windows.Forms.Label
        Me.lblOthersComprehensiveIncome = New System.Windows.Forms.Label
        Me.lblDetailsLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkIsGroup = New System.Windows.Forms.CheckBox
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.txtAggregate = New DrateTix.FMerge_TextBox
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.txtOCINo = New DrateTix.FMerge_TextBox
        Me.lblNoteJournalNo = New System.Windows.Forms.Label
        Me.lbOCINo = New System.Windows.Forms.Label
        Me.cboPercentageOfShareholding = New DrateTix.FMerge_LookUp
        Me.lblPercentageOfShareholding = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.txtTotalLocalSubGroupMI = New DrateTix.FMerge_TextBox
        Me.txtTotalLocalTax = New DrateTix.FMerge_TextBox
        Me.txtTotalMI = New DrateTix.FMerge_TextBox
        Me.txtTotalForexSubGroupMI = New DrateTix.FMerge_TextBox
        Me.txtTotalForexTax = New DrateTix.FMerge_TextBox
        Me.txtTotalLocal = New DrateTix.FMerge_TextBox
        Me.txtTotalForex = New DrateTix.FMerge_TextBox
        Me.lblAmount = New System.Windows.Forms.Label
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.txtCurCode = New DrateTix.FMerge_TextBox
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.txtCurRate = New DrateTix.FMerge_NumberBox
        Me.txtCurDesc = New DrateTix.FMerge_TextBox
        Me.chkAllowOverwrite = New System.Windows.Forms.CheckBox
        Me.lblTax = New System.Windows.Forms.Label
        Me.lblSubGroupMI = New System.Windows.Forms.Label
        Me.lblMI = New System.Windows.Forms.Label
        Me.lblLocalAmt = New System.Windows.Forms.Label
        Me.lblLocalTax = New System.Windows.Forms.Label
        Me.lblLocalSubGrpMI = New System.Windows.Forms.Label
        Me.chkAllowUpdate = New System.Windows.Forms.CheckBox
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
        Me.tabInfomation.Size = New System.Drawing.Size(982, 560)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(974, 534)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(974, 534)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkAllowUpdate)
        Me.bpnlTabPage.Controls.Add(Me.chkAllowOverwrite)
        Me.bpnlTabPage.Controls.Add(Me.lblCurrency)
        Me.bpnlTabPage.Controls.Add(Me.txtCurRate)
        Me.bpnlTabPage.Controls.Add(Me.txtCurCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCurDesc)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalMI)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalLocalSubGroupMI)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalForexSubGroupMI)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageOfShareholding)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalLocalTax)
        Me.bpnlTabPage.Controls.Add(Me.chkIsGroup)
        Me.bpnlTabPage.Controls.Add(Me.cboPercentageOfShareholding)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalForexTax)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregate)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblSubGroupMI)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalForex)
        Me.bpnlTabPage.Controls.Add(Me.lblMI)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalLocal)
        Me.bpnlTabPage.Controls.Add(Me.lblLocalAmt)
        Me.bpnlTabPage.Controls.Add(Me.lblTax)
        Me.bpnlTabPage.Controls.Add(Me.lblLocalTax)
        Me.bpnlTabPage.Controls.Add(Me.txtOCINo)
        Me.bpnlTabPage.Controls.Add(Me.lblAmount)
        Me.bpnlTabPage.Controls.Add(Me.lblLocalSubGrpMI)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblNoteJournalNo)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.lbOCINo)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailsLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblOCILine)
        Me.bpnlTabPage.Controls.Add(Me.lblOthersComprehensiveIncome)
        Me.bpnlTabPage.Size = New System.Drawing.Size(968, 528)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOthersComprehensiveIncome, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOCILine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lbOCINo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoteJournalNo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLocalSubGrpMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAmount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtOCINo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLocalTax, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTax, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLocalAmt, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalLocal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalForex, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubGroupMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalForexTax, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPercentageOfShareholding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalLocalTax, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageOfShareholding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalForexSubGroupMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalLocalSubGroupMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalMI, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCurDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCurCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCurRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCurrency, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAllowOverwrite, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAllowUpdate, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowRecurringMenu = True
        Me.tlbBsForm.Size = New System.Drawing.Size(968, 25)
        Me.tlbBsForm.TabIndex = 42
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(982, 560)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "OCI Data Entry"
        Me.dgvSummary.AddFormName = "OCI Data Entry"
        Me.dgvSummary.DGVTitle = "OCI Data Entry"
        Me.dgvSummary.Size = New System.Drawing.Size(968, 528)
        '
        'lblOCILine
        '
        Me.lblOCILine.AutoSize = True
        Me.lblOCILine.ForeColor = System.Drawing.Color.Silver
        Me.lblOCILine.Location = New System.Drawing.Point(212, 30)
        Me.lblOCILine.Name = "lblOCILine"
        Me.lblOCILine.Size = New System.Drawing.Size(739, 13)
        Me.lblOCILine.TabIndex = 2
        Me.lblOCILine.Text = "__________________________________________________________________________________________________________________________"
        '
        'lblOthersComprehensiveIncome
        '
        Me.lblOthersComprehensiveIncome.AutoSize = True
        Me.lblOthersComprehensiveIncome.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthersComprehensiveIncome.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblOthersComprehensiveIncome.Location = New System.Drawing.Point(7, 32)
        Me.lblOthersComprehensiveIncome.Name = "lblOthersComprehensiveIncome"
        Me.lblOthersComprehensiveIncome.Size = New System.Drawing.Size(203, 15)
        Me.lblOthersComprehensiveIncome.TabIndex = 1
        Me.lblOthersComprehensiveIncome.Text = "Others Comprehensive Income"
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailsLine.Location = New System.Drawing.Point(69, 163)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(883, 13)
        Me.lblDetailsLine.TabIndex = 24
        Me.lblDetailsLine.Text = "__________________________________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(7, 166)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 23
        Me.lblDetails.Text = "Details"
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
        Me.dgvDetails.Location = New System.Drawing.Point(3, 185)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidth = 10
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(962, 255)
        Me.dgvDetails.TabIndex = 25
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = True
        Me.chkIsGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsGroup.Location = New System.Drawing.Point(451, 53)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(60, 19)
        Me.chkIsGroup.TabIndex = 5
        Me.chkIsGroup.TabStop = False
        Me.chkIsGroup.Text = "Group"
        Me.chkIsGroup.UseVisualStyleBackColor = True
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode2.Location = New System.Drawing.Point(529, 105)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(95, 15)
        Me.lblAggregateCode2.TabIndex = 17
        Me.lblAggregateCode2.Text = "Aggregate Code"
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Location = New System.Drawing.Point(687, 103)
        Me.txtAggregate.MaxLength = 100
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(260, 20)
        Me.txtAggregate.TabIndex = 18
        Me.txtAggregate.Tag = ""
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = 0
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(161, 51)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = 0
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(31, 53)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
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
        Me.cboInvestingCo.DataType = 0
        Me.cboInvestingCo.DecimalPoint = 0
        Me.cboInvestingCo.IncludeField = Nothing
        Me.cboInvestingCo.IncludeID = False
        Me.cboInvestingCo.Location = New System.Drawing.Point(161, 77)
        Me.cboInvestingCo.LookupDataBinding = Nothing
        Me.cboInvestingCo.MaxLength = Nothing
        Me.cboInvestingCo.Name = "cboInvestingCo"
        Me.cboInvestingCo.OrderBy = Nothing
        Me.cboInvestingCo.QuerryType = 0
        Me.cboInvestingCo.ReturnValue = Nothing
        Me.cboInvestingCo.RowsPerPage = 0
        Me.cboInvestingCo.SetQuerry = Nothing
        Me.cboInvestingCo.Size = New System.Drawing.Size(280, 21)
        Me.cboInvestingCo.StarRankingField = Nothing
        Me.cboInvestingCo.TabIndex = 7
        Me.cboInvestingCo.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(31, 79)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(128, 15)
        Me.lblGroup.TabIndex = 6
        Me.lblGroup.Text = "Holding Company Grp"
        '
        'txtOCINo
        '
        Me.txtOCINo.BackColor = System.Drawing.Color.LightYellow
        Me.txtOCINo.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtOCINo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOCINo.Location = New System.Drawing.Point(161, 103)
        Me.txtOCINo.MaxLength = 20
        Me.txtOCINo.Name = "txtOCINo"
        Me.txtOCINo.Size = New System.Drawing.Size(280, 21)
        Me.txtOCINo.TabIndex = 10
        Me.txtOCINo.Tag = "OCINo"
        '
        'lblNoteJournalNo
        '
        Me.lblNoteJournalNo.AutoSize = True
        Me.lblNoteJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNoteJournalNo.ForeColor = System.Drawing.Color.Red
        Me.lblNoteJournalNo.Location = New System.Drawing.Point(14, 109)
        Me.lblNoteJournalNo.Name = "lblNoteJournalNo"
        Me.lblNoteJournalNo.Size = New System.Drawing.Size(12, 13)
        Me.lblNoteJournalNo.TabIndex = 8
        Me.lblNoteJournalNo.Text = "*"
        '
        'lbOCINo
        '
        Me.lbOCINo.AutoSize = True
        Me.lbOCINo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOCINo.Location = New System.Drawing.Point(31, 105)
        Me.lbOCINo.Name = "lbOCINo"
        Me.lbOCINo.Size = New System.Drawing.Size(90, 15)
        Me.lbOCINo.TabIndex = 9
        Me.lbOCINo.Text = "OCI Journal No"
        '
        'cboPercentageOfShareholding
        '
        Me.cboPercentageOfShareholding.AddFormDescription = "Entity"
        Me.cboPercentageOfShareholding.AddFormName = "M_Entity"
        Me.cboPercentageOfShareholding.AllowTextValidating = True
        Me.cboPercentageOfShareholding.assemblyName = "ObreRix"
        Me.cboPercentageOfShareholding.BackColor = System.Drawing.Color.Transparent
        Me.cboPercentageOfShareholding.ConnectionString = Nothing
        Me.cboPercentageOfShareholding.DataType = 0
        Me.cboPercentageOfShareholding.DecimalPoint = 0
        Me.cboPercentageOfShareholding.IncludeField = Nothing
        Me.cboPercentageOfShareholding.IncludeID = False
        Me.cboPercentageOfShareholding.Location = New System.Drawing.Point(687, 51)
        Me.cboPercentageOfShareholding.LookupDataBinding = Nothing
        Me.cboPercentageOfShareholding.MaxLength = Nothing
        Me.cboPercentageOfShareholding.Name = "cboPercentageOfShareholding"
        Me.cboPercentageOfShareholding.OrderBy = Nothing
        Me.cboPercentageOfShareholding.QuerryType = 0
        Me.cboPercentageOfShareholding.ReturnValue = Nothing
        Me.cboPercentageOfShareholding.RowsPerPage = 0
        Me.cboPercentageOfShareholding.SetQuerry = Nothing
        Me.cboPercentageOfShareholding.Size = New System.Drawing.Size(260, 21)
        Me.cboPercentageOfShareholding.StarRankingField = Nothing
        Me.cboPercentageOfShareholding.TabIndex = 14
        Me.cboPercentageOfShareholding.WhereClause = Nothing
        '
        'lblPercentageOfShareholding
        '
        Me.lblPercentageOfShareholding.AutoSize = True
        Me.lblPercentageOfShareholding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentageOfShareholding.Location = New System.Drawing.Point(529, 53)
        Me.lblPercentageOfShareholding.Name = "lblPercentageOfShareholding"
        Me.lblPercentageOfShareholding.Size = New System.Drawing.Size(152, 15)
        Me.lblPercentageOfShareholding.TabIndex = 13
        Me.lblPercentageOfShareholding.Text = "Noncontrolling Interest (%)"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = 0
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(687, 77)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = 1
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(260, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 16
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(529, 79)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 15
        Me.lblPeriod.Text = "Period"
        '
        'txtTotalLocalSubGroupMI
        '
        Me.txtTotalLocalSubGroupMI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalLocalSubGroupMI.Enabled = False
        Me.txtTotalLocalSubGroupMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalLocalSubGroupMI.Location = New System.Drawing.Point(607, 504)
        Me.txtTotalLocalSubGroupMI.Name = "txtTotalLocalSubGroupMI"
        Me.txtTotalLocalSubGroupMI.Size = New System.Drawing.Size(113, 21)
        Me.txtTotalLocalSubGroupMI.TabIndex = 41
        Me.txtTotalLocalSubGroupMI.TabStop = False
        Me.txtTotalLocalSubGroupMI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalLocalTax
        '
        Me.txtTotalLocalTax.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalLocalTax.Enabled = False
        Me.txtTotalLocalTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalLocalTax.Location = New System.Drawing.Point(490, 504)
        Me.txtTotalLocalTax.Name = "txtTotalLocalTax"
        Me.txtTotalLocalTax.Size = New System.Drawing.Size(99, 21)
        Me.txtTotalLocalTax.TabIndex = 40
        Me.txtTotalLocalTax.TabStop = False
        Me.txtTotalLocalTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalMI
        '
        Me.txtTotalMI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalMI.Enabled = False
        Me.txtTotalMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalMI.Location = New System.Drawing.Point(852, 461)
        Me.txtTotalMI.Name = "txtTotalMI"
        Me.txtTotalMI.Size = New System.Drawing.Size(109, 21)
        Me.txtTotalMI.TabIndex = 35
        Me.txtTotalMI.TabStop = False
        Me.txtTotalMI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalForexSubGroupMI
        '
        Me.txtTotalForexSubGroupMI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalForexSubGroupMI.Enabled = False
        Me.txtTotalForexSubGroupMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalForexSubGroupMI.Location = New System.Drawing.Point(607, 461)
        Me.txtTotalForexSubGroupMI.Name = "txtTotalForexSubGroupMI"
        Me.txtTotalForexSubGroupMI.Size = New System.Drawing.Size(113, 21)
        Me.txtTotalForexSubGroupMI.TabIndex = 34
        Me.txtTotalForexSubGroupMI.TabStop = False
        Me.txtTotalForexSubGroupMI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalForexTax
        '
        Me.txtTotalForexTax.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalForexTax.Enabled = False
        Me.txtTotalForexTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalForexTax.Location = New System.Drawing.Point(488, 461)
        Me.txtTotalForexTax.Name = "txtTotalForexTax"
        Me.txtTotalForexTax.Size = New System.Drawing.Size(99, 21)
        Me.txtTotalForexTax.TabIndex = 33
        Me.txtTotalForexTax.TabStop = False
        Me.txtTotalForexTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalLocal
        '
        Me.txtTotalLocal.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalLocal.Enabled = False
        Me.txtTotalLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalLocal.Location = New System.Drawing.Point(357, 503)
        Me.txtTotalLocal.Name = "txtTotalLocal"
        Me.txtTotalLocal.Size = New System.Drawing.Size(115, 21)
        Me.txtTotalLocal.TabIndex = 39
        Me.txtTotalLocal.TabStop = False
        Me.txtTotalLocal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalForex
        '
        Me.txtTotalForex.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalForex.Enabled = False
        Me.txtTotalForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalForex.Location = New System.Drawing.Point(356, 461)
        Me.txtTotalForex.Name = "txtTotalForex"
        Me.txtTotalForex.Size = New System.Drawing.Size(115, 21)
        Me.txtTotalForex.TabIndex = 32
        Me.txtTotalForex.TabStop = False
        Me.txtTotalForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAmount
        '
        Me.lblAmount.AutoSize = True
        Me.lblAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmount.Location = New System.Drawing.Point(355, 443)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(79, 15)
        Me.lblAmount.TabIndex = 26
        Me.lblAmount.Text = "Total Amount"
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(72, 461)
        Me.txtRemarks.MaxLength = 500
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(274, 64)
        Me.txtRemarks.TabIndex = 31
        Me.txtRemarks.Tag = "Remarks"
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(13, 460)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 30
        Me.lblRemarks.Text = "Remarks"
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurCode.Enabled = False
        Me.txtCurCode.Location = New System.Drawing.Point(291, 140)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.ReadOnly = True
        Me.txtCurCode.Size = New System.Drawing.Size(55, 20)
        Me.txtCurCode.TabIndex = 11
        Me.txtCurCode.TabStop = False
        Me.txtCurCode.Visible = False
        '
        'lblCurrency
        '
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.Location = New System.Drawing.Point(529, 131)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(81, 13)
        Me.lblCurrency.TabIndex = 19
        Me.lblCurrency.Text = "Exchange Rate"
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = 13
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(687, 128)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(260, 21)
        Me.txtCurRate.TabIndex = 20
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurDesc.Enabled = False
        Me.txtCurDesc.Location = New System.Drawing.Point(365, 140)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.ReadOnly = True
        Me.txtCurDesc.Size = New System.Drawing.Size(115, 20)
        Me.txtCurDesc.TabIndex = 12
        Me.txtCurDesc.TabStop = False
        Me.txtCurDesc.Visible = False
        '
        'chkAllowOverwrite
        '
        Me.chkAllowOverwrite.AutoSize = True
        Me.chkAllowOverwrite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowOverwrite.Location = New System.Drawing.Point(835, 153)
        Me.chkAllowOverwrite.Name = "chkAllowOverwrite"
        Me.chkAllowOverwrite.Size = New System.Drawing.Size(109, 19)
        Me.chkAllowOverwrite.TabIndex = 22
        Me.chkAllowOverwrite.TabStop = False
        Me.chkAllowOverwrite.Text = "Allow Overwrite"
        Me.chkAllowOverwrite.UseVisualStyleBackColor = True
        '
        'lblTax
        '
        Me.lblTax.AutoSize = True
        Me.lblTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTax.Location = New System.Drawing.Point(487, 444)
        Me.lblTax.Name = "lblTax"
        Me.lblTax.Size = New System.Drawing.Size(111, 15)
        Me.lblTax.TabIndex = 27
        Me.lblTax.Text = "Total  Tax (Inc)/Exp"
        '
        'lblSubGroupMI
        '
        Me.lblSubGroupMI.AutoSize = True
        Me.lblSubGroupMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubGroupMI.Location = New System.Drawing.Point(604, 444)
        Me.lblSubGroupMI.Name = "lblSubGroupMI"
        Me.lblSubGroupMI.Size = New System.Drawing.Size(222, 15)
        Me.lblSubGroupMI.TabIndex = 28
        Me.lblSubGroupMI.Text = "Total Sub Group Noncontrolling Interest"
        '
        'lblMI
        '
        Me.lblMI.AutoSize = True
        Me.lblMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMI.Location = New System.Drawing.Point(849, 443)
        Me.lblMI.Name = "lblMI"
        Me.lblMI.Size = New System.Drawing.Size(57, 15)
        Me.lblMI.TabIndex = 29
        Me.lblMI.Text = "Total NCI"
        '
        'lblLocalAmt
        '
        Me.lblLocalAmt.AutoSize = True
        Me.lblLocalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalAmt.Location = New System.Drawing.Point(354, 485)
        Me.lblLocalAmt.Name = "lblLocalAmt"
        Me.lblLocalAmt.Size = New System.Drawing.Size(112, 15)
        Me.lblLocalAmt.TabIndex = 36
        Me.lblLocalAmt.Text = "Total Local Amount"
        '
        'lblLocalTax
        '
        Me.lblLocalTax.AutoSize = True
        Me.lblLocalTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalTax.Location = New System.Drawing.Point(486, 485)
        Me.lblLocalTax.Name = "lblLocalTax"
        Me.lblLocalTax.Size = New System.Drawing.Size(90, 15)
        Me.lblLocalTax.TabIndex = 37
        Me.lblLocalTax.Text = "Total Local Tax"
        '
        'lblLocalSubGrpMI
        '
        Me.lblLocalSubGrpMI.AutoSize = True
        Me.lblLocalSubGrpMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalSubGrpMI.Location = New System.Drawing.Point(604, 485)
        Me.lblLocalSubGrpMI.Name = "lblLocalSubGrpMI"
        Me.lblLocalSubGrpMI.Size = New System.Drawing.Size(255, 15)
        Me.lblLocalSubGrpMI.TabIndex = 38
        Me.lblLocalSubGrpMI.Text = "Total Local Sub Group Noncontrolling Interest"
        '
        'chkAllowUpdate
        '
        Me.chkAllowUpdate.AutoSize = True
        Me.chkAllowUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowUpdate.Location = New System.Drawing.Point(696, 153)
        Me.chkAllowUpdate.Name = "chkAllowUpdate"
        Me.chkAllowUpdate.Size = New System.Drawing.Size(98, 19)
        Me.chkAllowUpdate.TabIndex = 21
        Me.chkAllowUpdate.TabStop = False
        Me.chkAllowUpdate.Text = "Allow Update"
        Me.chkAllowUpdate.UseVisualStyleBackColor = True
        '
        'Trx_OthersComprehensiveIcome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(982, 560)
        Me.Name = "Trx_OthersComprehensiveIcome"
        Me.Text = "Others Comprehensive Income Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblOCILine As System.Windows.Forms.Label
    Public WithEvents lblOthersComprehensiveIncome As System.Windows.Forms.Label
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents chkIsGroup As System.Windows.Forms.CheckBox
    Public WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Public WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Public WithEvents lblGroup As System.Windows.Forms.Label
    Public WithEvents txtOCINo As DrateTix.FMerge_TextBox
    Public WithEvents lblNoteJournalNo As System.Windows.Forms.Label
    Public WithEvents lbOCINo As System.Windows.Forms.Label
    Public WithEvents lblPercentageOfShareholding As System.Windows.Forms.Label
    Public WithEvents cboPercentageOfShareholding As DrateTix.FMerge_LookUp
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Public WithEvents txtTotalLocalSubGroupMI As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalLocalTax As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalMI As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalForexSubGroupMI As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalForexTax As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalLocal As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalForex As DrateTix.FMerge_TextBox
    Public WithEvents lblAmount As System.Windows.Forms.Label
    Public WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Public WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Public WithEvents lblCurrency As System.Windows.Forms.Label
    Public WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Public WithEvents chkAllowOverwrite As System.Windows.Forms.CheckBox
    Public WithEvents lblMI As System.Windows.Forms.Label
    Public WithEvents lblSubGroupMI As System.Windows.Forms.Label
    Public WithEvents lblTax As System.Windows.Forms.Label
    Public WithEvents lblLocalAmt As System.Windows.Forms.Label
    Public WithEvents lblLocalTax As System.Windows.Forms.Label
    Public WithEvents lblLocalSubGrpMI As System.Windows.Forms.Label
    Public WithEvents chkAllowUpdate As System.Windows.Forms.CheckBox
End Class
