<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_GroupProfile
    Inherits DrateTix.bsFormSingle

    'Form overrides dispose to clean up the component list.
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
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetail = New System.Windows.Forms.Label
        Me.lblCompanyLine = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.txtGroupName = New DrateTix.FMerge_TextBox
        Me.lblGroupName = New System.Windows.Forms.Label
        Me.cboExchang = New DrateTix.FMerge_LookUp
        Me.tabpCashFlowSetting = New System.Windows.Forms.TabPage
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.rbtnPeriod = New System.Windows.Forms.RadioButton
        Me.rbtnQuarter = New System.Windows.Forms.RadioButton
        Me.rbtnYear = New System.Windows.Forms.RadioButton
        Me.tabpAccCodeInfo = New System.Windows.Forms.TabPage
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.lblIndustry = New System.Windows.Forms.Label
        Me.lblIndustrySeperator = New System.Windows.Forms.Label
        Me.lblOpeningTB = New System.Windows.Forms.Label
        Me.CboOpMisc = New DrateTix.FMerge_LookUp
        Me.cboRealised = New DrateTix.FMerge_LookUp
        Me.lblRealised = New System.Windows.Forms.Label
        Me.cboAcqCurProfitLossAcc = New DrateTix.FMerge_LookUp
        Me.lblAcqCurProfitLossAcc = New System.Windows.Forms.Label
        Me.cboExchange = New DrateTix.FMerge_LookUp
        Me.lblExchange = New System.Windows.Forms.Label
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.cboCurrency = New DrateTix.FMerge_LookUp
        Me.cboMiscAcc = New DrateTix.FMerge_LookUp
        Me.cboCurProfitLossAcc = New DrateTix.FMerge_LookUp
        Me.cboRetainEarningAcc = New DrateTix.FMerge_LookUp
        Me.lblCurProfitLossAcc = New System.Windows.Forms.Label
        Me.lblMiscAcc = New System.Windows.Forms.Label
        Me.lblRetainEarningAcc = New System.Windows.Forms.Label
        Me.TabpSegment = New System.Windows.Forms.TabPage
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.chkCustomerAssets = New System.Windows.Forms.CheckBox
        Me.chkCustomerLocation = New System.Windows.Forms.CheckBox
        Me.chkIndustries = New System.Windows.Forms.CheckBox
        Me.TabpContactInfo = New System.Windows.Forms.TabPage
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtFaxNo = New DrateTix.FMerge_TextBox
        Me.lblTelephoneNo = New System.Windows.Forms.Label
        Me.txtTelephoneNo = New DrateTix.FMerge_TextBox
        Me.lblFaxNo = New System.Windows.Forms.Label
        Me.txtAddress = New DrateTix.FMerge_TextBox
        Me.TabpPersonInCharge = New System.Windows.Forms.TabPage
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.lblAccountInCharge = New System.Windows.Forms.Label
        Me.txtFinancialController = New DrateTix.FMerge_TextBox
        Me.lblAccountExecutive = New System.Windows.Forms.Label
        Me.txtAccountExecutive = New DrateTix.FMerge_TextBox
        Me.lblFinancialController = New System.Windows.Forms.Label
        Me.txtAccountantInCharge = New DrateTix.FMerge_TextBox
        Me.TabDetails = New System.Windows.Forms.TabControl
        Me.tabpGeneralLedger = New System.Windows.Forms.TabPage
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.lblTaxAssociate = New System.Windows.Forms.Label
        Me.cboTaxAssociate = New DrateTix.FMerge_LookUp
        Me.lblPnLAssociate = New System.Windows.Forms.Label
        Me.cboAssociateCredit = New DrateTix.FMerge_LookUp
        Me.cboAsscociateDebit = New DrateTix.FMerge_LookUp
        Me.lblAssociate = New System.Windows.Forms.Label
        Me.tabpTransactionType = New System.Windows.Forms.TabPage
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.chkPostEquityMovement = New System.Windows.Forms.CheckBox
        Me.lblMovementEquity = New System.Windows.Forms.Label
        Me.lblMovementEquityLine = New System.Windows.Forms.Label
        Me.lblTransFrequency = New System.Windows.Forms.Label
        Me.lblTransFrequencyLine = New System.Windows.Forms.Label
        Me.rbtnTransPeriod = New System.Windows.Forms.RadioButton
        Me.rbtnTransQuarter = New System.Windows.Forms.RadioButton
        Me.rbtnTransYear = New System.Windows.Forms.RadioButton
        Me.txtMaxEntityAllow = New DrateTix.FMerge_NumberBox
        Me.txtAvailableEntity = New DrateTix.FMerge_NumberBox
        Me.lblMaxEntityAllow = New System.Windows.Forms.Label
        Me.lblAvailableEntity = New System.Windows.Forms.Label
        Me.txtEntityUsed = New DrateTix.FMerge_NumberBox
        Me.lblEntityUsed = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        Me.tabpCashFlowSetting.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.tabpAccCodeInfo.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.TabpSegment.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.TabpContactInfo.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.TabpPersonInCharge.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.TabDetails.SuspendLayout()
        Me.tabpGeneralLedger.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.tabpTransactionType.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblEntityUsed)
        Me.bpnlBsForm.Controls.Add(Me.txtEntityUsed)
        Me.bpnlBsForm.Controls.Add(Me.lblAvailableEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblMaxEntityAllow)
        Me.bpnlBsForm.Controls.Add(Me.txtAvailableEntity)
        Me.bpnlBsForm.Controls.Add(Me.txtMaxEntityAllow)
        Me.bpnlBsForm.Controls.Add(Me.lblDetailLine)
        Me.bpnlBsForm.Controls.Add(Me.lblDetail)
        Me.bpnlBsForm.Controls.Add(Me.lblCompany)
        Me.bpnlBsForm.Controls.Add(Me.lblCompanyLine)
        Me.bpnlBsForm.Controls.Add(Me.txtGroupName)
        Me.bpnlBsForm.Controls.Add(Me.TabDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblGroupName)
        Me.bpnlBsForm.Size = New System.Drawing.Size(728, 482)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroupName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.TabDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtGroupName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCompanyLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCompany, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtMaxEntityAllow, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtAvailableEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblMaxEntityAllow, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblAvailableEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtEntityUsed, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntityUsed, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCloseButton = False
        Me.tlbBsForm.ShowDeleteButton = True
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(728, 25)
        Me.tlbBsForm.TabIndex = 14
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.BackColor = System.Drawing.Color.Transparent
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(65, 172)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(649, 13)
        Me.lblDetailLine.TabIndex = 12
        Me.lblDetailLine.Text = "___________________________________________________________________________________________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.BackColor = System.Drawing.Color.Transparent
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(10, 172)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 11
        Me.lblDetail.Text = "Details"
        '
        'lblCompanyLine
        '
        Me.lblCompanyLine.AutoSize = True
        Me.lblCompanyLine.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCompanyLine.Location = New System.Drawing.Point(65, 33)
        Me.lblCompanyLine.Name = "lblCompanyLine"
        Me.lblCompanyLine.Size = New System.Drawing.Size(649, 13)
        Me.lblCompanyLine.TabIndex = 2
        Me.lblCompanyLine.Text = "___________________________________________________________________________________________________________"
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCompany.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCompany.Location = New System.Drawing.Point(10, 31)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(74, 15)
        Me.lblCompany.TabIndex = 1
        Me.lblCompany.Text = "Group File"
        '
        'txtGroupName
        '
        Me.txtGroupName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtGroupName.Location = New System.Drawing.Point(362, 61)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(350, 20)
        Me.txtGroupName.TabIndex = 4
        Me.txtGroupName.TabStop = False
        Me.txtGroupName.Tag = "GroupName"
        '
        'lblGroupName
        '
        Me.lblGroupName.AutoSize = True
        Me.lblGroupName.BackColor = System.Drawing.Color.Transparent
        Me.lblGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupName.Location = New System.Drawing.Point(20, 64)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Size = New System.Drawing.Size(101, 15)
        Me.lblGroupName.TabIndex = 3
        Me.lblGroupName.Text = "Group File Name"
        '
        'cboExchang
        '
        Me.cboExchang.AddFormDescription = Nothing
        Me.cboExchang.AddFormName = Nothing
        Me.cboExchang.AllowTextValidating = True
        Me.cboExchang.assemblyName = Nothing
        Me.cboExchang.BackColor = System.Drawing.Color.Transparent
        Me.cboExchang.ConnectionString = Nothing
        Me.cboExchang.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboExchang.DecimalPoint = 0
        Me.cboExchang.IncludeField = Nothing
        Me.cboExchang.IncludeID = False
        Me.cboExchang.Location = New System.Drawing.Point(168, 115)
        Me.cboExchang.LookupDataBinding = Nothing
        Me.cboExchang.MaxLength = Nothing
        Me.cboExchang.Name = "cboExchang"
        Me.cboExchang.OrderBy = Nothing
        Me.cboExchang.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboExchang.ReturnValue = Nothing
        Me.cboExchang.RowsPerPage = 0
        Me.cboExchang.SetQuerry = Nothing
        Me.cboExchang.Size = New System.Drawing.Size(299, 21)
        Me.cboExchang.StarRankingField = Nothing
        Me.cboExchang.TabIndex = 14
        Me.cboExchang.WhereClause = Nothing
        '
        'tabpCashFlowSetting
        '
        Me.tabpCashFlowSetting.Controls.Add(Me.BlendPanel5)
        Me.tabpCashFlowSetting.Location = New System.Drawing.Point(4, 22)
        Me.tabpCashFlowSetting.Name = "tabpCashFlowSetting"
        Me.tabpCashFlowSetting.Size = New System.Drawing.Size(702, 254)
        Me.tabpCashFlowSetting.TabIndex = 4
        Me.tabpCashFlowSetting.Text = "Cash Flow Setting"
        Me.tabpCashFlowSetting.UseVisualStyleBackColor = True
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.rbtnPeriod)
        Me.BlendPanel5.Controls.Add(Me.rbtnQuarter)
        Me.BlendPanel5.Controls.Add(Me.rbtnYear)
        Me.BlendPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel5.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(702, 254)
        Me.BlendPanel5.TabIndex = 0
        '
        'rbtnPeriod
        '
        Me.rbtnPeriod.AutoSize = True
        Me.rbtnPeriod.Location = New System.Drawing.Point(33, 117)
        Me.rbtnPeriod.Name = "rbtnPeriod"
        Me.rbtnPeriod.Size = New System.Drawing.Size(68, 17)
        Me.rbtnPeriod.TabIndex = 3
        Me.rbtnPeriod.TabStop = True
        Me.rbtnPeriod.Text = "by period"
        Me.rbtnPeriod.UseVisualStyleBackColor = True
        '
        'rbtnQuarter
        '
        Me.rbtnQuarter.AutoSize = True
        Me.rbtnQuarter.Location = New System.Drawing.Point(33, 76)
        Me.rbtnQuarter.Name = "rbtnQuarter"
        Me.rbtnQuarter.Size = New System.Drawing.Size(72, 17)
        Me.rbtnQuarter.TabIndex = 2
        Me.rbtnQuarter.TabStop = True
        Me.rbtnQuarter.Text = "by quarter"
        Me.rbtnQuarter.UseVisualStyleBackColor = True
        '
        'rbtnYear
        '
        Me.rbtnYear.AutoSize = True
        Me.rbtnYear.Location = New System.Drawing.Point(33, 35)
        Me.rbtnYear.Name = "rbtnYear"
        Me.rbtnYear.Size = New System.Drawing.Size(59, 17)
        Me.rbtnYear.TabIndex = 1
        Me.rbtnYear.TabStop = True
        Me.rbtnYear.Text = "by year"
        Me.rbtnYear.UseVisualStyleBackColor = True
        '
        'tabpAccCodeInfo
        '
        Me.tabpAccCodeInfo.Controls.Add(Me.BlendPanel4)
        Me.tabpAccCodeInfo.Location = New System.Drawing.Point(4, 22)
        Me.tabpAccCodeInfo.Name = "tabpAccCodeInfo"
        Me.tabpAccCodeInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpAccCodeInfo.Size = New System.Drawing.Size(702, 254)
        Me.tabpAccCodeInfo.TabIndex = 3
        Me.tabpAccCodeInfo.Text = "Accounts Code"
        Me.tabpAccCodeInfo.UseVisualStyleBackColor = True
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.lblIndustry)
        Me.BlendPanel4.Controls.Add(Me.lblIndustrySeperator)
        Me.BlendPanel4.Controls.Add(Me.lblOpeningTB)
        Me.BlendPanel4.Controls.Add(Me.CboOpMisc)
        Me.BlendPanel4.Controls.Add(Me.cboRealised)
        Me.BlendPanel4.Controls.Add(Me.lblRealised)
        Me.BlendPanel4.Controls.Add(Me.cboAcqCurProfitLossAcc)
        Me.BlendPanel4.Controls.Add(Me.lblAcqCurProfitLossAcc)
        Me.BlendPanel4.Controls.Add(Me.cboExchange)
        Me.BlendPanel4.Controls.Add(Me.lblExchange)
        Me.BlendPanel4.Controls.Add(Me.lblCurrency)
        Me.BlendPanel4.Controls.Add(Me.cboCurrency)
        Me.BlendPanel4.Controls.Add(Me.cboMiscAcc)
        Me.BlendPanel4.Controls.Add(Me.cboCurProfitLossAcc)
        Me.BlendPanel4.Controls.Add(Me.cboRetainEarningAcc)
        Me.BlendPanel4.Controls.Add(Me.lblCurProfitLossAcc)
        Me.BlendPanel4.Controls.Add(Me.lblMiscAcc)
        Me.BlendPanel4.Controls.Add(Me.lblRetainEarningAcc)
        Me.BlendPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel4.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(696, 248)
        Me.BlendPanel4.TabIndex = 9
        '
        'lblIndustry
        '
        Me.lblIndustry.AutoSize = True
        Me.lblIndustry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndustry.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblIndustry.Location = New System.Drawing.Point(15, 171)
        Me.lblIndustry.Name = "lblIndustry"
        Me.lblIndustry.Size = New System.Drawing.Size(139, 15)
        Me.lblIndustry.TabIndex = 13
        Me.lblIndustry.Text = "Rounding Difference"
        '
        'lblIndustrySeperator
        '
        Me.lblIndustrySeperator.AutoSize = True
        Me.lblIndustrySeperator.ForeColor = System.Drawing.Color.Silver
        Me.lblIndustrySeperator.Location = New System.Drawing.Point(136, 168)
        Me.lblIndustrySeperator.Name = "lblIndustrySeperator"
        Me.lblIndustrySeperator.Size = New System.Drawing.Size(469, 13)
        Me.lblIndustrySeperator.TabIndex = 14
        Me.lblIndustrySeperator.Text = "_____________________________________________________________________________"
        '
        'lblOpeningTB
        '
        Me.lblOpeningTB.AutoSize = True
        Me.lblOpeningTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpeningTB.Location = New System.Drawing.Point(31, 193)
        Me.lblOpeningTB.Name = "lblOpeningTB"
        Me.lblOpeningTB.Size = New System.Drawing.Size(129, 15)
        Me.lblOpeningTB.TabIndex = 15
        Me.lblOpeningTB.Text = "Opening Trial Balance"
        '
        'CboOpMisc
        '
        Me.CboOpMisc.AddFormDescription = Nothing
        Me.CboOpMisc.AddFormName = Nothing
        Me.CboOpMisc.AllowTextValidating = True
        Me.CboOpMisc.assemblyName = Nothing
        Me.CboOpMisc.BackColor = System.Drawing.Color.Transparent
        Me.CboOpMisc.ConnectionString = Nothing
        Me.CboOpMisc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.CboOpMisc.DecimalPoint = 0
        Me.CboOpMisc.IncludeField = Nothing
        Me.CboOpMisc.IncludeID = False
        Me.CboOpMisc.Location = New System.Drawing.Point(210, 191)
        Me.CboOpMisc.LookupDataBinding = Nothing
        Me.CboOpMisc.MaxLength = Nothing
        Me.CboOpMisc.Name = "CboOpMisc"
        Me.CboOpMisc.OrderBy = Nothing
        Me.CboOpMisc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.CboOpMisc.ReturnValue = Nothing
        Me.CboOpMisc.RowsPerPage = 0
        Me.CboOpMisc.SetQuerry = Nothing
        Me.CboOpMisc.Size = New System.Drawing.Size(299, 21)
        Me.CboOpMisc.StarRankingField = Nothing
        Me.CboOpMisc.TabIndex = 16
        Me.CboOpMisc.WhereClause = Nothing
        '
        'cboRealised
        '
        Me.cboRealised.AddFormDescription = Nothing
        Me.cboRealised.AddFormName = Nothing
        Me.cboRealised.AllowTextValidating = True
        Me.cboRealised.assemblyName = Nothing
        Me.cboRealised.BackColor = System.Drawing.Color.Transparent
        Me.cboRealised.ConnectionString = Nothing
        Me.cboRealised.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRealised.DecimalPoint = 0
        Me.cboRealised.IncludeField = Nothing
        Me.cboRealised.IncludeID = False
        Me.cboRealised.Location = New System.Drawing.Point(210, 91)
        Me.cboRealised.LookupDataBinding = Nothing
        Me.cboRealised.MaxLength = Nothing
        Me.cboRealised.Name = "cboRealised"
        Me.cboRealised.OrderBy = Nothing
        Me.cboRealised.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRealised.ReturnValue = Nothing
        Me.cboRealised.RowsPerPage = 0
        Me.cboRealised.SetQuerry = Nothing
        Me.cboRealised.Size = New System.Drawing.Size(299, 21)
        Me.cboRealised.StarRankingField = Nothing
        Me.cboRealised.TabIndex = 8
        Me.cboRealised.Tag = ""
        Me.cboRealised.WhereClause = Nothing
        '
        'lblRealised
        '
        Me.lblRealised.AutoSize = True
        Me.lblRealised.BackColor = System.Drawing.Color.Transparent
        Me.lblRealised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRealised.Location = New System.Drawing.Point(29, 93)
        Me.lblRealised.Name = "lblRealised"
        Me.lblRealised.Size = New System.Drawing.Size(179, 15)
        Me.lblRealised.TabIndex = 7
        Me.lblRealised.Text = "Realised on Disposal of Shares"
        '
        'cboAcqCurProfitLossAcc
        '
        Me.cboAcqCurProfitLossAcc.AddFormDescription = Nothing
        Me.cboAcqCurProfitLossAcc.AddFormName = Nothing
        Me.cboAcqCurProfitLossAcc.AllowTextValidating = True
        Me.cboAcqCurProfitLossAcc.assemblyName = Nothing
        Me.cboAcqCurProfitLossAcc.BackColor = System.Drawing.Color.Transparent
        Me.cboAcqCurProfitLossAcc.ConnectionString = Nothing
        Me.cboAcqCurProfitLossAcc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAcqCurProfitLossAcc.DecimalPoint = 0
        Me.cboAcqCurProfitLossAcc.IncludeField = Nothing
        Me.cboAcqCurProfitLossAcc.IncludeID = False
        Me.cboAcqCurProfitLossAcc.Location = New System.Drawing.Point(210, 65)
        Me.cboAcqCurProfitLossAcc.LookupDataBinding = Nothing
        Me.cboAcqCurProfitLossAcc.MaxLength = Nothing
        Me.cboAcqCurProfitLossAcc.Name = "cboAcqCurProfitLossAcc"
        Me.cboAcqCurProfitLossAcc.OrderBy = Nothing
        Me.cboAcqCurProfitLossAcc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAcqCurProfitLossAcc.ReturnValue = Nothing
        Me.cboAcqCurProfitLossAcc.RowsPerPage = 0
        Me.cboAcqCurProfitLossAcc.SetQuerry = Nothing
        Me.cboAcqCurProfitLossAcc.Size = New System.Drawing.Size(299, 21)
        Me.cboAcqCurProfitLossAcc.StarRankingField = Nothing
        Me.cboAcqCurProfitLossAcc.TabIndex = 6
        Me.cboAcqCurProfitLossAcc.Tag = ""
        Me.cboAcqCurProfitLossAcc.WhereClause = Nothing
        '
        'lblAcqCurProfitLossAcc
        '
        Me.lblAcqCurProfitLossAcc.AutoSize = True
        Me.lblAcqCurProfitLossAcc.BackColor = System.Drawing.Color.Transparent
        Me.lblAcqCurProfitLossAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAcqCurProfitLossAcc.Location = New System.Drawing.Point(29, 67)
        Me.lblAcqCurProfitLossAcc.Name = "lblAcqCurProfitLossAcc"
        Me.lblAcqCurProfitLossAcc.Size = New System.Drawing.Size(149, 15)
        Me.lblAcqCurProfitLossAcc.TabIndex = 5
        Me.lblAcqCurProfitLossAcc.Text = "Pre-acquisition Profit/Loss"
        '
        'cboExchange
        '
        Me.cboExchange.AddFormDescription = Nothing
        Me.cboExchange.AddFormName = Nothing
        Me.cboExchange.AllowTextValidating = True
        Me.cboExchange.assemblyName = Nothing
        Me.cboExchange.BackColor = System.Drawing.Color.Transparent
        Me.cboExchange.ConnectionString = Nothing
        Me.cboExchange.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboExchange.DecimalPoint = 0
        Me.cboExchange.IncludeField = Nothing
        Me.cboExchange.IncludeID = False
        Me.cboExchange.Location = New System.Drawing.Point(210, 117)
        Me.cboExchange.LookupDataBinding = Nothing
        Me.cboExchange.MaxLength = Nothing
        Me.cboExchange.Name = "cboExchange"
        Me.cboExchange.OrderBy = Nothing
        Me.cboExchange.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboExchange.ReturnValue = Nothing
        Me.cboExchange.RowsPerPage = 0
        Me.cboExchange.SetQuerry = Nothing
        Me.cboExchange.Size = New System.Drawing.Size(299, 21)
        Me.cboExchange.StarRankingField = Nothing
        Me.cboExchange.TabIndex = 10
        Me.cboExchange.WhereClause = Nothing
        '
        'lblExchange
        '
        Me.lblExchange.AutoSize = True
        Me.lblExchange.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExchange.Location = New System.Drawing.Point(29, 120)
        Me.lblExchange.Name = "lblExchange"
        Me.lblExchange.Size = New System.Drawing.Size(121, 15)
        Me.lblExchange.TabIndex = 9
        Me.lblExchange.Text = "Exchange Difference"
        '
        'lblCurrency
        '
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrency.Location = New System.Drawing.Point(29, 146)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(86, 15)
        Me.lblCurrency.TabIndex = 11
        Me.lblCurrency.Text = "Base Currency"
        '
        'cboCurrency
        '
        Me.cboCurrency.AddFormDescription = Nothing
        Me.cboCurrency.AddFormName = Nothing
        Me.cboCurrency.AllowTextValidating = True
        Me.cboCurrency.assemblyName = Nothing
        Me.cboCurrency.BackColor = System.Drawing.Color.Transparent
        Me.cboCurrency.ConnectionString = Nothing
        Me.cboCurrency.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCurrency.DecimalPoint = 0
        Me.cboCurrency.IncludeField = Nothing
        Me.cboCurrency.IncludeID = False
        Me.cboCurrency.Location = New System.Drawing.Point(210, 143)
        Me.cboCurrency.LookupDataBinding = Nothing
        Me.cboCurrency.MaxLength = Nothing
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.OrderBy = Nothing
        Me.cboCurrency.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCurrency.ReturnValue = Nothing
        Me.cboCurrency.RowsPerPage = 0
        Me.cboCurrency.SetQuerry = Nothing
        Me.cboCurrency.Size = New System.Drawing.Size(299, 21)
        Me.cboCurrency.StarRankingField = Nothing
        Me.cboCurrency.TabIndex = 12
        Me.cboCurrency.WhereClause = Nothing
        '
        'cboMiscAcc
        '
        Me.cboMiscAcc.AddFormDescription = Nothing
        Me.cboMiscAcc.AddFormName = Nothing
        Me.cboMiscAcc.AllowTextValidating = True
        Me.cboMiscAcc.assemblyName = Nothing
        Me.cboMiscAcc.BackColor = System.Drawing.Color.Transparent
        Me.cboMiscAcc.ConnectionString = Nothing
        Me.cboMiscAcc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMiscAcc.DecimalPoint = 0
        Me.cboMiscAcc.IncludeField = Nothing
        Me.cboMiscAcc.IncludeID = False
        Me.cboMiscAcc.Location = New System.Drawing.Point(210, 216)
        Me.cboMiscAcc.LookupDataBinding = Nothing
        Me.cboMiscAcc.MaxLength = Nothing
        Me.cboMiscAcc.Name = "cboMiscAcc"
        Me.cboMiscAcc.OrderBy = Nothing
        Me.cboMiscAcc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMiscAcc.ReturnValue = Nothing
        Me.cboMiscAcc.RowsPerPage = 0
        Me.cboMiscAcc.SetQuerry = Nothing
        Me.cboMiscAcc.Size = New System.Drawing.Size(299, 21)
        Me.cboMiscAcc.StarRankingField = Nothing
        Me.cboMiscAcc.TabIndex = 18
        Me.cboMiscAcc.Tag = ""
        Me.cboMiscAcc.WhereClause = Nothing
        '
        'cboCurProfitLossAcc
        '
        Me.cboCurProfitLossAcc.AddFormDescription = Nothing
        Me.cboCurProfitLossAcc.AddFormName = Nothing
        Me.cboCurProfitLossAcc.AllowTextValidating = True
        Me.cboCurProfitLossAcc.assemblyName = Nothing
        Me.cboCurProfitLossAcc.BackColor = System.Drawing.Color.Transparent
        Me.cboCurProfitLossAcc.ConnectionString = Nothing
        Me.cboCurProfitLossAcc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCurProfitLossAcc.DecimalPoint = 0
        Me.cboCurProfitLossAcc.IncludeField = Nothing
        Me.cboCurProfitLossAcc.IncludeID = False
        Me.cboCurProfitLossAcc.Location = New System.Drawing.Point(210, 39)
        Me.cboCurProfitLossAcc.LookupDataBinding = Nothing
        Me.cboCurProfitLossAcc.MaxLength = Nothing
        Me.cboCurProfitLossAcc.Name = "cboCurProfitLossAcc"
        Me.cboCurProfitLossAcc.OrderBy = Nothing
        Me.cboCurProfitLossAcc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCurProfitLossAcc.ReturnValue = Nothing
        Me.cboCurProfitLossAcc.RowsPerPage = 0
        Me.cboCurProfitLossAcc.SetQuerry = Nothing
        Me.cboCurProfitLossAcc.Size = New System.Drawing.Size(299, 21)
        Me.cboCurProfitLossAcc.StarRankingField = Nothing
        Me.cboCurProfitLossAcc.TabIndex = 4
        Me.cboCurProfitLossAcc.Tag = ""
        Me.cboCurProfitLossAcc.WhereClause = Nothing
        '
        'cboRetainEarningAcc
        '
        Me.cboRetainEarningAcc.AddFormDescription = Nothing
        Me.cboRetainEarningAcc.AddFormName = Nothing
        Me.cboRetainEarningAcc.AllowTextValidating = True
        Me.cboRetainEarningAcc.assemblyName = Nothing
        Me.cboRetainEarningAcc.BackColor = System.Drawing.Color.Transparent
        Me.cboRetainEarningAcc.ConnectionString = Nothing
        Me.cboRetainEarningAcc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRetainEarningAcc.DecimalPoint = 0
        Me.cboRetainEarningAcc.IncludeField = Nothing
        Me.cboRetainEarningAcc.IncludeID = False
        Me.cboRetainEarningAcc.Location = New System.Drawing.Point(210, 12)
        Me.cboRetainEarningAcc.LookupDataBinding = Nothing
        Me.cboRetainEarningAcc.MaxLength = Nothing
        Me.cboRetainEarningAcc.Name = "cboRetainEarningAcc"
        Me.cboRetainEarningAcc.OrderBy = Nothing
        Me.cboRetainEarningAcc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRetainEarningAcc.ReturnValue = Nothing
        Me.cboRetainEarningAcc.RowsPerPage = 0
        Me.cboRetainEarningAcc.SetQuerry = Nothing
        Me.cboRetainEarningAcc.Size = New System.Drawing.Size(299, 21)
        Me.cboRetainEarningAcc.StarRankingField = Nothing
        Me.cboRetainEarningAcc.TabIndex = 2
        Me.cboRetainEarningAcc.Tag = ""
        Me.cboRetainEarningAcc.WhereClause = Nothing
        '
        'lblCurProfitLossAcc
        '
        Me.lblCurProfitLossAcc.AutoSize = True
        Me.lblCurProfitLossAcc.BackColor = System.Drawing.Color.Transparent
        Me.lblCurProfitLossAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCurProfitLossAcc.Location = New System.Drawing.Point(29, 42)
        Me.lblCurProfitLossAcc.Name = "lblCurProfitLossAcc"
        Me.lblCurProfitLossAcc.Size = New System.Drawing.Size(153, 15)
        Me.lblCurProfitLossAcc.TabIndex = 3
        Me.lblCurProfitLossAcc.Text = "Current Profit/Loss Account"
        '
        'lblMiscAcc
        '
        Me.lblMiscAcc.AutoSize = True
        Me.lblMiscAcc.BackColor = System.Drawing.Color.Transparent
        Me.lblMiscAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMiscAcc.Location = New System.Drawing.Point(31, 216)
        Me.lblMiscAcc.Name = "lblMiscAcc"
        Me.lblMiscAcc.Size = New System.Drawing.Size(125, 15)
        Me.lblMiscAcc.TabIndex = 17
        Me.lblMiscAcc.Text = "Monthly Trial Balance"
        '
        'lblRetainEarningAcc
        '
        Me.lblRetainEarningAcc.AutoSize = True
        Me.lblRetainEarningAcc.BackColor = System.Drawing.Color.Transparent
        Me.lblRetainEarningAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRetainEarningAcc.Location = New System.Drawing.Point(29, 15)
        Me.lblRetainEarningAcc.Name = "lblRetainEarningAcc"
        Me.lblRetainEarningAcc.Size = New System.Drawing.Size(138, 15)
        Me.lblRetainEarningAcc.TabIndex = 1
        Me.lblRetainEarningAcc.Text = "Accumulated Profit/Loss"
        '
        'TabpSegment
        '
        Me.TabpSegment.Controls.Add(Me.BlendPanel3)
        Me.TabpSegment.Location = New System.Drawing.Point(4, 22)
        Me.TabpSegment.Name = "TabpSegment"
        Me.TabpSegment.Size = New System.Drawing.Size(702, 254)
        Me.TabpSegment.TabIndex = 2
        Me.TabpSegment.Text = "Primary Segment"
        Me.TabpSegment.UseVisualStyleBackColor = True
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.chkCustomerAssets)
        Me.BlendPanel3.Controls.Add(Me.chkCustomerLocation)
        Me.BlendPanel3.Controls.Add(Me.chkIndustries)
        Me.BlendPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel3.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(702, 254)
        Me.BlendPanel3.TabIndex = 0
        '
        'chkCustomerAssets
        '
        Me.chkCustomerAssets.AutoSize = True
        Me.chkCustomerAssets.Location = New System.Drawing.Point(29, 79)
        Me.chkCustomerAssets.Name = "chkCustomerAssets"
        Me.chkCustomerAssets.Size = New System.Drawing.Size(101, 17)
        Me.chkCustomerAssets.TabIndex = 3
        Me.chkCustomerAssets.Tag = "CountryCustomerSegment"
        Me.chkCustomerAssets.Text = "Assets Location"
        Me.chkCustomerAssets.UseVisualStyleBackColor = True
        '
        'chkCustomerLocation
        '
        Me.chkCustomerLocation.AutoSize = True
        Me.chkCustomerLocation.Location = New System.Drawing.Point(29, 56)
        Me.chkCustomerLocation.Name = "chkCustomerLocation"
        Me.chkCustomerLocation.Size = New System.Drawing.Size(114, 17)
        Me.chkCustomerLocation.TabIndex = 2
        Me.chkCustomerLocation.Tag = "CountryLocationSegment"
        Me.chkCustomerLocation.Text = "Customer Location"
        Me.chkCustomerLocation.UseVisualStyleBackColor = True
        '
        'chkIndustries
        '
        Me.chkIndustries.AutoSize = True
        Me.chkIndustries.Location = New System.Drawing.Point(30, 33)
        Me.chkIndustries.Name = "chkIndustries"
        Me.chkIndustries.Size = New System.Drawing.Size(113, 17)
        Me.chkIndustries.TabIndex = 1
        Me.chkIndustries.Tag = "IndustrySegment"
        Me.chkIndustries.Text = "Business Segment"
        Me.chkIndustries.UseVisualStyleBackColor = True
        '
        'TabpContactInfo
        '
        Me.TabpContactInfo.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TabpContactInfo.Controls.Add(Me.BlendPanel2)
        Me.TabpContactInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabpContactInfo.Name = "TabpContactInfo"
        Me.TabpContactInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpContactInfo.Size = New System.Drawing.Size(702, 254)
        Me.TabpContactInfo.TabIndex = 1
        Me.TabpContactInfo.Text = "Contact Information"
        Me.TabpContactInfo.UseVisualStyleBackColor = True
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.lblAddress)
        Me.BlendPanel2.Controls.Add(Me.txtFaxNo)
        Me.BlendPanel2.Controls.Add(Me.lblTelephoneNo)
        Me.BlendPanel2.Controls.Add(Me.txtTelephoneNo)
        Me.BlendPanel2.Controls.Add(Me.lblFaxNo)
        Me.BlendPanel2.Controls.Add(Me.txtAddress)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(696, 248)
        Me.BlendPanel2.TabIndex = 11
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAddress.Location = New System.Drawing.Point(30, 32)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(51, 15)
        Me.lblAddress.TabIndex = 1
        Me.lblAddress.Text = "Address"
        '
        'txtFaxNo
        '
        Me.txtFaxNo.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFaxNo.Location = New System.Drawing.Point(157, 128)
        Me.txtFaxNo.Name = "txtFaxNo"
        Me.txtFaxNo.Size = New System.Drawing.Size(197, 20)
        Me.txtFaxNo.TabIndex = 6
        Me.txtFaxNo.Tag = "FaxNo"
        '
        'lblTelephoneNo
        '
        Me.lblTelephoneNo.AutoSize = True
        Me.lblTelephoneNo.BackColor = System.Drawing.Color.Transparent
        Me.lblTelephoneNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTelephoneNo.Location = New System.Drawing.Point(30, 102)
        Me.lblTelephoneNo.Name = "lblTelephoneNo"
        Me.lblTelephoneNo.Size = New System.Drawing.Size(85, 15)
        Me.lblTelephoneNo.TabIndex = 3
        Me.lblTelephoneNo.Text = "Telephone No"
        '
        'txtTelephoneNo
        '
        Me.txtTelephoneNo.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTelephoneNo.Location = New System.Drawing.Point(157, 99)
        Me.txtTelephoneNo.Name = "txtTelephoneNo"
        Me.txtTelephoneNo.Size = New System.Drawing.Size(197, 20)
        Me.txtTelephoneNo.TabIndex = 4
        Me.txtTelephoneNo.Tag = "TelephoneNo"
        '
        'lblFaxNo
        '
        Me.lblFaxNo.AutoSize = True
        Me.lblFaxNo.BackColor = System.Drawing.Color.Transparent
        Me.lblFaxNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFaxNo.Location = New System.Drawing.Point(30, 131)
        Me.lblFaxNo.Name = "lblFaxNo"
        Me.lblFaxNo.Size = New System.Drawing.Size(46, 15)
        Me.lblFaxNo.TabIndex = 5
        Me.lblFaxNo.Text = "Fax No"
        '
        'txtAddress
        '
        Me.txtAddress.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAddress.Location = New System.Drawing.Point(157, 28)
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(318, 62)
        Me.txtAddress.TabIndex = 2
        Me.txtAddress.Tag = "Address1"
        '
        'TabpPersonInCharge
        '
        Me.TabpPersonInCharge.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.TabpPersonInCharge.CausesValidation = False
        Me.TabpPersonInCharge.Controls.Add(Me.BlendPanel1)
        Me.TabpPersonInCharge.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TabpPersonInCharge.Location = New System.Drawing.Point(4, 22)
        Me.TabpPersonInCharge.Name = "TabpPersonInCharge"
        Me.TabpPersonInCharge.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpPersonInCharge.Size = New System.Drawing.Size(702, 254)
        Me.TabpPersonInCharge.TabIndex = 0
        Me.TabpPersonInCharge.Text = "Person In Charge"
        Me.TabpPersonInCharge.UseVisualStyleBackColor = True
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.lblAccountInCharge)
        Me.BlendPanel1.Controls.Add(Me.txtFinancialController)
        Me.BlendPanel1.Controls.Add(Me.lblAccountExecutive)
        Me.BlendPanel1.Controls.Add(Me.txtAccountExecutive)
        Me.BlendPanel1.Controls.Add(Me.lblFinancialController)
        Me.BlendPanel1.Controls.Add(Me.txtAccountantInCharge)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(696, 248)
        Me.BlendPanel1.TabIndex = 8
        '
        'lblAccountInCharge
        '
        Me.lblAccountInCharge.AutoSize = True
        Me.lblAccountInCharge.BackColor = System.Drawing.Color.Transparent
        Me.lblAccountInCharge.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAccountInCharge.Location = New System.Drawing.Point(24, 51)
        Me.lblAccountInCharge.Name = "lblAccountInCharge"
        Me.lblAccountInCharge.Size = New System.Drawing.Size(123, 15)
        Me.lblAccountInCharge.TabIndex = 3
        Me.lblAccountInCharge.Text = "Accountant In Charge"
        '
        'txtFinancialController
        '
        Me.txtFinancialController.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFinancialController.Location = New System.Drawing.Point(158, 24)
        Me.txtFinancialController.Name = "txtFinancialController"
        Me.txtFinancialController.Size = New System.Drawing.Size(315, 21)
        Me.txtFinancialController.TabIndex = 2
        Me.txtFinancialController.Tag = "FinControler"
        '
        'lblAccountExecutive
        '
        Me.lblAccountExecutive.AutoSize = True
        Me.lblAccountExecutive.BackColor = System.Drawing.Color.Transparent
        Me.lblAccountExecutive.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAccountExecutive.Location = New System.Drawing.Point(24, 78)
        Me.lblAccountExecutive.Name = "lblAccountExecutive"
        Me.lblAccountExecutive.Size = New System.Drawing.Size(120, 15)
        Me.lblAccountExecutive.TabIndex = 5
        Me.lblAccountExecutive.Text = "Account Executive     "
        '
        'txtAccountExecutive
        '
        Me.txtAccountExecutive.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccountExecutive.Location = New System.Drawing.Point(158, 78)
        Me.txtAccountExecutive.Name = "txtAccountExecutive"
        Me.txtAccountExecutive.Size = New System.Drawing.Size(315, 21)
        Me.txtAccountExecutive.TabIndex = 6
        Me.txtAccountExecutive.Tag = "AccExecutive"
        '
        'lblFinancialController
        '
        Me.lblFinancialController.AutoSize = True
        Me.lblFinancialController.BackColor = System.Drawing.Color.Transparent
        Me.lblFinancialController.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFinancialController.Location = New System.Drawing.Point(24, 24)
        Me.lblFinancialController.Name = "lblFinancialController"
        Me.lblFinancialController.Size = New System.Drawing.Size(128, 15)
        Me.lblFinancialController.TabIndex = 1
        Me.lblFinancialController.Text = "Financial Controller     "
        '
        'txtAccountantInCharge
        '
        Me.txtAccountantInCharge.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccountantInCharge.Location = New System.Drawing.Point(158, 51)
        Me.txtAccountantInCharge.Name = "txtAccountantInCharge"
        Me.txtAccountantInCharge.Size = New System.Drawing.Size(315, 21)
        Me.txtAccountantInCharge.TabIndex = 4
        Me.txtAccountantInCharge.Tag = "AccInCharge"
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.TabpPersonInCharge)
        Me.TabDetails.Controls.Add(Me.TabpContactInfo)
        Me.TabDetails.Controls.Add(Me.TabpSegment)
        Me.TabDetails.Controls.Add(Me.tabpAccCodeInfo)
        Me.TabDetails.Controls.Add(Me.tabpGeneralLedger)
        Me.TabDetails.Controls.Add(Me.tabpTransactionType)
        Me.TabDetails.Controls.Add(Me.tabpCashFlowSetting)
        Me.TabDetails.Location = New System.Drawing.Point(10, 196)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.SelectedIndex = 0
        Me.TabDetails.Size = New System.Drawing.Size(710, 280)
        Me.TabDetails.TabIndex = 13
        Me.TabDetails.TabStop = False
        '
        'tabpGeneralLedger
        '
        Me.tabpGeneralLedger.Controls.Add(Me.BlendPanel6)
        Me.tabpGeneralLedger.Location = New System.Drawing.Point(4, 22)
        Me.tabpGeneralLedger.Name = "tabpGeneralLedger"
        Me.tabpGeneralLedger.Size = New System.Drawing.Size(702, 254)
        Me.tabpGeneralLedger.TabIndex = 5
        Me.tabpGeneralLedger.Text = "Associated Companies "
        Me.tabpGeneralLedger.UseVisualStyleBackColor = True
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.lblTaxAssociate)
        Me.BlendPanel6.Controls.Add(Me.cboTaxAssociate)
        Me.BlendPanel6.Controls.Add(Me.lblPnLAssociate)
        Me.BlendPanel6.Controls.Add(Me.cboAssociateCredit)
        Me.BlendPanel6.Controls.Add(Me.cboAsscociateDebit)
        Me.BlendPanel6.Controls.Add(Me.lblAssociate)
        Me.BlendPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel6.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(702, 254)
        Me.BlendPanel6.TabIndex = 0
        '
        'lblTaxAssociate
        '
        Me.lblTaxAssociate.AutoSize = True
        Me.lblTaxAssociate.BackColor = System.Drawing.Color.Transparent
        Me.lblTaxAssociate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxAssociate.Location = New System.Drawing.Point(30, 82)
        Me.lblTaxAssociate.Name = "lblTaxAssociate"
        Me.lblTaxAssociate.Size = New System.Drawing.Size(150, 15)
        Me.lblTaxAssociate.TabIndex = 5
        Me.lblTaxAssociate.Text = "Share of Tax of Associates"
        '
        'cboTaxAssociate
        '
        Me.cboTaxAssociate.AddFormDescription = Nothing
        Me.cboTaxAssociate.AddFormName = Nothing
        Me.cboTaxAssociate.AllowTextValidating = True
        Me.cboTaxAssociate.assemblyName = Nothing
        Me.cboTaxAssociate.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxAssociate.ConnectionString = Nothing
        Me.cboTaxAssociate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxAssociate.DecimalPoint = 0
        Me.cboTaxAssociate.IncludeField = Nothing
        Me.cboTaxAssociate.IncludeID = False
        Me.cboTaxAssociate.Location = New System.Drawing.Point(249, 78)
        Me.cboTaxAssociate.LookupDataBinding = Nothing
        Me.cboTaxAssociate.MaxLength = Nothing
        Me.cboTaxAssociate.Name = "cboTaxAssociate"
        Me.cboTaxAssociate.OrderBy = Nothing
        Me.cboTaxAssociate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxAssociate.ReturnValue = Nothing
        Me.cboTaxAssociate.RowsPerPage = 0
        Me.cboTaxAssociate.SetQuerry = Nothing
        Me.cboTaxAssociate.Size = New System.Drawing.Size(252, 21)
        Me.cboTaxAssociate.StarRankingField = Nothing
        Me.cboTaxAssociate.TabIndex = 6
        Me.cboTaxAssociate.Tag = ""
        Me.cboTaxAssociate.WhereClause = Nothing
        '
        'lblPnLAssociate
        '
        Me.lblPnLAssociate.AutoSize = True
        Me.lblPnLAssociate.BackColor = System.Drawing.Color.Transparent
        Me.lblPnLAssociate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPnLAssociate.Location = New System.Drawing.Point(30, 55)
        Me.lblPnLAssociate.Name = "lblPnLAssociate"
        Me.lblPnLAssociate.Size = New System.Drawing.Size(195, 15)
        Me.lblPnLAssociate.TabIndex = 3
        Me.lblPnLAssociate.Text = "Share of Profit/(Loss) of Associates"
        '
        'cboAssociateCredit
        '
        Me.cboAssociateCredit.AddFormDescription = Nothing
        Me.cboAssociateCredit.AddFormName = Nothing
        Me.cboAssociateCredit.AllowTextValidating = True
        Me.cboAssociateCredit.assemblyName = Nothing
        Me.cboAssociateCredit.BackColor = System.Drawing.Color.Transparent
        Me.cboAssociateCredit.ConnectionString = Nothing
        Me.cboAssociateCredit.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAssociateCredit.DecimalPoint = 0
        Me.cboAssociateCredit.IncludeField = Nothing
        Me.cboAssociateCredit.IncludeID = False
        Me.cboAssociateCredit.Location = New System.Drawing.Point(249, 51)
        Me.cboAssociateCredit.LookupDataBinding = Nothing
        Me.cboAssociateCredit.MaxLength = Nothing
        Me.cboAssociateCredit.Name = "cboAssociateCredit"
        Me.cboAssociateCredit.OrderBy = Nothing
        Me.cboAssociateCredit.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAssociateCredit.ReturnValue = Nothing
        Me.cboAssociateCredit.RowsPerPage = 0
        Me.cboAssociateCredit.SetQuerry = Nothing
        Me.cboAssociateCredit.Size = New System.Drawing.Size(252, 21)
        Me.cboAssociateCredit.StarRankingField = Nothing
        Me.cboAssociateCredit.TabIndex = 4
        Me.cboAssociateCredit.Tag = ""
        Me.cboAssociateCredit.WhereClause = Nothing
        '
        'cboAsscociateDebit
        '
        Me.cboAsscociateDebit.AddFormDescription = Nothing
        Me.cboAsscociateDebit.AddFormName = Nothing
        Me.cboAsscociateDebit.AllowTextValidating = True
        Me.cboAsscociateDebit.assemblyName = Nothing
        Me.cboAsscociateDebit.BackColor = System.Drawing.Color.Transparent
        Me.cboAsscociateDebit.ConnectionString = Nothing
        Me.cboAsscociateDebit.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAsscociateDebit.DecimalPoint = 0
        Me.cboAsscociateDebit.IncludeField = Nothing
        Me.cboAsscociateDebit.IncludeID = False
        Me.cboAsscociateDebit.Location = New System.Drawing.Point(249, 24)
        Me.cboAsscociateDebit.LookupDataBinding = Nothing
        Me.cboAsscociateDebit.MaxLength = Nothing
        Me.cboAsscociateDebit.Name = "cboAsscociateDebit"
        Me.cboAsscociateDebit.OrderBy = Nothing
        Me.cboAsscociateDebit.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAsscociateDebit.ReturnValue = Nothing
        Me.cboAsscociateDebit.RowsPerPage = 0
        Me.cboAsscociateDebit.SetQuerry = Nothing
        Me.cboAsscociateDebit.Size = New System.Drawing.Size(252, 21)
        Me.cboAsscociateDebit.StarRankingField = Nothing
        Me.cboAsscociateDebit.TabIndex = 2
        Me.cboAsscociateDebit.Tag = ""
        Me.cboAsscociateDebit.WhereClause = Nothing
        '
        'lblAssociate
        '
        Me.lblAssociate.AutoSize = True
        Me.lblAssociate.BackColor = System.Drawing.Color.Transparent
        Me.lblAssociate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssociate.Location = New System.Drawing.Point(30, 27)
        Me.lblAssociate.Name = "lblAssociate"
        Me.lblAssociate.Size = New System.Drawing.Size(210, 15)
        Me.lblAssociate.TabIndex = 1
        Me.lblAssociate.Text = "Investment In Associated Companies "
        '
        'tabpTransactionType
        '
        Me.tabpTransactionType.Controls.Add(Me.BlendPanel7)
        Me.tabpTransactionType.Location = New System.Drawing.Point(4, 22)
        Me.tabpTransactionType.Name = "tabpTransactionType"
        Me.tabpTransactionType.Size = New System.Drawing.Size(702, 254)
        Me.tabpTransactionType.TabIndex = 6
        Me.tabpTransactionType.Text = "Transaction Setting"
        Me.tabpTransactionType.UseVisualStyleBackColor = True
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.chkPostEquityMovement)
        Me.BlendPanel7.Controls.Add(Me.lblMovementEquity)
        Me.BlendPanel7.Controls.Add(Me.lblMovementEquityLine)
        Me.BlendPanel7.Controls.Add(Me.lblTransFrequency)
        Me.BlendPanel7.Controls.Add(Me.lblTransFrequencyLine)
        Me.BlendPanel7.Controls.Add(Me.rbtnTransPeriod)
        Me.BlendPanel7.Controls.Add(Me.rbtnTransQuarter)
        Me.BlendPanel7.Controls.Add(Me.rbtnTransYear)
        Me.BlendPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel7.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(702, 254)
        Me.BlendPanel7.TabIndex = 0
        '
        'chkPostEquityMovement
        '
        Me.chkPostEquityMovement.AutoSize = True
        Me.chkPostEquityMovement.Location = New System.Drawing.Point(33, 177)
        Me.chkPostEquityMovement.Name = "chkPostEquityMovement"
        Me.chkPostEquityMovement.Size = New System.Drawing.Size(405, 17)
        Me.chkPostEquityMovement.TabIndex = 8
        Me.chkPostEquityMovement.Tag = "PostEquityMovement"
        Me.chkPostEquityMovement.Text = "Posting of equity movement automatically when using Import Trial Balance Batch"
        Me.chkPostEquityMovement.UseVisualStyleBackColor = True
        '
        'lblMovementEquity
        '
        Me.lblMovementEquity.AutoSize = True
        Me.lblMovementEquity.BackColor = System.Drawing.Color.Transparent
        Me.lblMovementEquity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMovementEquity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMovementEquity.Location = New System.Drawing.Point(7, 141)
        Me.lblMovementEquity.Name = "lblMovementEquity"
        Me.lblMovementEquity.Size = New System.Drawing.Size(132, 15)
        Me.lblMovementEquity.TabIndex = 6
        Me.lblMovementEquity.Text = "Movement of Equity"
        '
        'lblMovementEquityLine
        '
        Me.lblMovementEquityLine.AutoSize = True
        Me.lblMovementEquityLine.BackColor = System.Drawing.Color.Transparent
        Me.lblMovementEquityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblMovementEquityLine.Location = New System.Drawing.Point(165, 143)
        Me.lblMovementEquityLine.Name = "lblMovementEquityLine"
        Me.lblMovementEquityLine.Size = New System.Drawing.Size(517, 13)
        Me.lblMovementEquityLine.TabIndex = 7
        Me.lblMovementEquityLine.Text = "_____________________________________________________________________________________"
        '
        'lblTransFrequency
        '
        Me.lblTransFrequency.AutoSize = True
        Me.lblTransFrequency.BackColor = System.Drawing.Color.Transparent
        Me.lblTransFrequency.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTransFrequency.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTransFrequency.Location = New System.Drawing.Point(7, 8)
        Me.lblTransFrequency.Name = "lblTransFrequency"
        Me.lblTransFrequency.Size = New System.Drawing.Size(152, 15)
        Me.lblTransFrequency.TabIndex = 1
        Me.lblTransFrequency.Text = "Transaction Frequency"
        '
        'lblTransFrequencyLine
        '
        Me.lblTransFrequencyLine.AutoSize = True
        Me.lblTransFrequencyLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTransFrequencyLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTransFrequencyLine.Location = New System.Drawing.Point(165, 10)
        Me.lblTransFrequencyLine.Name = "lblTransFrequencyLine"
        Me.lblTransFrequencyLine.Size = New System.Drawing.Size(517, 13)
        Me.lblTransFrequencyLine.TabIndex = 2
        Me.lblTransFrequencyLine.Text = "_____________________________________________________________________________________"
        '
        'rbtnTransPeriod
        '
        Me.rbtnTransPeriod.AutoSize = True
        Me.rbtnTransPeriod.Location = New System.Drawing.Point(33, 106)
        Me.rbtnTransPeriod.Name = "rbtnTransPeriod"
        Me.rbtnTransPeriod.Size = New System.Drawing.Size(68, 17)
        Me.rbtnTransPeriod.TabIndex = 5
        Me.rbtnTransPeriod.TabStop = True
        Me.rbtnTransPeriod.Text = "by period"
        Me.rbtnTransPeriod.UseVisualStyleBackColor = True
        '
        'rbtnTransQuarter
        '
        Me.rbtnTransQuarter.AutoSize = True
        Me.rbtnTransQuarter.Location = New System.Drawing.Point(33, 72)
        Me.rbtnTransQuarter.Name = "rbtnTransQuarter"
        Me.rbtnTransQuarter.Size = New System.Drawing.Size(72, 17)
        Me.rbtnTransQuarter.TabIndex = 4
        Me.rbtnTransQuarter.TabStop = True
        Me.rbtnTransQuarter.Text = "by quarter"
        Me.rbtnTransQuarter.UseVisualStyleBackColor = True
        '
        'rbtnTransYear
        '
        Me.rbtnTransYear.AutoSize = True
        Me.rbtnTransYear.Location = New System.Drawing.Point(33, 38)
        Me.rbtnTransYear.Name = "rbtnTransYear"
        Me.rbtnTransYear.Size = New System.Drawing.Size(59, 17)
        Me.rbtnTransYear.TabIndex = 3
        Me.rbtnTransYear.TabStop = True
        Me.rbtnTransYear.Text = "by year"
        Me.rbtnTransYear.UseVisualStyleBackColor = True
        '
        'txtMaxEntityAllow
        '
        Me.txtMaxEntityAllow.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtMaxEntityAllow.BackColor = System.Drawing.Color.White
        Me.txtMaxEntityAllow.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtMaxEntityAllow.DecimalPoint = 0
        Me.txtMaxEntityAllow.Enabled = False
        Me.txtMaxEntityAllow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxEntityAllow.Location = New System.Drawing.Point(362, 86)
        Me.txtMaxEntityAllow.Name = "txtMaxEntityAllow"
        Me.txtMaxEntityAllow.ReadOnly = True
        Me.txtMaxEntityAllow.Size = New System.Drawing.Size(146, 21)
        Me.txtMaxEntityAllow.TabIndex = 6
        Me.txtMaxEntityAllow.TabStop = False
        Me.txtMaxEntityAllow.Text = "0"
        Me.txtMaxEntityAllow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAvailableEntity
        '
        Me.txtAvailableEntity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtAvailableEntity.BackColor = System.Drawing.Color.White
        Me.txtAvailableEntity.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtAvailableEntity.DecimalPoint = 0
        Me.txtAvailableEntity.Enabled = False
        Me.txtAvailableEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAvailableEntity.Location = New System.Drawing.Point(362, 138)
        Me.txtAvailableEntity.Name = "txtAvailableEntity"
        Me.txtAvailableEntity.ReadOnly = True
        Me.txtAvailableEntity.Size = New System.Drawing.Size(146, 21)
        Me.txtAvailableEntity.TabIndex = 10
        Me.txtAvailableEntity.TabStop = False
        Me.txtAvailableEntity.Text = "0"
        Me.txtAvailableEntity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMaxEntityAllow
        '
        Me.lblMaxEntityAllow.AutoSize = True
        Me.lblMaxEntityAllow.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxEntityAllow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMaxEntityAllow.Location = New System.Drawing.Point(20, 89)
        Me.lblMaxEntityAllow.Name = "lblMaxEntityAllow"
        Me.lblMaxEntityAllow.Size = New System.Drawing.Size(213, 15)
        Me.lblMaxEntityAllow.TabIndex = 5
        Me.lblMaxEntityAllow.Text = "Maximum Number of Entities Allowed"
        '
        'lblAvailableEntity
        '
        Me.lblAvailableEntity.AutoSize = True
        Me.lblAvailableEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblAvailableEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAvailableEntity.Location = New System.Drawing.Point(20, 141)
        Me.lblAvailableEntity.Name = "lblAvailableEntity"
        Me.lblAvailableEntity.Size = New System.Drawing.Size(334, 15)
        Me.lblAvailableEntity.TabIndex = 9
        Me.lblAvailableEntity.Text = "Remaining Number of Entities Allowed in Current Group File"
        '
        'txtEntityUsed
        '
        Me.txtEntityUsed.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtEntityUsed.BackColor = System.Drawing.Color.White
        Me.txtEntityUsed.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtEntityUsed.DecimalPoint = 0
        Me.txtEntityUsed.Enabled = False
        Me.txtEntityUsed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEntityUsed.Location = New System.Drawing.Point(362, 112)
        Me.txtEntityUsed.Name = "txtEntityUsed"
        Me.txtEntityUsed.ReadOnly = True
        Me.txtEntityUsed.Size = New System.Drawing.Size(146, 21)
        Me.txtEntityUsed.TabIndex = 8
        Me.txtEntityUsed.TabStop = False
        Me.txtEntityUsed.Text = "0"
        Me.txtEntityUsed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEntityUsed
        '
        Me.lblEntityUsed.AutoSize = True
        Me.lblEntityUsed.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityUsed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityUsed.Location = New System.Drawing.Point(20, 115)
        Me.lblEntityUsed.Name = "lblEntityUsed"
        Me.lblEntityUsed.Size = New System.Drawing.Size(270, 15)
        Me.lblEntityUsed.TabIndex = 7
        Me.lblEntityUsed.Text = "Number of Entities Created in Current Group File"
        '
        'M_GroupProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(728, 482)
        Me.Name = "M_GroupProfile"
        Me.Text = "Group Setup"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.tabpCashFlowSetting.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.tabpAccCodeInfo.ResumeLayout(False)
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.TabpSegment.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.TabpContactInfo.ResumeLayout(False)
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.TabpPersonInCharge.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.TabDetails.ResumeLayout(False)
        Me.tabpGeneralLedger.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.tabpTransactionType.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents lblCompanyLine As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents txtGroupName As DrateTix.FMerge_TextBox
    Friend WithEvents lblGroupName As System.Windows.Forms.Label
    Friend WithEvents cboExchang As DrateTix.FMerge_LookUp
    Friend WithEvents TabDetails As System.Windows.Forms.TabControl
    Friend WithEvents TabpPersonInCharge As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents lblAccountInCharge As System.Windows.Forms.Label
    Friend WithEvents txtFinancialController As DrateTix.FMerge_TextBox
    Friend WithEvents lblAccountExecutive As System.Windows.Forms.Label
    Friend WithEvents txtAccountExecutive As DrateTix.FMerge_TextBox
    Friend WithEvents lblFinancialController As System.Windows.Forms.Label
    Friend WithEvents txtAccountantInCharge As DrateTix.FMerge_TextBox
    Friend WithEvents TabpContactInfo As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtFaxNo As DrateTix.FMerge_TextBox
    Friend WithEvents lblTelephoneNo As System.Windows.Forms.Label
    Friend WithEvents txtTelephoneNo As DrateTix.FMerge_TextBox
    Friend WithEvents lblFaxNo As System.Windows.Forms.Label
    Friend WithEvents txtAddress As DrateTix.FMerge_TextBox
    Friend WithEvents TabpSegment As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents chkCustomerAssets As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomerLocation As System.Windows.Forms.CheckBox
    Friend WithEvents chkIndustries As System.Windows.Forms.CheckBox
    Friend WithEvents tabpAccCodeInfo As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents cboRealised As DrateTix.FMerge_LookUp
    Friend WithEvents lblRealised As System.Windows.Forms.Label
    Friend WithEvents cboAcqCurProfitLossAcc As DrateTix.FMerge_LookUp
    Friend WithEvents lblAcqCurProfitLossAcc As System.Windows.Forms.Label
    Friend WithEvents cboExchange As DrateTix.FMerge_LookUp
    Friend WithEvents lblExchange As System.Windows.Forms.Label
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents cboCurrency As DrateTix.FMerge_LookUp
    Friend WithEvents cboMiscAcc As DrateTix.FMerge_LookUp
    Friend WithEvents cboCurProfitLossAcc As DrateTix.FMerge_LookUp
    Friend WithEvents cboRetainEarningAcc As DrateTix.FMerge_LookUp
    Friend WithEvents lblCurProfitLossAcc As System.Windows.Forms.Label
    Friend WithEvents lblMiscAcc As System.Windows.Forms.Label
    Friend WithEvents lblRetainEarningAcc As System.Windows.Forms.Label
    Friend WithEvents tabpCashFlowSetting As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents rbtnPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnQuarter As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnYear As System.Windows.Forms.RadioButton
    Friend WithEvents tabpGeneralLedger As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents cboAsscociateDebit As DrateTix.FMerge_LookUp
    Friend WithEvents lblAssociate As System.Windows.Forms.Label
    Friend WithEvents cboAssociateCredit As DrateTix.FMerge_LookUp
    Friend WithEvents tabpTransactionType As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents rbtnTransPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnTransQuarter As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnTransYear As System.Windows.Forms.RadioButton
    Friend WithEvents lblPnLAssociate As System.Windows.Forms.Label
    Friend WithEvents lblTaxAssociate As System.Windows.Forms.Label
    Friend WithEvents cboTaxAssociate As DrateTix.FMerge_LookUp
    Friend WithEvents lblOpeningTB As System.Windows.Forms.Label
    Friend WithEvents CboOpMisc As DrateTix.FMerge_LookUp
    Friend WithEvents lblIndustry As System.Windows.Forms.Label
    Friend WithEvents lblIndustrySeperator As System.Windows.Forms.Label
    Friend WithEvents txtAvailableEntity As DrateTix.FMerge_NumberBox
    Friend WithEvents txtMaxEntityAllow As DrateTix.FMerge_NumberBox
    Friend WithEvents lblAvailableEntity As System.Windows.Forms.Label
    Friend WithEvents lblMaxEntityAllow As System.Windows.Forms.Label
    Friend WithEvents txtEntityUsed As DrateTix.FMerge_NumberBox
    Friend WithEvents lblEntityUsed As System.Windows.Forms.Label
    Friend WithEvents lblTransFrequency As System.Windows.Forms.Label
    Friend WithEvents lblTransFrequencyLine As System.Windows.Forms.Label
    Friend WithEvents lblMovementEquity As System.Windows.Forms.Label
    Friend WithEvents lblMovementEquityLine As System.Windows.Forms.Label
    Friend WithEvents chkPostEquityMovement As System.Windows.Forms.CheckBox
End Class
