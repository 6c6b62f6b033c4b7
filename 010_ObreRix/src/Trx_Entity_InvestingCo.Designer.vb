<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Entity_InvestingCo
    Inherits bsForm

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
        Me.txtNoofShare = New DrateTix.FMerge_NumberBox()
        Me.txtTotalShare = New DrateTix.FMerge_NumberBox()
        Me.lblNoofShare = New System.Windows.Forms.Label()
        Me.lblTotalShare = New System.Windows.Forms.Label()
        Me.lblEntityGroup = New System.Windows.Forms.Label()
        Me.dtpTrxDate = New System.Windows.Forms.DateTimePicker()
        Me.lblTrxDate = New System.Windows.Forms.Label()
        Me.lblEntityPercentage = New System.Windows.Forms.Label()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp()
        Me.lblInvestingCo = New System.Windows.Forms.Label()
        Me.lblInvestingCompany = New System.Windows.Forms.Label()
        Me.lblInvestingCompanyName = New System.Windows.Forms.Label()
        Me.cboInvestingCompanyName = New DrateTix.FMerge_LookUp()
        Me.lblEntitCost = New System.Windows.Forms.Label()
        Me.lblEntityAssociateCost = New System.Windows.Forms.Label()
        Me.txtEntityAssociateCost = New DrateTix.FMerge_NumberBox()
        Me.lblEntityGroupLine = New System.Windows.Forms.Label()
        Me.lblInvestingCompanyLine = New System.Windows.Forms.Label()
        Me.lblEntitCostLine = New System.Windows.Forms.Label()
        Me.lblEntityPercentageLine = New System.Windows.Forms.Label()
        Me.lblPeriodLine = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblExchnageRate = New System.Windows.Forms.Label()
        Me.txtTotalInvestmentCost = New DrateTix.FMerge_NumberBox()
        Me.txtExchangeRate = New DrateTix.FMerge_NumberBox()
        Me.chkShareAllowZero = New System.Windows.Forms.CheckBox()
        Me.chkOCIAllowZero = New System.Windows.Forms.CheckBox()
        Me.dtpActualTrxDate = New System.Windows.Forms.DateTimePicker()
        Me.lblActualTrxDate = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(724, 511)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(716, 485)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(716, 485)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.dtpActualTrxDate)
        Me.bpnlTabPage.Controls.Add(Me.lblActualTrxDate)
        Me.bpnlTabPage.Controls.Add(Me.chkOCIAllowZero)
        Me.bpnlTabPage.Controls.Add(Me.chkShareAllowZero)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCompanyName)
        Me.bpnlTabPage.Controls.Add(Me.Label28)
        Me.bpnlTabPage.Controls.Add(Me.lblExchnageRate)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalInvestmentCost)
        Me.bpnlTabPage.Controls.Add(Me.txtExchangeRate)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriodLine)
        Me.bpnlTabPage.Controls.Add(Me.txtEntityAssociateCost)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityAssociateCost)
        Me.bpnlTabPage.Controls.Add(Me.lblEntitCost)
        Me.bpnlTabPage.Controls.Add(Me.lblInvestingCompanyName)
        Me.bpnlTabPage.Controls.Add(Me.lblEntitCostLine)
        Me.bpnlTabPage.Controls.Add(Me.lblInvestingCompany)
        Me.bpnlTabPage.Controls.Add(Me.txtNoofShare)
        Me.bpnlTabPage.Controls.Add(Me.lblInvestingCompanyLine)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalShare)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblNoofShare)
        Me.bpnlTabPage.Controls.Add(Me.lblTotalShare)
        Me.bpnlTabPage.Controls.Add(Me.lblInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityGroup)
        Me.bpnlTabPage.Controls.Add(Me.dtpTrxDate)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityGroupLine)
        Me.bpnlTabPage.Controls.Add(Me.lblTrxDate)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityPercentage)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityPercentageLine)
        Me.bpnlTabPage.Size = New System.Drawing.Size(710, 479)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityPercentageLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityPercentage, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTrxDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityGroupLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpTrxDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotalShare, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoofShare, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalShare, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblInvestingCompanyLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtNoofShare, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblInvestingCompany, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntitCostLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblInvestingCompanyName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntitCost, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityAssociateCost, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtEntityAssociateCost, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriodLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtExchangeRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalInvestmentCost, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblExchnageRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label28, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCompanyName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShareAllowZero, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkOCIAllowZero, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblActualTrxDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpActualTrxDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(710, 25)
        Me.tlbBsForm.TabIndex = 34
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(724, 511)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Transaction"
        Me.dgvSummary.AddFormName = "Transaction"
        Me.dgvSummary.DGVTitle = "Investment Shareholding History"
        Me.dgvSummary.Size = New System.Drawing.Size(710, 479)
        '
        'txtNoofShare
        '
        Me.txtNoofShare.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtNoofShare.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtNoofShare.DecimalPoint = 0
        Me.txtNoofShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoofShare.Location = New System.Drawing.Point(330, 319)
        Me.txtNoofShare.Name = "txtNoofShare"
        Me.txtNoofShare.Size = New System.Drawing.Size(200, 21)
        Me.txtNoofShare.TabIndex = 23
        Me.txtNoofShare.Tag = "NoOfSharePurchased"
        Me.txtNoofShare.Text = "0"
        Me.txtNoofShare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalShare
        '
        Me.txtTotalShare.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalShare.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtTotalShare.DecimalPoint = 0
        Me.txtTotalShare.Enabled = False
        Me.txtTotalShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalShare.Location = New System.Drawing.Point(330, 288)
        Me.txtTotalShare.Name = "txtTotalShare"
        Me.txtTotalShare.Size = New System.Drawing.Size(200, 21)
        Me.txtTotalShare.TabIndex = 21
        Me.txtTotalShare.Tag = "EntityTotalShared"
        Me.txtTotalShare.Text = "0"
        Me.txtTotalShare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNoofShare
        '
        Me.lblNoofShare.AutoSize = True
        Me.lblNoofShare.BackColor = System.Drawing.Color.Transparent
        Me.lblNoofShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoofShare.Location = New System.Drawing.Point(26, 322)
        Me.lblNoofShare.Name = "lblNoofShare"
        Me.lblNoofShare.Size = New System.Drawing.Size(221, 15)
        Me.lblNoofShare.TabIndex = 22
        Me.lblNoofShare.Text = "Number of Shares Acquired/(Disposed)"
        '
        'lblTotalShare
        '
        Me.lblTotalShare.AutoSize = True
        Me.lblTotalShare.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalShare.Location = New System.Drawing.Point(26, 291)
        Me.lblTotalShare.Name = "lblTotalShare"
        Me.lblTotalShare.Size = New System.Drawing.Size(115, 15)
        Me.lblTotalShare.TabIndex = 20
        Me.lblTotalShare.Text = "Total Shares Issued"
        '
        'lblEntityGroup
        '
        Me.lblEntityGroup.AutoSize = True
        Me.lblEntityGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityGroup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityGroup.Location = New System.Drawing.Point(15, 32)
        Me.lblEntityGroup.Name = "lblEntityGroup"
        Me.lblEntityGroup.Size = New System.Drawing.Size(42, 15)
        Me.lblEntityGroup.TabIndex = 1
        Me.lblEntityGroup.Text = "Entity"
        '
        'dtpTrxDate
        '
        Me.dtpTrxDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpTrxDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTrxDate.Location = New System.Drawing.Point(330, 203)
        Me.dtpTrxDate.Name = "dtpTrxDate"
        Me.dtpTrxDate.Size = New System.Drawing.Size(200, 20)
        Me.dtpTrxDate.TabIndex = 14
        '
        'lblTrxDate
        '
        Me.lblTrxDate.AutoSize = True
        Me.lblTrxDate.BackColor = System.Drawing.Color.Transparent
        Me.lblTrxDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTrxDate.Location = New System.Drawing.Point(25, 208)
        Me.lblTrxDate.Name = "lblTrxDate"
        Me.lblTrxDate.Size = New System.Drawing.Size(100, 15)
        Me.lblTrxDate.TabIndex = 13
        Me.lblTrxDate.Text = "Transaction Date"
        '
        'lblEntityPercentage
        '
        Me.lblEntityPercentage.AutoSize = True
        Me.lblEntityPercentage.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityPercentage.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityPercentage.Location = New System.Drawing.Point(15, 266)
        Me.lblEntityPercentage.Name = "lblEntityPercentage"
        Me.lblEntityPercentage.Size = New System.Drawing.Size(93, 15)
        Me.lblEntityPercentage.TabIndex = 18
        Me.lblEntityPercentage.Text = "Shareholding"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblPeriod.Location = New System.Drawing.Point(15, 181)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(126, 15)
        Me.lblPeriod.TabIndex = 11
        Me.lblPeriod.Text = "Date of Investment"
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
        Me.cboEntity.Location = New System.Drawing.Point(330, 53)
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
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(28, 53)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
        '
        'cboInvestingCo
        '
        Me.cboInvestingCo.AddFormDescription = Nothing
        Me.cboInvestingCo.AddFormName = Nothing
        Me.cboInvestingCo.AllowTextValidating = True
        Me.cboInvestingCo.assemblyName = Nothing
        Me.cboInvestingCo.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestingCo.ConnectionString = Nothing
        Me.cboInvestingCo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestingCo.DecimalPoint = 0
        Me.cboInvestingCo.Enabled = False
        Me.cboInvestingCo.IncludeField = Nothing
        Me.cboInvestingCo.IncludeID = False
        Me.cboInvestingCo.Location = New System.Drawing.Point(330, 80)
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
        Me.cboInvestingCo.TabIndex = 6
        Me.cboInvestingCo.WhereClause = Nothing
        '
        'lblInvestingCo
        '
        Me.lblInvestingCo.AutoSize = True
        Me.lblInvestingCo.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestingCo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInvestingCo.Location = New System.Drawing.Point(28, 80)
        Me.lblInvestingCo.Name = "lblInvestingCo"
        Me.lblInvestingCo.Size = New System.Drawing.Size(167, 15)
        Me.lblInvestingCo.TabIndex = 5
        Me.lblInvestingCo.Text = "Immediate Holding Company"
        '
        'lblInvestingCompany
        '
        Me.lblInvestingCompany.AutoSize = True
        Me.lblInvestingCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestingCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInvestingCompany.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblInvestingCompany.Location = New System.Drawing.Point(15, 114)
        Me.lblInvestingCompany.Name = "lblInvestingCompany"
        Me.lblInvestingCompany.Size = New System.Drawing.Size(127, 15)
        Me.lblInvestingCompany.TabIndex = 7
        Me.lblInvestingCompany.Text = "Investing Company"
        '
        'lblInvestingCompanyName
        '
        Me.lblInvestingCompanyName.AutoSize = True
        Me.lblInvestingCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestingCompanyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestingCompanyName.Location = New System.Drawing.Point(26, 143)
        Me.lblInvestingCompanyName.Name = "lblInvestingCompanyName"
        Me.lblInvestingCompanyName.Size = New System.Drawing.Size(110, 15)
        Me.lblInvestingCompanyName.TabIndex = 9
        Me.lblInvestingCompanyName.Text = "Investing Company"
        '
        'cboInvestingCompanyName
        '
        Me.cboInvestingCompanyName.AddFormDescription = Nothing
        Me.cboInvestingCompanyName.AddFormName = "M_Entity"
        Me.cboInvestingCompanyName.AllowTextValidating = True
        Me.cboInvestingCompanyName.assemblyName = "ObreRix"
        Me.cboInvestingCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestingCompanyName.ConnectionString = Nothing
        Me.cboInvestingCompanyName.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestingCompanyName.DecimalPoint = 0
        Me.cboInvestingCompanyName.IncludeField = Nothing
        Me.cboInvestingCompanyName.IncludeID = False
        Me.cboInvestingCompanyName.Location = New System.Drawing.Point(330, 143)
        Me.cboInvestingCompanyName.LookupDataBinding = Nothing
        Me.cboInvestingCompanyName.MaxLength = Nothing
        Me.cboInvestingCompanyName.Name = "cboInvestingCompanyName"
        Me.cboInvestingCompanyName.OrderBy = Nothing
        Me.cboInvestingCompanyName.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestingCompanyName.ReturnValue = Nothing
        Me.cboInvestingCompanyName.RowsPerPage = 0
        Me.cboInvestingCompanyName.SetQuerry = Nothing
        Me.cboInvestingCompanyName.Size = New System.Drawing.Size(280, 21)
        Me.cboInvestingCompanyName.StarRankingField = Nothing
        Me.cboInvestingCompanyName.TabIndex = 10
        Me.cboInvestingCompanyName.WhereClause = Nothing
        '
        'lblEntitCost
        '
        Me.lblEntitCost.AutoSize = True
        Me.lblEntitCost.BackColor = System.Drawing.Color.Transparent
        Me.lblEntitCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntitCost.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntitCost.Location = New System.Drawing.Point(15, 359)
        Me.lblEntitCost.Name = "lblEntitCost"
        Me.lblEntitCost.Size = New System.Drawing.Size(112, 15)
        Me.lblEntitCost.TabIndex = 25
        Me.lblEntitCost.Text = "Investment Cost "
        '
        'lblEntityAssociateCost
        '
        Me.lblEntityAssociateCost.AutoSize = True
        Me.lblEntityAssociateCost.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityAssociateCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityAssociateCost.Location = New System.Drawing.Point(26, 390)
        Me.lblEntityAssociateCost.Name = "lblEntityAssociateCost"
        Me.lblEntityAssociateCost.Size = New System.Drawing.Size(268, 15)
        Me.lblEntityAssociateCost.TabIndex = 27
        Me.lblEntityAssociateCost.Text = "Investment Cost of Shares Acquired / (Disposed)"
        '
        'txtEntityAssociateCost
        '
        Me.txtEntityAssociateCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtEntityAssociateCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtEntityAssociateCost.DecimalPoint = 0
        Me.txtEntityAssociateCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEntityAssociateCost.Location = New System.Drawing.Point(330, 387)
        Me.txtEntityAssociateCost.Name = "txtEntityAssociateCost"
        Me.txtEntityAssociateCost.Size = New System.Drawing.Size(200, 21)
        Me.txtEntityAssociateCost.TabIndex = 28
        Me.txtEntityAssociateCost.Tag = "EntityAssociateCost"
        Me.txtEntityAssociateCost.Text = "0"
        Me.txtEntityAssociateCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEntityGroupLine
        '
        Me.lblEntityGroupLine.AutoSize = True
        Me.lblEntityGroupLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityGroupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityGroupLine.Location = New System.Drawing.Point(129, 32)
        Me.lblEntityGroupLine.Name = "lblEntityGroupLine"
        Me.lblEntityGroupLine.Size = New System.Drawing.Size(565, 13)
        Me.lblEntityGroupLine.TabIndex = 2
        Me.lblEntityGroupLine.Text = "________________________________________________________________________________" & _
            "_____________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblInvestingCompanyLine
        '
        Me.lblInvestingCompanyLine.AutoSize = True
        Me.lblInvestingCompanyLine.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestingCompanyLine.ForeColor = System.Drawing.Color.Gray
        Me.lblInvestingCompanyLine.Location = New System.Drawing.Point(153, 116)
        Me.lblInvestingCompanyLine.Name = "lblInvestingCompanyLine"
        Me.lblInvestingCompanyLine.Size = New System.Drawing.Size(541, 13)
        Me.lblInvestingCompanyLine.TabIndex = 8
        Me.lblInvestingCompanyLine.Text = "________________________________________________________________________________" & _
            "_________"
        '
        'lblEntitCostLine
        '
        Me.lblEntitCostLine.AutoSize = True
        Me.lblEntitCostLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEntitCostLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntitCostLine.Location = New System.Drawing.Point(147, 361)
        Me.lblEntitCostLine.Name = "lblEntitCostLine"
        Me.lblEntitCostLine.Size = New System.Drawing.Size(547, 13)
        Me.lblEntitCostLine.TabIndex = 26
        Me.lblEntitCostLine.Text = "________________________________________________________________________________" & _
            "__________"
        '
        'lblEntityPercentageLine
        '
        Me.lblEntityPercentageLine.AutoSize = True
        Me.lblEntityPercentageLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityPercentageLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityPercentageLine.Location = New System.Drawing.Point(153, 266)
        Me.lblEntityPercentageLine.Name = "lblEntityPercentageLine"
        Me.lblEntityPercentageLine.Size = New System.Drawing.Size(541, 13)
        Me.lblEntityPercentageLine.TabIndex = 19
        Me.lblEntityPercentageLine.Text = "________________________________________________________________________________" & _
            "_________"
        '
        'lblPeriodLine
        '
        Me.lblPeriodLine.AutoSize = True
        Me.lblPeriodLine.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriodLine.ForeColor = System.Drawing.Color.Gray
        Me.lblPeriodLine.Location = New System.Drawing.Point(153, 183)
        Me.lblPeriodLine.Name = "lblPeriodLine"
        Me.lblPeriodLine.Size = New System.Drawing.Size(541, 13)
        Me.lblPeriodLine.TabIndex = 12
        Me.lblPeriodLine.Text = "________________________________________________________________________________" & _
            "_________"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(26, 446)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(301, 15)
        Me.Label28.TabIndex = 32
        Me.Label28.Text = "Local Investment Cost of Shares Acquired / (Disposed)"
        '
        'lblExchnageRate
        '
        Me.lblExchnageRate.AutoSize = True
        Me.lblExchnageRate.BackColor = System.Drawing.Color.Transparent
        Me.lblExchnageRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExchnageRate.Location = New System.Drawing.Point(26, 417)
        Me.lblExchnageRate.Name = "lblExchnageRate"
        Me.lblExchnageRate.Size = New System.Drawing.Size(91, 15)
        Me.lblExchnageRate.TabIndex = 30
        Me.lblExchnageRate.Text = "Exchange Rate"
        '
        'txtTotalInvestmentCost
        '
        Me.txtTotalInvestmentCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalInvestmentCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtTotalInvestmentCost.DecimalPoint = 0
        Me.txtTotalInvestmentCost.Enabled = False
        Me.txtTotalInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalInvestmentCost.Location = New System.Drawing.Point(330, 443)
        Me.txtTotalInvestmentCost.Name = "txtTotalInvestmentCost"
        Me.txtTotalInvestmentCost.Size = New System.Drawing.Size(200, 21)
        Me.txtTotalInvestmentCost.TabIndex = 33
        Me.txtTotalInvestmentCost.Tag = ""
        Me.txtTotalInvestmentCost.Text = "0"
        Me.txtTotalInvestmentCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtExchangeRate
        '
        Me.txtExchangeRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtExchangeRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtExchangeRate.DecimalPoint = 13
        Me.txtExchangeRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExchangeRate.Location = New System.Drawing.Point(330, 414)
        Me.txtExchangeRate.Name = "txtExchangeRate"
        Me.txtExchangeRate.Size = New System.Drawing.Size(200, 21)
        Me.txtExchangeRate.TabIndex = 31
        Me.txtExchangeRate.Tag = ""
        Me.txtExchangeRate.Text = "0"
        Me.txtExchangeRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkShareAllowZero
        '
        Me.chkShareAllowZero.AutoSize = True
        Me.chkShareAllowZero.Location = New System.Drawing.Point(554, 322)
        Me.chkShareAllowZero.Name = "chkShareAllowZero"
        Me.chkShareAllowZero.Size = New System.Drawing.Size(76, 17)
        Me.chkShareAllowZero.TabIndex = 24
        Me.chkShareAllowZero.Text = "Allow Zero"
        Me.chkShareAllowZero.UseVisualStyleBackColor = True
        '
        'chkOCIAllowZero
        '
        Me.chkOCIAllowZero.AutoSize = True
        Me.chkOCIAllowZero.Location = New System.Drawing.Point(554, 390)
        Me.chkOCIAllowZero.Name = "chkOCIAllowZero"
        Me.chkOCIAllowZero.Size = New System.Drawing.Size(76, 17)
        Me.chkOCIAllowZero.TabIndex = 29
        Me.chkOCIAllowZero.Text = "Allow Zero"
        Me.chkOCIAllowZero.UseVisualStyleBackColor = True
        '
        'dtpActualTrxDate
        '
        Me.dtpActualTrxDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpActualTrxDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpActualTrxDate.Location = New System.Drawing.Point(330, 229)
        Me.dtpActualTrxDate.Name = "dtpActualTrxDate"
        Me.dtpActualTrxDate.Size = New System.Drawing.Size(200, 20)
        Me.dtpActualTrxDate.TabIndex = 16
        '
        'lblActualTrxDate
        '
        Me.lblActualTrxDate.AutoSize = True
        Me.lblActualTrxDate.BackColor = System.Drawing.Color.Transparent
        Me.lblActualTrxDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblActualTrxDate.Location = New System.Drawing.Point(25, 234)
        Me.lblActualTrxDate.Name = "lblActualTrxDate"
        Me.lblActualTrxDate.Size = New System.Drawing.Size(136, 15)
        Me.lblActualTrxDate.TabIndex = 15
        Me.lblActualTrxDate.Text = "Actual Transaction Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(545, 231)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 15)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "(For Reference Only)"
        '
        'Trx_Entity_InvestingCo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(724, 511)
        Me.Name = "Trx_Entity_InvestingCo"
        Me.Text = "Entity Transaction - Investing Company"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtNoofShare As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalShare As DrateTix.FMerge_NumberBox
    Friend WithEvents lblNoofShare As System.Windows.Forms.Label
    Friend WithEvents lblTotalShare As System.Windows.Forms.Label
    Friend WithEvents lblEntityGroup As System.Windows.Forms.Label
    Friend WithEvents dtpTrxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTrxDate As System.Windows.Forms.Label
    Friend WithEvents lblEntityPercentage As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblInvestingCo As System.Windows.Forms.Label
    Friend WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Friend WithEvents lblInvestingCompany As System.Windows.Forms.Label
    Friend WithEvents cboInvestingCompanyName As DrateTix.FMerge_LookUp
    Friend WithEvents lblInvestingCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblEntityAssociateCost As System.Windows.Forms.Label
    Friend WithEvents lblEntitCost As System.Windows.Forms.Label
    Friend WithEvents txtEntityAssociateCost As DrateTix.FMerge_NumberBox
    Friend WithEvents lblEntitCostLine As System.Windows.Forms.Label
    Friend WithEvents lblInvestingCompanyLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityGroupLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityPercentageLine As System.Windows.Forms.Label
    Friend WithEvents lblPeriodLine As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents lblExchnageRate As System.Windows.Forms.Label
    Friend WithEvents txtTotalInvestmentCost As DrateTix.FMerge_NumberBox
    Friend WithEvents txtExchangeRate As DrateTix.FMerge_NumberBox
    Friend WithEvents chkOCIAllowZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkShareAllowZero As System.Windows.Forms.CheckBox
    Friend WithEvents dtpActualTrxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblActualTrxDate As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
