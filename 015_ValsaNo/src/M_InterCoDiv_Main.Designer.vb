Imports System.Windows.Forms
Imports System.Drawing
Imports FMergeControl
Imports DrateTix
Imports VbPowerPack

Partial Public Class M_InterCoDiv_Main
    Inherits FMergeControl.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboDeclarePeriod = New DrateTix.FMerge_LookUp
        Me.lblDeclarePeriod = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.txtDesc = New DrateTix.FMerge_TextBox
        Me.lblDesc = New System.Windows.Forms.Label
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.tabInterCoDiv = New System.Windows.Forms.TabControl
        Me.TabPropDiv = New System.Windows.Forms.TabPage
        Me.bpnlPropDiv = New VbPowerPack.BlendPanel
        Me.IbtnReport = New VbPowerPack.ImageButton
        Me.txtExRate = New DrateTix.FMerge_NumberBox
        Me.txtExRateCode = New DrateTix.FMerge_TextBox
        Me.txtExRateDesc = New DrateTix.FMerge_TextBox
        Me.lblExchangeRate = New System.Windows.Forms.Label
        Me.btnExRateRefresh = New System.Windows.Forms.Button
        Me.lblAccCodeSelection = New System.Windows.Forms.Label
        Me.txtTotalPropDiv = New DrateTix.FMerge_NumberBox
        Me.lblPropDivLine = New System.Windows.Forms.Label
        Me.cboAccNCI = New DrateTix.FMerge_LookUp
        Me.lblTotalPropDiv = New System.Windows.Forms.Label
        Me.cboAccDivIncome = New DrateTix.FMerge_LookUp
        Me.lblAccNCI = New System.Windows.Forms.Label
        Me.cboAccDiv = New DrateTix.FMerge_LookUp
        Me.lblAccDivIncome = New System.Windows.Forms.Label
        Me.lblPropDiv = New System.Windows.Forms.Label
        Me.lblAccDiv = New System.Windows.Forms.Label
        Me.TabDivPayRec = New System.Windows.Forms.TabPage
        Me.bpnlDivPayRec = New VbPowerPack.BlendPanel
        Me.txtOtherPayable = New DrateTix.FMerge_NumberBox
        Me.txtAmtOwing = New DrateTix.FMerge_NumberBox
        Me.btnGenrate = New System.Windows.Forms.Button
        Me.txtTotalAmtOwningBy = New DrateTix.FMerge_NumberBox
        Me.chkInvCoCurRate = New FMergeControl.FMerge_CheckBox
        Me.txtInvCoCurRate = New DrateTix.FMerge_NumberBox
        Me.txtAmtOwningBy = New DrateTix.FMerge_NumberBox
        Me.lblDivRecLocalAmt = New System.Windows.Forms.Label
        Me.lblDivRecRate = New System.Windows.Forms.Label
        Me.lblDivRecAmt = New System.Windows.Forms.Label
        Me.lblDivRecAcc = New System.Windows.Forms.Label
        Me.cboDivPayRecInvCo = New DrateTix.FMerge_LookUp
        Me.txtInvCoCurCode = New DrateTix.FMerge_TextBox
        Me.txtInvCoCurDesc = New DrateTix.FMerge_TextBox
        Me.lblDivPayLocalAmt = New System.Windows.Forms.Label
        Me.lblDivPayRate = New System.Windows.Forms.Label
        Me.lblDivPayAmt = New System.Windows.Forms.Label
        Me.lblDivPayAcc = New System.Windows.Forms.Label
        Me.txtNCICurCode = New DrateTix.FMerge_TextBox
        Me.chkOtherPayable = New FMergeControl.FMerge_CheckBox
        Me.txtNCICurRate = New DrateTix.FMerge_NumberBox
        Me.txtNCICurDesc = New DrateTix.FMerge_TextBox
        Me.lblNCI = New System.Windows.Forms.Label
        Me.cboAccOtherPayable = New DrateTix.FMerge_LookUp
        Me.txtTotalOtherPayable = New DrateTix.FMerge_NumberBox
        Me.chkAmtOwing = New FMergeControl.FMerge_CheckBox
        Me.txtInvEntCurRate = New DrateTix.FMerge_NumberBox
        Me.txtInvEntCurCode = New DrateTix.FMerge_TextBox
        Me.txtInvEntCurDesc = New DrateTix.FMerge_TextBox
        Me.lblInvEnt = New System.Windows.Forms.Label
        Me.lblDivPayTo = New System.Windows.Forms.Label
        Me.lblDivRecTo = New System.Windows.Forms.Label
        Me.lblDivPayRecLine = New System.Windows.Forms.Label
        Me.lblDivPayRec = New System.Windows.Forms.Label
        Me.cboAccAmtOwing = New DrateTix.FMerge_LookUp
        Me.txtTotalAmtOwing = New DrateTix.FMerge_NumberBox
        Me.cboAccAmtOwingBy = New DrateTix.FMerge_LookUp
        Me.TabJournalEntry = New System.Windows.Forms.TabPage
        Me.bpnlJournalEntry = New VbPowerPack.BlendPanel
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.lblNote = New System.Windows.Forms.Label
        Me.txtVariance = New DrateTix.FMerge_NumberBox
        Me.txtTotalCredit = New DrateTix.FMerge_NumberBox
        Me.txtTotalDebit = New DrateTix.FMerge_NumberBox
        Me.lblVariance = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.dgvJournalEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTab2JEDescLine = New System.Windows.Forms.Label
        Me.lblTab2JEDesc = New System.Windows.Forms.Label
        Me.TabCFTrfEntity = New System.Windows.Forms.TabPage
        Me.bpnlCFTrfEntity = New VbPowerPack.BlendPanel
        Me.lblCFTrfEntityLine = New System.Windows.Forms.Label
        Me.lblCFTrfEntity = New System.Windows.Forms.Label
        Me.dgvCFTrfEntity = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabCFTrfGrroup = New System.Windows.Forms.TabPage
        Me.bpnlCFTrfGroup = New VbPowerPack.BlendPanel
        Me.lblCFTrfGroupLine = New System.Windows.Forms.Label
        Me.lblCFTrfGroup = New System.Windows.Forms.Label
        Me.dgvCFTrfGroup = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabCFExtraDivPay = New System.Windows.Forms.TabPage
        Me.bpnlCFExtraDivPay = New VbPowerPack.BlendPanel
        Me.chkCFExtraDivPayNCIExRate = New FMergeControl.FMerge_CheckBox
        Me.chkCFExtraDivPayInvEntExRate = New FMergeControl.FMerge_CheckBox
        Me.txtCFExtraDivPayNCICurDesc = New DrateTix.FMerge_TextBox
        Me.txtCFExtraDivPayNCICurCode = New DrateTix.FMerge_TextBox
        Me.txtCFExtraDivPayInvEntCurDesc = New DrateTix.FMerge_TextBox
        Me.txtCFExtraDivPayInvEntCurCode = New DrateTix.FMerge_TextBox
        Me.cboCFExtraDivPayAccTwo = New DrateTix.FMerge_LookUp
        Me.cboCFExtraDivPayAccOne = New DrateTix.FMerge_LookUp
        Me.lblCFExtraDivPayAcc = New System.Windows.Forms.Label
        Me.cboPayingParty = New DrateTix.FMerge_LookUp
        Me.lblPayingParty = New System.Windows.Forms.Label
        Me.txtCFExtraDivPayNCILocalAmt = New DrateTix.FMerge_NumberBox
        Me.txtCFExtraDivPayNCIAmt = New DrateTix.FMerge_NumberBox
        Me.txtCFExtraDivPayNCIExRate = New DrateTix.FMerge_NumberBox
        Me.cboCFExtraDivPayNCISubCat = New DrateTix.FMerge_LookUp
        Me.cboCFExtraDivPayIntEntSubCat = New DrateTix.FMerge_LookUp
        Me.lblCFExtraDivPaySubCat = New System.Windows.Forms.Label
        Me.txtCFExtraDivPayInvEntLocalAmt = New DrateTix.FMerge_NumberBox
        Me.txtCFExtraDivPayInvEntAmt = New DrateTix.FMerge_NumberBox
        Me.txtCFExtraDivPayInvEntExRate = New DrateTix.FMerge_NumberBox
        Me.lblCFExtraDivPayInvEntLocalAmt = New System.Windows.Forms.Label
        Me.lblCFExtraDivPayExRate = New System.Windows.Forms.Label
        Me.lblCFExtraDivPayAmt = New System.Windows.Forms.Label
        Me.cboCFExtraDivPayNCIHeader = New DrateTix.FMerge_LookUp
        Me.cboCFExtraDivPayNCITranx = New DrateTix.FMerge_LookUp
        Me.cboCFExtraDivPayIntEntHeader = New DrateTix.FMerge_LookUp
        Me.lblCFExtraDivPayHeader = New System.Windows.Forms.Label
        Me.cboCFExtraDivPayInvEntTranx = New DrateTix.FMerge_LookUp
        Me.lblCFExtraDivPayTranx = New System.Windows.Forms.Label
        Me.lblCFExtraDivPayNCI = New System.Windows.Forms.Label
        Me.lblCFExtraDivPayInvEntity = New System.Windows.Forms.Label
        Me.lblCFExtraDivPayLine = New System.Windows.Forms.Label
        Me.lblCFExtraDivPay = New System.Windows.Forms.Label
        Me.TabCFExtraDivRec = New System.Windows.Forms.TabPage
        Me.bpnlCFExtraDivRec = New VbPowerPack.BlendPanel
        Me.chkCFExtraDivRecInvEntExRate = New FMergeControl.FMerge_CheckBox
        Me.txtCFExtraDivRecInvEntCurDesc = New DrateTix.FMerge_TextBox
        Me.txtCFExtraDivRecInvEntCurCode = New DrateTix.FMerge_TextBox
        Me.cboCFExtraDivRecAccOne = New DrateTix.FMerge_LookUp
        Me.lblCFExtraDivRecAcc = New System.Windows.Forms.Label
        Me.cboReceivingParty = New DrateTix.FMerge_LookUp
        Me.lblReceivingParty = New System.Windows.Forms.Label
        Me.cboCFExtraDivRecIntEntSubCat = New DrateTix.FMerge_LookUp
        Me.lblCFExtraDivRecSubCat = New System.Windows.Forms.Label
        Me.txtCFExtraDivRecInvEntLocalAmt = New DrateTix.FMerge_NumberBox
        Me.txtCFExtraDivRecInvEntAmt = New DrateTix.FMerge_NumberBox
        Me.txtCFExtraDivRecInvEntExRate = New DrateTix.FMerge_NumberBox
        Me.lblCFExtraDivRecInvEntLocalAmt = New System.Windows.Forms.Label
        Me.lblCFExtraDivRecExRate = New System.Windows.Forms.Label
        Me.lblCFExtraDivRecAmt = New System.Windows.Forms.Label
        Me.cboCFExtraDivRecIntEntHeader = New DrateTix.FMerge_LookUp
        Me.lblCFExtraDivRecHeader = New System.Windows.Forms.Label
        Me.cboCFExtraDivRecInvEntTranx = New DrateTix.FMerge_LookUp
        Me.lblCFExtraDivRecTranx = New System.Windows.Forms.Label
        Me.lblCFExtraDivRecInvEntity = New System.Windows.Forms.Label
        Me.lblCFExtraDivRecLine = New System.Windows.Forms.Label
        Me.lblCFExtraDivRec = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblDeclareYear = New System.Windows.Forms.Label
        Me.cboDeclareYear = New DrateTix.FMerge_LookUp
        Me.cboAggregate = New DrateTix.FMerge_LookUp
        Me.lblAggregateCode = New System.Windows.Forms.Label
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.lblPercentageOfShareholding = New System.Windows.Forms.Label
        Me.cboPercentageOfShareholding = New DrateTix.FMerge_LookUp
        Me.cboDivPaymentYear = New DrateTix.FMerge_LookUp
        Me.lblDivPaymentYear = New System.Windows.Forms.Label
        Me.cboDivPaymentPeriod = New DrateTix.FMerge_LookUp
        Me.lblDivPaymentPeriod = New System.Windows.Forms.Label
        Me.chkDivPayment = New FMergeControl.FMerge_CheckBox
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp
        Me.lblInvestingCo = New System.Windows.Forms.Label
        Me.pnlDivPayment = New System.Windows.Forms.Panel
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabInterCoDiv.SuspendLayout()
        Me.TabPropDiv.SuspendLayout()
        Me.bpnlPropDiv.SuspendLayout()
        Me.TabDivPayRec.SuspendLayout()
        Me.bpnlDivPayRec.SuspendLayout()
        Me.TabJournalEntry.SuspendLayout()
        Me.bpnlJournalEntry.SuspendLayout()
        CType(Me.dgvJournalEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCFTrfEntity.SuspendLayout()
        Me.bpnlCFTrfEntity.SuspendLayout()
        CType(Me.dgvCFTrfEntity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCFTrfGrroup.SuspendLayout()
        Me.bpnlCFTrfGroup.SuspendLayout()
        CType(Me.dgvCFTrfGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCFExtraDivPay.SuspendLayout()
        Me.bpnlCFExtraDivPay.SuspendLayout()
        Me.TabCFExtraDivRec.SuspendLayout()
        Me.bpnlCFExtraDivRec.SuspendLayout()
        Me.pnlDivPayment.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(934, 546)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(926, 520)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(926, 520)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.pnlDivPayment)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.chkDivPayment)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageOfShareholding)
        Me.bpnlTabPage.Controls.Add(Me.cboPercentageOfShareholding)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.cboAggregate)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.tabInterCoDiv)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.cboDeclareYear)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblDeclareYear)
        Me.bpnlTabPage.Controls.Add(Me.cboDeclarePeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblDeclarePeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Size = New System.Drawing.Size(920, 514)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDeclarePeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboDeclarePeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDeclareYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboDeclareYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabInterCoDiv, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPercentageOfShareholding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageOfShareholding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDivPayment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlDivPayment, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(920, 25)
        Me.tlbBsForm.TabIndex = 26
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(934, 546)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Interco Dividend Data Entry"
        Me.dgvSummary.AddFormName = "Interco Dividend Data Entry"
        Me.dgvSummary.DGVTitle = "Interco Dividend Data Entry"
        Me.dgvSummary.Size = New System.Drawing.Size(920, 514)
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
        Me.cboEntity.Location = New System.Drawing.Point(136, 75)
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
        Me.cboEntity.TabIndex = 6
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(20, 79)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(76, 15)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity / Subsi"
        '
        'cboDeclarePeriod
        '
        Me.cboDeclarePeriod.AddFormDescription = "Financial Year"
        Me.cboDeclarePeriod.AddFormName = "M_FinancialSetup"
        Me.cboDeclarePeriod.AllowTextValidating = True
        Me.cboDeclarePeriod.assemblyName = "ObreRix"
        Me.cboDeclarePeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboDeclarePeriod.ConnectionString = Nothing
        Me.cboDeclarePeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDeclarePeriod.DecimalPoint = 0
        Me.cboDeclarePeriod.IncludeField = Nothing
        Me.cboDeclarePeriod.IncludeID = False
        Me.cboDeclarePeriod.Location = New System.Drawing.Point(136, 171)
        Me.cboDeclarePeriod.LookupDataBinding = Nothing
        Me.cboDeclarePeriod.MaxLength = Nothing
        Me.cboDeclarePeriod.Name = "cboDeclarePeriod"
        Me.cboDeclarePeriod.OrderBy = Nothing
        Me.cboDeclarePeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDeclarePeriod.ReturnValue = Nothing
        Me.cboDeclarePeriod.RowsPerPage = 0
        Me.cboDeclarePeriod.SetQuerry = Nothing
        Me.cboDeclarePeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboDeclarePeriod.StarRankingField = Nothing
        Me.cboDeclarePeriod.TabIndex = 14
        Me.cboDeclarePeriod.WhereClause = Nothing
        '
        'lblDeclarePeriod
        '
        Me.lblDeclarePeriod.AutoSize = True
        Me.lblDeclarePeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeclarePeriod.Location = New System.Drawing.Point(20, 174)
        Me.lblDeclarePeriod.Name = "lblDeclarePeriod"
        Me.lblDeclarePeriod.Size = New System.Drawing.Size(109, 15)
        Me.lblDeclarePeriod.TabIndex = 13
        Me.lblDeclarePeriod.Text = "Declaration Period"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(20, 32)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 1
        Me.lblCode.Text = "Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(136, 29)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 2
        Me.txtCode.Tag = "Code"
        '
        'txtDesc
        '
        Me.txtDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDesc.Location = New System.Drawing.Point(136, 52)
        Me.txtDesc.MaxLength = 100
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(280, 20)
        Me.txtDesc.TabIndex = 4
        Me.txtDesc.Tag = "Description"
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(20, 55)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 3
        Me.lblDesc.Text = "Description"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(67, 201)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(841, 13)
        Me.lblDetailLine.TabIndex = 24
        Me.lblDetailLine.Text = "___________________________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(9, 199)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 23
        Me.lblDetails.Text = "Details"
        '
        'tabInterCoDiv
        '
        Me.tabInterCoDiv.Controls.Add(Me.TabPropDiv)
        Me.tabInterCoDiv.Controls.Add(Me.TabDivPayRec)
        Me.tabInterCoDiv.Controls.Add(Me.TabJournalEntry)
        Me.tabInterCoDiv.Controls.Add(Me.TabCFTrfEntity)
        Me.tabInterCoDiv.Controls.Add(Me.TabCFTrfGrroup)
        Me.tabInterCoDiv.Controls.Add(Me.TabCFExtraDivPay)
        Me.tabInterCoDiv.Controls.Add(Me.TabCFExtraDivRec)
        Me.tabInterCoDiv.Location = New System.Drawing.Point(5, 222)
        Me.tabInterCoDiv.Name = "tabInterCoDiv"
        Me.tabInterCoDiv.SelectedIndex = 0
        Me.tabInterCoDiv.Size = New System.Drawing.Size(905, 285)
        Me.tabInterCoDiv.TabIndex = 25
        Me.tabInterCoDiv.TabStop = False
        '
        'TabPropDiv
        '
        Me.TabPropDiv.Controls.Add(Me.bpnlPropDiv)
        Me.TabPropDiv.Location = New System.Drawing.Point(4, 22)
        Me.TabPropDiv.Name = "TabPropDiv"
        Me.TabPropDiv.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPropDiv.Size = New System.Drawing.Size(897, 259)
        Me.TabPropDiv.TabIndex = 1
        Me.TabPropDiv.Tag = "0"
        Me.TabPropDiv.Text = "Prop Div"
        Me.TabPropDiv.UseVisualStyleBackColor = True
        '
        'bpnlPropDiv
        '
        Me.bpnlPropDiv.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlPropDiv.Controls.Add(Me.IbtnReport)
        Me.bpnlPropDiv.Controls.Add(Me.txtExRate)
        Me.bpnlPropDiv.Controls.Add(Me.txtExRateCode)
        Me.bpnlPropDiv.Controls.Add(Me.txtExRateDesc)
        Me.bpnlPropDiv.Controls.Add(Me.lblExchangeRate)
        Me.bpnlPropDiv.Controls.Add(Me.btnExRateRefresh)
        Me.bpnlPropDiv.Controls.Add(Me.lblAccCodeSelection)
        Me.bpnlPropDiv.Controls.Add(Me.txtTotalPropDiv)
        Me.bpnlPropDiv.Controls.Add(Me.lblPropDivLine)
        Me.bpnlPropDiv.Controls.Add(Me.cboAccNCI)
        Me.bpnlPropDiv.Controls.Add(Me.lblTotalPropDiv)
        Me.bpnlPropDiv.Controls.Add(Me.cboAccDivIncome)
        Me.bpnlPropDiv.Controls.Add(Me.lblAccNCI)
        Me.bpnlPropDiv.Controls.Add(Me.cboAccDiv)
        Me.bpnlPropDiv.Controls.Add(Me.lblAccDivIncome)
        Me.bpnlPropDiv.Controls.Add(Me.lblPropDiv)
        Me.bpnlPropDiv.Controls.Add(Me.lblAccDiv)
        Me.bpnlPropDiv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlPropDiv.Location = New System.Drawing.Point(3, 3)
        Me.bpnlPropDiv.Name = "bpnlPropDiv"
        Me.bpnlPropDiv.Size = New System.Drawing.Size(891, 253)
        Me.bpnlPropDiv.TabIndex = 0
        '
        'IbtnReport
        '
        Me.IbtnReport.BackColor = System.Drawing.Color.Transparent
        Me.IbtnReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.IbtnReport.Location = New System.Drawing.Point(551, 172)
        Me.IbtnReport.Name = "IbtnReport"
        Me.IbtnReport.NormalImage = Global.ValsaNo.My.Resources.Resources.PreviewRpt
        Me.IbtnReport.Size = New System.Drawing.Size(16, 16)
        Me.IbtnReport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.IbtnReport.TabIndex = 15
        Me.IbtnReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txtExRate
        '
        Me.txtExRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtExRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtExRate.DecimalPoint = 13
        Me.txtExRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExRate.Location = New System.Drawing.Point(192, 169)
        Me.txtExRate.Name = "txtExRate"
        Me.txtExRate.Size = New System.Drawing.Size(253, 21)
        Me.txtExRate.TabIndex = 13
        Me.txtExRate.Text = "0"
        Me.txtExRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtExRateCode
        '
        Me.txtExRateCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExRateCode.Enabled = False
        Me.txtExRateCode.Location = New System.Drawing.Point(612, 169)
        Me.txtExRateCode.Name = "txtExRateCode"
        Me.txtExRateCode.ReadOnly = True
        Me.txtExRateCode.Size = New System.Drawing.Size(55, 20)
        Me.txtExRateCode.TabIndex = 16
        Me.txtExRateCode.TabStop = False
        Me.txtExRateCode.Visible = False
        '
        'txtExRateDesc
        '
        Me.txtExRateDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExRateDesc.Enabled = False
        Me.txtExRateDesc.Location = New System.Drawing.Point(686, 169)
        Me.txtExRateDesc.Name = "txtExRateDesc"
        Me.txtExRateDesc.ReadOnly = True
        Me.txtExRateDesc.Size = New System.Drawing.Size(115, 20)
        Me.txtExRateDesc.TabIndex = 17
        Me.txtExRateDesc.TabStop = False
        Me.txtExRateDesc.Visible = False
        '
        'lblExchangeRate
        '
        Me.lblExchangeRate.AutoSize = True
        Me.lblExchangeRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExchangeRate.Location = New System.Drawing.Point(13, 172)
        Me.lblExchangeRate.Name = "lblExchangeRate"
        Me.lblExchangeRate.Size = New System.Drawing.Size(91, 15)
        Me.lblExchangeRate.TabIndex = 12
        Me.lblExchangeRate.Text = "Exchange Rate"
        '
        'btnExRateRefresh
        '
        Me.btnExRateRefresh.Location = New System.Drawing.Point(471, 167)
        Me.btnExRateRefresh.Name = "btnExRateRefresh"
        Me.btnExRateRefresh.Size = New System.Drawing.Size(63, 23)
        Me.btnExRateRefresh.TabIndex = 14
        Me.btnExRateRefresh.Text = "Refresh"
        Me.btnExRateRefresh.UseVisualStyleBackColor = True
        '
        'lblAccCodeSelection
        '
        Me.lblAccCodeSelection.AutoSize = True
        Me.lblAccCodeSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccCodeSelection.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAccCodeSelection.Location = New System.Drawing.Point(13, 41)
        Me.lblAccCodeSelection.Name = "lblAccCodeSelection"
        Me.lblAccCodeSelection.Size = New System.Drawing.Size(158, 15)
        Me.lblAccCodeSelection.TabIndex = 3
        Me.lblAccCodeSelection.Text = "Account Code Selection"
        '
        'txtTotalPropDiv
        '
        Me.txtTotalPropDiv.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalPropDiv.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalPropDiv.DecimalPoint = 0
        Me.txtTotalPropDiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalPropDiv.Location = New System.Drawing.Point(192, 144)
        Me.txtTotalPropDiv.Name = "txtTotalPropDiv"
        Me.txtTotalPropDiv.Size = New System.Drawing.Size(253, 21)
        Me.txtTotalPropDiv.TabIndex = 11
        Me.txtTotalPropDiv.Text = "0"
        Me.txtTotalPropDiv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPropDivLine
        '
        Me.lblPropDivLine.AutoSize = True
        Me.lblPropDivLine.ForeColor = System.Drawing.Color.Gray
        Me.lblPropDivLine.Location = New System.Drawing.Point(160, 6)
        Me.lblPropDivLine.Name = "lblPropDivLine"
        Me.lblPropDivLine.Size = New System.Drawing.Size(727, 13)
        Me.lblPropDivLine.TabIndex = 2
        Me.lblPropDivLine.Text = "________________________________________________________________________________________________________________________"
        '
        'cboAccNCI
        '
        Me.cboAccNCI.AddFormDescription = "COA Level Four"
        Me.cboAccNCI.AddFormName = "M_COA_LevelFour"
        Me.cboAccNCI.AllowTextValidating = True
        Me.cboAccNCI.assemblyName = "ObreRix"
        Me.cboAccNCI.BackColor = System.Drawing.Color.Transparent
        Me.cboAccNCI.ConnectionString = Nothing
        Me.cboAccNCI.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAccNCI.DecimalPoint = 0
        Me.cboAccNCI.IncludeField = Nothing
        Me.cboAccNCI.IncludeID = False
        Me.cboAccNCI.Location = New System.Drawing.Point(192, 119)
        Me.cboAccNCI.LookupDataBinding = Nothing
        Me.cboAccNCI.MaxLength = Nothing
        Me.cboAccNCI.Name = "cboAccNCI"
        Me.cboAccNCI.OrderBy = Nothing
        Me.cboAccNCI.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccNCI.ReturnValue = Nothing
        Me.cboAccNCI.RowsPerPage = 0
        Me.cboAccNCI.SetQuerry = Nothing
        Me.cboAccNCI.Size = New System.Drawing.Size(253, 21)
        Me.cboAccNCI.StarRankingField = Nothing
        Me.cboAccNCI.TabIndex = 9
        Me.cboAccNCI.WhereClause = Nothing
        '
        'lblTotalPropDiv
        '
        Me.lblTotalPropDiv.AutoSize = True
        Me.lblTotalPropDiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPropDiv.Location = New System.Drawing.Point(13, 146)
        Me.lblTotalPropDiv.Name = "lblTotalPropDiv"
        Me.lblTotalPropDiv.Size = New System.Drawing.Size(141, 15)
        Me.lblTotalPropDiv.TabIndex = 10
        Me.lblTotalPropDiv.Text = "Total Proposed Dividend"
        '
        'cboAccDivIncome
        '
        Me.cboAccDivIncome.AddFormDescription = "COA Level Four"
        Me.cboAccDivIncome.AddFormName = "M_COA_LevelFour"
        Me.cboAccDivIncome.AllowTextValidating = True
        Me.cboAccDivIncome.assemblyName = "ObreRix"
        Me.cboAccDivIncome.BackColor = System.Drawing.Color.Transparent
        Me.cboAccDivIncome.ConnectionString = Nothing
        Me.cboAccDivIncome.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAccDivIncome.DecimalPoint = 0
        Me.cboAccDivIncome.IncludeField = Nothing
        Me.cboAccDivIncome.IncludeID = False
        Me.cboAccDivIncome.Location = New System.Drawing.Point(192, 94)
        Me.cboAccDivIncome.LookupDataBinding = Nothing
        Me.cboAccDivIncome.MaxLength = Nothing
        Me.cboAccDivIncome.Name = "cboAccDivIncome"
        Me.cboAccDivIncome.OrderBy = Nothing
        Me.cboAccDivIncome.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccDivIncome.ReturnValue = Nothing
        Me.cboAccDivIncome.RowsPerPage = 0
        Me.cboAccDivIncome.SetQuerry = Nothing
        Me.cboAccDivIncome.Size = New System.Drawing.Size(253, 21)
        Me.cboAccDivIncome.StarRankingField = Nothing
        Me.cboAccDivIncome.TabIndex = 7
        Me.cboAccDivIncome.WhereClause = Nothing
        '
        'lblAccNCI
        '
        Me.lblAccNCI.AutoSize = True
        Me.lblAccNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccNCI.Location = New System.Drawing.Point(13, 121)
        Me.lblAccNCI.Name = "lblAccNCI"
        Me.lblAccNCI.Size = New System.Drawing.Size(173, 15)
        Me.lblAccNCI.TabIndex = 8
        Me.lblAccNCI.Text = "Noncontrolling Interest (SOFP)"
        '
        'cboAccDiv
        '
        Me.cboAccDiv.AddFormDescription = "COA Level Four"
        Me.cboAccDiv.AddFormName = "M_COA_LevelFour"
        Me.cboAccDiv.AllowTextValidating = True
        Me.cboAccDiv.assemblyName = "ObreRix"
        Me.cboAccDiv.BackColor = System.Drawing.Color.Transparent
        Me.cboAccDiv.ConnectionString = Nothing
        Me.cboAccDiv.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAccDiv.DecimalPoint = 0
        Me.cboAccDiv.IncludeField = Nothing
        Me.cboAccDiv.IncludeID = False
        Me.cboAccDiv.Location = New System.Drawing.Point(192, 69)
        Me.cboAccDiv.LookupDataBinding = Nothing
        Me.cboAccDiv.MaxLength = Nothing
        Me.cboAccDiv.Name = "cboAccDiv"
        Me.cboAccDiv.OrderBy = Nothing
        Me.cboAccDiv.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccDiv.ReturnValue = Nothing
        Me.cboAccDiv.RowsPerPage = 0
        Me.cboAccDiv.SetQuerry = Nothing
        Me.cboAccDiv.Size = New System.Drawing.Size(253, 21)
        Me.cboAccDiv.StarRankingField = Nothing
        Me.cboAccDiv.TabIndex = 5
        Me.cboAccDiv.WhereClause = Nothing
        '
        'lblAccDivIncome
        '
        Me.lblAccDivIncome.AutoSize = True
        Me.lblAccDivIncome.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccDivIncome.Location = New System.Drawing.Point(13, 98)
        Me.lblAccDivIncome.Name = "lblAccDivIncome"
        Me.lblAccDivIncome.Size = New System.Drawing.Size(99, 15)
        Me.lblAccDivIncome.TabIndex = 6
        Me.lblAccDivIncome.Text = "Dividend Income"
        '
        'lblPropDiv
        '
        Me.lblPropDiv.AutoSize = True
        Me.lblPropDiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPropDiv.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblPropDiv.Location = New System.Drawing.Point(13, 7)
        Me.lblPropDiv.Name = "lblPropDiv"
        Me.lblPropDiv.Size = New System.Drawing.Size(128, 15)
        Me.lblPropDiv.TabIndex = 1
        Me.lblPropDiv.Text = "Proposed Dividend"
        '
        'lblAccDiv
        '
        Me.lblAccDiv.AutoSize = True
        Me.lblAccDiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccDiv.Location = New System.Drawing.Point(13, 73)
        Me.lblAccDiv.Name = "lblAccDiv"
        Me.lblAccDiv.Size = New System.Drawing.Size(132, 15)
        Me.lblAccDiv.TabIndex = 4
        Me.lblAccDiv.Text = "Interim / Final Dividend"
        '
        'TabDivPayRec
        '
        Me.TabDivPayRec.Controls.Add(Me.bpnlDivPayRec)
        Me.TabDivPayRec.Location = New System.Drawing.Point(4, 22)
        Me.TabDivPayRec.Name = "TabDivPayRec"
        Me.TabDivPayRec.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDivPayRec.Size = New System.Drawing.Size(897, 259)
        Me.TabDivPayRec.TabIndex = 5
        Me.TabDivPayRec.Tag = "1"
        Me.TabDivPayRec.Text = "Div Pay / Rec"
        Me.TabDivPayRec.UseVisualStyleBackColor = True
        '
        'bpnlDivPayRec
        '
        Me.bpnlDivPayRec.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlDivPayRec.Controls.Add(Me.txtOtherPayable)
        Me.bpnlDivPayRec.Controls.Add(Me.txtAmtOwing)
        Me.bpnlDivPayRec.Controls.Add(Me.btnGenrate)
        Me.bpnlDivPayRec.Controls.Add(Me.txtTotalAmtOwningBy)
        Me.bpnlDivPayRec.Controls.Add(Me.chkInvCoCurRate)
        Me.bpnlDivPayRec.Controls.Add(Me.txtInvCoCurRate)
        Me.bpnlDivPayRec.Controls.Add(Me.txtAmtOwningBy)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivRecLocalAmt)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivRecRate)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivRecAmt)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivRecAcc)
        Me.bpnlDivPayRec.Controls.Add(Me.cboDivPayRecInvCo)
        Me.bpnlDivPayRec.Controls.Add(Me.txtInvCoCurCode)
        Me.bpnlDivPayRec.Controls.Add(Me.txtInvCoCurDesc)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivPayLocalAmt)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivPayRate)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivPayAmt)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivPayAcc)
        Me.bpnlDivPayRec.Controls.Add(Me.txtNCICurCode)
        Me.bpnlDivPayRec.Controls.Add(Me.chkOtherPayable)
        Me.bpnlDivPayRec.Controls.Add(Me.txtNCICurRate)
        Me.bpnlDivPayRec.Controls.Add(Me.txtNCICurDesc)
        Me.bpnlDivPayRec.Controls.Add(Me.lblNCI)
        Me.bpnlDivPayRec.Controls.Add(Me.cboAccOtherPayable)
        Me.bpnlDivPayRec.Controls.Add(Me.txtTotalOtherPayable)
        Me.bpnlDivPayRec.Controls.Add(Me.chkAmtOwing)
        Me.bpnlDivPayRec.Controls.Add(Me.txtInvEntCurRate)
        Me.bpnlDivPayRec.Controls.Add(Me.txtInvEntCurCode)
        Me.bpnlDivPayRec.Controls.Add(Me.txtInvEntCurDesc)
        Me.bpnlDivPayRec.Controls.Add(Me.lblInvEnt)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivPayTo)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivRecTo)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivPayRecLine)
        Me.bpnlDivPayRec.Controls.Add(Me.lblDivPayRec)
        Me.bpnlDivPayRec.Controls.Add(Me.cboAccAmtOwing)
        Me.bpnlDivPayRec.Controls.Add(Me.txtTotalAmtOwing)
        Me.bpnlDivPayRec.Controls.Add(Me.cboAccAmtOwingBy)
        Me.bpnlDivPayRec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlDivPayRec.Location = New System.Drawing.Point(3, 3)
        Me.bpnlDivPayRec.Name = "bpnlDivPayRec"
        Me.bpnlDivPayRec.Size = New System.Drawing.Size(891, 253)
        Me.bpnlDivPayRec.TabIndex = 0
        '
        'txtOtherPayable
        '
        Me.txtOtherPayable.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtOtherPayable.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOtherPayable.DecimalPoint = 0
        Me.txtOtherPayable.Enabled = False
        Me.txtOtherPayable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOtherPayable.Location = New System.Drawing.Point(475, 120)
        Me.txtOtherPayable.Name = "txtOtherPayable"
        Me.txtOtherPayable.ReadOnly = True
        Me.txtOtherPayable.Size = New System.Drawing.Size(90, 21)
        Me.txtOtherPayable.TabIndex = 18
        Me.txtOtherPayable.Text = "0"
        Me.txtOtherPayable.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAmtOwing
        '
        Me.txtAmtOwing.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAmtOwing.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAmtOwing.DecimalPoint = 0
        Me.txtAmtOwing.Enabled = False
        Me.txtAmtOwing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmtOwing.Location = New System.Drawing.Point(475, 95)
        Me.txtAmtOwing.Name = "txtAmtOwing"
        Me.txtAmtOwing.ReadOnly = True
        Me.txtAmtOwing.Size = New System.Drawing.Size(90, 21)
        Me.txtAmtOwing.TabIndex = 11
        Me.txtAmtOwing.Text = "0"
        Me.txtAmtOwing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnGenrate
        '
        Me.btnGenrate.Location = New System.Drawing.Point(775, 220)
        Me.btnGenrate.Name = "btnGenrate"
        Me.btnGenrate.Size = New System.Drawing.Size(100, 23)
        Me.btnGenrate.TabIndex = 37
        Me.btnGenrate.Text = "Generate Jr Data"
        Me.btnGenrate.UseVisualStyleBackColor = True
        '
        'txtTotalAmtOwningBy
        '
        Me.txtTotalAmtOwningBy.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalAmtOwningBy.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalAmtOwningBy.DecimalPoint = 0
        Me.txtTotalAmtOwningBy.Enabled = False
        Me.txtTotalAmtOwningBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAmtOwningBy.Location = New System.Drawing.Point(775, 192)
        Me.txtTotalAmtOwningBy.Name = "txtTotalAmtOwningBy"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
