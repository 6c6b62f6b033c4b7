Partial Class Trx_GoodwillScheduleGainLoss
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblEntitySelection = New System.Windows.Forms.Label
        Me.lblEntitySelectionLine = New System.Windows.Forms.Label
        Me.cboType = New DrateTix.FMerge_LookUp
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.lbldate = New System.Windows.Forms.Label
        Me.lblPercentageSub = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.TabDetails = New FMergeControl.FMerge_TabControl(Me.components)
        Me.TabTB1 = New System.Windows.Forms.TabPage
        Me.numTB1TotalCredit = New DrateTix.FMerge_NumberBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.numTB1TotalDebit = New DrateTix.FMerge_NumberBox
        Me.lblTB1AvrRate = New System.Windows.Forms.Label
        Me.numTB1AvrRate = New DrateTix.FMerge_NumberBox
        Me.lblTB1ClosingRate = New System.Windows.Forms.Label
        Me.numTB1ClosingRate = New DrateTix.FMerge_NumberBox
        Me.dgTB1 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabTB2 = New System.Windows.Forms.TabPage
        Me.numTB2TotalCredit = New DrateTix.FMerge_NumberBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.numTB2TotalDebit = New DrateTix.FMerge_NumberBox
        Me.lblTB2AvrRate = New System.Windows.Forms.Label
        Me.numTB2AvrRate = New DrateTix.FMerge_NumberBox
        Me.lblTB2ClosingRate = New System.Windows.Forms.Label
        Me.numTB2ClosingRate = New DrateTix.FMerge_NumberBox
        Me.dgTB2 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabSetting = New System.Windows.Forms.TabPage
        Me.pnlPiecemealEquity = New System.Windows.Forms.Panel
        Me.numRemeasureGainLossAmt = New DrateTix.FMerge_NumberBox
        Me.cboPMDispInvestmentSubsi = New DrateTix.FMerge_LookUp
        Me.Label126 = New System.Windows.Forms.Label
        Me.lblPMDispInvestmentSubsi = New System.Windows.Forms.Label
        Me.RemeasurementGainLossHeader = New System.Windows.Forms.Label
        Me.lblImpairment = New System.Windows.Forms.Label
        Me.numGoodwillImpairmentAmt = New DrateTix.FMerge_NumberBox
        Me.cboPiecemealGoodwill = New DrateTix.FMerge_LookUp
        Me.lblImpairmentGoodwillAmt = New System.Windows.Forms.Label
        Me.lblGoodwillAccount = New System.Windows.Forms.Label
        Me.lblAddEquityAcc = New System.Windows.Forms.Label
        Me.lblAddEquityAccLine = New System.Windows.Forms.Label
        Me.txtGoodwillOnAcquisition = New DrateTix.FMerge_NumberBox
        Me.lblGoodwillAcquisition = New System.Windows.Forms.Label
        Me.pnlMethod = New System.Windows.Forms.Panel
        Me.rbtnOptionTwo = New System.Windows.Forms.RadioButton
        Me.rbtnOptionOne = New System.Windows.Forms.RadioButton
        Me.TabRemainShares = New System.Windows.Forms.TabPage
        Me.numRemainGainRecognised = New DrateTix.FMerge_NumberBox
        Me.lblRemainGainRecognised = New System.Windows.Forms.Label
        Me.lblRemainRemeasureGainLoss = New System.Windows.Forms.Label
        Me.cboRemainRemeasureGainLoss = New DrateTix.FMerge_LookUp
        Me.numRemainTotalGainRemeasurementAmt = New DrateTix.FMerge_NumberBox
        Me.numRemainTotalCarryAmt = New DrateTix.FMerge_NumberBox
        Me.numRemainPostAcqEquity = New DrateTix.FMerge_NumberBox
        Me.numRemainGainRemeasurement = New DrateTix.FMerge_NumberBox
        Me.numRemainImpairmentGoodwill = New DrateTix.FMerge_NumberBox
        Me.numRemainPostAcqReserve = New DrateTix.FMerge_NumberBox
        Me.numRemainCOI = New DrateTix.FMerge_NumberBox
        Me.numFairValueRemain = New DrateTix.FMerge_NumberBox
        Me.lblRemainTotalGainRemeasurementAmt = New System.Windows.Forms.Label
        Me.lblRemainPostAcqEquity = New System.Windows.Forms.Label
        Me.lblRemainGainRemeasurement = New System.Windows.Forms.Label
        Me.lblRemainImpairmentGoodwill = New System.Windows.Forms.Label
        Me.lblRemainPostAcqReserve = New System.Windows.Forms.Label
        Me.lblRemainCOI = New System.Windows.Forms.Label
        Me.lblCarryingAmt = New System.Windows.Forms.Label
        Me.lblFairValueRemain = New System.Windows.Forms.Label
        Me.lblInvestmentAssociates = New System.Windows.Forms.Label
        Me.cboInvestmentAssociates = New DrateTix.FMerge_LookUp
        Me.TabOCIItem = New System.Windows.Forms.TabPage
        Me.pnlNCIPL = New System.Windows.Forms.Panel
        Me.cboMI_PL = New DrateTix.FMerge_LookUp
        Me.lblMIPL = New System.Windows.Forms.Label
        Me.pnlNCIPercentage = New System.Windows.Forms.Panel
        Me.numOCIPercentage = New DrateTix.FMerge_NumberBox
        Me.lblPercentageOCI = New System.Windows.Forms.Label
        Me.pnlOCI = New System.Windows.Forms.Panel
        Me.btnOtherGoodwillOCI = New System.Windows.Forms.Button
        Me.btnReserveOCI = New System.Windows.Forms.Button
        Me.btnWriteOffOCI = New System.Windows.Forms.Button
        Me.numOCINCITotal = New DrateTix.FMerge_NumberBox
        Me.numOCITaxTotal = New DrateTix.FMerge_NumberBox
        Me.numOCIAmountTotal = New DrateTix.FMerge_NumberBox
        Me.chkOCINCIManualInput = New System.Windows.Forms.CheckBox
        Me.lblNCI = New System.Windows.Forms.Label
        Me.numOtherGoodwillNCI = New DrateTix.FMerge_NumberBox
        Me.numReserveNCI = New DrateTix.FMerge_NumberBox
        Me.numWriteOffNCI = New DrateTix.FMerge_NumberBox
        Me.lblTax = New System.Windows.Forms.Label
        Me.numOtherGoodwillTax = New DrateTix.FMerge_NumberBox
        Me.numReserveTax = New DrateTix.FMerge_NumberBox
        Me.numWriteOffTax = New DrateTix.FMerge_NumberBox
        Me.lblGainLossNCIPortion = New System.Windows.Forms.Label
        Me.lblOCISubCat = New System.Windows.Forms.Label
        Me.cboOtherGoodwillOCISub = New DrateTix.FMerge_LookUp
        Me.cboReserveOCISub = New DrateTix.FMerge_LookUp
        Me.cboWriteOffOCISub = New DrateTix.FMerge_LookUp
        Me.cboOtherGoodwill = New DrateTix.FMerge_LookUp
        Me.numOtherGoodwill = New DrateTix.FMerge_NumberBox
        Me.numReserve = New DrateTix.FMerge_NumberBox
        Me.numWriteOff = New DrateTix.FMerge_NumberBox
        Me.cboReserve = New DrateTix.FMerge_LookUp
        Me.lblAccountCode = New System.Windows.Forms.Label
        Me.cboWriteOff = New DrateTix.FMerge_LookUp
        Me.pnlOCIAggregateCode = New System.Windows.Forms.Panel
        Me.lblOCIAggregateCode = New System.Windows.Forms.Label
        Me.txtOCIAggregateCode = New DrateTix.FMerge_TextBox
        Me.TabPostacquisitionreserve = New System.Windows.Forms.TabPage
        Me.lblNote = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtPAcquisition = New DrateTix.FMerge_NumberBox
        Me.dgResult1 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabGainResult = New System.Windows.Forms.TabPage
        Me.txtRemainRsltGainRemeasurement = New DrateTix.FMerge_NumberBox
        Me.lblRemainRsltGainRemeasurement = New System.Windows.Forms.Label
        Me.txtOCIItem = New DrateTix.FMerge_NumberBox
        Me.txtPostAcqReserveEquity = New DrateTix.FMerge_NumberBox
        Me.txtRemeasurement = New DrateTix.FMerge_NumberBox
        Me.lblOCIItem = New System.Windows.Forms.Label
        Me.Label129 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label140 = New System.Windows.Forms.Label
        Me.txtAcquisition = New DrateTix.FMerge_NumberBox
        Me.Label132 = New System.Windows.Forms.Label
        Me.Label130 = New System.Windows.Forms.Label
        Me.Label128 = New System.Windows.Forms.Label
        Me.Label125 = New System.Windows.Forms.Label
        Me.Label124 = New System.Windows.Forms.Label
        Me.txtDisposalGroup = New DrateTix.FMerge_NumberBox
        Me.txtAmortised = New DrateTix.FMerge_NumberBox
        Me.txtDisposalCompany = New DrateTix.FMerge_NumberBox
        Me.txtCostofInvestment = New DrateTix.FMerge_NumberBox
        Me.txtDisposalProceed = New DrateTix.FMerge_NumberBox
        Me.TabPiecemealGainResult = New System.Windows.Forms.TabPage
        Me.pnlResultGainLoss = New System.Windows.Forms.Panel
        Me.txtPiecemealAmortised = New DrateTix.FMerge_NumberBox
        Me.txtPiecemealDisposalGroup = New DrateTix.FMerge_TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtPiecemealAcquisition = New DrateTix.FMerge_NumberBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtPiecemealDisposalCompany = New DrateTix.FMerge_NumberBox
        Me.txtPiecemealCostofInvestment = New DrateTix.FMerge_NumberBox
        Me.txtPiecemealDisposalProceed = New DrateTix.FMerge_NumberBox
        Me.pnlReultEquity = New System.Windows.Forms.Panel
        Me.txtEquityResultRemeasureGainLoss = New DrateTix.FMerge_TextBox
        Me.Label122 = New System.Windows.Forms.Label
        Me.txtEquityResultGoodwill = New DrateTix.FMerge_TextBox
        Me.txtAcceretion = New DrateTix.FMerge_TextBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.TabREWorkings = New System.Windows.Forms.TabPage
        Me.lblREWorkingHeaderLine = New System.Windows.Forms.Label
        Me.lblREWorkingHeader = New System.Windows.Forms.Label
        Me.txtREworkingsTotal = New DrateTix.FMerge_NumberBox
        Me.txtREWorkingrecyclingOCIitems = New DrateTix.FMerge_NumberBox
        Me.lblREWorkingrecyclingOCIitems = New System.Windows.Forms.Label
        Me.lblREworkingsTotal = New System.Windows.Forms.Label
        Me.lblREWorkingPostAcqPriorSubsi = New System.Windows.Forms.Label
        Me.txtREWorkingPostAcqPriorSubsi = New DrateTix.FMerge_NumberBox
        Me.lblREWorkingPostAcqPriorSubsiRemainShares = New System.Windows.Forms.Label
        Me.lblREWorkingsPostAcqRemainShares = New System.Windows.Forms.Label
        Me.lblREWorkingCurPL = New System.Windows.Forms.Label
        Me.lblREWorkingsPostAcq = New System.Windows.Forms.Label
        Me.txtREWorkingPostAcqPriorSubsiRemainShares = New DrateTix.FMerge_NumberBox
        Me.txtREWorkingCurPL = New DrateTix.FMerge_NumberBox
        Me.txtREWorkingsPostAcqRemainShares = New DrateTix.FMerge_NumberBox
        Me.txtREWorkingsPostAcq = New DrateTix.FMerge_NumberBox
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cboPerentageShareHolding = New DrateTix.FMerge_LookUp
        Me.ImgbtnGenerate = New VbPowerPack.ImageButton
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox
        Me.cboOriPerentageShareHolding = New DrateTix.FMerge_LookUp
        Me.lblOriPercentageSub = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.TabDetails.SuspendLayout()
        Me.TabTB1.SuspendLayout()
        CType(Me.dgTB1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabTB2.SuspendLayout()
        CType(Me.dgTB2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSetting.SuspendLayout()
        Me.pnlPiecemealEquity.SuspendLayout()
        Me.pnlMethod.SuspendLayout()
        Me.TabRemainShares.SuspendLayout()
        Me.TabOCIItem.SuspendLayout()
        Me.pnlNCIPL.SuspendLayout()
        Me.pnlNCIPercentage.SuspendLayout()
        Me.pnlOCI.SuspendLayout()
        Me.pnlOCIAggregateCode.SuspendLayout()
        Me.TabPostacquisitionreserve.SuspendLayout()
        CType(Me.dgResult1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabGainResult.SuspendLayout()
        Me.TabPiecemealGainResult.SuspendLayout()
        Me.pnlResultGainLoss.SuspendLayout()
        Me.pnlReultEquity.SuspendLayout()
        Me.TabREWorkings.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(905, 517)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(897, 491)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(897, 491)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboOriPerentageShareHolding)
        Me.bpnlTabPage.Controls.Add(Me.lblOriPercentageSub)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.ImgbtnGenerate)
        Me.bpnlTabPage.Controls.Add(Me.cboPerentageShareHolding)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.Label10)
        Me.bpnlTabPage.Controls.Add(Me.TabDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntitySelection)
        Me.bpnlTabPage.Controls.Add(Me.lblEntitySelectionLine)
        Me.bpnlTabPage.Controls.Add(Me.cboType)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.dtpDate)
        Me.bpnlTabPage.Controls.Add(Me.lbldate)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageSub)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Size = New System.Drawing.Size(891, 485)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageSub, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lbldate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntitySelectionLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntitySelection, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label10, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPerentageShareHolding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ImgbtnGenerate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOriPercentageSub, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboOriPerentageShareHolding, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowPrintButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(891, 25)
        Me.tlbBsForm.TabIndex = 19
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(905, 517)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Schedule"
        Me.dgvSummary.AddFormName = "Schedule"
        Me.dgvSummary.DGVTitle = "Supporting Schedule"
        Me.dgvSummary.Size = New System.Drawing.Size(891, 485)
        '
        'lblEntitySelection
        '
        Me.lblEntitySelection.AutoSize = True
        Me.lblEntitySelection.BackColor = System.Drawing.Color.Transparent
        Me.lblEntitySelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntitySelection.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntitySelection.Location = New System.Drawing.Point(12, 32)
        Me.lblEntitySelection.Name = "lblEntitySelection"
        Me.lblEntitySelection.Size = New System.Drawing.Size(106, 15)
        Me.lblEntitySelection.TabIndex = 1
        Me.lblEntitySelection.Text = "Entity Selection"
        '
        'lblEntitySelectionLine
        '
        Me.lblEntitySelectionLine.AutoSize = True
        Me.lblEntitySelectionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEntitySelectionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntitySelectionLine.Location = New System.Drawing.Point(117, 29)
        Me.lblEntitySelectionLine.Name = "lblEntitySelectionLine"
        Me.lblEntitySelectionLine.Size = New System.Drawing.Size(745, 13)
        Me.lblEntitySelectionLine.TabIndex = 2
        Me.lblEntitySelectionLine.Text = "___________________________________________________________________________________________________________________________"
        '
        'cboType
        '
        Me.cboType.AddFormDescription = ""
        Me.cboType.AddFormName = ""
        Me.cboType.AllowTextValidating = True
        Me.cboType.assemblyName = "ObreRix"
        Me.cboType.BackColor = System.Drawing.Color.Transparent
        Me.cboType.ConnectionString = Nothing
        Me.cboType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboType.DecimalPoint = 0
        Me.cboType.IncludeField = Nothing
        Me.cboType.IncludeID = False
        Me.cboType.Location = New System.Drawing.Point(127, 75)
        Me.cboType.LookupDataBinding = Nothing
        Me.cboType.MaxLength = Nothing
        Me.cboType.Name = "cboType"
        Me.cboType.OrderBy = Nothing
        Me.cboType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboType.ReturnValue = Nothing
        Me.cboType.RowsPerPage = 0
        Me.cboType.SetQuerry = Nothing
        Me.cboType.Size = New System.Drawing.Size(237, 21)
        Me.cboType.StarRankingField = Nothing
        Me.cboType.TabIndex = 6
        Me.cboType.WhereClause = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Transaction Type"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(487, 47)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(189, 21)
        Me.dtpDate.TabIndex = 12
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(392, 52)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 11
        Me.lbldate.Text = "Transaction Date"
        '
        'lblPercentageSub
        '
        Me.lblPercentageSub.AutoSize = True
        Me.lblPercentageSub.Location = New System.Drawing.Point(22, 105)
        Me.lblPercentageSub.Name = "lblPercentageSub"
        Me.lblPercentageSub.Size = New System.Drawing.Size(97, 13)
        Me.lblPercentageSub.TabIndex = 7
        Me.lblPercentageSub.Text = "% of Shareholdings"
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
        Me.cboEntity.Location = New System.Drawing.Point(127, 50)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(237, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(22, 53)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.TabTB1)
        Me.TabDetails.Controls.Add(Me.TabTB2)
        Me.TabDetails.Controls.Add(Me.TabSetting)
        Me.TabDetails.Controls.Add(Me.TabRemainShares)
        Me.TabDetails.Controls.Add(Me.TabOCIItem)
        Me.TabDetails.Controls.Add(Me.TabPostacquisitionreserve)
        Me.TabDetails.Controls.Add(Me.TabGainResult)
        Me.TabDetails.Controls.Add(Me.TabPiecemealGainResult)
        Me.TabDetails.Controls.Add(Me.TabREWorkings)
        Me.TabDetails.Location = New System.Drawing.Point(4, 150)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.SelectedIndex = 0
        Me.TabDetails.Size = New System.Drawing.Size(872, 334)
        Me.TabDetails.TabIndex = 18
        Me.TabDetails.TabStop = False
        Me.TabDetails.ToolBar = Nothing
        '
        'TabTB1
        '
        Me.TabTB1.Controls.Add(Me.numTB1TotalCredit)
        Me.TabTB1.Controls.Add(Me.Label14)
        Me.TabTB1.Controls.Add(Me.numTB1TotalDebit)
        Me.TabTB1.Controls.Add(Me.lblTB1AvrRate)
        Me.TabTB1.Controls.Add(Me.numTB1AvrRate)
        Me.TabTB1.Controls.Add(Me.lblTB1ClosingRate)
        Me.TabTB1.Controls.Add(Me.numTB1ClosingRate)
        Me.TabTB1.Controls.Add(Me.dgTB1)
        Me.TabTB1.Location = New System.Drawing.Point(4, 22)
        Me.TabTB1.Name = "TabTB1"
        Me.TabTB1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTB1.Size = New System.Drawing.Size(864, 308)
        Me.TabTB1.TabIndex = 0
        Me.TabTB1.Tag = "0"
        Me.TabTB1.Text = "TB1"
        Me.TabTB1.UseVisualStyleBackColor = True
        '
        'numTB1TotalCredit
        '
        Me.numTB1TotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB1TotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB1TotalCredit.DecimalPoint = 7
        Me.numTB1TotalCredit.Enabled = False
        Me.numTB1TotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB1TotalCredit.Location = New System.Drawing.Point(722, 282)
        Me.numTB1TotalCredit.Name = "numTB1TotalCredit"
        Me.numTB1TotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.numTB1TotalCredit.TabIndex = 10
        Me.numTB1TotalCredit.Text = "0"
        Me.numTB1TotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(530, 287)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(31, 13)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Total"
        '
        'numTB1TotalDebit
        '
        Me.numTB1TotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB1TotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB1TotalDebit.DecimalPoint = 7
        Me.numTB1TotalDebit.Enabled = False
        Me.numTB1TotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB1TotalDebit.Location = New System.Drawing.Point(581, 282)
        Me.numTB1TotalDebit.Name = "numTB1TotalDebit"
        Me.numTB1TotalDebit.Size = New System.Drawing.Size(135, 21)
        Me.numTB1TotalDebit.TabIndex = 9
        Me.numTB1TotalDebit.Text = "0"
        Me.numTB1TotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTB1AvrRate
        '
        Me.lblTB1AvrRate.AutoSize = True
        Me.lblTB1AvrRate.Location = New System.Drawing.Point(268, 10)
        Me.lblTB1AvrRate.Name = "lblTB1AvrRate"
        Me.lblTB1AvrRate.Size = New System.Drawing.Size(73, 13)
        Me.lblTB1AvrRate.TabIndex = 3
        Me.lblTB1AvrRate.Text = "Average Rate"
        '
        'numTB1AvrRate
        '
        Me.numTB1AvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB1AvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB1AvrRate.DecimalPoint = 13
        Me.numTB1AvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB1AvrRate.Location = New System.Drawing.Point(350, 6)
        Me.numTB1AvrRate.Name = "numTB1AvrRate"
        Me.numTB1AvrRate.Size = New System.Drawing.Size(135, 21)
        Me.numTB1AvrRate.TabIndex = 4
        Me.numTB1AvrRate.Text = "0.0000000"
        Me.numTB1AvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTB1ClosingRate
        '
        Me.lblTB1ClosingRate.AutoSize = True
        Me.lblTB1ClosingRate.Location = New System.Drawing.Point(14, 10)
        Me.lblTB1ClosingRate.Name = "lblTB1ClosingRate"
        Me.lblTB1ClosingRate.Size = New System.Drawing.Size(67, 13)
        Me.lblTB1ClosingRate.TabIndex = 1
        Me.lblTB1ClosingRate.Text = "Closing Rate"
        '
        'numTB1ClosingRate
        '
        Me.numTB1ClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB1ClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB1ClosingRate.DecimalPoint = 13
        Me.numTB1ClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB1ClosingRate.Location = New System.Drawing.Point(87, 6)
        Me.numTB1ClosingRate.Name = "numTB1ClosingRate"
        Me.numTB1ClosingRate.Size = New System.Drawing.Size(135, 21)
        Me.numTB1ClosingRate.TabIndex = 2
        Me.numTB1ClosingRate.Text = "0"
        Me.numTB1ClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgTB1
        '
        Me.dgTB1.AllowUserToDeleteRows = False
        Me.dgTB1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgTB1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTB1.DataGridContextMenu = True
        Me.dgTB1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgTB1.Location = New System.Drawing.Point(6, 33)
        Me.dgTB1.Name = "dgTB1"
        Me.dgTB1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgTB1.Size = New System.Drawing.Size(851, 245)
        Me.dgTB1.TabIndex = 7
        '
        'TabTB2
        '
        Me.TabTB2.Controls.Add(Me.numTB2TotalCredit)
        Me.TabTB2.Controls.Add(Me.Label13)
        Me.TabTB2.Controls.Add(Me.numTB2TotalDebit)
        Me.TabTB2.Controls.Add(Me.lblTB2AvrRate)
        Me.TabTB2.Controls.Add(Me.numTB2AvrRate)
        Me.TabTB2.Controls.Add(Me.lblTB2ClosingRate)
        Me.TabTB2.Controls.Add(Me.numTB2ClosingRate)
        Me.TabTB2.Controls.Add(Me.dgTB2)
        Me.TabTB2.Location = New System.Drawing.Point(4, 22)
        Me.TabTB2.Name = "TabTB2"
        Me.TabTB2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTB2.Size = New System.Drawing.Size(864, 308)
        Me.TabTB2.TabIndex = 1
        Me.TabTB2.Tag = "1"
        Me.TabTB2.Text = "TB2"
        Me.TabTB2.UseVisualStyleBackColor = True
        '
        'numTB2TotalCredit
        '
        Me.numTB2TotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB2TotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB2TotalCredit.DecimalPoint = 7
        Me.numTB2TotalCredit.Enabled = False
        Me.numTB2TotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB2TotalCredit.Location = New System.Drawing.Point(723, 282)
        Me.numTB2TotalCredit.Name = "numTB2TotalCredit"
        Me.numTB2TotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.numTB2TotalCredit.TabIndex = 5
        Me.numTB2TotalCredit.Text = "0"
        Me.numTB2TotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(531, 287)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 13)
        Me.Label13.TabIndex = 241
        Me.Label13.Text = "Total"
        '
        'numTB2TotalDebit
        '
        Me.numTB2TotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB2TotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB2TotalDebit.DecimalPoint = 7
        Me.numTB2TotalDebit.Enabled = False
        Me.numTB2TotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB2TotalDebit.Location = New System.Drawing.Point(582, 282)
        Me.numTB2TotalDebit.Name = "numTB2TotalDebit"
        Me.numTB2TotalDebit.Size = New System.Drawing.Size(135, 21)
        Me.numTB2TotalDebit.TabIndex = 4
        Me.numTB2TotalDebit.Text = "0"
        Me.numTB2TotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTB2AvrRate
        '
        Me.lblTB2AvrRate.AutoSize = True
        Me.lblTB2AvrRate.Location = New System.Drawing.Point(343, 8)
        Me.lblTB2AvrRate.Name = "lblTB2AvrRate"
        Me.lblTB2AvrRate.Size = New System.Drawing.Size(73, 13)
        Me.lblTB2AvrRate.TabIndex = 238
        Me.lblTB2AvrRate.Text = "Average Rate"
        '
        'numTB2AvrRate
        '
        Me.numTB2AvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB2AvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB2AvrRate.DecimalPoint = 13
        Me.numTB2AvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB2AvrRate.Location = New System.Drawing.Point(438, 6)
        Me.numTB2AvrRate.Name = "numTB2AvrRate"
        Me.numTB2AvrRate.Size = New System.Drawing.Size(178, 21)
        Me.numTB2AvrRate.TabIndex = 2
        Me.numTB2AvrRate.Text = "0.0000000"
        Me.numTB2AvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTB2ClosingRate
        '
        Me.lblTB2ClosingRate.AutoSize = True
        Me.lblTB2ClosingRate.Location = New System.Drawing.Point(14, 8)
        Me.lblTB2ClosingRate.Name = "lblTB2ClosingRate"
        Me.lblTB2ClosingRate.Size = New System.Drawing.Size(67, 13)
        Me.lblTB2ClosingRate.TabIndex = 237
        Me.lblTB2ClosingRate.Text = "Closing Rate"
        '
        'numTB2ClosingRate
        '
        Me.numTB2ClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB2ClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB2ClosingRate.DecimalPoint = 13
        Me.numTB2ClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB2ClosingRate.Location = New System.Drawing.Point(112, 6)
        Me.numTB2ClosingRate.Name = "numTB2ClosingRate"
        Me.numTB2ClosingRate.Size = New System.Drawing.Size(191, 21)
        Me.numTB2ClosingRate.TabIndex = 1
        Me.numTB2ClosingRate.Text = "0"
        Me.numTB2ClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgTB2
        '
        Me.dgTB2.AllowUserToDeleteRows = False
        Me.dgTB2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgTB2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTB2.DataGridContextMenu = True
        Me.dgTB2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgTB2.Location = New System.Drawing.Point(3, 31)
        Me.dgTB2.Name = "dgTB2"
        Me.dgTB2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgTB2.Size = New System.Drawing.Size(851, 247)
        Me.dgTB2.TabIndex = 3
        '
        'TabSetting
        '
        Me.TabSetting.Controls.Add(Me.pnlPiecemealEquity)
        Me.TabSetting.Controls.Add(Me.txtGoodwillOnAcquisition)
        Me.TabSetting.Controls.Add(Me.lblGoodwillAcquisition)
        Me.TabSetting.Controls.Add(Me.pnlMethod)
        Me.TabSetting.Location = New System.Drawing.Point(4, 22)
        Me.TabSetting.Name = "TabSetting"
        Me.TabSetting.Size = New System.Drawing.Size(864, 308)
        Me.TabSetting.TabIndex = 2
        Me.TabSetting.Tag = "2"
        Me.TabSetting.Text = "Goodwill"
        Me.TabSetting.UseVisualStyleBackColor = True
        '
        'pnlPiecemealEquity
        '
        Me.pnlPiecemealEquity.Controls.Add(Me.numRemeasureGainLossAmt)
        Me.pnlPiecemealEquity.Controls.Add(Me.cboPMDispInvestmentSubsi)
        Me.pnlPiecemealEquity.Controls.Add(Me.Label126)
        Me.pnlPiecemealEquity.Controls.Add(Me.lblPMDispInvestmentSubsi)
        Me.pnlPiecemealEquity.Controls.Add(Me.RemeasurementGainLossHeader)
        Me.pnlPiecemealEquity.Controls.Add(Me.lblImpairment)
        Me.pnlPiecemealEquity.Controls.Add(Me.numGoodwillImpairmentAmt)
        Me.pnlPiecemealEquity.Controls.Add(Me.cboPiecemealGoodwill)
        Me.pnlPiecemealEquity.Controls.Add(Me.lblImpairmentGoodwillAmt)
        Me.pnlPiecemealEquity.Controls.Add(Me.lblGoodwillAccount)
        Me.pnlPiecemealEquity.Controls.Add(Me.lblAddEquityAcc)
        Me.pnlPiecemealEquity.Controls.Add(Me.lblAddEquityAccLine)
        Me.pnlPiecemealEquity.Location = New System.Drawing.Point(17, 114)
        Me.pnlPiecemealEquity.Name = "pnlPiecemealEquity"
        Me.pnlPiecemealEquity.Size = New System.Drawing.Size(661, 185)
        Me.pnlPiecemealEquity.TabIndex = 4
        Me.pnlPiecemealEquity.Visible = False
        '
        'numRemeasureGainLossAmt
        '
        Me.numRemeasureGainLossAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemeasureGainLossAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemeasureGainLossAmt.DecimalPoint = 0
        Me.numRemeasureGainLossAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemeasureGainLossAmt.Location = New System.Drawing.Point(372, 151)
        Me.numRemeasureGainLossAmt.Name = "numRemeasureGainLossAmt"
        Me.numRemeasureGainLossAmt.Size = New System.Drawing.Size(220, 21)
        Me.numRemeasureGainLossAmt.TabIndex = 12
        Me.numRemeasureGainLossAmt.Text = "0"
        Me.numRemeasureGainLossAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboPMDispInvestmentSubsi
        '
        Me.cboPMDispInvestmentSubsi.AddFormDescription = "Chart Of Account"
        Me.cboPMDispInvestmentSubsi.AddFormName = "M_COA_LevelFour"
        Me.cboPMDispInvestmentSubsi.AllowTextValidating = True
        Me.cboPMDispInvestmentSubsi.assemblyName = "ObreRix"
        Me.cboPMDispInvestmentSubsi.BackColor = System.Drawing.Color.Transparent
        Me.cboPMDispInvestmentSubsi.ConnectionString = Nothing
        Me.cboPMDispInvestmentSubsi.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPMDispInvestmentSubsi.DecimalPoint = 0
        Me.cboPMDispInvestmentSubsi.IncludeField = Nothing
        Me.cboPMDispInvestmentSubsi.IncludeID = False
        Me.cboPMDispInvestmentSubsi.Location = New System.Drawing.Point(372, 123)
        Me.cboPMDispInvestmentSubsi.LookupDataBinding = Nothing
        Me.cboPMDispInvestmentSubsi.MaxLength = Nothing
        Me.cboPMDispInvestmentSubsi.Name = "cboPMDispInvestmentSubsi"
        Me.cboPMDispInvestmentSubsi.OrderBy = Nothing
        Me.cboPMDispInvestmentSubsi.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPMDispInvestmentSubsi.ReturnValue = Nothing
        Me.cboPMDispInvestmentSubsi.RowsPerPage = 0
        Me.cboPMDispInvestmentSubsi.SetQuerry = Nothing
        Me.cboPMDispInvestmentSubsi.Size = New System.Drawing.Size(220, 21)
        Me.cboPMDispInvestmentSubsi.StarRankingField = Nothing
        Me.cboPMDispInvestmentSubsi.TabIndex = 10
        Me.cboPMDispInvestmentSubsi.WhereClause = Nothing
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.Location = New System.Drawing.Point(22, 155)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(138, 13)
        Me.Label126.TabIndex = 11
        Me.Label126.Text = "Remeasurement Gain/(loss)"
        '
        'lblPMDispInvestmentSubsi
        '
        Me.lblPMDispInvestmentSubsi.AutoSize = True
        Me.lblPMDispInvestmentSubsi.Location = New System.Drawing.Point(22, 126)
        Me.lblPMDispInvestmentSubsi.Name = "lblPMDispInvestmentSubsi"
        Me.lblPMDispInvestmentSubsi.Size = New System.Drawing.Size(122, 13)
        Me.lblPMDispInvestmentSubsi.TabIndex = 9
        Me.lblPMDispInvestmentSubsi.Text = "Investment In Subsidiary"
        '
        'RemeasurementGainLossHeader
        '
        Me.RemeasurementGainLossHeader.AutoSize = True
        Me.RemeasurementGainLossHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RemeasurementGainLossHeader.ForeColor = System.Drawing.Color.SteelBlue
        Me.RemeasurementGainLossHeader.Location = New System.Drawing.Point(22, 102)
        Me.RemeasurementGainLossHeader.Name = "RemeasurementGainLossHeader"
        Me.RemeasurementGainLossHeader.Size = New System.Drawing.Size(484, 13)
        Me.RemeasurementGainLossHeader.TabIndex = 8
        Me.RemeasurementGainLossHeader.Text = "Gain on remeasurement on shares held as other investment prior to subsidiary statu" & _
            "s"
        '
        'lblImpairment
        '
        Me.lblImpairment.AutoSize = True
        Me.lblImpairment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblImpairment.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblImpairment.Location = New System.Drawing.Point(22, 24)
        Me.lblImpairment.Name = "lblImpairment"
        Me.lblImpairment.Size = New System.Drawing.Size(135, 13)
        Me.lblImpairment.TabIndex = 3
        Me.lblImpairment.Text = "Impairment of Goodwill"
        '
        'numGoodwillImpairmentAmt
        '
        Me.numGoodwillImpairmentAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numGoodwillImpairmentAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numGoodwillImpairmentAmt.DecimalPoint = 0
        Me.numGoodwillImpairmentAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numGoodwillImpairmentAmt.Location = New System.Drawing.Point(372, 69)
        Me.numGoodwillImpairmentAmt.Name = "numGoodwillImpairmentAmt"
        Me.numGoodwillImpairmentAmt.Size = New System.Drawing.Size(220, 21)
        Me.numGoodwillImpairmentAmt.TabIndex = 7
        Me.numGoodwillImpairmentAmt.Text = "0"
        Me.numGoodwillImpairmentAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboPiecemealGoodwill
        '
        Me.cboPiecemealGoodwill.AddFormDescription = "Chart Of Account"
        Me.cboPiecemealGoodwill.AddFormName = "M_COA_LevelFour"
        Me.cboPiecemealGoodwill.AllowTextValidating = True
        Me.cboPiecemealGoodwill.assemblyName = "ObreRix"
        Me.cboPiecemealGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboPiecemealGoodwill.ConnectionString = Nothing
        Me.cboPiecemealGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPiecemealGoodwill.DecimalPoint = 0
        Me.cboPiecemealGoodwill.IncludeField = Nothing
        Me.cboPiecemealGoodwill.IncludeID = False
        Me.cboPiecemealGoodwill.Location = New System.Drawing.Point(372, 42)
        Me.cboPiecemealGoodwill.LookupDataBinding = Nothing
        Me.cboPiecemealGoodwill.MaxLength = Nothing
        Me.cboPiecemealGoodwill.Name = "cboPiecemealGoodwill"
        Me.cboPiecemealGoodwill.OrderBy = Nothing
        Me.cboPiecemealGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPiecemealGoodwill.ReturnValue = Nothing
        Me.cboPiecemealGoodwill.RowsPerPage = 0
        Me.cboPiecemealGoodwill.SetQuerry = Nothing
        Me.cboPiecemealGoodwill.Size = New System.Drawing.Size(220, 21)
        Me.cboPiecemealGoodwill.StarRankingField = Nothing
        Me.cboPiecemealGoodwill.TabIndex = 5
        Me.cboPiecemealGoodwill.WhereClause = Nothing
        '
        'lblImpairmentGoodwillAmt
        '
        Me.lblImpairmentGoodwillAmt.AutoSize = True
        Me.lblImpairmentGoodwillAmt.Location = New System.Drawing.Point(22, 73)
        Me.lblImpairmentGoodwillAmt.Name = "lblImpairmentGoodwillAmt"
        Me.lblImpairmentGoodwillAmt.Size = New System.Drawing.Size(140, 13)
        Me.lblImpairmentGoodwillAmt.TabIndex = 6
        Me.lblImpairmentGoodwillAmt.Text = "Impairment Goodwill Amount"
        '
        'lblGoodwillAccount
        '
        Me.lblGoodwillAccount.AutoSize = True
        Me.lblGoodwillAccount.Location = New System.Drawing.Point(22, 46)
        Me.lblGoodwillAccount.Name = "lblGoodwillAccount"
        Me.lblGoodwillAccount.Size = New System.Drawing.Size(90, 13)
        Me.lblGoodwillAccount.TabIndex = 4
        Me.lblGoodwillAccount.Text = "Goodwill Account"
        '
        'lblAddEquityAcc
        '
        Me.lblAddEquityAcc.AutoSize = True
        Me.lblAddEquityAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAddEquityAcc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAddEquityAcc.Location = New System.Drawing.Point(3, 4)
        Me.lblAddEquityAcc.Name = "lblAddEquityAcc"
        Me.lblAddEquityAcc.Size = New System.Drawing.Size(234, 13)
        Me.lblAddEquityAcc.TabIndex = 1
        Me.lblAddEquityAcc.Text = "Select additional account (If applicable)"
        '
        'lblAddEquityAccLine
        '
        Me.lblAddEquityAccLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblAddEquityAccLine.Location = New System.Drawing.Point(237, 3)
        Me.lblAddEquityAccLine.Name = "lblAddEquityAccLine"
        Me.lblAddEquityAccLine.Size = New System.Drawing.Size(373, 14)
        Me.lblAddEquityAccLine.TabIndex = 2
        Me.lblAddEquityAccLine.Text = "______________________________________________________________"
        '
        'txtGoodwillOnAcquisition
        '
        Me.txtGoodwillOnAcquisition.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtGoodwillOnAcquisition.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillOnAcquisition.DecimalPoint = 0
        Me.txtGoodwillOnAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillOnAcquisition.Location = New System.Drawing.Point(391, 75)
        Me.txtGoodwillOnAcquisition.Name = "txtGoodwillOnAcquisition"
        Me.txtGoodwillOnAcquisition.Size = New System.Drawing.Size(175, 21)
        Me.txtGoodwillOnAcquisition.TabIndex = 3
        Me.txtGoodwillOnAcquisition.Text = "0"
        Me.txtGoodwillOnAcquisition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGoodwillAcquisition
        '
        Me.lblGoodwillAcquisition.AutoSize = True
        Me.lblGoodwillAcquisition.Location = New System.Drawing.Point(14, 70)
        Me.lblGoodwillAcquisition.Name = "lblGoodwillAcquisition"
        Me.lblGoodwillAcquisition.Size = New System.Drawing.Size(371, 26)
        Me.lblGoodwillAcquisition.TabIndex = 2
        Me.lblGoodwillAcquisition.Text = "Goodwill On Acquisition, net of impairment of goodwill, including NCI's por" & _
            "tion " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(For cash flow data entry)"
        '
        'pnlMethod
        '
        Me.pnlMethod.Controls.Add(Me.rbtnOptionTwo)
        Me.pnlMethod.Controls.Add(Me.rbtnOptionOne)
        Me.pnlMethod.Location = New System.Drawing.Point(17, 9)
        Me.pnlMethod.Name = "pnlMethod"
        Me.pnlMethod.Size = New System.Drawing.Size(172, 55)
        Me.pnlMethod.TabIndex = 1
        '
        'rbtnOptionTwo
        '
        Me.rbtnOptionTwo.AutoSize = True
        Me.rbtnOptionTwo.Location = New System.Drawing.Point(10, 28)
        Me.rbtnOptionTwo.Name = "rbtnOptionTwo"
        Me.rbtnOptionTwo.Size = New System.Drawing.Size(80, 17)
        Me.rbtnOptionTwo.TabIndex = 2
        Me.rbtnOptionTwo.TabStop = True
        Me.rbtnOptionTwo.Text = "Option Two"
        Me.rbtnOptionTwo.UseVisualStyleBackColor = True
        '
        'rbtnOptionOne
        '
        Me.rbtnOptionOne.AutoSize = True
        Me.rbtnOptionOne.Location = New System.Drawing.Point(10, 5)
        Me.rbtnOptionOne.Name = "rbtnOptionOne"
        Me.rbtnOptionOne.Size = New System.Drawing.Size(79, 17)
        Me.rbtnOptionOne.TabIndex = 1
        Me.rbtnOptionOne.TabStop = True
        Me.rbtnOptionOne.Text = "Option One"
        Me.rbtnOptionOne.UseVisualStyleBackColor = True
        '
        'TabRemainShares
        '
        Me.TabRemainShares.Controls.Add(Me.numRemainGainRecognised)
        Me.TabRemainShares.Controls.Add(Me.lblRemainGainRecognised)
        Me.TabRemainShares.Controls.Add(Me.lblRemainRemeasureGainLoss)
        Me.TabRemainShares.Controls.Add(Me.cboRemainRemeasureGainLoss)
        Me.TabRemainShares.Controls.Add(Me.numRemainTotalGainRemeasurementAmt)
        Me.TabRemainShares.Controls.Add(Me.numRemainTotalCarryAmt)
        Me.TabRemainShares.Controls.Add(Me.numRemainPostAcqEquity)
        Me.TabRemainShares.Controls.Add(Me.numRemainGainRemeasurement)
        Me.TabRemainShares.Controls.Add(Me.numRemainImpairmentGoodwill)
        Me.TabRemainShares.Controls.Add(Me.numRemainPostAcqReserve)
        Me.TabRemainShares.Controls.Add(Me.numRemainCOI)
        Me.TabRemainShares.Controls.Add(Me.numFairValueRemain)
        Me.TabRemainShares.Controls.Add(Me.lblRemainTotalGainRemeasurementAmt)
        Me.TabRemainShares.Controls.Add(Me.lblRemainPostAcqEquity)
        Me.TabRemainShares.Controls.Add(Me.lblRemainGainRemeasurement)
        Me.TabRemainShares.Controls.Add(Me.lblRemainImpairmentGoodwill)
        Me.TabRemainShares.Controls.Add(Me.lblRemainPostAcqReserve)
        Me.TabRemainShares.Controls.Add(Me.lblRemainCOI)
        Me.TabRemainShares.Controls.Add(Me.lblCarryingAmt)
        Me.TabRemainShares.Controls.Add(Me.lblFairValueRemain)
        Me.TabRemainShares.Controls.Add(Me.lblInvestmentAssociates)
        Me.TabRemainShares.Controls.Add(Me.cboInvestmentAssociates)
        Me.TabRemainShares.Location = New System.Drawing.Point(4, 22)
        Me.TabRemainShares.Name = "TabRemainShares"
        Me.TabRemainShares.Size = New System.Drawing.Size(864, 308)
        Me.TabRemainShares.TabIndex = 9
        Me.TabRemainShares.Tag = "3"
        Me.TabRemainShares.Text = "Remaining Shares"
        Me.TabRemainShares.UseVisualStyleBackColor = True
        '
        'numRemainGainRecognised
        '
        Me.numRemainGainRecognised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainGainRecognised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainGainRecognised.DecimalPoint = 0
        Me.numRemainGainRecognised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainGainRecognised.Location = New System.Drawing.Point(677, 127)
        Me.numRemainGainRecognised.Name = "numRemainGainRecognised"
        Me.numRemainGainRecognised.Size = New System.Drawing.Size(146, 21)
        Me.numRemainGainRecognised.TabIndex = 11
        Me.numRemainGainRecognised.Text = "0"
        Me.numRemainGainRecognised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainGainRecognised
        '
        Me.lblRemainGainRecognised.AutoSize = True
        Me.lblRemainGainRecognised.Location = New System.Drawing.Point(61, 130)
        Me.lblRemainGainRecognised.Name = "lblRemainGainRecognised"
        Me.lblRemainGainRecognised.Size = New System.Drawing.Size(282, 13)
        Me.lblRemainGainRecognised.TabIndex = 10
        Me.lblRemainGainRecognised.Text = "Remeasurement gain recognised at holding company level"
        '
        'lblRemainRemeasureGainLoss
        '
        Me.lblRemainRemeasureGainLoss.AutoSize = True
        Me.lblRemainRemeasureGainLoss.Location = New System.Drawing.Point(32, 35)
        Me.lblRemainRemeasureGainLoss.Name = "lblRemainRemeasureGainLoss"
        Me.lblRemainRemeasureGainLoss.Size = New System.Drawing.Size(142, 13)
        Me.lblRemainRemeasureGainLoss.TabIndex = 3
        Me.lblRemainRemeasureGainLoss.Text = "Remeasurement Gain/(Loss)"
        '
        'cboRemainRemeasureGainLoss
        '
        Me.cboRemainRemeasureGainLoss.AddFormDescription = "Chart Of Account"
        Me.cboRemainRemeasureGainLoss.AddFormName = "M_COA_LevelFour"
        Me.cboRemainRemeasureGainLoss.AllowTextValidating = True
        Me.cboRemainRemeasureGainLoss.assemblyName = "ObreRix"
        Me.cboRemainRemeasureGainLoss.BackColor = System.Drawing.Color.Transparent
        Me.cboRemainRemeasureGainLoss.ConnectionString = Nothing
        Me.cboRemainRemeasureGainLoss.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRemainRemeasureGainLoss.DecimalPoint = 0
        Me.cboRemainRemeasureGainLoss.IncludeField = Nothing
        Me.cboRemainRemeasureGainLoss.IncludeID = False
        Me.cboRemainRemeasureGainLoss.Location = New System.Drawing.Point(554, 31)
        Me.cboRemainRemeasureGainLoss.LookupDataBinding = Nothing
        Me.cboRemainRemeasureGainLoss.MaxLength = Nothing
        Me.cboRemainRemeasureGainLoss.Name = "cboRemainRemeasureGainLoss"
        Me.cboRemainRemeasureGainLoss.OrderBy = Nothing
        Me.cboRemainRemeasureGainLoss.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRemainRemeasureGainLoss.ReturnValue = Nothing
        Me.cboRemainRemeasureGainLoss.RowsPerPage = 0
        Me.cboRemainRemeasureGainLoss.SetQuerry = Nothing
        Me.cboRemainRemeasureGainLoss.Size = New System.Drawing.Size(269, 21)
        Me.cboRemainRemeasureGainLoss.StarRankingField = Nothing
        Me.cboRemainRemeasureGainLoss.TabIndex = 4
        Me.cboRemainRemeasureGainLoss.WhereClause = Nothing
        '
        'numRemainTotalGainRemeasurementAmt
        '
        Me.numRemainTotalGainRemeasurementAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainTotalGainRemeasurementAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainTotalGainRemeasurementAmt.DecimalPoint = 0
        Me.numRemainTotalGainRemeasurementAmt.Enabled = False
        Me.numRemainTotalGainRemeasurementAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainTotalGainRemeasurementAmt.Location = New System.Drawing.Point(677, 277)
        Me.numRemainTotalGainRemeasurementAmt.Name = "numRemainTotalGainRemeasurementAmt"
        Me.numRemainTotalGainRemeasurementAmt.ReadOnly = True
        Me.numRemainTotalGainRemeasurementAmt.Size = New System.Drawing.Size(146, 21)
        Me.numRemainTotalGainRemeasurementAmt.TabIndex = 22
        Me.numRemainTotalGainRemeasurementAmt.Text = "0"
        Me.numRemainTotalGainRemeasurementAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainTotalCarryAmt
        '
        Me.numRemainTotalCarryAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainTotalCarryAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainTotalCarryAmt.DecimalPoint = 0
        Me.numRemainTotalCarryAmt.Enabled = False
        Me.numRemainTotalCarryAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainTotalCarryAmt.Location = New System.Drawing.Point(677, 252)
        Me.numRemainTotalCarryAmt.Name = "numRemainTotalCarryAmt"
        Me.numRemainTotalCarryAmt.ReadOnly = True
        Me.numRemainTotalCarryAmt.Size = New System.Drawing.Size(146, 21)
        Me.numRemainTotalCarryAmt.TabIndex = 20
        Me.numRemainTotalCarryAmt.Text = "0"
        Me.numRemainTotalCarryAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainPostAcqEquity
        '
        Me.numRemainPostAcqEquity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainPostAcqEquity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainPostAcqEquity.DecimalPoint = 0
        Me.numRemainPostAcqEquity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainPostAcqEquity.Location = New System.Drawing.Point(677, 227)
        Me.numRemainPostAcqEquity.Name = "numRemainPostAcqEquity"
        Me.numRemainPostAcqEquity.Size = New System.Drawing.Size(146, 21)
        Me.numRemainPostAcqEquity.TabIndex = 19
        Me.numRemainPostAcqEquity.Text = "0"
        Me.numRemainPostAcqEquity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainGainRemeasurement
        '
        Me.numRemainGainRemeasurement.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainGainRemeasurement.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainGainRemeasurement.DecimalPoint = 0
        Me.numRemainGainRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainGainRemeasurement.Location = New System.Drawing.Point(677, 202)
        Me.numRemainGainRemeasurement.Name = "numRemainGainRemeasurement"
        Me.numRemainGainRemeasurement.Size = New System.Drawing.Size(146, 21)
        Me.numRemainGainRemeasurement.TabIndex = 17
        Me.numRemainGainRemeasurement.Text = "0"
        Me.numRemainGainRemeasurement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainImpairmentGoodwill
        '
        Me.numRemainImpairmentGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainImpairmentGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainImpairmentGoodwill.DecimalPoint = 0
        Me.numRemainImpairmentGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainImpairmentGoodwill.Location = New System.Drawing.Point(677, 177)
        Me.numRemainImpairmentGoodwill.Name = "numRemainImpairmentGoodwill"
        Me.numRemainImpairmentGoodwill.Size = New System.Drawing.Size(146, 21)
        Me.numRemainImpairmentGoodwill.TabIndex = 15
        Me.numRemainImpairmentGoodwill.Text = "0"
        Me.numRemainImpairmentGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainPostAcqReserve
        '
        Me.numRemainPostAcqReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainPostAcqReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainPostAcqReserve.DecimalPoint = 0
        Me.numRemainPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainPostAcqReserve.Location = New System.Drawing.Point(677, 152)
        Me.numRemainPostAcqReserve.Name = "numRemainPostAcqReserve"
        Me.numRemainPostAcqReserve.Size = New System.Drawing.Size(146, 21)
        Me.numRemainPostAcqReserve.TabIndex = 13
        Me.numRemainPostAcqReserve.Text = "0"
        Me.numRemainPostAcqReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainCOI
        '
        Me.numRemainCOI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainCOI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainCOI.DecimalPoint = 0
        Me.numRemainCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainCOI.Location = New System.Drawing.Point(677, 102)
        Me.numRemainCOI.Name = "numRemainCOI"
        Me.numRemainCOI.Size = New System.Drawing.Size(146, 21)
        Me.numRemainCOI.TabIndex = 9
        Me.numRemainCOI.Text = "0"
        Me.numRemainCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numFairValueRemain
        '
        Me.numFairValueRemain.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numFairValueRemain.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numFairValueRemain.DecimalPoint = 0
        Me.numFairValueRemain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numFairValueRemain.Location = New System.Drawing.Point(677, 58)
        Me.numFairValueRemain.Name = "numFairValueRemain"
        Me.numFairValueRemain.Size = New System.Drawing.Size(146, 21)
        Me.numFairValueRemain.TabIndex = 6
        Me.numFairValueRemain.Text = "0"
        Me.numFairValueRemain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainTotalGainRemeasurementAmt
        '
        Me.lblRemainTotalGainRemeasurementAmt.AutoSize = True
        Me.lblRemainTotalGainRemeasurementAmt.Location = New System.Drawing.Point(32, 281)
        Me.lblRemainTotalGainRemeasurementAmt.Name = "lblRemainTotalGainRemeasurementAmt"
        Me.lblRemainTotalGainRemeasurementAmt.Size = New System.Drawing.Size(249, 13)
        Me.lblRemainTotalGainRemeasurementAmt.TabIndex = 21
        Me.lblRemainTotalGainRemeasurementAmt.Text = "Gain/(Loss) on remeasurement on remaining shares"
        '
        'lblRemainPostAcqEquity
        '
        Me.lblRemainPostAcqEquity.AutoSize = True
        Me.lblRemainPostAcqEquity.Location = New System.Drawing.Point(61, 231)
        Me.lblRemainPostAcqEquity.Name = "lblRemainPostAcqEquity"
        Me.lblRemainPostAcqEquity.Size = New System.Drawing.Size(325, 13)
        Me.lblRemainPostAcqEquity.TabIndex = 18
        Me.lblRemainPostAcqEquity.Text = "Add: Post acquisition reserve of equity held prior to subsidiary status"
        '
        'lblRemainGainRemeasurement
        '
        Me.lblRemainGainRemeasurement.AutoSize = True
        Me.lblRemainGainRemeasurement.Location = New System.Drawing.Point(61, 206)
        Me.lblRemainGainRemeasurement.Name = "lblRemainGainRemeasurement"
        Me.lblRemainGainRemeasurement.Size = New System.Drawing.Size(295, 13)
        Me.lblRemainGainRemeasurement.TabIndex = 16
        Me.lblRemainGainRemeasurement.Text = "Add: Gain/(Loss) on remeasurement gain (Remaining Shares)"
        '
        'lblRemainImpairmentGoodwill
        '
        Me.lblRemainImpairmentGoodwill.AutoSize = True
        Me.lblRemainImpairmentGoodwill.Location = New System.Drawing.Point(61, 181)
        Me.lblRemainImpairmentGoodwill.Name = "lblRemainImpairmentGoodwill"
        Me.lblRemainImpairmentGoodwill.Size = New System.Drawing.Size(337, 13)
        Me.lblRemainImpairmentGoodwill.TabIndex = 14
        Me.lblRemainImpairmentGoodwill.Text = "Less: Impairment of goodwill/(Amortisation of reserve on consolidation)"
        '
        'lblRemainPostAcqReserve
        '
        Me.lblRemainPostAcqReserve.AutoSize = True
        Me.lblRemainPostAcqReserve.Location = New System.Drawing.Point(61, 156)
        Me.lblRemainPostAcqReserve.Name = "lblRemainPostAcqReserve"
        Me.lblRemainPostAcqReserve.Size = New System.Drawing.Size(144, 13)
        Me.lblRemainPostAcqReserve.TabIndex = 12
        Me.lblRemainPostAcqReserve.Text = "Add: Post acquisition reserve"
        '
        'lblRemainCOI
        '
        Me.lblRemainCOI.AutoSize = True
        Me.lblRemainCOI.Location = New System.Drawing.Point(61, 106)
        Me.lblRemainCOI.Name = "lblRemainCOI"
        Me.lblRemainCOI.Size = New System.Drawing.Size(94, 13)
        Me.lblRemainCOI.TabIndex = 8
        Me.lblRemainCOI.Text = "Cost of investment"
        '
        'lblCarryingAmt
        '
        Me.lblCarryingAmt.AutoSize = True
        Me.lblCarryingAmt.Location = New System.Drawing.Point(32, 84)
        Me.lblCarryingAmt.Name = "lblCarryingAmt"
        Me.lblCarryingAmt.Size = New System.Drawing.Size(111, 13)
        Me.lblCarryingAmt.TabIndex = 7
        Me.lblCarryingAmt.Text = "Less: Carrying amount"
        '
        'lblFairValueRemain
        '
        Me.lblFairValueRemain.AutoSize = True
        Me.lblFairValueRemain.Location = New System.Drawing.Point(32, 61)
        Me.lblFairValueRemain.Name = "lblFairValueRemain"
        Me.lblFairValueRemain.Size = New System.Drawing.Size(147, 13)
        Me.lblFairValueRemain.TabIndex = 0
        Me.lblFairValueRemain.Text = "Fair value of remaining shares"
        '
        'lblInvestmentAssociates
        '
        Me.lblInvestmentAssociates.AutoSize = True
        Me.lblInvestmentAssociates.Location = New System.Drawing.Point(32, 9)
        Me.lblInvestmentAssociates.Name = "lblInvestmentAssociates"
        Me.lblInvestmentAssociates.Size = New System.Drawing.Size(216, 13)
        Me.lblInvestmentAssociates.TabIndex = 1
        Me.lblInvestmentAssociates.Text = "Investment in Associates / Other Investment"
        '
        'cboInvestmentAssociates
        '
        Me.cboInvestmentAssociates.AddFormDescription = "Chart Of Account"
        Me.cboInvestmentAssociates.AddFormName = "M_COA_LevelFour"
        Me.cboInvestmentAssociates.AllowTextValidating = True
        Me.cboInvestmentAssociates.assemblyName = "ObreRix"
        Me.cboInvestmentAssociates.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentAssociates.ConnectionString = Nothing
        Me.cboInvestmentAssociates.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentAssociates.DecimalPoint = 0
        Me.cboInvestmentAssociates.IncludeField = Nothing
        Me.cboInvestmentAssociates.IncludeID = False
        Me.cboInvestmentAssociates.Location = New System.Drawing.Point(554, 6)
        Me.cboInvestmentAssociates.LookupDataBinding = Nothing
        Me.cboInvestmentAssociates.MaxLength = Nothing
        Me.cboInvestmentAssociates.Name = "cboInvestmentAssociates"
        Me.cboInvestmentAssociates.OrderBy = Nothing
        Me.cboInvestmentAssociates.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentAssociates.ReturnValue = Nothing
        Me.cboInvestmentAssociates.RowsPerPage = 0
        Me.cboInvestmentAssociates.SetQuerry = Nothing
        Me.cboInvestmentAssociates.Size = New System.Drawing.Size(269, 21)
        Me.cboInvestmentAssociates.StarRankingField = Nothing
        Me.cboInvestmentAssociates.TabIndex = 2
        Me.cboInvestmentAssociates.WhereClause = Nothing
        '
        'TabOCIItem
        '
        Me.TabOCIItem.Controls.Add(Me.pnlNCIPL)
        Me.TabOCIItem.Controls.Add(Me.pnlNCIPercentage)
        Me.TabOCIItem.Controls.Add(Me.pnlOCI)
        Me.TabOCIItem.Controls.Add(Me.pnlOCIAggregateCode)
        Me.TabOCIItem.Location = New System.Drawing.Point(4, 22)
        Me.TabOCIItem.Name = "TabOCIItem"
        Me.TabOCIItem.Size = New System.Drawing.Size(864, 308)
        Me.TabOCIItem.TabIndex = 7
        Me.TabOCIItem.Tag = "4"
        Me.TabOCIItem.Text = "OCI Item"
        Me.TabOCIItem.UseVisualStyleBackColor = True
        '
        'pnlNCIPL
        '
        Me.pnlNCIPL.Controls.Add(Me.cboMI_PL)
        Me.pnlNCIPL.Controls.Add(Me.lblMIPL)
        Me.pnlNCIPL.Location = New System.Drawing.Point(3, 68)
        Me.pnlNCIPL.Name = "pnlNCIPL"
        Me.pnlNCIPL.Size = New System.Drawing.Size(858, 30)
        Me.pnlNCIPL.TabIndex = 3
        '
        'cboMI_PL
        '
        Me.cboMI_PL.AddFormDescription = Nothing
        Me.cboMI_PL.AddFormName = Nothing
        Me.cboMI_PL.AllowTextValidating = True
        Me.cboMI_PL.assemblyName = Nothing
        Me.cboMI_PL.BackColor = System.Drawing.Color.Transparent
        Me.cboMI_PL.ConnectionString = Nothing
        Me.cboMI_PL.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMI_PL.DecimalPoint = 0
        Me.cboMI_PL.IncludeField = Nothing
        Me.cboMI_PL.IncludeID = False
        Me.cboMI_PL.Location = New System.Drawing.Point(534, 5)
        Me.cboMI_PL.LookupDataBinding = Nothing
        Me.cboMI_PL.MaxLength = Nothing
        Me.cboMI_PL.Name = "cboMI_PL"
        Me.cboMI_PL.OrderBy = Nothing
        Me.cboMI_PL.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMI_PL.ReturnValue = Nothing
        Me.cboMI_PL.RowsPerPage = 0
        Me.cboMI_PL.SetQuerry = Nothing
        Me.cboMI_PL.Size = New System.Drawing.Size(222, 21)
        Me.cboMI_PL.StarRankingField = Nothing
        Me.cboMI_PL.TabIndex = 2
        Me.cboMI_PL.WhereClause = Nothing
        '
        'lblMIPL
        '
        Me.lblMIPL.AutoSize = True
        Me.lblMIPL.Location = New System.Drawing.Point(15, 9)
        Me.lblMIPL.Name = "lblMIPL"
        Me.lblMIPL.Size = New System.Drawing.Size(208, 13)
        Me.lblMIPL.TabIndex = 1
        Me.lblMIPL.Text = "Noncontrolling Interest (Income Statement)"
        '
        'pnlNCIPercentage
        '
        Me.pnlNCIPercentage.Controls.Add(Me.numOCIPercentage)
        Me.pnlNCIPercentage.Controls.Add(Me.lblPercentageOCI)
        Me.pnlNCIPercentage.Location = New System.Drawing.Point(3, 35)
        Me.pnlNCIPercentage.Name = "pnlNCIPercentage"
        Me.pnlNCIPercentage.Size = New System.Drawing.Size(858, 30)
        Me.pnlNCIPercentage.TabIndex = 2
        '
        'numOCIPercentage
        '
        Me.numOCIPercentage.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOCIPercentage.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCIPercentage.DecimalPoint = 13
        Me.numOCIPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCIPercentage.Location = New System.Drawing.Point(534, 3)
        Me.numOCIPercentage.Name = "numOCIPercentage"
        Me.numOCIPercentage.Size = New System.Drawing.Size(222, 21)
        Me.numOCIPercentage.TabIndex = 2
        Me.numOCIPercentage.Text = "0"
        Me.numOCIPercentage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPercentageOCI
        '
        Me.lblPercentageOCI.AutoSize = True
        Me.lblPercentageOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentageOCI.Location = New System.Drawing.Point(15, 6)
        Me.lblPercentageOCI.Name = "lblPercentageOCI"
        Me.lblPercentageOCI.Size = New System.Drawing.Size(175, 15)
        Me.lblPercentageOCI.TabIndex = 1
        Me.lblPercentageOCI.Text = "OCI Noncontrolling Interest (%)"
        '
        'pnlOCI
        '
        Me.pnlOCI.Controls.Add(Me.btnOtherGoodwillOCI)
        Me.pnlOCI.Controls.Add(Me.btnReserveOCI)
        Me.pnlOCI.Controls.Add(Me.btnWriteOffOCI)
        Me.pnlOCI.Controls.Add(Me.numOCINCITotal)
        Me.pnlOCI.Controls.Add(Me.numOCITaxTotal)
        Me.pnlOCI.Controls.Add(Me.numOCIAmountTotal)
        Me.pnlOCI.Controls.Add(Me.chkOCINCIManualInput)
        Me.pnlOCI.Controls.Add(Me.lblNCI)
        Me.pnlOCI.Controls.Add(Me.numOtherGoodwillNCI)
        Me.pnlOCI.Controls.Add(Me.numReserveNCI)
        Me.pnlOCI.Controls.Add(Me.numWriteOffNCI)
        Me.pnlOCI.Controls.Add(Me.lblTax)
        Me.pnlOCI.Controls.Add(Me.numOtherGoodwillTax)
        Me.pnlOCI.Controls.Add(Me.numReserveTax)
        Me.pnlOCI.Controls.Add(Me.numWriteOffTax)
        Me.pnlOCI.Controls.Add(Me.lblGainLossNCIPortion)
        Me.pnlOCI.Controls.Add(Me.lblOCISubCat)
        Me.pnlOCI.Controls.Add(Me.cboOtherGoodwillOCISub)
        Me.pnlOCI.Controls.Add(Me.cboReserveOCISub)
        Me.pnlOCI.Controls.Add(Me.cboWriteOffOCISub)
        Me.pnlOCI.Controls.Add(Me.cboOtherGoodwill)
        Me.pnlOCI.Controls.Add(Me.numOtherGoodwill)
        Me.pnlOCI.Controls.Add(Me.numReserve)
        Me.pnlOCI.Controls.Add(Me.numWriteOff)
        Me.pnlOCI.Controls.Add(Me.cboReserve)
        Me.pnlOCI.Controls.Add(Me.lblAccountCode)
        Me.pnlOCI.Controls.Add(Me.cboWriteOff)
        Me.pnlOCI.Location = New System.Drawing.Point(3, 102)
        Me.pnlOCI.Name = "pnlOCI"
        Me.pnlOCI.Size = New System.Drawing.Size(858, 196)
        Me.pnlOCI.TabIndex = 4
        '
        'btnOtherGoodwillOCI
        '
        Me.btnOtherGoodwillOCI.Location = New System.Drawing.Point(464, 129)
        Me.btnOtherGoodwillOCI.Name = "btnOtherGoodwillOCI"
        Me.btnOtherGoodwillOCI.Size = New System.Drawing.Size(60, 23)
        Me.btnOtherGoodwillOCI.TabIndex = 22
        Me.btnOtherGoodwillOCI.Text = "Update"
        Me.btnOtherGoodwillOCI.UseVisualStyleBackColor = True
        '
        'btnReserveOCI
        '
        Me.btnReserveOCI.Location = New System.Drawing.Point(464, 103)
        Me.btnReserveOCI.Name = "btnReserveOCI"
        Me.btnReserveOCI.Size = New System.Drawing.Size(60, 23)
        Me.btnReserveOCI.TabIndex = 16
        Me.btnReserveOCI.Text = "Update"
        Me.btnReserveOCI.UseVisualStyleBackColor = True
        '
        'btnWriteOffOCI
        '
        Me.btnWriteOffOCI.Location = New System.Drawing.Point(464, 74)
        Me.btnWriteOffOCI.Name = "btnWriteOffOCI"
        Me.btnWriteOffOCI.Size = New System.Drawing.Size(60, 23)
        Me.btnWriteOffOCI.TabIndex = 10
        Me.btnWriteOffOCI.Text = "Update"
        Me.btnWriteOffOCI.UseVisualStyleBackColor = True
        '
        'numOCINCITotal
        '
        Me.numOCINCITotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCINCITotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCINCITotal.DecimalPoint = 0
        Me.numOCINCITotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCINCITotal.Location = New System.Drawing.Point(670, 155)
        Me.numOCINCITotal.Name = "numOCINCITotal"
        Me.numOCINCITotal.ReadOnly = True
        Me.numOCINCITotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCINCITotal.TabIndex = 27
        Me.numOCINCITotal.Text = "0"
        Me.numOCINCITotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOCITaxTotal
        '
        Me.numOCITaxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCITaxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCITaxTotal.DecimalPoint = 0
        Me.numOCITaxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCITaxTotal.Location = New System.Drawing.Point(537, 155)
        Me.numOCITaxTotal.Name = "numOCITaxTotal"
        Me.numOCITaxTotal.ReadOnly = True
        Me.numOCITaxTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCITaxTotal.TabIndex = 26
        Me.numOCITaxTotal.Text = "0"
        Me.numOCITaxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOCIAmountTotal
        '
        Me.numOCIAmountTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCIAmountTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCIAmountTotal.DecimalPoint = 0
        Me.numOCIAmountTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCIAmountTotal.Location = New System.Drawing.Point(342, 155)
        Me.numOCIAmountTotal.Name = "numOCIAmountTotal"
        Me.numOCIAmountTotal.ReadOnly = True
        Me.numOCIAmountTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCIAmountTotal.TabIndex = 25
        Me.numOCIAmountTotal.Text = "0"
        Me.numOCIAmountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkOCINCIManualInput
        '
        Me.chkOCINCIManualInput.AutoSize = True
        Me.chkOCINCIManualInput.Location = New System.Drawing.Point(539, 10)
        Me.chkOCINCIManualInput.Name = "chkOCINCIManualInput"
        Me.chkOCINCIManualInput.Size = New System.Drawing.Size(184, 17)
        Me.chkOCINCIManualInput.TabIndex = 1
        Me.chkOCINCIManualInput.Text = "Tick for manual input NCI amount"
        Me.chkOCINCIManualInput.UseVisualStyleBackColor = True
        '
        'lblNCI
        '
        Me.lblNCI.AutoSize = True
        Me.lblNCI.Location = New System.Drawing.Point(689, 36)
        Me.lblNCI.Name = "lblNCI"
        Me.lblNCI.Size = New System.Drawing.Size(78, 26)
        Me.lblNCI.TabIndex = 6
        Me.lblNCI.Text = "Noncontrolling " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Interest"
        Me.lblNCI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'numOtherGoodwillNCI
        '
        Me.numOtherGoodwillNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwillNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwillNCI.DecimalPoint = 0
        Me.numOtherGoodwillNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwillNCI.Location = New System.Drawing.Point(670, 128)
        Me.numOtherGoodwillNCI.Name = "numOtherGoodwillNCI"
        Me.numOtherGoodwillNCI.ReadOnly = True
        Me.numOtherGoodwillNCI.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwillNCI.TabIndex = 24
        Me.numOtherGoodwillNCI.Text = "0"
        Me.numOtherGoodwillNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserveNCI
        '
        Me.numReserveNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveNCI.DecimalPoint = 0
        Me.numReserveNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveNCI.Location = New System.Drawing.Point(670, 101)
        Me.numReserveNCI.Name = "numReserveNCI"
        Me.numReserveNCI.ReadOnly = True
        Me.numReserveNCI.Size = New System.Drawing.Size(115, 21)
        Me.numReserveNCI.TabIndex = 18
        Me.numReserveNCI.Text = "0"
        Me.numReserveNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOffNCI
        '
        Me.numWriteOffNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffNCI.DecimalPoint = 0
        Me.numWriteOffNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffNCI.Location = New System.Drawing.Point(670, 74)
        Me.numWriteOffNCI.Name = "numWriteOffNCI"
        Me.numWriteOffNCI.ReadOnly = True
        Me.numWriteOffNCI.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOffNCI.TabIndex = 12
        Me.numWriteOffNCI.Text = "0"
        Me.numWriteOffNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTax
        '
        Me.lblTax.AutoSize = True
        Me.lblTax.Location = New System.Drawing.Point(576, 36)
        Me.lblTax.Name = "lblTax"
        Me.lblTax.Size = New System.Drawing.Size(25, 13)
        Me.lblTax.TabIndex = 5
        Me.lblTax.Text = "Tax"
        Me.lblTax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'numOtherGoodwillTax
        '
        Me.numOtherGoodwillTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwillTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwillTax.DecimalPoint = 0
        Me.numOtherGoodwillTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwillTax.Location = New System.Drawing.Point(538, 128)
        Me.numOtherGoodwillTax.Name = "numOtherGoodwillTax"
        Me.numOtherGoodwillTax.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwillTax.TabIndex = 23
        Me.numOtherGoodwillTax.Text = "0"
        Me.numOtherGoodwillTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserveTax
        '
        Me.numReserveTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveTax.DecimalPoint = 0
        Me.numReserveTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveTax.Location = New System.Drawing.Point(538, 101)
        Me.numReserveTax.Name = "numReserveTax"
        Me.numReserveTax.Size = New System.Drawing.Size(115, 21)
        Me.numReserveTax.TabIndex = 17
        Me.numReserveTax.Text = "0"
        Me.numReserveTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOffTax
        '
        Me.numWriteOffTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffTax.DecimalPoint = 0
        Me.numWriteOffTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffTax.Location = New System.Drawing.Point(538, 74)
        Me.numWriteOffTax.Name = "numWriteOffTax"
        Me.numWriteOffTax.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOffTax.TabIndex = 11
        Me.numWriteOffTax.Text = "0"
        Me.numWriteOffTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGainLossNCIPortion
        '
        Me.lblGainLossNCIPortion.AutoSize = True
        Me.lblGainLossNCIPortion.Location = New System.Drawing.Point(360, 36)
        Me.lblGainLossNCIPortion.Name = "lblGainLossNCIPortion"
        Me.lblGainLossNCIPortion.Size = New System.Drawing.Size(62, 13)
        Me.lblGainLossNCIPortion.TabIndex = 4
        Me.lblGainLossNCIPortion.Text = "Gain/(Loss)"
        Me.lblGainLossNCIPortion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOCISubCat
        '
        Me.lblOCISubCat.AutoSize = True
        Me.lblOCISubCat.Location = New System.Drawing.Point(204, 36)
        Me.lblOCISubCat.Name = "lblOCISubCat"
        Me.lblOCISubCat.Size = New System.Drawing.Size(92, 13)
        Me.lblOCISubCat.TabIndex = 3
        Me.lblOCISubCat.Text = "OCI Sub Category"
        '
        'cboOtherGoodwillOCISub
        '
        Me.cboOtherGoodwillOCISub.AddFormDescription = "OCI Sub Category"
        Me.cboOtherGoodwillOCISub.AddFormName = "Trx_OtherSubCategory"
        Me.cboOtherGoodwillOCISub.AllowTextValidating = True
        Me.cboOtherGoodwillOCISub.assemblyName = "ValsaNo"
        Me.cboOtherGoodwillOCISub.BackColor = System.Drawing.Color.Transparent
        Me.cboOtherGoodwillOCISub.ConnectionString = Nothing
        Me.cboOtherGoodwillOCISub.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOtherGoodwillOCISub.DecimalPoint = 0
        Me.cboOtherGoodwillOCISub.IncludeField = Nothing
        Me.cboOtherGoodwillOCISub.IncludeID = False
        Me.cboOtherGoodwillOCISub.Location = New System.Drawing.Point(182, 128)
        Me.cboOtherGoodwillOCISub.LookupDataBinding = Nothing
        Me.cboOtherGoodwillOCISub.MaxLength = Nothing
        Me.cboOtherGoodwillOCISub.Name = "cboOtherGoodwillOCISub"
        Me.cboOtherGoodwillOCISub.OrderBy = Nothing
        Me.cboOtherGoodwillOCISub.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOtherGoodwillOCISub.ReturnValue = Nothing
        Me.cboOtherGoodwillOCISub.RowsPerPage = 0
        Me.cboOtherGoodwillOCISub.SetQuerry = Nothing
        Me.cboOtherGoodwillOCISub.Size = New System.Drawing.Size(145, 21)
        Me.cboOtherGoodwillOCISub.StarRankingField = Nothing
        Me.cboOtherGoodwillOCISub.TabIndex = 20
        Me.cboOtherGoodwillOCISub.WhereClause = Nothing
        '
        'cboReserveOCISub
        '
        Me.cboReserveOCISub.AddFormDescription = "OCI Sub Category"
        Me.cboReserveOCISub.AddFormName = "Trx_OtherSubCategory"
        Me.cboReserveOCISub.AllowTextValidating = True
        Me.cboReserveOCISub.assemblyName = "ValsaNo"
        Me.cboReserveOCISub.BackColor = System.Drawing.Color.Transparent
        Me.cboReserveOCISub.ConnectionString = Nothing
        Me.cboReserveOCISub.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReserveOCISub.DecimalPoint = 0
        Me.cboReserveOCISub.IncludeField = Nothing
        Me.cboReserveOCISub.IncludeID = False
        Me.cboReserveOCISub.Location = New System.Drawing.Point(182, 101)
        Me.cboReserveOCISub.LookupDataBinding = Nothing
        Me.cboReserveOCISub.MaxLength = Nothing
        Me.cboReserveOCISub.Name = "cboReserveOCISub"
        Me.cboReserveOCISub.OrderBy = Nothing
        Me.cboReserveOCISub.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReserveOCISub.ReturnValue = Nothing
        Me.cboReserveOCISub.RowsPerPage = 0
        Me.cboReserveOCISub.SetQuerry = Nothing
        Me.cboReserveOCISub.Size = New System.Drawing.Size(145, 21)
        Me.cboReserveOCISub.StarRankingField = Nothing
        Me.cboReserveOCISub.TabIndex = 14
        Me.cboReserveOCISub.WhereClause = Nothing
        '
        'cboWriteOffOCISub
        '
        Me.cboWriteOffOCISub.AddFormDescription = "OCI Sub Category"
        Me.cboWriteOffOCISub.AddFormName = "Trx_OtherSubCategory"
        Me.cboWriteOffOCISub.AllowTextValidating = True
        Me.cboWriteOffOCISub.assemblyName = "ValsaNo"
        Me.cboWriteOffOCISub.BackColor = System.Drawing.Color.Transparent
        Me.cboWriteOffOCISub.ConnectionString = Nothing
        Me.cboWriteOffOCISub.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboWriteOffOCISub.DecimalPoint = 0
        Me.cboWriteOffOCISub.IncludeField = Nothing
        Me.cboWriteOffOCISub.IncludeID = False
        Me.cboWriteOffOCISub.Location = New System.Drawing.Point(182, 74)
        Me.cboWriteOffOCISub.LookupDataBinding = Nothing
        Me.cboWriteOffOCISub.MaxLength = Nothing
        Me.cboWriteOffOCISub.Name = "cboWriteOffOCISub"
        Me.cboWriteOffOCISub.OrderBy = Nothing
        Me.cboWriteOffOCISub.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboWriteOffOCISub.ReturnValue = Nothing
        Me.cboWriteOffOCISub.RowsPerPage = 0
        Me.cboWriteOffOCISub.SetQuerry = Nothing
        Me.cboWriteOffOCISub.Size = New System.Drawing.Size(145, 21)
        Me.cboWriteOffOCISub.StarRankingField = Nothing
        Me.cboWriteOffOCISub.TabIndex = 8
        Me.cboWriteOffOCISub.WhereClause = Nothing
        '
        'cboOtherGoodwill
        '
        Me.cboOtherGoodwill.AddFormDescription = "Chart Of Account"
        Me.cboOtherGoodwill.AddFormName = "M_COA_LevelFour"
        Me.cboOtherGoodwill.AllowTextValidating = True
        Me.cboOtherGoodwill.assemblyName = "ObreRix"
        Me.cboOtherGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboOtherGoodwill.ConnectionString = Nothing
        Me.cboOtherGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOtherGoodwill.DecimalPoint = 0
        Me.cboOtherGoodwill.IncludeField = Nothing
        Me.cboOtherGoodwill.IncludeID = False
        Me.cboOtherGoodwill.Location = New System.Drawing.Point(16, 128)
        Me.cboOtherGoodwill.LookupDataBinding = Nothing
        Me.cboOtherGoodwill.MaxLength = Nothing
        Me.cboOtherGoodwill.Name = "cboOtherGoodwill"
        Me.cboOtherGoodwill.OrderBy = Nothing
        Me.cboOtherGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOtherGoodwill.ReturnValue = Nothing
        Me.cboOtherGoodwill.RowsPerPage = 0
        Me.cboOtherGoodwill.SetQuerry = Nothing
        Me.cboOtherGoodwill.Size = New System.Drawing.Size(145, 21)
        Me.cboOtherGoodwill.StarRankingField = Nothing
        Me.cboOtherGoodwill.TabIndex = 19
        Me.cboOtherGoodwill.WhereClause = Nothing
        '
        'numOtherGoodwill
        '
        Me.numOtherGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwill.DecimalPoint = 0
        Me.numOtherGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwill.Location = New System.Drawing.Point(343, 128)
        Me.numOtherGoodwill.Name = "numOtherGoodwill"
        Me.numOtherGoodwill.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwill.TabIndex = 21
        Me.numOtherGoodwill.Text = "0"
        Me.numOtherGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserve
        '
        Me.numReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserve.DecimalPoint = 0
        Me.numReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserve.Location = New System.Drawing.Point(343, 101)
        Me.numReserve.Name = "numReserve"
        Me.numReserve.Size = New System.Drawing.Size(115, 21)
        Me.numReserve.TabIndex = 15
        Me.numReserve.Text = "0"
        Me.numReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOff
        '
        Me.numWriteOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOff.DecimalPoint = 0
        Me.numWriteOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOff.Location = New System.Drawing.Point(343, 74)
        Me.numWriteOff.Name = "numWriteOff"
        Me.numWriteOff.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOff.TabIndex = 9
        Me.numWriteOff.Text = "0"
        Me.numWriteOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboReserve
        '
        Me.cboReserve.AddFormDescription = "Chart Of Account"
        Me.cboReserve.AddFormName = "M_COA_LevelFour"
        Me.cboReserve.AllowTextValidating = True
        Me.cboReserve.assemblyName = "ObreRix"
        Me.cboReserve.BackColor = System.Drawing.Color.Transparent
        Me.cboReserve.ConnectionString = Nothing
        Me.cboReserve.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReserve.DecimalPoint = 0
        Me.cboReserve.IncludeField = Nothing
        Me.cboReserve.IncludeID = False
        Me.cboReserve.Location = New System.Drawing.Point(16, 101)
        Me.cboReserve.LookupDataBinding = Nothing
        Me.cboReserve.MaxLength = Nothing
        Me.cboReserve.Name = "cboReserve"
        Me.cboReserve.OrderBy = Nothing
        Me.cboReserve.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReserve.ReturnValue = Nothing
        Me.cboReserve.RowsPerPage = 0
        Me.cboReserve.SetQuerry = Nothing
        Me.cboReserve.Size = New System.Drawing.Size(145, 21)
        Me.cboReserve.StarRankingField = Nothing
        Me.cboReserve.TabIndex = 13
        Me.cboReserve.WhereClause = Nothing
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Location = New System.Drawing.Point(51, 36)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(75, 13)
        Me.lblAccountCode.TabIndex = 2
        Me.lblAccountCode.Text = "Account Code"
        '
        'cboWriteOff
        '
        Me.cboWriteOff.AddFormDescription = "Chart Of Account"
        Me.cboWriteOff.AddFormName = "M_COA_LevelFour"
        Me.cboWriteOff.AllowTextValidating = True
        Me.cboWriteOff.assemblyName = "ObreRix"
        Me.cboWriteOff.BackColor = System.Drawing.Color.Transparent
        Me.cboWriteOff.ConnectionString = Nothing
        Me.cboWriteOff.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboWriteOff.DecimalPoint = 0
        Me.cboWriteOff.IncludeField = Nothing
        Me.cboWriteOff.IncludeID = False
        Me.cboWriteOff.Location = New System.Drawing.Point(16, 74)
        Me.cboWriteOff.LookupDataBinding = Nothing
        Me.cboWriteOff.MaxLength = Nothing
        Me.cboWriteOff.Name = "cboWriteOff"
        Me.cboWriteOff.OrderBy = Nothing
        Me.cboWriteOff.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboWriteOff.ReturnValue = Nothing
        Me.cboWriteOff.RowsPerPage = 0
        Me.cboWriteOff.SetQuerry = Nothing
        Me.cboWriteOff.Size = New System.Drawing.Size(145, 21)
        Me.cboWriteOff.StarRankingField = Nothing
        Me.cboWriteOff.TabIndex = 7
        Me.cboWriteOff.WhereClause = Nothing
        '
        'pnlOCIAggregateCode
        '
        Me.pnlOCIAggregateCode.Controls.Add(Me.lblOCIAggregateCode)
        Me.pnlOCIAggregateCode.Controls.Add(Me.txtOCIAggregateCode)
        Me.pnlOCIAggregateCode.Location = New System.Drawing.Point(3, 3)
        Me.pnlOCIAggregateCode.Name = "pnlOCIAggregateCode"
        Me.pnlOCIAggregateCode.Size = New System.Drawing.Size(858, 30)
        Me.pnlOCIAggregateCode.TabIndex = 1
        '
        'lblOCIAggregateCode
        '
        Me.lblOCIAggregateCode.AutoSize = True
        Me.lblOCIAggregateCode.Location = New System.Drawing.Point(15, 9)
        Me.lblOCIAggregateCode.Name = "lblOCIAggregateCode"
        Me.lblOCIAggregateCode.Size = New System.Drawing.Size(84, 13)
        Me.lblOCIAggregateCode.TabIndex = 1
        Me.lblOCIAggregateCode.Text = "Aggregate Code"
        '
        'txtOCIAggregateCode
        '
        Me.txtOCIAggregateCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtOCIAggregateCode.Location = New System.Drawing.Point(534, 6)
        Me.txtOCIAggregateCode.MaxLength = 100
        Me.txtOCIAggregateCode.Name = "txtOCIAggregateCode"
        Me.txtOCIAggregateCode.Size = New System.Drawing.Size(222, 20)
        Me.txtOCIAggregateCode.TabIndex = 2
        '
        'TabPostacquisitionreserve
        '
        Me.TabPostacquisitionreserve.Controls.Add(Me.lblNote)
        Me.TabPostacquisitionreserve.Controls.Add(Me.Label16)
        Me.TabPostacquisitionreserve.Controls.Add(Me.txtPAcquisition)
        Me.TabPostacquisitionreserve.Controls.Add(Me.dgResult1)
        Me.TabPostacquisitionreserve.Location = New System.Drawing.Point(4, 22)
        Me.TabPostacquisitionreserve.Name = "TabPostacquisitionreserve"
        Me.TabPostacquisitionreserve.Size = New System.Drawing.Size(864, 308)
        Me.TabPostacquisitionreserve.TabIndex = 2
        Me.TabPostacquisitionreserve.Tag = "5"
        Me.TabPostacquisitionreserve.Text = "Result1"
        Me.TabPostacquisitionreserve.UseVisualStyleBackColor = True
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(14, 280)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(698, 13)
        Me.lblNote.TabIndex = 4
        Me.lblNote.Text = "Note: All codes begin with 52 to 57 except for Current Profit && Loss will be su" & _
            "mmed up as Retained Earnings in journal entry"
        Me.lblNote.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 258)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(136, 15)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Post acquisition reserve"
        '
        'txtPAcquisition
        '
        Me.txtPAcquisition.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPAcquisition.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPAcquisition.DecimalPoint = 0
        Me.txtPAcquisition.Enabled = False
        Me.txtPAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPAcquisition.Location = New System.Drawing.Point(611, 256)
        Me.txtPAcquisition.Name = "txtPAcquisition"
        Me.txtPAcquisition.Size = New System.Drawing.Size(247, 21)
        Me.txtPAcquisition.TabIndex = 3
        Me.txtPAcquisition.TabStop = False
        Me.txtPAcquisition.Text = "0"
        Me.txtPAcquisition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgResult1
        '
        Me.dgResult1.AllowUserToDeleteRows = False
        Me.dgResult1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult1.DataGridContextMenu = True
        Me.dgResult1.Location = New System.Drawing.Point(7, 16)
        Me.dgResult1.Name = "dgResult1"
        Me.dgResult1.ReadOnly = True
        Me.dgResult1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult1.Size = New System.Drawing.Size(847, 234)
        Me.dgResult1.TabIndex = 1
        '
        'TabGainResult
        '
        Me.TabGainResult.Controls.Add(Me.txtRemainRsltGainRemeasurement)
        Me.TabGainResult.Controls.Add(Me.lblRemainRsltGainRemeasurement)
        Me.TabGainResult.Controls.Add(Me.txtOCIItem)
        Me.TabGainResult.Controls.Add(Me.txtPostAcqReserveEquity)
        Me.TabGainResult.Controls.Add(Me.txtRemeasurement)
        Me.TabGainResult.Controls.Add(Me.lblOCIItem)
        Me.TabGainResult.Controls.Add(Me.Label129)
        Me.TabGainResult.Controls.Add(Me.Label17)
        Me.TabGainResult.Controls.Add(Me.Label140)
        Me.TabGainResult.Controls.Add(Me.txtAcquisition)
        Me.TabGainResult.Controls.Add(Me.Label132)
        Me.TabGainResult.Controls.Add(Me.Label130)
        Me.TabGainResult.Controls.Add(Me.Label128)
        Me.TabGainResult.Controls.Add(Me.Label125)
        Me.TabGainResult.Controls.Add(Me.Label124)
        Me.TabGainResult.Controls.Add(Me.txtDisposalGroup)
        Me.TabGainResult.Controls.Add(Me.txtAmortised)
        Me.TabGainResult.Controls.Add(Me.txtDisposalCompany)
        Me.TabGainResult.Controls.Add(Me.txtCostofInvestment)
        Me.TabGainResult.Controls.Add(Me.txtDisposalProceed)
        Me.TabGainResult.Location = New System.Drawing.Point(4, 22)
        Me.TabGainResult.Name = "TabGainResult"
        Me.TabGainResult.Size = New System.Drawing.Size(864, 308)
        Me.TabGainResult.TabIndex = 4
        Me.TabGainResult.Tag = "6"
        Me.TabGainResult.Text = "Result2"
        Me.TabGainResult.UseVisualStyleBackColor = True
        '
        'txtRemainRsltGainRemeasurement
        '
        Me.txtRemainRsltGainRemeasurement.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtRemainRsltGainRemeasurement.BackColor = System.Drawing.Color.White
        Me.txtRemainRsltGainRemeasurement.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtRemainRsltGainRemeasurement.DecimalPoint = 0
        Me.txtRemainRsltGainRemeasurement.Enabled = False
        Me.txtRemainRsltGainRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemainRsltGainRemeasurement.Location = New System.Drawing.Point(654, 201)
        Me.txtRemainRsltGainRemeasurement.Name = "txtRemainRsltGainRemeasurement"
        Me.txtRemainRsltGainRemeasurement.ReadOnly = True
        Me.txtRemainRsltGainRemeasurement.Size = New System.Drawing.Size(200, 21)
        Me.txtRemainRsltGainRemeasurement.TabIndex = 16
        Me.txtRemainRsltGainRemeasurement.TabStop = False
        Me.txtRemainRsltGainRemeasurement.Text = "0"
        Me.txtRemainRsltGainRemeasurement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainRsltGainRemeasurement
        '
        Me.lblRemainRsltGainRemeasurement.AutoSize = True
        Me.lblRemainRsltGainRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemainRsltGainRemeasurement.Location = New System.Drawing.Point(22, 204)
        Me.lblRemainRsltGainRemeasurement.Name = "lblRemainRsltGainRemeasurement"
        Me.lblRemainRsltGainRemeasurement.Size = New System.Drawing.Size(321, 15)
        Me.lblRemainRsltGainRemeasurement.TabIndex = 15
        Me.lblRemainRsltGainRemeasurement.Text = "Add: Gain/(Loss) on remeasurement on remaining shares"
        '
        'txtOCIItem
        '
        Me.txtOCIItem.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtOCIItem.BackColor = System.Drawing.Color.White
        Me.txtOCIItem.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOCIItem.DecimalPoint = 0
        Me.txtOCIItem.Enabled = False
        Me.txtOCIItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOCIItem.Location = New System.Drawing.Point(654, 229)
        Me.txtOCIItem.Name = "txtOCIItem"
        Me.txtOCIItem.ReadOnly = True
        Me.txtOCIItem.Size = New System.Drawing.Size(200, 21)
        Me.txtOCIItem.TabIndex = 18
        Me.txtOCIItem.TabStop = False
        Me.txtOCIItem.Text = "0"
        Me.txtOCIItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPostAcqReserveEquity
        '
        Me.txtPostAcqReserveEquity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPostAcqReserveEquity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPostAcqReserveEquity.DecimalPoint = 0
        Me.txtPostAcqReserveEquity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPostAcqReserveEquity.Location = New System.Drawing.Point(654, 173)
        Me.txtPostAcqReserveEquity.Name = "txtPostAcqReserveEquity"
        Me.txtPostAcqReserveEquity.Size = New System.Drawing.Size(200, 21)
        Me.txtPostAcqReserveEquity.TabIndex = 14
        Me.txtPostAcqReserveEquity.TabStop = False
        Me.txtPostAcqReserveEquity.Text = "0"
        Me.txtPostAcqReserveEquity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRemeasurement
        '
        Me.txtRemeasurement.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtRemeasurement.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtRemeasurement.DecimalPoint = 0
        Me.txtRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemeasurement.Location = New System.Drawing.Point(654, 145)
        Me.txtRemeasurement.Name = "txtRemeasurement"
        Me.txtRemeasurement.Size = New System.Drawing.Size(200, 21)
        Me.txtRemeasurement.TabIndex = 12
        Me.txtRemeasurement.TabStop = False
        Me.txtRemeasurement.Text = "0"
        Me.txtRemeasurement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOCIItem
        '
        Me.lblOCIItem.AutoSize = True
        Me.lblOCIItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOCIItem.Location = New System.Drawing.Point(22, 232)
        Me.lblOCIItem.Name = "lblOCIItem"
        Me.lblOCIItem.Size = New System.Drawing.Size(228, 15)
        Me.lblOCIItem.TabIndex = 17
        Me.lblOCIItem.Text = "Add: Other comprehensive income/(loss)"
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label129.Location = New System.Drawing.Point(22, 148)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(628, 15)
        Me.Label129.TabIndex = 11
        Me.Label129.Text = "Less: Gain/(Loss) on remeasurement for equity interest held prior to subsi status " & _
            "(For disposed shares portion only)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(22, 177)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(603, 15)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "Less: Post acquisition income/(loss) for equity held prior to subsidiary status (F" & _
            "or disposed shares portion only)"
        '
        'Label140
        '
        Me.Label140.AutoSize = True
        Me.Label140.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label140.Location = New System.Drawing.Point(22, 92)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(168, 15)
        Me.Label140.TabIndex = 7
        Me.Label140.Text = "Less: Post acquisition reserve"
        '
        'txtAcquisition
        '
        Me.txtAcquisition.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtAcquisition.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcquisition.DecimalPoint = 0
        Me.txtAcquisition.Enabled = False
        Me.txtAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcquisition.Location = New System.Drawing.Point(654, 89)
        Me.txtAcquisition.Name = "txtAcquisition"
        Me.txtAcquisition.Size = New System.Drawing.Size(200, 21)
        Me.txtAcquisition.TabIndex = 8
        Me.txtAcquisition.TabStop = False
        Me.txtAcquisition.Text = "0"
        Me.txtAcquisition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label132.Location = New System.Drawing.Point(22, 260)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(184, 15)
        Me.Label132.TabIndex = 19
        Me.Label132.Text = "Gain/(Loss) on disposal to group"
        '
        'Label130
        '
        Me.Label130.AutoSize = True
        Me.Label130.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label130.Location = New System.Drawing.Point(22, 120)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(396, 15)
        Me.Label130.TabIndex = 9
        Me.Label130.Text = "Add:  Impairment of goodwill / (Amortisation of reserve on consolidation)"
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label128.Location = New System.Drawing.Point(22, 36)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(138, 15)
        Me.Label128.TabIndex = 3
        Me.Label128.Text = "Less: Cost of Investment"
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label125.Location = New System.Drawing.Point(22, 64)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(539, 15)
        Me.Label125.TabIndex = 5
        Me.Label125.Text = "Gain/(Loss) on disposal to holding company (Excluding fair value adjustment of rem" & _
            "aining shares)"
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label124.Location = New System.Drawing.Point(22, 8)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(104, 15)
        Me.Label124.TabIndex = 1
        Me.Label124.Text = "Disposal Proceed"
        '
        'txtDisposalGroup
        '
        Me.txtDisposalGroup.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtDisposalGroup.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDisposalGroup.DecimalPoint = 0
        Me.txtDisposalGroup.Enabled = False
        Me.txtDisposalGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalGroup.Location = New System.Drawing.Point(654, 257)
        Me.txtDisposalGroup.Name = "txtDisposalGroup"
        Me.txtDisposalGroup.Size = New System.Drawing.Size(200, 21)
        Me.txtDisposalGroup.TabIndex = 20
        Me.txtDisposalGroup.TabStop = False
        Me.txtDisposalGroup.Text = "0"
        Me.txtDisposalGroup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAmortised
        '
        Me.txtAmortised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtAmortised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAmortised.DecimalPoint = 0
        Me.txtAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmortised.Location = New System.Drawing.Point(654, 117)
        Me.txtAmortised.Name = "txtAmortised"
        Me.txtAmortised.Size = New System.Drawing.Size(200, 21)
        Me.txtAmortised.TabIndex = 10
        Me.txtAmortised.TabStop = False
        Me.txtAmortised.Text = "0"
        Me.txtAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDisposalCompany
        '
        Me.txtDisposalCompany.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtDisposalCompany.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDisposalCompany.DecimalPoint = 0
        Me.txtDisposalCompany.Enabled = False
        Me.txtDisposalCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalCompany.Location = New System.Drawing.Point(654, 61)
        Me.txtDisposalCompany.Name = "txtDisposalCompany"
        Me.txtDisposalCompany.Size = New System.Drawing.Size(200, 21)
        Me.txtDisposalCompany.TabIndex = 6
        Me.txtDisposalCompany.TabStop = False
        Me.txtDisposalCompany.Text = "0"
        Me.txtDisposalCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCostofInvestment
        '
        Me.txtCostofInvestment.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCostofInvestment.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCostofInvestment.DecimalPoint = 0
        Me.txtCostofInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCostofInvestment.Location = New System.Drawing.Point(654, 33)
        Me.txtCostofInvestment.Name = "txtCostofInvestment"
        Me.txtCostofInvestment.Size = New System.Drawing.Size(200, 21)
        Me.txtCostofInvestment.TabIndex = 4
        Me.txtCostofInvestment.TabStop = False
        Me.txtCostofInvestment.Text = "0"
        Me.txtCostofInvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDisposalProceed
        '
        Me.txtDisposalProceed.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtDisposalProceed.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDisposalProceed.DecimalPoint = 0
        Me.txtDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalProceed.Location = New System.Drawing.Point(654, 5)
        Me.txtDisposalProceed.Name = "txtDisposalProceed"
        Me.txtDisposalProceed.Size = New System.Drawing.Size(200, 21)
        Me.txtDisposalProceed.TabIndex = 2
        Me.txtDisposalProceed.TabStop = False
        Me.txtDisposalProceed.Text = "0"
        Me.txtDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TabPiecemealGainResult
        '
        Me.TabPiecemealGainResult.Controls.Add(Me.pnlResultGainLoss)
        Me.TabPiecemealGainResult.Controls.Add(Me.Label18)
        Me.TabPiecemealGainResult.Controls.Add(Me.txtPiecemealAcquisition)
        Me.TabPiecemealGainResult.Controls.Add(Me.Label19)
        Me.TabPiecemealGainResult.Controls.Add(Me.Label20)
        Me.TabPiecemealGainResult.Controls.Add(Me.Label21)
        Me.TabPiecemealGainResult.Controls.Add(Me.txtPiecemealDisposalCompany)
        Me.TabPiecemealGainResult.Controls.Add(Me.txtPiecemealCostofInvestment)
        Me.TabPiecemealGainResult.Controls.Add(Me.txtPiecemealDisposalProceed)
        Me.TabPiecemealGainResult.Controls.Add(Me.pnlReultEquity)
        Me.TabPiecemealGainResult.Location = New System.Drawing.Point(4, 22)
        Me.TabPiecemealGainResult.Name = "TabPiecemealGainResult"
        Me.TabPiecemealGainResult.Size = New System.Drawing.Size(864, 308)
        Me.TabPiecemealGainResult.TabIndex = 8
        Me.TabPiecemealGainResult.Tag = "7"
        Me.TabPiecemealGainResult.Text = "Result3"
        Me.TabPiecemealGainResult.UseVisualStyleBackColor = True
        '
        'pnlResultGainLoss
        '
        Me.pnlResultGainLoss.Controls.Add(Me.txtPiecemealAmortised)
        Me.pnlResultGainLoss.Controls.Add(Me.txtPiecemealDisposalGroup)
        Me.pnlResultGainLoss.Controls.Add(Me.Label22)
        Me.pnlResultGainLoss.Controls.Add(Me.Label23)
        Me.pnlResultGainLoss.Location = New System.Drawing.Point(14, 117)
        Me.pnlResultGainLoss.Name = "pnlResultGainLoss"
        Me.pnlResultGainLoss.Size = New System.Drawing.Size(847, 62)
        Me.pnlResultGainLoss.TabIndex = 9
        Me.pnlResultGainLoss.Visible = False
        '
        'txtPiecemealAmortised
        '
        Me.txtPiecemealAmortised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPiecemealAmortised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPiecemealAmortised.DecimalPoint = 0
        Me.txtPiecemealAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiecemealAmortised.Location = New System.Drawing.Point(593, 4)
        Me.txtPiecemealAmortised.Name = "txtPiecemealAmortised"
        Me.txtPiecemealAmortised.Size = New System.Drawing.Size(247, 21)
        Me.txtPiecemealAmortised.TabIndex = 2
        Me.txtPiecemealAmortised.Text = "0"
        Me.txtPiecemealAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPiecemealDisposalGroup
        '
        Me.txtPiecemealDisposalGroup.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPiecemealDisposalGroup.Enabled = False
        Me.txtPiecemealDisposalGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiecemealDisposalGroup.Location = New System.Drawing.Point(593, 31)
        Me.txtPiecemealDisposalGroup.Name = "txtPiecemealDisposalGroup"
        Me.txtPiecemealDisposalGroup.Size = New System.Drawing.Size(247, 21)
        Me.txtPiecemealDisposalGroup.TabIndex = 4
        Me.txtPiecemealDisposalGroup.TabStop = False
        Me.txtPiecemealDisposalGroup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(8, 4)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(164, 15)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Add:  Impairment of Goodwill"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(8, 30)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(273, 15)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Gain/(Loss) on piecemeal disposal at group level"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(22, 95)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(168, 15)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "Less: Post acquisition reserve"
        '
        'txtPiecemealAcquisition
        '
        Me.txtPiecemealAcquisition.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPiecemealAcquisition.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPiecemealAcquisition.DecimalPoint = 0
        Me.txtPiecemealAcquisition.Enabled = False
        Me.txtPiecemealAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiecemealAcquisition.Location = New System.Drawing.Point(607, 92)
        Me.txtPiecemealAcquisition.Name = "txtPiecemealAcquisition"
        Me.txtPiecemealAcquisition.Size = New System.Drawing.Size(247, 21)
        Me.txtPiecemealAcquisition.TabIndex = 8
        Me.txtPiecemealAcquisition.TabStop = False
        Me.txtPiecemealAcquisition.Text = "0"
        Me.txtPiecemealAcquisition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(22, 37)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(138, 15)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Less: Cost of Investment"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(22, 66)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(335, 15)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "Gain/(Loss) on piecemeal disposal at holding company level"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(22, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(104, 15)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Disposal Proceed"
        '
        'txtPiecemealDisposalCompany
        '
        Me.txtPiecemealDisposalCompany.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPiecemealDisposalCompany.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPiecemealDisposalCompany.DecimalPoint = 0
        Me.txtPiecemealDisposalCompany.Enabled = False
        Me.txtPiecemealDisposalCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiecemealDisposalCompany.Location = New System.Drawing.Point(607, 63)
        Me.txtPiecemealDisposalCompany.Name = "txtPiecemealDisposalCompany"
        Me.txtPiecemealDisposalCompany.Size = New System.Drawing.Size(247, 21)
        Me.txtPiecemealDisposalCompany.TabIndex = 6
        Me.txtPiecemealDisposalCompany.TabStop = False
        Me.txtPiecemealDisposalCompany.Text = "0"
        Me.txtPiecemealDisposalCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPiecemealCostofInvestment
        '
        Me.txtPiecemealCostofInvestment.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPiecemealCostofInvestment.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPiecemealCostofInvestment.DecimalPoint = 0
        Me.txtPiecemealCostofInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiecemealCostofInvestment.Location = New System.Drawing.Point(607, 34)
        Me.txtPiecemealCostofInvestment.Name = "txtPiecemealCostofInvestment"
        Me.txtPiecemealCostofInvestment.Size = New System.Drawing.Size(247, 21)
        Me.txtPiecemealCostofInvestment.TabIndex = 4
        Me.txtPiecemealCostofInvestment.TabStop = False
        Me.txtPiecemealCostofInvestment.Text = "0"
        Me.txtPiecemealCostofInvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPiecemealDisposalProceed
        '
        Me.txtPiecemealDisposalProceed.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPiecemealDisposalProceed.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPiecemealDisposalProceed.DecimalPoint = 0
        Me.txtPiecemealDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiecemealDisposalProceed.Location = New System.Drawing.Point(607, 5)
        Me.txtPiecemealDisposalProceed.Name = "txtPiecemealDisposalProceed"
        Me.txtPiecemealDisposalProceed.Size = New System.Drawing.Size(247, 21)
        Me.txtPiecemealDisposalProceed.TabIndex = 2
        Me.txtPiecemealDisposalProceed.TabStop = False
        Me.txtPiecemealDisposalProceed.Text = "0"
        Me.txtPiecemealDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlReultEquity
        '
        Me.pnlReultEquity.Controls.Add(Me.txtEquityResultRemeasureGainLoss)
        Me.pnlReultEquity.Controls.Add(Me.Label122)
        Me.pnlReultEquity.Controls.Add(Me.txtEquityResultGoodwill)
        Me.pnlReultEquity.Controls.Add(Me.txtAcceretion)
        Me.pnlReultEquity.Controls.Add(Me.Label60)
        Me.pnlReultEquity.Controls.Add(Me.Label61)
        Me.pnlReultEquity.Location = New System.Drawing.Point(14, 127)
        Me.pnlReultEquity.Name = "pnlReultEquity"
        Me.pnlReultEquity.Size = New System.Drawing.Size(847, 107)
        Me.pnlReultEquity.TabIndex = 9
        Me.pnlReultEquity.Visible = False
        '
        'txtEquityResultRemeasureGainLoss
        '
        Me.txtEquityResultRemeasureGainLoss.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEquityResultRemeasureGainLoss.Enabled = False
        Me.txtEquityResultRemeasureGainLoss.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEquityResultRemeasureGainLoss.Location = New System.Drawing.Point(593, 31)
        Me.txtEquityResultRemeasureGainLoss.Name = "txtEquityResultRemeasureGainLoss"
        Me.txtEquityResultRemeasureGainLoss.Size = New System.Drawing.Size(247, 21)
        Me.txtEquityResultRemeasureGainLoss.TabIndex = 4
        Me.txtEquityResultRemeasureGainLoss.TabStop = False
        Me.txtEquityResultRemeasureGainLoss.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label122
        '
        Me.Label122.AutoSize = True
        Me.Label122.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label122.Location = New System.Drawing.Point(8, 35)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(193, 15)
        Me.Label122.TabIndex = 3
        Me.Label122.Text = "Add: Remeasurement Gain/(Loss)"
        '
        'txtEquityResultGoodwill
        '
        Me.txtEquityResultGoodwill.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEquityResultGoodwill.Enabled = False
        Me.txtEquityResultGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEquityResultGoodwill.Location = New System.Drawing.Point(593, 4)
        Me.txtEquityResultGoodwill.Name = "txtEquityResultGoodwill"
        Me.txtEquityResultGoodwill.Size = New System.Drawing.Size(247, 21)
        Me.txtEquityResultGoodwill.TabIndex = 2
        Me.txtEquityResultGoodwill.TabStop = False
        Me.txtEquityResultGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAcceretion
        '
        Me.txtAcceretion.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAcceretion.Enabled = False
        Me.txtAcceretion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcceretion.Location = New System.Drawing.Point(593, 58)
        Me.txtAcceretion.Name = "txtAcceretion"
        Me.txtAcceretion.Size = New System.Drawing.Size(247, 21)
        Me.txtAcceretion.TabIndex = 6
        Me.txtAcceretion.TabStop = False
        Me.txtAcceretion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(8, 7)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(161, 15)
        Me.Label60.TabIndex = 1
        Me.Label60.Text = "Add: Impairmant of Goodwill"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(8, 61)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(193, 15)
        Me.Label61.TabIndex = 5
        Me.Label61.Text = "Acceretion/(Dilution) at group level"
        '
        'TabREWorkings
        '
        Me.TabREWorkings.Controls.Add(Me.lblREWorkingHeaderLine)
        Me.TabREWorkings.Controls.Add(Me.lblREWorkingHeader)
        Me.TabREWorkings.Controls.Add(Me.txtREworkingsTotal)
        Me.TabREWorkings.Controls.Add(Me.txtREWorkingrecyclingOCIitems)
        Me.TabREWorkings.Controls.Add(Me.lblREWorkingrecyclingOCIitems)
        Me.TabREWorkings.Controls.Add(Me.lblREworkingsTotal)
        Me.TabREWorkings.Controls.Add(Me.lblREWorkingPostAcqPriorSubsi)
        Me.TabREWorkings.Controls.Add(Me.txtREWorkingPostAcqPriorSubsi)
        Me.TabREWorkings.Controls.Add(Me.lblREWorkingPostAcqPriorSubsiRemainShares)
        Me.TabREWorkings.Controls.Add(Me.lblREWorkingsPostAcqRemainShares)
        Me.TabREWorkings.Controls.Add(Me.lblREWorkingCurPL)
        Me.TabREWorkings.Controls.Add(Me.lblREWorkingsPostAcq)
        Me.TabREWorkings.Controls.Add(Me.txtREWorkingPostAcqPriorSubsiRemainShares)
        Me.TabREWorkings.Controls.Add(Me.txtREWorkingCurPL)
        Me.TabREWorkings.Controls.Add(Me.txtREWorkingsPostAcqRemainShares)
        Me.TabREWorkings.Controls.Add(Me.txtREWorkingsPostAcq)
        Me.TabREWorkings.Location = New System.Drawing.Point(4, 22)
        Me.TabREWorkings.Name = "TabREWorkings"
        Me.TabREWorkings.Size = New System.Drawing.Size(864, 308)
        Me.TabREWorkings.TabIndex = 10
        Me.TabREWorkings.Tag = "8"
        Me.TabREWorkings.Text = "RE - Workings"
        Me.TabREWorkings.UseVisualStyleBackColor = True
        '
        'lblREWorkingHeaderLine
        '
        Me.lblREWorkingHeaderLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblREWorkingHeaderLine.Location = New System.Drawing.Point(206, 10)
        Me.lblREWorkingHeaderLine.Name = "lblREWorkingHeaderLine"
        Me.lblREWorkingHeaderLine.Size = New System.Drawing.Size(642, 14)
        Me.lblREWorkingHeaderLine.TabIndex = 2
        Me.lblREWorkingHeaderLine.Text = "__________________________________________________________________________________________________________"
        '
        'lblREWorkingHeader
        '
        Me.lblREWorkingHeader.AutoSize = True
        Me.lblREWorkingHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblREWorkingHeader.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblREWorkingHeader.Location = New System.Drawing.Point(16, 11)
        Me.lblREWorkingHeader.Name = "lblREWorkingHeader"
        Me.lblREWorkingHeader.Size = New System.Drawing.Size(162, 13)
        Me.lblREWorkingHeader.TabIndex = 1
        Me.lblREWorkingHeader.Text = "Retain Earnings - Workings"
        '
        'txtREworkingsTotal
        '
        Me.txtREworkingsTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtREworkingsTotal.BackColor = System.Drawing.Color.White
        Me.txtREworkingsTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtREworkingsTotal.DecimalPoint = 0
        Me.txtREworkingsTotal.Enabled = False
        Me.txtREworkingsTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtREworkingsTotal.Location = New System.Drawing.Point(648, 211)
        Me.txtREworkingsTotal.Name = "txtREworkingsTotal"
        Me.txtREworkingsTotal.ReadOnly = True
        Me.txtREworkingsTotal.Size = New System.Drawing.Size(200, 21)
        Me.txtREworkingsTotal.TabIndex = 16
        Me.txtREworkingsTotal.TabStop = False
        Me.txtREworkingsTotal.Text = "0"
        Me.txtREworkingsTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtREWorkingrecyclingOCIitems
        '
        Me.txtREWorkingrecyclingOCIitems.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtREWorkingrecyclingOCIitems.BackColor = System.Drawing.Color.White
        Me.txtREWorkingrecyclingOCIitems.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtREWorkingrecyclingOCIitems.DecimalPoint = 0
        Me.txtREWorkingrecyclingOCIitems.Enabled = False
        Me.txtREWorkingrecyclingOCIitems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtREWorkingrecyclingOCIitems.Location = New System.Drawing.Point(648, 183)
        Me.txtREWorkingrecyclingOCIitems.Name = "txtREWorkingrecyclingOCIitems"
        Me.txtREWorkingrecyclingOCIitems.ReadOnly = True
        Me.txtREWorkingrecyclingOCIitems.Size = New System.Drawing.Size(200, 21)
        Me.txtREWorkingrecyclingOCIitems.TabIndex = 14
        Me.txtREWorkingrecyclingOCIitems.TabStop = False
        Me.txtREWorkingrecyclingOCIitems.Text = "0"
        Me.txtREWorkingrecyclingOCIitems.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblREWorkingrecyclingOCIitems
        '
        Me.lblREWorkingrecyclingOCIitems.AutoSize = True
        Me.lblREWorkingrecyclingOCIitems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREWorkingrecyclingOCIitems.Location = New System.Drawing.Point(16, 186)
        Me.lblREWorkingrecyclingOCIitems.Name = "lblREWorkingrecyclingOCIitems"
        Me.lblREWorkingrecyclingOCIitems.Size = New System.Drawing.Size(201, 15)
        Me.lblREWorkingrecyclingOCIitems.TabIndex = 13
        Me.lblREWorkingrecyclingOCIitems.Text = "Other comprehensive income/(loss)"
        '
        'lblREworkingsTotal
        '
        Me.lblREworkingsTotal.AutoSize = True
        Me.lblREworkingsTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREworkingsTotal.Location = New System.Drawing.Point(16, 215)
        Me.lblREworkingsTotal.Name = "lblREworkingsTotal"
        Me.lblREworkingsTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblREworkingsTotal.TabIndex = 15
        Me.lblREworkingsTotal.Text = "Total"
        '
        'lblREWorkingPostAcqPriorSubsi
        '
        Me.lblREWorkingPostAcqPriorSubsi.AutoSize = True
        Me.lblREWorkingPostAcqPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREWorkingPostAcqPriorSubsi.Location = New System.Drawing.Point(16, 130)
        Me.lblREWorkingPostAcqPriorSubsi.Name = "lblREWorkingPostAcqPriorSubsi"
        Me.lblREWorkingPostAcqPriorSubsi.Size = New System.Drawing.Size(571, 15)
        Me.lblREWorkingPostAcqPriorSubsi.TabIndex = 9
        Me.lblREWorkingPostAcqPriorSubsi.Text = "Post acquisition income/(loss) for equity held prior to subsidiary status (For di" & _
            "sposed shares portion only)"
        '
        'txtREWorkingPostAcqPriorSubsi
        '
        Me.txtREWorkingPostAcqPriorSubsi.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtREWorkingPostAcqPriorSubsi.BackColor = System.Drawing.Color.White
        Me.txtREWorkingPostAcqPriorSubsi.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtREWorkingPostAcqPriorSubsi.DecimalPoint = 0
        Me.txtREWorkingPostAcqPriorSubsi.Enabled = False
        Me.txtREWorkingPostAcqPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtREWorkingPostAcqPriorSubsi.Location = New System.Drawing.Point(648, 127)
        Me.txtREWorkingPostAcqPriorSubsi.Name = "txtREWorkingPostAcqPriorSubsi"
        Me.txtREWorkingPostAcqPriorSubsi.ReadOnly = True
        Me.txtREWorkingPostAcqPriorSubsi.Size = New System.Drawing.Size(200, 21)
        Me.txtREWorkingPostAcqPriorSubsi.TabIndex = 10
        Me.txtREWorkingPostAcqPriorSubsi.TabStop = False
        Me.txtREWorkingPostAcqPriorSubsi.Text = "0"
        Me.txtREWorkingPostAcqPriorSubsi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblREWorkingPostAcqPriorSubsiRemainShares
        '
        Me.lblREWorkingPostAcqPriorSubsiRemainShares.AutoSize = True
        Me.lblREWorkingPostAcqPriorSubsiRemainShares.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREWorkingPostAcqPriorSubsiRemainShares.Location = New System.Drawing.Point(16, 158)
        Me.lblREWorkingPostAcqPriorSubsiRemainShares.Name = "lblREWorkingPostAcqPriorSubsiRemainShares"
        Me.lblREWorkingPostAcqPriorSubsiRemainShares.Size = New System.Drawing.Size(459, 15)
        Me.lblREWorkingPostAcqPriorSubsiRemainShares.TabIndex = 11
        Me.lblREWorkingPostAcqPriorSubsiRemainShares.Text = "Post acquisition reserve of equity held prior to subsidiary status (Remaining Shar" & _
            "es)"
        '
        'lblREWorkingsPostAcqRemainShares
        '
        Me.lblREWorkingsPostAcqRemainShares.AutoSize = True
        Me.lblREWorkingsPostAcqRemainShares.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREWorkingsPostAcqRemainShares.Location = New System.Drawing.Point(16, 74)
        Me.lblREWorkingsPostAcqRemainShares.Name = "lblREWorkingsPostAcqRemainShares"
        Me.lblREWorkingsPostAcqRemainShares.Size = New System.Drawing.Size(250, 15)
        Me.lblREWorkingsPostAcqRemainShares.TabIndex = 5
        Me.lblREWorkingsPostAcqRemainShares.Text = "Post acquisition reserve (Remaining Shares)"
        '
        'lblREWorkingCurPL
        '
        Me.lblREWorkingCurPL.AutoSize = True
        Me.lblREWorkingCurPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREWorkingCurPL.Location = New System.Drawing.Point(16, 102)
        Me.lblREWorkingCurPL.Name = "lblREWorkingCurPL"
        Me.lblREWorkingCurPL.Size = New System.Drawing.Size(136, 15)
        Me.lblREWorkingCurPL.TabIndex = 7
        Me.lblREWorkingCurPL.Text = "Current year profit/(loss)"
        '
        'lblREWorkingsPostAcq
        '
        Me.lblREWorkingsPostAcq.AutoSize = True
        Me.lblREWorkingsPostAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREWorkingsPostAcq.Location = New System.Drawing.Point(16, 46)
        Me.lblREWorkingsPostAcq.Name = "lblREWorkingsPostAcq"
        Me.lblREWorkingsPostAcq.Size = New System.Drawing.Size(136, 15)
        Me.lblREWorkingsPostAcq.TabIndex = 3
        Me.lblREWorkingsPostAcq.Text = "Post acquisition reserve"
        '
        'txtREWorkingPostAcqPriorSubsiRemainShares
        '
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.BackColor = System.Drawing.Color.White
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.DecimalPoint = 0
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.Enabled = False
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.Location = New System.Drawing.Point(648, 155)
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.Name = "txtREWorkingPostAcqPriorSubsiRemainShares"
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.ReadOnly = True
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.Size = New System.Drawing.Size(200, 21)
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.TabIndex = 12
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.TabStop = False
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.Text = "0"
        Me.txtREWorkingPostAcqPriorSubsiRemainShares.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtREWorkingCurPL
        '
        Me.txtREWorkingCurPL.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtREWorkingCurPL.BackColor = System.Drawing.Color.White
        Me.txtREWorkingCurPL.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtREWorkingCurPL.DecimalPoint = 0
        Me.txtREWorkingCurPL.Enabled = False
        Me.txtREWorkingCurPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtREWorkingCurPL.Location = New System.Drawing.Point(648, 99)
        Me.txtREWorkingCurPL.Name = "txtREWorkingCurPL"
        Me.txtREWorkingCurPL.ReadOnly = True
        Me.txtREWorkingCurPL.Size = New System.Drawing.Size(200, 21)
        Me.txtREWorkingCurPL.TabIndex = 8
        Me.txtREWorkingCurPL.TabStop = False
        Me.txtREWorkingCurPL.Text = "0"
        Me.txtREWorkingCurPL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtREWorkingsPostAcqRemainShares
        '
        Me.txtREWorkingsPostAcqRemainShares.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtREWorkingsPostAcqRemainShares.BackColor = System.Drawing.Color.White
        Me.txtREWorkingsPostAcqRemainShares.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtREWorkingsPostAcqRemainShares.DecimalPoint = 0
        Me.txtREWorkingsPostAcqRemainShares.Enabled = False
        Me.txtREWorkingsPostAcqRemainShares.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtREWorkingsPostAcqRemainShares.Location = New System.Drawing.Point(648, 71)
        Me.txtREWorkingsPostAcqRemainShares.Name = "txtREWorkingsPostAcqRemainShares"
        Me.txtREWorkingsPostAcqRemainShares.ReadOnly = True
        Me.txtREWorkingsPostAcqRemainShares.Size = New System.Drawing.Size(200, 21)
        Me.txtREWorkingsPostAcqRemainShares.TabIndex = 6
        Me.txtREWorkingsPostAcqRemainShares.TabStop = False
        Me.txtREWorkingsPostAcqRemainShares.Text = "0"
        Me.txtREWorkingsPostAcqRemainShares.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtREWorkingsPostAcq
        '
        Me.txtREWorkingsPostAcq.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtREWorkingsPostAcq.BackColor = System.Drawing.Color.White
        Me.txtREWorkingsPostAcq.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtREWorkingsPostAcq.DecimalPoint = 0
        Me.txtREWorkingsPostAcq.Enabled = False
        Me.txtREWorkingsPostAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtREWorkingsPostAcq.Location = New System.Drawing.Point(648, 43)
        Me.txtREWorkingsPostAcq.Name = "txtREWorkingsPostAcq"
        Me.txtREWorkingsPostAcq.ReadOnly = True
        Me.txtREWorkingsPostAcq.Size = New System.Drawing.Size(200, 21)
        Me.txtREWorkingsPostAcq.TabIndex = 4
        Me.txtREWorkingsPostAcq.TabStop = False
        Me.txtREWorkingsPostAcq.Text = "0"
        Me.txtREWorkingsPostAcq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Location = New System.Drawing.Point(487, 71)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(225, 50)
        Me.txtRemarks.TabIndex = 14
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(392, 71)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Remark"
        '
        'cboPerentageShareHolding
        '
        Me.cboPerentageShareHolding.AddFormDescription = "Entity"
        Me.cboPerentageShareHolding.AddFormName = "M_Entity"
        Me.cboPerentageShareHolding.AllowTextValidating = True
        Me.cboPerentageShareHolding.assemblyName = "ObreRix"
        Me.cboPerentageShareHolding.BackColor = System.Drawing.Color.Transparent
        Me.cboPerentageShareHolding.ConnectionString = Nothing
        Me.cboPerentageShareHolding.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPerentageShareHolding.DecimalPoint = 0
        Me.cboPerentageShareHolding.IncludeField = Nothing
        Me.cboPerentageShareHolding.IncludeID = False
        Me.cboPerentageShareHolding.Location = New System.Drawing.Point(184, 100)
        Me.cboPerentageShareHolding.LookupDataBinding = Nothing
        Me.cboPerentageShareHolding.MaxLength = Nothing
        Me.cboPerentageShareHolding.Name = "cboPerentageShareHolding"
        Me.cboPerentageShareHolding.OrderBy = Nothing
        Me.cboPerentageShareHolding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPerentageShareHolding.ReturnValue = Nothing
        Me.cboPerentageShareHolding.RowsPerPage = 0
        Me.cboPerentageShareHolding.SetQuerry = Nothing
        Me.cboPerentageShareHolding.Size = New System.Drawing.Size(180, 21)
        Me.cboPerentageShareHolding.StarRankingField = Nothing
        Me.cboPerentageShareHolding.TabIndex = 8
        Me.cboPerentageShareHolding.WhereClause = Nothing
        '
        'ImgbtnGenerate
        '
        Me.ImgbtnGenerate.BackColor = System.Drawing.Color.Transparent
        Me.ImgbtnGenerate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ImgbtnGenerate.Location = New System.Drawing.Point(740, 115)
        Me.ImgbtnGenerate.Name = "ImgbtnGenerate"
        Me.ImgbtnGenerate.NormalImage = Global.ObreRix.My.Resources.Resources.disk_fav_32
        Me.ImgbtnGenerate.Size = New System.Drawing.Size(136, 32)
        Me.ImgbtnGenerate.SizeMode = VbPowerPack.ImageButtonSizeMode.CenterImage
        Me.ImgbtnGenerate.TabIndex = 17
        Me.ImgbtnGenerate.Text = "Re-Compute Result"
        Me.ImgbtnGenerate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Location = New System.Drawing.Point(392, 127)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(93, 13)
        Me.lblAggregateCode2.TabIndex = 15
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'txtAggregateCode2
        '
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode2.Location = New System.Drawing.Point(487, 124)
        Me.txtAggregateCode2.MaxLength = 100
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(225, 20)
        Me.txtAggregateCode2.TabIndex = 16
        '
        'cboOriPerentageShareHolding
        '
        Me.cboOriPerentageShareHolding.AddFormDescription = "Entity"
        Me.cboOriPerentageShareHolding.AddFormName = "M_Entity"
        Me.cboOriPerentageShareHolding.AllowTextValidating = True
        Me.cboOriPerentageShareHolding.assemblyName = "ObreRix"
        Me.cboOriPerentageShareHolding.BackColor = System.Drawing.Color.Transparent
        Me.cboOriPerentageShareHolding.ConnectionString = Nothing
        Me.cboOriPerentageShareHolding.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOriPerentageShareHolding.DecimalPoint = 0
        Me.cboOriPerentageShareHolding.IncludeField = Nothing
        Me.cboOriPerentageShareHolding.IncludeID = False
        Me.cboOriPerentageShareHolding.Location = New System.Drawing.Point(184, 125)
        Me.cboOriPerentageShareHolding.LookupDataBinding = Nothing
        Me.cboOriPerentageShareHolding.MaxLength = Nothing
        Me.cboOriPerentageShareHolding.Name = "cboOriPerentageShareHolding"
        Me.cboOriPerentageShareHolding.OrderBy = Nothing
        Me.cboOriPerentageShareHolding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOriPerentageShareHolding.ReturnValue = Nothing
        Me.cboOriPerentageShareHolding.RowsPerPage = 0
        Me.cboOriPerentageShareHolding.SetQuerry = Nothing
        Me.cboOriPerentageShareHolding.Size = New System.Drawing.Size(180, 21)
        Me.cboOriPerentageShareHolding.StarRankingField = Nothing
        Me.cboOriPerentageShareHolding.TabIndex = 10
        Me.cboOriPerentageShareHolding.WhereClause = Nothing
        '
        'lblOriPercentageSub
        '
        Me.lblOriPercentageSub.AutoSize = True
        Me.lblOriPercentageSub.Location = New System.Drawing.Point(22, 129)
        Me.lblOriPercentageSub.Name = "lblOriPercentageSub"
        Me.lblOriPercentageSub.Size = New System.Drawing.Size(135, 13)
        Me.lblOriPercentageSub.TabIndex = 9
        Me.lblOriPercentageSub.Text = "Original % of Shareholdings"
        '
        'Trx_GoodwillScheduleGainLoss
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(905, 517)
        Me.Name = "Trx_GoodwillScheduleGainLoss"
        Me.Text = "Acquisition & Disposal Supporting Schedule"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.TabDetails.ResumeLayout(False)
        Me.TabTB1.ResumeLayout(False)
        Me.TabTB1.PerformLayout()
        CType(Me.dgTB1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabTB2.ResumeLayout(False)
        Me.TabTB2.PerformLayout()
        CType(Me.dgTB2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSetting.ResumeLayout(False)
        Me.TabSetting.PerformLayout()
        Me.pnlPiecemealEquity.ResumeLayout(False)
        Me.pnlPiecemealEquity.PerformLayout()
        Me.pnlMethod.ResumeLayout(False)
        Me.pnlMethod.PerformLayout()
        Me.TabRemainShares.ResumeLayout(False)
        Me.TabRemainShares.PerformLayout()
        Me.TabOCIItem.ResumeLayout(False)
        Me.pnlNCIPL.ResumeLayout(False)
        Me.pnlNCIPL.PerformLayout()
        Me.pnlNCIPercentage.ResumeLayout(False)
        Me.pnlNCIPercentage.PerformLayout()
        Me.pnlOCI.ResumeLayout(False)
        Me.pnlOCI.PerformLayout()
        Me.pnlOCIAggregateCode.ResumeLayout(False)
        Me.pnlOCIAggregateCode.PerformLayout()
        Me.TabPostacquisitionreserve.ResumeLayout(False)
        Me.TabPostacquisitionreserve.PerformLayout()
        CType(Me.dgResult1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabGainResult.ResumeLayout(False)
        Me.TabGainResult.PerformLayout()
        Me.TabPiecemealGainResult.ResumeLayout(False)
        Me.TabPiecemealGainResult.PerformLayout()
        Me.pnlResultGainLoss.ResumeLayout(False)
        Me.pnlResultGainLoss.PerformLayout()
        Me.pnlReultEquity.ResumeLayout(False)
        Me.pnlReultEquity.PerformLayout()
        Me.TabREWorkings.ResumeLayout(False)
        Me.TabREWorkings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
