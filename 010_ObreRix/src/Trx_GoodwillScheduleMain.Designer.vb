Partial Class Trx_GoodwillScheduleMain
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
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
        Me.TabTB3 = New System.Windows.Forms.TabPage
        Me.numTB3TotalCredit = New DrateTix.FMerge_NumberBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.numTB3TotalDebit = New DrateTix.FMerge_NumberBox
        Me.lblTB3AvrRate = New System.Windows.Forms.Label
        Me.numTB3AvrRate = New DrateTix.FMerge_NumberBox
        Me.lblTB3ClosingRate = New System.Windows.Forms.Label
        Me.numTB3ClosingRate = New DrateTix.FMerge_NumberBox
        Me.dgTB3 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabInfo = New System.Windows.Forms.TabPage
        Me.pnlShareInfor = New System.Windows.Forms.Panel
        Me.lblTotalSharesHeldPriorDisposal = New System.Windows.Forms.Label
        Me.lblTotalSharesDisposal = New System.Windows.Forms.Label
        Me.lblBalanceSharesHeld = New System.Windows.Forms.Label
        Me.numBalance = New DrateTix.FMerge_NumberBox
        Me.numShareDisposal = New DrateTix.FMerge_NumberBox
        Me.numSharePurchase = New DrateTix.FMerge_NumberBox
        Me.TabGoodwillResult = New System.Windows.Forms.TabPage
        Me.pnlInvAss = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtInvAss = New DrateTix.FMerge_NumberBox
        Me.cboInvAss = New DrateTix.FMerge_LookUp
        Me.pnlPMDispGoodwill = New System.Windows.Forms.Panel
        Me.numPMDispGoodwillImpairmentAmt = New DrateTix.FMerge_NumberBox
        Me.lblPMDispGoodwillAmt = New System.Windows.Forms.Label
        Me.cboPMDispGoodwill = New DrateTix.FMerge_LookUp
        Me.lblPMDispGoodwillAccount = New System.Windows.Forms.Label
        Me.pnlMIArising = New System.Windows.Forms.Panel
        Me.lblMIArising = New System.Windows.Forms.Label
        Me.cboMIArising = New DrateTix.FMerge_LookUp
        Me.pnlPieAcqNetAmount = New System.Windows.Forms.Panel
        Me.lblPieAcqNetAmount = New System.Windows.Forms.Label
        Me.txtPieAcqNetAmount = New DrateTix.FMerge_NumberBox
        Me.pnlGoodwillArising = New System.Windows.Forms.Panel
        Me.chkEnable = New System.Windows.Forms.CheckBox
        Me.lblGoodwillArising = New System.Windows.Forms.Label
        Me.txtGoodwillArising = New DrateTix.FMerge_NumberBox
        Me.pnlMethod = New System.Windows.Forms.Panel
        Me.rbtnOptionTwo = New System.Windows.Forms.RadioButton
        Me.rbtnOptionOne = New System.Windows.Forms.RadioButton
        Me.pnlMIMeasureFairValue = New System.Windows.Forms.Panel
        Me.lblMeasureFairValue = New System.Windows.Forms.Label
        Me.txtMIMeasuredFairValue = New DrateTix.FMerge_NumberBox
        Me.cboMIMeasureFairValue = New DrateTix.FMerge_LookUp
        Me.txtControllingStakePremium = New DrateTix.FMerge_NumberBox
        Me.pnlEx = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtEx = New DrateTix.FMerge_NumberBox
        Me.cboEx = New DrateTix.FMerge_LookUp
        Me.lblControllingStakePremium = New System.Windows.Forms.Label
        Me.pnlGoodwill = New System.Windows.Forms.Panel
        Me.lblProcessGoodwill = New System.Windows.Forms.Label
        Me.txtGoodwill = New DrateTix.FMerge_NumberBox
        Me.cboGoodwill = New DrateTix.FMerge_LookUp
        Me.pnlMI = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMI = New DrateTix.FMerge_NumberBox
        Me.cboMI = New DrateTix.FMerge_LookUp
        Me.pnlCostofInv = New System.Windows.Forms.Panel
        Me.lblInvestment = New System.Windows.Forms.Label
        Me.txtLocalInvestment = New DrateTix.FMerge_NumberBox
        Me.txtInvestment = New DrateTix.FMerge_NumberBox
        Me.numCostRate = New DrateTix.FMerge_NumberBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.dgResult1 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.pnlNote = New System.Windows.Forms.Panel
        Me.lblNote = New System.Windows.Forms.Label
        Me.TabMIEx = New System.Windows.Forms.TabPage
        Me.pnlMIEx = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtMIEx = New DrateTix.FMerge_NumberBox
        Me.cboMIEx = New DrateTix.FMerge_LookUp
        Me.dgResult4 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgResult3 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabPostacquisitionreserve = New System.Windows.Forms.TabPage
        Me.lblResult3PostAcqJr2 = New System.Windows.Forms.Label
        Me.lblResult3PostAcqJr1 = New System.Windows.Forms.Label
        Me.dgResult7 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblGainRossAssociates = New System.Windows.Forms.Label
        Me.cboGainRossAssociates = New DrateTix.FMerge_LookUp
        Me.dgResult6 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboInvestmentAssociatesJVEquity = New DrateTix.FMerge_LookUp
        Me.lblInvestmentAssociatesJVEquity = New System.Windows.Forms.Label
        Me.lblPAcquisition = New System.Windows.Forms.Label
        Me.txtPAcquisition = New DrateTix.FMerge_NumberBox
        Me.dgResult5 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.pnlAssResultMethod = New System.Windows.Forms.Panel
        Me.rbtnJVEquity = New System.Windows.Forms.RadioButton
        Me.rbtnAssociates = New System.Windows.Forms.RadioButton
        Me.TabOCIItem = New System.Windows.Forms.TabPage
        Me.pnlNCIPercentage = New System.Windows.Forms.Panel
        Me.numOCIPercentage = New DrateTix.FMerge_NumberBox
        Me.lblPercentageOCI = New System.Windows.Forms.Label
        Me.pnlNCIPL = New System.Windows.Forms.Panel
        Me.cboMI_PL = New DrateTix.FMerge_LookUp
        Me.lblMIPL = New System.Windows.Forms.Label
        Me.pnlOCI = New System.Windows.Forms.Panel
        Me.pnlOCINCIPercentage = New System.Windows.Forms.Panel
        Me.lblNCI = New System.Windows.Forms.Label
        Me.numOCINCITotal = New DrateTix.FMerge_NumberBox
        Me.numWriteOffNCI = New DrateTix.FMerge_NumberBox
        Me.numReserveNCI = New DrateTix.FMerge_NumberBox
        Me.numOtherGoodwillNCI = New DrateTix.FMerge_NumberBox
        Me.numOCITaxTotal = New DrateTix.FMerge_NumberBox
        Me.numOCIAmountTotal = New DrateTix.FMerge_NumberBox
        Me.chkOCINCIManualInput = New System.Windows.Forms.CheckBox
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
        Me.TabPiecemealAssResult = New System.Windows.Forms.TabPage
        Me.lblResultOCI = New System.Windows.Forms.Label
        Me.txtResultOCI = New DrateTix.FMerge_TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtPiecemealAcquisition = New DrateTix.FMerge_NumberBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtPiecemealDisposalCompany = New DrateTix.FMerge_NumberBox
        Me.txtPiecemealDisposalGroup = New DrateTix.FMerge_TextBox
        Me.txtPiecemealCostofInvestment = New DrateTix.FMerge_NumberBox
        Me.txtPiecemealDisposalProceed = New DrateTix.FMerge_NumberBox
        Me.TabNCI = New System.Windows.Forms.TabPage
        Me.pnlResult5Compute = New System.Windows.Forms.Panel
        Me.txtResult5Total = New DrateTix.FMerge_NumberBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtResult5Rate = New DrateTix.FMerge_NumberBox
        Me.txtResult5Compute = New DrateTix.FMerge_NumberBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtResult5Percentage = New DrateTix.FMerge_NumberBox
        Me.pnlResult5MI = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtResult5MI = New DrateTix.FMerge_NumberBox
        Me.cboResult5MI = New DrateTix.FMerge_LookUp
        Me.dgResult8 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cboPerentageShareHolding = New DrateTix.FMerge_LookUp
        Me.ImgbtnGenerate = New VbPowerPack.ImageButton
        Me.cboPercentageInv = New DrateTix.FMerge_LookUp
        Me.lblPercentageInv = New System.Windows.Forms.Label
        Me.cboInvComp = New DrateTix.FMerge_LookUp
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox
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
        Me.TabTB3.SuspendLayout()
        CType(Me.dgTB3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabInfo.SuspendLayout()
        Me.pnlShareInfor.SuspendLayout()
        Me.TabGoodwillResult.SuspendLayout()
        Me.pnlInvAss.SuspendLayout()
        Me.pnlPMDispGoodwill.SuspendLayout()
        Me.pnlMIArising.SuspendLayout()
        Me.pnlPieAcqNetAmount.SuspendLayout()
        Me.pnlGoodwillArising.SuspendLayout()
        Me.pnlMethod.SuspendLayout()
        Me.pnlMIMeasureFairValue.SuspendLayout()
        Me.pnlEx.SuspendLayout()
        Me.pnlGoodwill.SuspendLayout()
        Me.pnlMI.SuspendLayout()
        Me.pnlCostofInv.SuspendLayout()
        CType(Me.dgResult1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNote.SuspendLayout()
        Me.TabMIEx.SuspendLayout()
        Me.pnlMIEx.SuspendLayout()
        CType(Me.dgResult4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPostacquisitionreserve.SuspendLayout()
        CType(Me.dgResult7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAssResultMethod.SuspendLayout()
        Me.TabOCIItem.SuspendLayout()
        Me.pnlNCIPercentage.SuspendLayout()
        Me.pnlNCIPL.SuspendLayout()
        Me.pnlOCI.SuspendLayout()
        Me.pnlOCINCIPercentage.SuspendLayout()
        Me.pnlOCIAggregateCode.SuspendLayout()
        Me.TabPiecemealAssResult.SuspendLayout()
        Me.TabNCI.SuspendLayout()
        Me.pnlResult5Compute.SuspendLayout()
        Me.pnlResult5MI.SuspendLayout()
        CType(Me.dgResult8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(905, 527)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(897, 501)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(897, 501)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.cboInvComp)
        Me.bpnlTabPage.Controls.Add(Me.cboPercentageInv)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageInv)
        Me.bpnlTabPage.Controls.Add(Me.ImgbtnGenerate)
        Me.bpnlTabPage.Controls.Add(Me.cboPerentageShareHolding)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.Label10)
        Me.bpnlTabPage.Controls.Add(Me.TabDetails)
        Me.bpnlTabPage.Controls.Add(Me.Label2)
        Me.bpnlTabPage.Controls.Add(Me.Label4)
        Me.bpnlTabPage.Controls.Add(Me.cboType)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.dtpDate)
        Me.bpnlTabPage.Controls.Add(Me.lbldate)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageSub)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Size = New System.Drawing.Size(891, 495)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageSub, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lbldate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label10, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPerentageShareHolding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ImgbtnGenerate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageInv, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPercentageInv, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvComp, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowPrintButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(891, 25)
        Me.tlbBsForm.TabIndex = 10
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(905, 527)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Schedule"
        Me.dgvSummary.AddFormName = "Schedule"
        Me.dgvSummary.DGVTitle = "Supporting Schedule"
        Me.dgvSummary.Size = New System.Drawing.Size(891, 495)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label2.Location = New System.Drawing.Point(12, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 15)
        Me.Label2.TabIndex = 224
        Me.Label2.Text = "Entity Selection"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(117, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(745, 13)
        Me.Label4.TabIndex = 225
        Me.Label4.Text = "___________________________________________________________________________________________________________________________"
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
        Me.cboType.Location = New System.Drawing.Point(180, 77)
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
        Me.cboType.TabIndex = 2
        Me.cboType.WhereClause = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 222
        Me.Label1.Text = "Transaction Type"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(536, 50)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(189, 21)
        Me.dtpDate.TabIndex = 5
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(441, 53)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 220
        Me.lbldate.Text = "Transaction Date"
        '
        'lblPercentageSub
        '
        Me.lblPercentageSub.AutoSize = True
        Me.lblPercentageSub.Location = New System.Drawing.Point(17, 107)
        Me.lblPercentageSub.Name = "lblPercentageSub"
        Me.lblPercentageSub.Size = New System.Drawing.Size(97, 13)
        Me.lblPercentageSub.TabIndex = 219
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
        Me.cboEntity.Location = New System.Drawing.Point(180, 50)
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
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(17, 53)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 216
        Me.lblEntity.Text = "Entity"
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.TabTB1)
        Me.TabDetails.Controls.Add(Me.TabTB2)
        Me.TabDetails.Controls.Add(Me.TabTB3)
        Me.TabDetails.Controls.Add(Me.TabInfo)
        Me.TabDetails.Controls.Add(Me.TabGoodwillResult)
        Me.TabDetails.Controls.Add(Me.TabMIEx)
        Me.TabDetails.Controls.Add(Me.TabPostacquisitionreserve)
        Me.TabDetails.Controls.Add(Me.TabOCIItem)
        Me.TabDetails.Controls.Add(Me.TabPiecemealAssResult)
        Me.TabDetails.Controls.Add(Me.TabNCI)
        Me.TabDetails.Location = New System.Drawing.Point(4, 160)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.SelectedIndex = 0
        Me.TabDetails.Size = New System.Drawing.Size(872, 334)
        Me.TabDetails.TabIndex = 8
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
        'TabTB3
        '
        Me.TabTB3.Controls.Add(Me.numTB3TotalCredit)
        Me.TabTB3.Controls.Add(Me.Label15)
        Me.TabTB3.Controls.Add(Me.numTB3TotalDebit)
        Me.TabTB3.Controls.Add(Me.lblTB3AvrRate)
        Me.TabTB3.Controls.Add(Me.numTB3AvrRate)
        Me.TabTB3.Controls.Add(Me.lblTB3ClosingRate)
        Me.TabTB3.Controls.Add(Me.numTB3ClosingRate)
        Me.TabTB3.Controls.Add(Me.dgTB3)
        Me.TabTB3.Location = New System.Drawing.Point(4, 22)
        Me.TabTB3.Name = "TabTB3"
        Me.TabTB3.Size = New System.Drawing.Size(864, 308)
        Me.TabTB3.TabIndex = 6
        Me.TabTB3.Tag = "2"
        Me.TabTB3.Text = "TB3"
        Me.TabTB3.UseVisualStyleBackColor = True
        '
        'numTB3TotalCredit
        '
        Me.numTB3TotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB3TotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB3TotalCredit.DecimalPoint = 7
        Me.numTB3TotalCredit.Enabled = False
        Me.numTB3TotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB3TotalCredit.Location = New System.Drawing.Point(721, 282)
        Me.numTB3TotalCredit.Name = "numTB3TotalCredit"
        Me.numTB3TotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.numTB3TotalCredit.TabIndex = 5
        Me.numTB3TotalCredit.Text = "0"
        Me.numTB3TotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(529, 287)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(31, 13)
        Me.Label15.TabIndex = 244
        Me.Label15.Text = "Total"
        '
        'numTB3TotalDebit
        '
        Me.numTB3TotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB3TotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB3TotalDebit.DecimalPoint = 7
        Me.numTB3TotalDebit.Enabled = False
        Me.numTB3TotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB3TotalDebit.Location = New System.Drawing.Point(580, 282)
        Me.numTB3TotalDebit.Name = "numTB3TotalDebit"
        Me.numTB3TotalDebit.Size = New System.Drawing.Size(135, 21)
        Me.numTB3TotalDebit.TabIndex = 4
        Me.numTB3TotalDebit.Text = "0"
        Me.numTB3TotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTB3AvrRate
        '
        Me.lblTB3AvrRate.AutoSize = True
        Me.lblTB3AvrRate.Location = New System.Drawing.Point(343, 8)
        Me.lblTB3AvrRate.Name = "lblTB3AvrRate"
        Me.lblTB3AvrRate.Size = New System.Drawing.Size(73, 13)
        Me.lblTB3AvrRate.TabIndex = 239
        Me.lblTB3AvrRate.Text = "Average Rate"
        '
        'numTB3AvrRate
        '
        Me.numTB3AvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB3AvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB3AvrRate.DecimalPoint = 13
        Me.numTB3AvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB3AvrRate.Location = New System.Drawing.Point(438, 6)
        Me.numTB3AvrRate.Name = "numTB3AvrRate"
        Me.numTB3AvrRate.Size = New System.Drawing.Size(178, 21)
        Me.numTB3AvrRate.TabIndex = 2
        Me.numTB3AvrRate.Text = "0.0000000"
        Me.numTB3AvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTB3ClosingRate
        '
        Me.lblTB3ClosingRate.AutoSize = True
        Me.lblTB3ClosingRate.Location = New System.Drawing.Point(14, 8)
        Me.lblTB3ClosingRate.Name = "lblTB3ClosingRate"
        Me.lblTB3ClosingRate.Size = New System.Drawing.Size(67, 13)
        Me.lblTB3ClosingRate.TabIndex = 238
        Me.lblTB3ClosingRate.Text = "Closing Rate"
        '
        'numTB3ClosingRate
        '
        Me.numTB3ClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB3ClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB3ClosingRate.DecimalPoint = 13
        Me.numTB3ClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB3ClosingRate.Location = New System.Drawing.Point(112, 6)
        Me.numTB3ClosingRate.Name = "numTB3ClosingRate"
        Me.numTB3ClosingRate.Size = New System.Drawing.Size(191, 21)
        Me.numTB3ClosingRate.TabIndex = 1
        Me.numTB3ClosingRate.Text = "0"
        Me.numTB3ClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgTB3
        '
        Me.dgTB3.AllowUserToDeleteRows = False
        Me.dgTB3.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgTB3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTB3.DataGridContextMenu = True
        Me.dgTB3.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgTB3.Location = New System.Drawing.Point(3, 31)
        Me.dgTB3.Name = "dgTB3"
        Me.dgTB3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgTB3.Size = New System.Drawing.Size(851, 247)
        Me.dgTB3.TabIndex = 3
        '
        'TabInfo
        '
        Me.TabInfo.Controls.Add(Me.pnlShareInfor)
        Me.TabInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabInfo.Name = "TabInfo"
        Me.TabInfo.Size = New System.Drawing.Size(864, 308)
        Me.TabInfo.TabIndex = 7
        Me.TabInfo.Tag = "3"
        Me.TabInfo.Text = "Additional Information"
        Me.TabInfo.UseVisualStyleBackColor = True
        '
        'pnlShareInfor
        '
        Me.pnlShareInfor.Controls.Add(Me.lblTotalSharesHeldPriorDisposal)
        Me.pnlShareInfor.Controls.Add(Me.lblTotalSharesDisposal)
        Me.pnlShareInfor.Controls.Add(Me.lblBalanceSharesHeld)
        Me.pnlShareInfor.Controls.Add(Me.numBalance)
        Me.pnlShareInfor.Controls.Add(Me.numShareDisposal)
        Me.pnlShareInfor.Controls.Add(Me.numSharePurchase)
        Me.pnlShareInfor.Location = New System.Drawing.Point(7, 7)
        Me.pnlShareInfor.Name = "pnlShareInfor"
        Me.pnlShareInfor.Size = New System.Drawing.Size(803, 108)
        Me.pnlShareInfor.TabIndex = 1
        '
        'lblTotalSharesHeldPriorDisposal
        '
        Me.lblTotalSharesHeldPriorDisposal.AutoSize = True
        Me.lblTotalSharesHeldPriorDisposal.Location = New System.Drawing.Point(7, 18)
        Me.lblTotalSharesHeldPriorDisposal.Name = "lblTotalSharesHeldPriorDisposal"
        Me.lblTotalSharesHeldPriorDisposal.Size = New System.Drawing.Size(223, 13)
        Me.lblTotalSharesHeldPriorDisposal.TabIndex = 1
        Me.lblTotalSharesHeldPriorDisposal.Text = "Total Number of Shares Held Prior to Disposal"
        '
        'lblTotalSharesDisposal
        '
        Me.lblTotalSharesDisposal.AutoSize = True
        Me.lblTotalSharesDisposal.Location = New System.Drawing.Point(7, 43)
        Me.lblTotalSharesDisposal.Name = "lblTotalSharesDisposal"
        Me.lblTotalSharesDisposal.Size = New System.Drawing.Size(166, 13)
        Me.lblTotalSharesDisposal.TabIndex = 3
        Me.lblTotalSharesDisposal.Text = "Total Number of Shares Disposed"
        '
        'lblBalanceSharesHeld
        '
        Me.lblBalanceSharesHeld.AutoSize = True
        Me.lblBalanceSharesHeld.Location = New System.Drawing.Point(7, 67)
        Me.lblBalanceSharesHeld.Name = "lblBalanceSharesHeld"
        Me.lblBalanceSharesHeld.Size = New System.Drawing.Size(165, 13)
        Me.lblBalanceSharesHeld.TabIndex = 5
        Me.lblBalanceSharesHeld.Text = "Balance of number of shares held"
        '
        'numBalance
        '
        Me.numBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numBalance.DecimalPoint = 7
        Me.numBalance.Enabled = False
        Me.numBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numBalance.Location = New System.Drawing.Point(530, 64)
        Me.numBalance.Name = "numBalance"
        Me.numBalance.ReadOnly = True
        Me.numBalance.Size = New System.Drawing.Size(222, 21)
        Me.numBalance.TabIndex = 6
        Me.numBalance.Text = "0"
        Me.numBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numShareDisposal
        '
        Me.numShareDisposal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numShareDisposal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numShareDisposal.DecimalPoint = 0
        Me.numShareDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numShareDisposal.Location = New System.Drawing.Point(530, 39)
        Me.numShareDisposal.Name = "numShareDisposal"
        Me.numShareDisposal.Size = New System.Drawing.Size(222, 21)
        Me.numShareDisposal.TabIndex = 4
        Me.numShareDisposal.Text = "0"
        Me.numShareDisposal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numSharePurchase
        '
        Me.numSharePurchase.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numSharePurchase.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numSharePurchase.DecimalPoint = 0
        Me.numSharePurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSharePurchase.Location = New System.Drawing.Point(530, 14)
        Me.numSharePurchase.Name = "numSharePurchase"
        Me.numSharePurchase.Size = New System.Drawing.Size(222, 21)
        Me.numSharePurchase.TabIndex = 2
        Me.numSharePurchase.Text = "0"
        Me.numSharePurchase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TabGoodwillResult
        '
        Me.TabGoodwillResult.Controls.Add(Me.pnlInvAss)
        Me.TabGoodwillResult.Controls.Add(Me.pnlPMDispGoodwill)
        Me.TabGoodwillResult.Controls.Add(Me.pnlMIArising)
        Me.TabGoodwillResult.Controls.Add(Me.pnlPieAcqNetAmount)
        Me.TabGoodwillResult.Controls.Add(Me.pnlGoodwillArising)
        Me.TabGoodwillResult.Controls.Add(Me.pnlMethod)
        Me.TabGoodwillResult.Controls.Add(Me.pnlMIMeasureFairValue)
        Me.TabGoodwillResult.Controls.Add(Me.txtControllingStakePremium)
        Me.TabGoodwillResult.Controls.Add(Me.pnlEx)
        Me.TabGoodwillResult.Controls.Add(Me.lblControllingStakePremium)
        Me.TabGoodwillResult.Controls.Add(Me.pnlGoodwill)
        Me.TabGoodwillResult.Controls.Add(Me.pnlMI)
        Me.TabGoodwillResult.Controls.Add(Me.pnlCostofInv)
        Me.TabGoodwillResult.Controls.Add(Me.dgResult1)
        Me.TabGoodwillResult.Controls.Add(Me.pnlNote)
        Me.TabGoodwillResult.Location = New System.Drawing.Point(4, 22)
        Me.TabGoodwillResult.Name = "TabGoodwillResult"
        Me.TabGoodwillResult.Size = New System.Drawing.Size(864, 308)
        Me.TabGoodwillResult.TabIndex = 2
        Me.TabGoodwillResult.Tag = "4"
        Me.TabGoodwillResult.Text = "Result1"
        Me.TabGoodwillResult.UseVisualStyleBackColor = True
        '
        'pnlInvAss
        '
        Me.pnlInvAss.Controls.Add(Me.Label12)
        Me.pnlInvAss.Controls.Add(Me.txtInvAss)
        Me.pnlInvAss.Controls.Add(Me.cboInvAss)
        Me.pnlInvAss.Location = New System.Drawing.Point(227, 241)
        Me.pnlInvAss.Name = "pnlInvAss"
        Me.pnlInvAss.Size = New System.Drawing.Size(635, 30)
        Me.pnlInvAss.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(7, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(199, 15)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Investment In Associates/JV - Equity"
        '
        'txtInvAss
        '
        Me.txtInvAss.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtInvAss.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtInvAss.DecimalPoint = 2
        Me.txtInvAss.Enabled = False
        Me.txtInvAss.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInvAss.Location = New System.Drawing.Point(474, 4)
        Me.txtInvAss.Name = "txtInvAss"
        Me.txtInvAss.Size = New System.Drawing.Size(153, 21)
        Me.txtInvAss.TabIndex = 16
        Me.txtInvAss.Text = "0"
        Me.txtInvAss.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboInvAss
        '
        Me.cboInvAss.AddFormDescription = ""
        Me.cboInvAss.AddFormName = ""
        Me.cboInvAss.AllowTextValidating = True
        Me.cboInvAss.assemblyName = "ObreRix"
        Me.cboInvAss.BackColor = System.Drawing.Color.Transparent
        Me.cboInvAss.ConnectionString = Nothing
        Me.cboInvAss.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvAss.DecimalPoint = 0
        Me.cboInvAss.IncludeField = Nothing
        Me.cboInvAss.IncludeID = False
        Me.cboInvAss.Location = New System.Drawing.Point(222, 4)
        Me.cboInvAss.LookupDataBinding = Nothing
        Me.cboInvAss.MaxLength = Nothing
        Me.cboInvAss.Name = "cboInvAss"
        Me.cboInvAss.OrderBy = Nothing
        Me.cboInvAss.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvAss.ReturnValue = Nothing
        Me.cboInvAss.RowsPerPage = 0
        Me.cboInvAss.SetQuerry = Nothing
        Me.cboInvAss.Size = New System.Drawing.Size(235, 21)
        Me.cboInvAss.StarRankingField = Nothing
        Me.cboInvAss.TabIndex = 15
        Me.cboInvAss.WhereClause = Nothing
        '
        'pnlPMDispGoodwill
        '
        Me.pnlPMDispGoodwill.Controls.Add(Me.numPMDispGoodwillImpairmentAmt)
        Me.pnlPMDispGoodwill.Controls.Add(Me.lblPMDispGoodwillAmt)
        Me.pnlPMDispGoodwill.Controls.Add(Me.cboPMDispGoodwill)
        Me.pnlPMDispGoodwill.Controls.Add(Me.lblPMDispGoodwillAccount)
        Me.pnlPMDispGoodwill.Location = New System.Drawing.Point(130, 241)
        Me.pnlPMDispGoodwill.Name = "pnlPMDispGoodwill"
        Me.pnlPMDispGoodwill.Size = New System.Drawing.Size(730, 30)
        Me.pnlPMDispGoodwill.TabIndex = 13
        '
        'numPMDispGoodwillImpairmentAmt
        '
        Me.numPMDispGoodwillImpairmentAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numPMDispGoodwillImpairmentAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numPMDispGoodwillImpairmentAmt.DecimalPoint = 7
        Me.numPMDispGoodwillImpairmentAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPMDispGoodwillImpairmentAmt.Location = New System.Drawing.Point(568, 4)
        Me.numPMDispGoodwillImpairmentAmt.Name = "numPMDispGoodwillImpairmentAmt"
        Me.numPMDispGoodwillImpairmentAmt.Size = New System.Drawing.Size(153, 21)
        Me.numPMDispGoodwillImpairmentAmt.TabIndex = 4
        Me.numPMDispGoodwillImpairmentAmt.Text = "0"
        Me.numPMDispGoodwillImpairmentAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPMDispGoodwillAmt
        '
        Me.lblPMDispGoodwillAmt.AutoSize = True
        Me.lblPMDispGoodwillAmt.Location = New System.Drawing.Point(438, 8)
        Me.lblPMDispGoodwillAmt.Name = "lblPMDispGoodwillAmt"
        Me.lblPMDispGoodwillAmt.Size = New System.Drawing.Size(106, 13)
        Me.lblPMDispGoodwillAmt.TabIndex = 3
        Me.lblPMDispGoodwillAmt.Text = "Net Goodwill Amount"
        '
        'cboPMDispGoodwill
        '
        Me.cboPMDispGoodwill.AddFormDescription = "Chart Of Account"
        Me.cboPMDispGoodwill.AddFormName = "M_COA_LevelFour"
        Me.cboPMDispGoodwill.AllowTextValidating = True
        Me.cboPMDispGoodwill.assemblyName = "ObreRix"
        Me.cboPMDispGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboPMDispGoodwill.ConnectionString = Nothing
        Me.cboPMDispGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPMDispGoodwill.DecimalPoint = 0
        Me.cboPMDispGoodwill.IncludeField = Nothing
        Me.cboPMDispGoodwill.IncludeID = False
        Me.cboPMDispGoodwill.Location = New System.Drawing.Point(131, 5)
        Me.cboPMDispGoodwill.LookupDataBinding = Nothing
        Me.cboPMDispGoodwill.MaxLength = Nothing
        Me.cboPMDispGoodwill.Name = "cboPMDispGoodwill"
        Me.cboPMDispGoodwill.OrderBy = Nothing
        Me.cboPMDispGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPMDispGoodwill.ReturnValue = Nothing
        Me.cboPMDispGoodwill.RowsPerPage = 0
        Me.cboPMDispGoodwill.SetQuerry = Nothing
        Me.cboPMDispGoodwill.Size = New System.Drawing.Size(235, 21)
        Me.cboPMDispGoodwill.StarRankingField = Nothing
        Me.cboPMDispGoodwill.TabIndex = 2
        Me.cboPMDispGoodwill.WhereClause = Nothing
        '
        'lblPMDispGoodwillAccount
        '
        Me.lblPMDispGoodwillAccount.AutoSize = True
        Me.lblPMDispGoodwillAccount.Location = New System.Drawing.Point(11, 8)
        Me.lblPMDispGoodwillAccount.Name = "lblPMDispGoodwillAccount"
        Me.lblPMDispGoodwillAccount.Size = New System.Drawing.Size(90, 13)
        Me.lblPMDispGoodwillAccount.TabIndex = 1
        Me.lblPMDispGoodwillAccount.Text = "Goodwill Account"
        '
        'pnlMIArising
        '
        Me.pnlMIArising.Controls.Add(Me.lblMIArising)
        Me.pnlMIArising.Controls.Add(Me.cboMIArising)
        Me.pnlMIArising.Location = New System.Drawing.Point(227, 48)
        Me.pnlMIArising.Name = "pnlMIArising"
        Me.pnlMIArising.Size = New System.Drawing.Size(635, 30)
        Me.pnlMIArising.TabIndex = 4
        '
        'lblMIArising
        '
        Me.lblMIArising.AutoSize = True
        Me.lblMIArising.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMIArising.Location = New System.Drawing.Point(7, 7)
        Me.lblMIArising.Name = "lblMIArising"
        Me.lblMIArising.Size = New System.Drawing.Size(130, 15)
        Me.lblMIArising.TabIndex = 5
        Me.lblMIArising.Text = "Noncontrolling Interest"
        '
        'cboMIArising
        '
        Me.cboMIArising.AddFormDescription = ""
        Me.cboMIArising.AddFormName = ""
        Me.cboMIArising.AllowTextValidating = True
        Me.cboMIArising.assemblyName = "ObreRix"
        Me.cboMIArising.BackColor = System.Drawing.Color.Transparent
        Me.cboMIArising.ConnectionString = Nothing
        Me.cboMIArising.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMIArising.DecimalPoint = 0
        Me.cboMIArising.IncludeField = Nothing
        Me.cboMIArising.IncludeID = False
        Me.cboMIArising.Location = New System.Drawing.Point(222, 4)
        Me.cboMIArising.LookupDataBinding = Nothing
        Me.cboMIArising.MaxLength = Nothing
        Me.cboMIArising.Name = "cboMIArising"
        Me.cboMIArising.OrderBy = Nothing
        Me.cboMIArising.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMIArising.ReturnValue = Nothing
        Me.cboMIArising.RowsPerPage = 0
        Me.cboMIArising.SetQuerry = Nothing
        Me.cboMIArising.Size = New System.Drawing.Size(235, 21)
        Me.cboMIArising.StarRankingField = Nothing
        Me.cboMIArising.TabIndex = 6
        Me.cboMIArising.WhereClause = Nothing
        '
        'pnlPieAcqNetAmount
        '
        Me.pnlPieAcqNetAmount.Controls.Add(Me.lblPieAcqNetAmount)
        Me.pnlPieAcqNetAmount.Controls.Add(Me.txtPieAcqNetAmount)
        Me.pnlPieAcqNetAmount.Location = New System.Drawing.Point(227, 273)
        Me.pnlPieAcqNetAmount.Name = "pnlPieAcqNetAmount"
        Me.pnlPieAcqNetAmount.Size = New System.Drawing.Size(635, 30)
        Me.pnlPieAcqNetAmount.TabIndex = 17
        '
        'lblPieAcqNetAmount
        '
        Me.lblPieAcqNetAmount.AutoSize = True
        Me.lblPieAcqNetAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPieAcqNetAmount.Location = New System.Drawing.Point(7, 7)
        Me.lblPieAcqNetAmount.Name = "lblPieAcqNetAmount"
        Me.lblPieAcqNetAmount.Size = New System.Drawing.Size(275, 15)
        Me.lblPieAcqNetAmount.TabIndex = 18
        Me.lblPieAcqNetAmount.Text = "Net amount to be transferred to retained earnings"
        '
        'txtPieAcqNetAmount
        '
        Me.txtPieAcqNetAmount.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPieAcqNetAmount.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPieAcqNetAmount.DecimalPoint = 2
        Me.txtPieAcqNetAmount.Enabled = False
        Me.txtPieAcqNetAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPieAcqNetAmount.Location = New System.Drawing.Point(474, 4)
        Me.txtPieAcqNetAmount.Name = "txtPieAcqNetAmount"
        Me.txtPieAcqNetAmount.Size = New System.Drawing.Size(153, 21)
        Me.txtPieAcqNetAmount.TabIndex = 19
        Me.txtPieAcqNetAmount.Text = "0"
        Me.txtPieAcqNetAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlGoodwillArising
        '
        Me.pnlGoodwillArising.Controls.Add(Me.chkEnable)
        Me.pnlGoodwillArising.Controls.Add(Me.lblGoodwillArising)
        Me.pnlGoodwillArising.Controls.Add(Me.txtGoodwillArising)
        Me.pnlGoodwillArising.Location = New System.Drawing.Point(227, 241)
        Me.pnlGoodwillArising.Name = "pnlGoodwillArising"
        Me.pnlGoodwillArising.Size = New System.Drawing.Size(635, 30)
        Me.pnlGoodwillArising.TabIndex = 13
        '
        'chkEnable
        '
        Me.chkEnable.AutoSize = True
        Me.chkEnable.Location = New System.Drawing.Point(376, 7)
        Me.chkEnable.Name = "chkEnable"
        Me.chkEnable.Size = New System.Drawing.Size(87, 17)
        Me.chkEnable.TabIndex = 15
        Me.chkEnable.Text = "Manual input"
        Me.chkEnable.UseVisualStyleBackColor = True
        '
        'lblGoodwillArising
        '
        Me.lblGoodwillArising.AutoSize = True
        Me.lblGoodwillArising.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGoodwillArising.Location = New System.Drawing.Point(7, 7)
        Me.lblGoodwillArising.Name = "lblGoodwillArising"
        Me.lblGoodwillArising.Size = New System.Drawing.Size(269, 15)
        Me.lblGoodwillArising.TabIndex = 14
        Me.lblGoodwillArising.Text = "Goodwill attributable to equity acquired from NCI"
        '
        'txtGoodwillArising
        '
        Me.txtGoodwillArising.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtGoodwillArising.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillArising.DecimalPoint = 2
        Me.txtGoodwillArising.Enabled = False
        Me.txtGoodwillArising.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillArising.Location = New System.Drawing.Point(474, 4)
        Me.txtGoodwillArising.Name = "txtGoodwillArising"
        Me.txtGoodwillArising.Size = New System.Drawing.Size(153, 21)
        Me.txtGoodwillArising.TabIndex = 16
        Me.txtGoodwillArising.Text = "0"
        Me.txtGoodwillArising.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlMethod
        '
        Me.pnlMethod.Controls.Add(Me.rbtnOptionTwo)
        Me.pnlMethod.Controls.Add(Me.rbtnOptionOne)
        Me.pnlMethod.Location = New System.Drawing.Point(7, 3)
        Me.pnlMethod.Name = "pnlMethod"
        Me.pnlMethod.Size = New System.Drawing.Size(191, 64)
        Me.pnlMethod.TabIndex = 1
        '
        'rbtnOptionTwo
        '
        Me.rbtnOptionTwo.AutoSize = True
        Me.rbtnOptionTwo.Location = New System.Drawing.Point(10, 37)
        Me.rbtnOptionTwo.Name = "rbtnOptionTwo"
        Me.rbtnOptionTwo.Size = New System.Drawing.Size(130, 17)
        Me.rbtnOptionTwo.TabIndex = 2
        Me.rbtnOptionTwo.TabStop = True
        Me.rbtnOptionTwo.Text = "Measured at fair value"
        Me.rbtnOptionTwo.UseVisualStyleBackColor = True
        '
        'rbtnOptionOne
        '
        Me.rbtnOptionOne.AutoSize = True
        Me.rbtnOptionOne.Location = New System.Drawing.Point(10, 14)
        Me.rbtnOptionOne.Name = "rbtnOptionOne"
        Me.rbtnOptionOne.Size = New System.Drawing.Size(116, 17)
        Me.rbtnOptionOne.TabIndex = 1
        Me.rbtnOptionOne.TabStop = True
        Me.rbtnOptionOne.Text = "Share of net assets"
        Me.rbtnOptionOne.UseVisualStyleBackColor = True
        '
        'pnlMIMeasureFairValue
        '
        Me.pnlMIMeasureFairValue.Controls.Add(Me.lblMeasureFairValue)
        Me.pnlMIMeasureFairValue.Controls.Add(Me.txtMIMeasuredFairValue)
        Me.pnlMIMeasureFairValue.Controls.Add(Me.cboMIMeasureFairValue)
        Me.pnlMIMeasureFairValue.Location = New System.Drawing.Point(227, 9)
        Me.pnlMIMeasureFairValue.Name = "pnlMIMeasureFairValue"
        Me.pnlMIMeasureFairValue.Size = New System.Drawing.Size(635, 30)
        Me.pnlMIMeasureFairValue.TabIndex = 1
        '
        'lblMeasureFairValue
        '
        Me.lblMeasureFairValue.AutoSize = True
        Me.lblMeasureFairValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeasureFairValue.Location = New System.Drawing.Point(7, 7)
        Me.lblMeasureFairValue.Name = "lblMeasureFairValue"
        Me.lblMeasureFairValue.Size = New System.Drawing.Size(130, 15)
        Me.lblMeasureFairValue.TabIndex = 2
        Me.lblMeasureFairValue.Text = "Noncontrolling Interest"
        '
        'txtMIMeasuredFairValue
        '
        Me.txtMIMeasuredFairValue.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtMIMeasuredFairValue.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMIMeasuredFairValue.DecimalPoint = 2
        Me.txtMIMeasuredFairValue.Enabled = False
        Me.txtMIMeasuredFairValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMIMeasuredFairValue.Location = New System.Drawing.Point(474, 4)
        Me.txtMIMeasuredFairValue.Name = "txtMIMeasuredFairValue"
        Me.txtMIMeasuredFairValue.Size = New System.Drawing.Size(153, 21)
        Me.txtMIMeasuredFairValue.TabIndex = 4
        Me.txtMIMeasuredFairValue.Text = "0"
        Me.txtMIMeasuredFairValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMIMeasureFairValue
        '
        Me.cboMIMeasureFairValue.AddFormDescription = ""
        Me.cboMIMeasureFairValue.AddFormName = ""
        Me.cboMIMeasureFairValue.AllowTextValidating = True
        Me.cboMIMeasureFairValue.assemblyName = "ObreRix"
        Me.cboMIMeasureFairValue.BackColor = System.Drawing.Color.Transparent
        Me.cboMIMeasureFairValue.ConnectionString = Nothing
        Me.cboMIMeasureFairValue.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMIMeasureFairValue.DecimalPoint = 0
        Me.cboMIMeasureFairValue.IncludeField = Nothing
        Me.cboMIMeasureFairValue.IncludeID = False
        Me.cboMIMeasureFairValue.Location = New System.Drawing.Point(222, 4)
        Me.cboMIMeasureFairValue.LookupDataBinding = Nothing
        Me.cboMIMeasureFairValue.MaxLength = Nothing
        Me.cboMIMeasureFairValue.Name = "cboMIMeasureFairValue"
        Me.cboMIMeasureFairValue.OrderBy = Nothing
        Me.cboMIMeasureFairValue.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMIMeasureFairValue.ReturnValue = Nothing
        Me.cboMIMeasureFairValue.RowsPerPage = 0
        Me.cboMIMeasureFairValue.SetQuerry = Nothing
        Me.cboMIMeasureFairValue.Size = New System.Drawing.Size(235, 21)
        Me.cboMIMeasureFairValue.StarRankingField = Nothing
        Me.cboMIMeasureFairValue.TabIndex = 3
        Me.cboMIMeasureFairValue.WhereClause = Nothing
        '
        'txtControllingStakePremium
        '
        Me.txtControllingStakePremium.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtControllingStakePremium.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtControllingStakePremium.DecimalPoint = 7
        Me.txtControllingStakePremium.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtControllingStakePremium.Location = New System.Drawing.Point(704, 50)
        Me.txtControllingStakePremium.Name = "txtControllingStakePremium"
        Me.txtControllingStakePremium.Size = New System.Drawing.Size(153, 21)
        Me.txtControllingStakePremium.TabIndex = 11
        Me.txtControllingStakePremium.Text = "0"
        Me.txtControllingStakePremium.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlEx
        '
        Me.pnlEx.Controls.Add(Me.Label11)
        Me.pnlEx.Controls.Add(Me.txtEx)
        Me.pnlEx.Controls.Add(Me.cboEx)
        Me.pnlEx.Location = New System.Drawing.Point(227, 273)
        Me.pnlEx.Name = "pnlEx"
        Me.pnlEx.Size = New System.Drawing.Size(635, 30)
        Me.pnlEx.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(7, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 15)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Exchange Reserve"
        '
        'txtEx
        '
        Me.txtEx.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtEx.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEx.DecimalPoint = 2
        Me.txtEx.Enabled = False
        Me.txtEx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEx.Location = New System.Drawing.Point(474, 4)
        Me.txtEx.Name = "txtEx"
        Me.txtEx.Size = New System.Drawing.Size(153, 21)
        Me.txtEx.TabIndex = 16
        Me.txtEx.Text = "0"
        Me.txtEx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboEx
        '
        Me.cboEx.AddFormDescription = ""
        Me.cboEx.AddFormName = ""
        Me.cboEx.AllowTextValidating = True
        Me.cboEx.assemblyName = "ObreRix"
        Me.cboEx.BackColor = System.Drawing.Color.Transparent
        Me.cboEx.ConnectionString = Nothing
        Me.cboEx.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEx.DecimalPoint = 0
        Me.cboEx.IncludeField = Nothing
        Me.cboEx.IncludeID = False
        Me.cboEx.Location = New System.Drawing.Point(222, 4)
        Me.cboEx.LookupDataBinding = Nothing
        Me.cboEx.MaxLength = Nothing
        Me.cboEx.Name = "cboEx"
        Me.cboEx.OrderBy = Nothing
        Me.cboEx.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEx.ReturnValue = Nothing
        Me.cboEx.RowsPerPage = 0
        Me.cboEx.SetQuerry = Nothing
        Me.cboEx.Size = New System.Drawing.Size(235, 21)
        Me.cboEx.StarRankingField = Nothing
        Me.cboEx.TabIndex = 15
        Me.cboEx.WhereClause = Nothing
        '
        'lblControllingStakePremium
        '
        Me.lblControllingStakePremium.AutoSize = True
        Me.lblControllingStakePremium.Location = New System.Drawing.Point(234, 54)
        Me.lblControllingStakePremium.Name = "lblControllingStakePremium"
        Me.lblControllingStakePremium.Size = New System.Drawing.Size(130, 13)
        Me.lblControllingStakePremium.TabIndex = 10
        Me.lblControllingStakePremium.Text = "Controlling Stake Premium"
        '
        'pnlGoodwill
        '
        Me.pnlGoodwill.Controls.Add(Me.lblProcessGoodwill)
        Me.pnlGoodwill.Controls.Add(Me.txtGoodwill)
        Me.pnlGoodwill.Controls.Add(Me.cboGoodwill)
        Me.pnlGoodwill.Location = New System.Drawing.Point(227, 273)
        Me.pnlGoodwill.Name = "pnlGoodwill"
        Me.pnlGoodwill.Size = New System.Drawing.Size(635, 30)
        Me.pnlGoodwill.TabIndex = 13
        '
        'lblProcessGoodwill
        '
        Me.lblProcessGoodwill.AutoSize = True
        Me.lblProcessGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessGoodwill.Location = New System.Drawing.Point(7, 7)
        Me.lblProcessGoodwill.Name = "lblProcessGoodwill"
        Me.lblProcessGoodwill.Size = New System.Drawing.Size(171, 15)
        Me.lblProcessGoodwill.TabIndex = 14
        Me.lblProcessGoodwill.Text = "Goodwill / (Negative Goodwill)"
        '
        'txtGoodwill
        '
        Me.txtGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwill.DecimalPoint = 2
        Me.txtGoodwill.Enabled = False
        Me.txtGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwill.Location = New System.Drawing.Point(474, 4)
        Me.txtGoodwill.Name = "txtGoodwill"
        Me.txtGoodwill.Size = New System.Drawing.Size(153, 21)
        Me.txtGoodwill.TabIndex = 16
        Me.txtGoodwill.Text = "0"
        Me.txtGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboGoodwill
        '
        Me.cboGoodwill.AddFormDescription = ""
        Me.cboGoodwill.AddFormName = ""
        Me.cboGoodwill.AllowTextValidating = True
        Me.cboGoodwill.assemblyName = "ObreRix"
        Me.cboGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboGoodwill.ConnectionString = Nothing
        Me.cboGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGoodwill.DecimalPoint = 0
        Me.cboGoodwill.IncludeField = Nothing
        Me.cboGoodwill.IncludeID = False
        Me.cboGoodwill.Location = New System.Drawing.Point(222, 4)
        Me.cboGoodwill.LookupDataBinding = Nothing
        Me.cboGoodwill.MaxLength = Nothing
        Me.cboGoodwill.Name = "cboGoodwill"
        Me.cboGoodwill.OrderBy = Nothing
        Me.cboGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGoodwill.ReturnValue = Nothing
        Me.cboGoodwill.RowsPerPage = 0
        Me.cboGoodwill.SetQuerry = Nothing
        Me.cboGoodwill.Size = New System.Drawing.Size(235, 21)
        Me.cboGoodwill.StarRankingField = Nothing
        Me.cboGoodwill.TabIndex = 15
        Me.cboGoodwill.WhereClause = Nothing
        '
        'pnlMI
        '
        Me.pnlMI.Controls.Add(Me.Label5)
        Me.pnlMI.Controls.Add(Me.txtMI)
        Me.pnlMI.Controls.Add(Me.cboMI)
        Me.pnlMI.Location = New System.Drawing.Point(227, 273)
        Me.pnlMI.Name = "pnlMI"
        Me.pnlMI.Size = New System.Drawing.Size(635, 30)
        Me.pnlMI.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 15)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Noncontrolling Interest"
        '
        'txtMI
        '
        Me.txtMI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtMI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMI.DecimalPoint = 2
        Me.txtMI.Enabled = False
        Me.txtMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMI.Location = New System.Drawing.Point(474, 4)
        Me.txtMI.Name = "txtMI"
        Me.txtMI.Size = New System.Drawing.Size(153, 21)
        Me.txtMI.TabIndex = 16
        Me.txtMI.Text = "0"
        Me.txtMI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMI
        '
        Me.cboMI.AddFormDescription = ""
        Me.cboMI.AddFormName = ""
        Me.cboMI.AllowTextValidating = True
        Me.cboMI.assemblyName = "ObreRix"
        Me.cboMI.BackColor = System.Drawing.Color.Transparent
        Me.cboMI.ConnectionString = Nothing
        Me.cboMI.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMI.DecimalPoint = 0
        Me.cboMI.IncludeField = Nothing
        Me.cboMI.IncludeID = False
        Me.cboMI.Location = New System.Drawing.Point(222, 4)
        Me.cboMI.LookupDataBinding = Nothing
        Me.cboMI.MaxLength = Nothing
        Me.cboMI.Name = "cboMI"
        Me.cboMI.OrderBy = Nothing
        Me.cboMI.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMI.ReturnValue = Nothing
        Me.cboMI.RowsPerPage = 0
        Me.cboMI.SetQuerry = Nothing
        Me.cboMI.Size = New System.Drawing.Size(235, 21)
        Me.cboMI.StarRankingField = Nothing
        Me.cboMI.TabIndex = 15
        Me.cboMI.WhereClause = Nothing
        '
        'pnlCostofInv
        '
        Me.pnlCostofInv.Controls.Add(Me.lblInvestment)
        Me.pnlCostofInv.Controls.Add(Me.txtLocalInvestment)
        Me.pnlCostofInv.Controls.Add(Me.txtInvestment)
        Me.pnlCostofInv.Controls.Add(Me.numCostRate)
        Me.pnlCostofInv.Controls.Add(Me.Label9)
        Me.pnlCostofInv.Controls.Add(Me.Label7)
        Me.pnlCostofInv.Controls.Add(Me.Label8)
        Me.pnlCostofInv.Location = New System.Drawing.Point(193, 3)
        Me.pnlCostofInv.Name = "pnlCostofInv"
        Me.pnlCostofInv.Size = New System.Drawing.Size(667, 43)
        Me.pnlCostofInv.TabIndex = 1
        '
        'lblInvestment
        '
        Me.lblInvestment.AutoSize = True
        Me.lblInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestment.Location = New System.Drawing.Point(41, 21)
        Me.lblInvestment.Name = "lblInvestment"
        Me.lblInvestment.Size = New System.Drawing.Size(106, 15)
        Me.lblInvestment.TabIndex = 2
        Me.lblInvestment.Text = "Cost of Investment"
        '
        'txtLocalInvestment
        '
        Me.txtLocalInvestment.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtLocalInvestment.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtLocalInvestment.DecimalPoint = 2
        Me.txtLocalInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocalInvestment.Location = New System.Drawing.Point(511, 18)
        Me.txtLocalInvestment.Name = "txtLocalInvestment"
        Me.txtLocalInvestment.Size = New System.Drawing.Size(153, 21)
        Me.txtLocalInvestment.TabIndex = 8
        Me.txtLocalInvestment.Text = "14"
        Me.txtLocalInvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtInvestment
        '
        Me.txtInvestment.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtInvestment.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtInvestment.DecimalPoint = 2
        Me.txtInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInvestment.Location = New System.Drawing.Point(259, 18)
        Me.txtInvestment.Name = "txtInvestment"
        Me.txtInvestment.Size = New System.Drawing.Size(121, 21)
        Me.txtInvestment.TabIndex = 4
        Me.txtInvestment.Text = "0"
        Me.txtInvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtInvestment.Visible = False
        '
        'numCostRate
        '
        Me.numCostRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numCostRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCostRate.DecimalPoint = 2
        Me.numCostRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCostRate.Location = New System.Drawing.Point(397, 18)
        Me.numCostRate.Name = "numCostRate"
        Me.numCostRate.Size = New System.Drawing.Size(108, 21)
        Me.numCostRate.TabIndex = 7
        Me.numCostRate.Text = "0"
        Me.numCostRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numCostRate.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(383, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(12, 15)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "*"
        Me.Label9.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(435, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 15)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Rate"
        Me.Label7.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(284, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 15)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "TB Amount"
        Me.Label8.Visible = False
        '
        'dgResult1
        '
        Me.dgResult1.AllowUserToDeleteRows = False
        Me.dgResult1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult1.DataGridContextMenu = True
        Me.dgResult1.Location = New System.Drawing.Point(6, 79)
        Me.dgResult1.Name = "dgResult1"
        Me.dgResult1.ReadOnly = True
        Me.dgResult1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult1.Size = New System.Drawing.Size(851, 160)
        Me.dgResult1.TabIndex = 12
        '
        'pnlNote
        '
        Me.pnlNote.Controls.Add(Me.lblNote)
        Me.pnlNote.Location = New System.Drawing.Point(132, 273)
        Me.pnlNote.Name = "pnlNote"
        Me.pnlNote.Size = New System.Drawing.Size(730, 30)
        Me.pnlNote.TabIndex = 18
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(27, 8)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(698, 13)
        Me.lblNote.TabIndex = 1
        Me.lblNote.Text = "Note: All codes begin with 52 to 57 except for Current Profit && Loss will be sum" & _
            "med up as Retained Earnings in journal entry"
        '
        'TabMIEx
        '
        Me.TabMIEx.Controls.Add(Me.pnlMIEx)
        Me.TabMIEx.Controls.Add(Me.dgResult4)
        Me.TabMIEx.Controls.Add(Me.dgResult3)
        Me.TabMIEx.Location = New System.Drawing.Point(4, 22)
        Me.TabMIEx.Name = "TabMIEx"
        Me.TabMIEx.Size = New System.Drawing.Size(864, 308)
        Me.TabMIEx.TabIndex = 5
        Me.TabMIEx.Tag = "5"
        Me.TabMIEx.Text = "Result2"
        Me.TabMIEx.UseVisualStyleBackColor = True
        '
        'pnlMIEx
        '
        Me.pnlMIEx.Controls.Add(Me.Label6)
        Me.pnlMIEx.Controls.Add(Me.txtMIEx)
        Me.pnlMIEx.Controls.Add(Me.cboMIEx)
        Me.pnlMIEx.Location = New System.Drawing.Point(323, 267)
        Me.pnlMIEx.Name = "pnlMIEx"
        Me.pnlMIEx.Size = New System.Drawing.Size(535, 36)
        Me.pnlMIEx.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 15)
        Me.Label6.TabIndex = 229
        Me.Label6.Text = "Minority Interest"
        '
        'txtMIEx
        '
        Me.txtMIEx.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtMIEx.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMIEx.DecimalPoint = 2
        Me.txtMIEx.Enabled = False
        Me.txtMIEx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMIEx.Location = New System.Drawing.Point(371, 8)
        Me.txtMIEx.Name = "txtMIEx"
        Me.txtMIEx.Size = New System.Drawing.Size(153, 21)
        Me.txtMIEx.TabIndex = 5
        Me.txtMIEx.Text = "0"
        Me.txtMIEx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMIEx
        '
        Me.cboMIEx.AddFormDescription = ""
        Me.cboMIEx.AddFormName = ""
        Me.cboMIEx.AllowTextValidating = True
        Me.cboMIEx.assemblyName = "ObreRix"
        Me.cboMIEx.BackColor = System.Drawing.Color.Transparent
        Me.cboMIEx.ConnectionString = Nothing
        Me.cboMIEx.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMIEx.DecimalPoint = 0
        Me.cboMIEx.IncludeField = Nothing
        Me.cboMIEx.IncludeID = False
        Me.cboMIEx.Location = New System.Drawing.Point(119, 8)
        Me.cboMIEx.LookupDataBinding = Nothing
        Me.cboMIEx.MaxLength = Nothing
        Me.cboMIEx.Name = "cboMIEx"
        Me.cboMIEx.OrderBy = Nothing
        Me.cboMIEx.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMIEx.ReturnValue = Nothing
        Me.cboMIEx.RowsPerPage = 0
        Me.cboMIEx.SetQuerry = Nothing
        Me.cboMIEx.Size = New System.Drawing.Size(246, 21)
        Me.cboMIEx.StarRankingField = Nothing
        Me.cboMIEx.TabIndex = 4
        Me.cboMIEx.WhereClause = Nothing
        '
        'dgResult4
        '
        Me.dgResult4.AllowUserToDeleteRows = False
        Me.dgResult4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult4.DataGridContextMenu = True
        Me.dgResult4.Location = New System.Drawing.Point(7, 136)
        Me.dgResult4.Name = "dgResult4"
        Me.dgResult4.ReadOnly = True
        Me.dgResult4.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult4.Size = New System.Drawing.Size(847, 125)
        Me.dgResult4.TabIndex = 2
        '
        'dgResult3
        '
        Me.dgResult3.AllowUserToDeleteRows = False
        Me.dgResult3.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult3.DataGridContextMenu = True
        Me.dgResult3.Location = New System.Drawing.Point(7, 6)
        Me.dgResult3.Name = "dgResult3"
        Me.dgResult3.ReadOnly = True
        Me.dgResult3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult3.Size = New System.Drawing.Size(847, 125)
        Me.dgResult3.TabIndex = 1
        '
        'TabPostacquisitionreserve
        '
        Me.TabPostacquisitionreserve.Controls.Add(Me.lblResult3PostAcqJr2)
        Me.TabPostacquisitionreserve.Controls.Add(Me.lblResult3PostAcqJr1)
        Me.TabPostacquisitionreserve.Controls.Add(Me.dgResult7)
        Me.TabPostacquisitionreserve.Controls.Add(Me.lblGainRossAssociates)
        Me.TabPostacquisitionreserve.Controls.Add(Me.cboGainRossAssociates)
        Me.TabPostacquisitionreserve.Controls.Add(Me.dgResult6)
        Me.TabPostacquisitionreserve.Controls.Add(Me.cboInvestmentAssociatesJVEquity)
        Me.TabPostacquisitionreserve.Controls.Add(Me.lblInvestmentAssociatesJVEquity)
        Me.TabPostacquisitionreserve.Controls.Add(Me.lblPAcquisition)
        Me.TabPostacquisitionreserve.Controls.Add(Me.txtPAcquisition)
        Me.TabPostacquisitionreserve.Controls.Add(Me.dgResult5)
        Me.TabPostacquisitionreserve.Controls.Add(Me.pnlAssResultMethod)
        Me.TabPostacquisitionreserve.Location = New System.Drawing.Point(4, 22)
        Me.TabPostacquisitionreserve.Name = "TabPostacquisitionreserve"
        Me.TabPostacquisitionreserve.Size = New System.Drawing.Size(864, 308)
        Me.TabPostacquisitionreserve.TabIndex = 9
        Me.TabPostacquisitionreserve.Tag = "6"
        Me.TabPostacquisitionreserve.Text = "Result 3"
        Me.TabPostacquisitionreserve.UseVisualStyleBackColor = True
        '
        'lblResult3PostAcqJr2
        '
        Me.lblResult3PostAcqJr2.AutoSize = True
        Me.lblResult3PostAcqJr2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult3PostAcqJr2.Location = New System.Drawing.Point(4, 134)
        Me.lblResult3PostAcqJr2.Name = "lblResult3PostAcqJr2"
        Me.lblResult3PostAcqJr2.Size = New System.Drawing.Size(162, 15)
        Me.lblResult3PostAcqJr2.TabIndex = 4
        Me.lblResult3PostAcqJr2.Text = "Post Acq Journal 2 (Disp TB)"
        '
        'lblResult3PostAcqJr1
        '
        Me.lblResult3PostAcqJr1.AutoSize = True
        Me.lblResult3PostAcqJr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult3PostAcqJr1.Location = New System.Drawing.Point(4, 34)
        Me.lblResult3PostAcqJr1.Name = "lblResult3PostAcqJr1"
        Me.lblResult3PostAcqJr1.Size = New System.Drawing.Size(108, 15)
        Me.lblResult3PostAcqJr1.TabIndex = 2
        Me.lblResult3PostAcqJr1.Text = "Post Acq Journal 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'dgResult7
        '
        Me.dgResult7.AllowUserToDeleteRows = False
        Me.dgResult7.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult7.DataGridContextMenu = True
        Me.dgResult7.Location = New System.Drawing.Point(7, 236)
        Me.dgResult7.Name = "dgResult7"
        Me.dgResult7.ReadOnly = True
        Me.dgResult7.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult7.Size = New System.Drawing.Size(287, 58)
        Me.dgResult7.TabIndex = 4
        Me.dgResult7.TabStop = False
        Me.dgResult7.Visible = False
        '
        'lblGainRossAssociates
        '
        Me.lblGainRossAssociates.AutoSize = True
        Me.lblGainRossAssociates.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGainRossAssociates.Location = New System.Drawing.Point(300, 239)
        Me.lblGainRossAssociates.Name = "lblGainRossAssociates"
        Me.lblGainRossAssociates.Size = New System.Drawing.Size(263, 15)
        Me.lblGainRossAssociates.TabIndex = 5
        Me.lblGainRossAssociates.Text = "Gain/Loss on Disposal of Associates/JV - Equity" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cboGainRossAssociates
        '
        Me.cboGainRossAssociates.AddFormDescription = ""
        Me.cboGainRossAssociates.AddFormName = ""
        Me.cboGainRossAssociates.AllowTextValidating = True
        Me.cboGainRossAssociates.assemblyName = "ObreRix"
        Me.cboGainRossAssociates.BackColor = System.Drawing.Color.Transparent
        Me.cboGainRossAssociates.ConnectionString = Nothing
        Me.cboGainRossAssociates.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGainRossAssociates.DecimalPoint = 0
        Me.cboGainRossAssociates.IncludeField = Nothing
        Me.cboGainRossAssociates.IncludeID = False
        Me.cboGainRossAssociates.Location = New System.Drawing.Point(607, 236)
        Me.cboGainRossAssociates.LookupDataBinding = Nothing
        Me.cboGainRossAssociates.MaxLength = Nothing
        Me.cboGainRossAssociates.Name = "cboGainRossAssociates"
        Me.cboGainRossAssociates.OrderBy = Nothing
        Me.cboGainRossAssociates.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGainRossAssociates.ReturnValue = Nothing
        Me.cboGainRossAssociates.RowsPerPage = 0
        Me.cboGainRossAssociates.SetQuerry = Nothing
        Me.cboGainRossAssociates.Size = New System.Drawing.Size(246, 21)
        Me.cboGainRossAssociates.StarRankingField = Nothing
        Me.cboGainRossAssociates.TabIndex = 6
        Me.cboGainRossAssociates.WhereClause = Nothing
        '
        'dgResult6
        '
        Me.dgResult6.AllowUserToDeleteRows = False
        Me.dgResult6.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult6.DataGridContextMenu = True
        Me.dgResult6.Location = New System.Drawing.Point(7, 156)
        Me.dgResult6.Name = "dgResult6"
        Me.dgResult6.ReadOnly = True
        Me.dgResult6.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult6.Size = New System.Drawing.Size(847, 75)
        Me.dgResult6.TabIndex = 3
        '
        'cboInvestmentAssociatesJVEquity
        '
        Me.cboInvestmentAssociatesJVEquity.AddFormDescription = ""
        Me.cboInvestmentAssociatesJVEquity.AddFormName = ""
        Me.cboInvestmentAssociatesJVEquity.AllowTextValidating = True
        Me.cboInvestmentAssociatesJVEquity.assemblyName = "ObreRix"
        Me.cboInvestmentAssociatesJVEquity.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentAssociatesJVEquity.ConnectionString = Nothing
        Me.cboInvestmentAssociatesJVEquity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentAssociatesJVEquity.DecimalPoint = 0
        Me.cboInvestmentAssociatesJVEquity.Enabled = False
        Me.cboInvestmentAssociatesJVEquity.IncludeField = Nothing
        Me.cboInvestmentAssociatesJVEquity.IncludeID = False
        Me.cboInvestmentAssociatesJVEquity.Location = New System.Drawing.Point(607, 259)
        Me.cboInvestmentAssociatesJVEquity.LookupDataBinding = Nothing
        Me.cboInvestmentAssociatesJVEquity.MaxLength = Nothing
        Me.cboInvestmentAssociatesJVEquity.Name = "cboInvestmentAssociatesJVEquity"
        Me.cboInvestmentAssociatesJVEquity.OrderBy = Nothing
        Me.cboInvestmentAssociatesJVEquity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentAssociatesJVEquity.ReturnValue = Nothing
        Me.cboInvestmentAssociatesJVEquity.RowsPerPage = 0
        Me.cboInvestmentAssociatesJVEquity.SetQuerry = Nothing
        Me.cboInvestmentAssociatesJVEquity.Size = New System.Drawing.Size(246, 21)
        Me.cboInvestmentAssociatesJVEquity.StarRankingField = Nothing
        Me.cboInvestmentAssociatesJVEquity.TabIndex = 8
        Me.cboInvestmentAssociatesJVEquity.TabStop = False
        Me.cboInvestmentAssociatesJVEquity.WhereClause = Nothing
        '
        'lblInvestmentAssociatesJVEquity
        '
        Me.lblInvestmentAssociatesJVEquity.AutoSize = True
        Me.lblInvestmentAssociatesJVEquity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestmentAssociatesJVEquity.Location = New System.Drawing.Point(300, 263)
        Me.lblInvestmentAssociatesJVEquity.Name = "lblInvestmentAssociatesJVEquity"
        Me.lblInvestmentAssociatesJVEquity.Size = New System.Drawing.Size(199, 15)
        Me.lblInvestmentAssociatesJVEquity.TabIndex = 7
        Me.lblInvestmentAssociatesJVEquity.Text = "Investment of Associates/JV - Equity"
        '
        'lblPAcquisition
        '
        Me.lblPAcquisition.AutoSize = True
        Me.lblPAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPAcquisition.Location = New System.Drawing.Point(300, 285)
        Me.lblPAcquisition.Name = "lblPAcquisition"
        Me.lblPAcquisition.Size = New System.Drawing.Size(136, 15)
        Me.lblPAcquisition.TabIndex = 9
        Me.lblPAcquisition.Text = "Post acquisition reserve"
        '
        'txtPAcquisition
        '
        Me.txtPAcquisition.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPAcquisition.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPAcquisition.DecimalPoint = 0
        Me.txtPAcquisition.Enabled = False
        Me.txtPAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPAcquisition.Location = New System.Drawing.Point(607, 282)
        Me.txtPAcquisition.Name = "txtPAcquisition"
        Me.txtPAcquisition.Size = New System.Drawing.Size(247, 21)
        Me.txtPAcquisition.TabIndex = 10
        Me.txtPAcquisition.TabStop = False
        Me.txtPAcquisition.Text = "0"
        Me.txtPAcquisition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgResult5
        '
        Me.dgResult5.AllowUserToDeleteRows = False
        Me.dgResult5.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult5.DataGridContextMenu = True
        Me.dgResult5.Location = New System.Drawing.Point(7, 54)
        Me.dgResult5.Name = "dgResult5"
        Me.dgResult5.ReadOnly = True
        Me.dgResult5.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult5.Size = New System.Drawing.Size(847, 75)
        Me.dgResult5.TabIndex = 3
        '
        'pnlAssResultMethod
        '
        Me.pnlAssResultMethod.Controls.Add(Me.rbtnJVEquity)
        Me.pnlAssResultMethod.Controls.Add(Me.rbtnAssociates)
        Me.pnlAssResultMethod.Location = New System.Drawing.Point(3, 3)
        Me.pnlAssResultMethod.Name = "pnlAssResultMethod"
        Me.pnlAssResultMethod.Size = New System.Drawing.Size(333, 28)
        Me.pnlAssResultMethod.TabIndex = 1
        '
        'rbtnJVEquity
        '
        Me.rbtnJVEquity.AutoSize = True
        Me.rbtnJVEquity.Location = New System.Drawing.Point(225, 5)
        Me.rbtnJVEquity.Name = "rbtnJVEquity"
        Me.rbtnJVEquity.Size = New System.Drawing.Size(75, 17)
        Me.rbtnJVEquity.TabIndex = 2
        Me.rbtnJVEquity.TabStop = True
        Me.rbtnJVEquity.Text = "JV - Equity"
        Me.rbtnJVEquity.UseVisualStyleBackColor = True
        '
        'rbtnAssociates
        '
        Me.rbtnAssociates.AutoSize = True
        Me.rbtnAssociates.Location = New System.Drawing.Point(55, 5)
        Me.rbtnAssociates.Name = "rbtnAssociates"
        Me.rbtnAssociates.Size = New System.Drawing.Size(76, 17)
        Me.rbtnAssociates.TabIndex = 1
        Me.rbtnAssociates.TabStop = True
        Me.rbtnAssociates.Text = "Associates"
        Me.rbtnAssociates.UseVisualStyleBackColor = True
        '
        'TabOCIItem
        '
        Me.TabOCIItem.Controls.Add(Me.pnlNCIPercentage)
        Me.TabOCIItem.Controls.Add(Me.pnlNCIPL)
        Me.TabOCIItem.Controls.Add(Me.pnlOCI)
        Me.TabOCIItem.Controls.Add(Me.pnlOCIAggregateCode)
        Me.TabOCIItem.Location = New System.Drawing.Point(4, 22)
        Me.TabOCIItem.Name = "TabOCIItem"
        Me.TabOCIItem.Size = New System.Drawing.Size(864, 308)
        Me.TabOCIItem.TabIndex = 11
        Me.TabOCIItem.Tag = "7"
        Me.TabOCIItem.Text = "OCI Item"
        Me.TabOCIItem.UseVisualStyleBackColor = True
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
        'pnlOCI
        '
        Me.pnlOCI.Controls.Add(Me.pnlOCINCIPercentage)
        Me.pnlOCI.Controls.Add(Me.numOCITaxTotal)
        Me.pnlOCI.Controls.Add(Me.numOCIAmountTotal)
        Me.pnlOCI.Controls.Add(Me.chkOCINCIManualInput)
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
        Me.pnlOCI.Location = New System.Drawing.Point(3, 101)
        Me.pnlOCI.Name = "pnlOCI"
        Me.pnlOCI.Size = New System.Drawing.Size(858, 202)
        Me.pnlOCI.TabIndex = 4
        '
        'pnlOCINCIPercentage
        '
        Me.pnlOCINCIPercentage.Controls.Add(Me.lblNCI)
        Me.pnlOCINCIPercentage.Controls.Add(Me.numOCINCITotal)
        Me.pnlOCINCIPercentage.Controls.Add(Me.numWriteOffNCI)
        Me.pnlOCINCIPercentage.Controls.Add(Me.numReserveNCI)
        Me.pnlOCINCIPercentage.Controls.Add(Me.numOtherGoodwillNCI)
        Me.pnlOCINCIPercentage.Location = New System.Drawing.Point(599, 31)
        Me.pnlOCINCIPercentage.Name = "pnlOCINCIPercentage"
        Me.pnlOCINCIPercentage.Size = New System.Drawing.Size(157, 162)
        Me.pnlOCINCIPercentage.TabIndex = 0
        '
        'lblNCI
        '
        Me.lblNCI.AutoSize = True
        Me.lblNCI.Location = New System.Drawing.Point(31, 6)
        Me.lblNCI.Name = "lblNCI"
        Me.lblNCI.Size = New System.Drawing.Size(78, 26)
        Me.lblNCI.TabIndex = 6
        Me.lblNCI.Text = "Noncontrolling " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Interest"
        Me.lblNCI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'numOCINCITotal
        '
        Me.numOCINCITotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCINCITotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCINCITotal.DecimalPoint = 0
        Me.numOCINCITotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCINCITotal.Location = New System.Drawing.Point(12, 135)
        Me.numOCINCITotal.Name = "numOCINCITotal"
        Me.numOCINCITotal.ReadOnly = True
        Me.numOCINCITotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCINCITotal.TabIndex = 24
        Me.numOCINCITotal.Text = "0"
        Me.numOCINCITotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOffNCI
        '
        Me.numWriteOffNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffNCI.DecimalPoint = 0
        Me.numWriteOffNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffNCI.Location = New System.Drawing.Point(12, 54)
        Me.numWriteOffNCI.Name = "numWriteOffNCI"
        Me.numWriteOffNCI.ReadOnly = True
        Me.numWriteOffNCI.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOffNCI.TabIndex = 11
        Me.numWriteOffNCI.Text = "0"
        Me.numWriteOffNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserveNCI
        '
        Me.numReserveNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveNCI.DecimalPoint = 0
        Me.numReserveNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveNCI.Location = New System.Drawing.Point(12, 81)
        Me.numReserveNCI.Name = "numReserveNCI"
        Me.numReserveNCI.ReadOnly = True
        Me.numReserveNCI.Size = New System.Drawing.Size(115, 21)
        Me.numReserveNCI.TabIndex = 16
        Me.numReserveNCI.Text = "0"
        Me.numReserveNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOtherGoodwillNCI
        '
        Me.numOtherGoodwillNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwillNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwillNCI.DecimalPoint = 0
        Me.numOtherGoodwillNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwillNCI.Location = New System.Drawing.Point(12, 108)
        Me.numOtherGoodwillNCI.Name = "numOtherGoodwillNCI"
        Me.numOtherGoodwillNCI.ReadOnly = True
        Me.numOtherGoodwillNCI.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwillNCI.TabIndex = 21
        Me.numOtherGoodwillNCI.Text = "0"
        Me.numOtherGoodwillNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOCITaxTotal
        '
        Me.numOCITaxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCITaxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCITaxTotal.DecimalPoint = 0
        Me.numOCITaxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCITaxTotal.Location = New System.Drawing.Point(475, 167)
        Me.numOCITaxTotal.Name = "numOCITaxTotal"
        Me.numOCITaxTotal.ReadOnly = True
        Me.numOCITaxTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCITaxTotal.TabIndex = 23
        Me.numOCITaxTotal.Text = "0"
        Me.numOCITaxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOCIAmountTotal
        '
        Me.numOCIAmountTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCIAmountTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCIAmountTotal.DecimalPoint = 0
        Me.numOCIAmountTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCIAmountTotal.Location = New System.Drawing.Point(342, 167)
        Me.numOCIAmountTotal.Name = "numOCIAmountTotal"
        Me.numOCIAmountTotal.ReadOnly = True
        Me.numOCIAmountTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCIAmountTotal.TabIndex = 22
        Me.numOCIAmountTotal.Text = "0"
        Me.numOCIAmountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkOCINCIManualInput
        '
        Me.chkOCINCIManualInput.AutoSize = True
        Me.chkOCINCIManualInput.Location = New System.Drawing.Point(539, 7)
        Me.chkOCINCIManualInput.Name = "chkOCINCIManualInput"
        Me.chkOCINCIManualInput.Size = New System.Drawing.Size(184, 17)
        Me.chkOCINCIManualInput.TabIndex = 1
        Me.chkOCINCIManualInput.Text = "Tick for manual input NCI amount"
        Me.chkOCINCIManualInput.UseVisualStyleBackColor = True
        '
        'lblTax
        '
        Me.lblTax.AutoSize = True
        Me.lblTax.Location = New System.Drawing.Point(514, 38)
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
        Me.numOtherGoodwillTax.Location = New System.Drawing.Point(476, 140)
        Me.numOtherGoodwillTax.Name = "numOtherGoodwillTax"
        Me.numOtherGoodwillTax.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwillTax.TabIndex = 20
        Me.numOtherGoodwillTax.Text = "0"
        Me.numOtherGoodwillTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserveTax
        '
        Me.numReserveTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveTax.DecimalPoint = 0
        Me.numReserveTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveTax.Location = New System.Drawing.Point(476, 113)
        Me.numReserveTax.Name = "numReserveTax"
        Me.numReserveTax.Size = New System.Drawing.Size(115, 21)
        Me.numReserveTax.TabIndex = 15
        Me.numReserveTax.Text = "0"
        Me.numReserveTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOffTax
        '
        Me.numWriteOffTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffTax.DecimalPoint = 0
        Me.numWriteOffTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffTax.Location = New System.Drawing.Point(476, 86)
        Me.numWriteOffTax.Name = "numWriteOffTax"
        Me.numWriteOffTax.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOffTax.TabIndex = 10
        Me.numWriteOffTax.Text = "0"
        Me.numWriteOffTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGainLossNCIPortion
        '
        Me.lblGainLossNCIPortion.AutoSize = True
        Me.lblGainLossNCIPortion.Location = New System.Drawing.Point(360, 38)
        Me.lblGainLossNCIPortion.Name = "lblGainLossNCIPortion"
        Me.lblGainLossNCIPortion.Size = New System.Drawing.Size(62, 13)
        Me.lblGainLossNCIPortion.TabIndex = 4
        Me.lblGainLossNCIPortion.Text = "Gain/(Loss)"
        Me.lblGainLossNCIPortion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOCISubCat
        '
        Me.lblOCISubCat.AutoSize = True
        Me.lblOCISubCat.Location = New System.Drawing.Point(204, 38)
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
        Me.cboOtherGoodwillOCISub.Location = New System.Drawing.Point(182, 140)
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
        Me.cboOtherGoodwillOCISub.TabIndex = 18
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
        Me.cboReserveOCISub.Location = New System.Drawing.Point(182, 113)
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
        Me.cboReserveOCISub.TabIndex = 13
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
        Me.cboWriteOffOCISub.Location = New System.Drawing.Point(182, 86)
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
        Me.cboOtherGoodwill.Location = New System.Drawing.Point(16, 140)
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
        Me.cboOtherGoodwill.TabIndex = 17
        Me.cboOtherGoodwill.WhereClause = Nothing
        '
        'numOtherGoodwill
        '
        Me.numOtherGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwill.DecimalPoint = 0
        Me.numOtherGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwill.Location = New System.Drawing.Point(343, 140)
        Me.numOtherGoodwill.Name = "numOtherGoodwill"
        Me.numOtherGoodwill.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwill.TabIndex = 19
        Me.numOtherGoodwill.Text = "0"
        Me.numOtherGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserve
        '
        Me.numReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserve.DecimalPoint = 0
        Me.numReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserve.Location = New System.Drawing.Point(343, 113)
        Me.numReserve.Name = "numReserve"
        Me.numReserve.Size = New System.Drawing.Size(115, 21)
        Me.numReserve.TabIndex = 14
        Me.numReserve.Text = "0"
        Me.numReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOff
        '
        Me.numWriteOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOff.DecimalPoint = 0
        Me.numWriteOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOff.Location = New System.Drawing.Point(343, 86)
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
        Me.cboReserve.Location = New System.Drawing.Point(16, 113)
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
        Me.cboReserve.TabIndex = 12
        Me.cboReserve.WhereClause = Nothing
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Location = New System.Drawing.Point(51, 38)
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
        Me.cboWriteOff.Location = New System.Drawing.Point(16, 86)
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
        'TabPiecemealAssResult
        '
        Me.TabPiecemealAssResult.Controls.Add(Me.lblResultOCI)
        Me.TabPiecemealAssResult.Controls.Add(Me.txtResultOCI)
        Me.TabPiecemealAssResult.Controls.Add(Me.Label18)
        Me.TabPiecemealAssResult.Controls.Add(Me.txtPiecemealAcquisition)
        Me.TabPiecemealAssResult.Controls.Add(Me.Label19)
        Me.TabPiecemealAssResult.Controls.Add(Me.Label20)
        Me.TabPiecemealAssResult.Controls.Add(Me.Label23)
        Me.TabPiecemealAssResult.Controls.Add(Me.Label21)
        Me.TabPiecemealAssResult.Controls.Add(Me.txtPiecemealDisposalCompany)
        Me.TabPiecemealAssResult.Controls.Add(Me.txtPiecemealDisposalGroup)
        Me.TabPiecemealAssResult.Controls.Add(Me.txtPiecemealCostofInvestment)
        Me.TabPiecemealAssResult.Controls.Add(Me.txtPiecemealDisposalProceed)
        Me.TabPiecemealAssResult.Location = New System.Drawing.Point(4, 22)
        Me.TabPiecemealAssResult.Name = "TabPiecemealAssResult"
        Me.TabPiecemealAssResult.Size = New System.Drawing.Size(864, 308)
        Me.TabPiecemealAssResult.TabIndex = 8
        Me.TabPiecemealAssResult.Tag = "8"
        Me.TabPiecemealAssResult.Text = "Result 4"
        Me.TabPiecemealAssResult.UseVisualStyleBackColor = True
        '
        'lblResultOCI
        '
        Me.lblResultOCI.AutoSize = True
        Me.lblResultOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultOCI.Location = New System.Drawing.Point(15, 127)
        Me.lblResultOCI.Name = "lblResultOCI"
        Me.lblResultOCI.Size = New System.Drawing.Size(228, 15)
        Me.lblResultOCI.TabIndex = 9
        Me.lblResultOCI.Text = "Add: Other comprehensive income/(loss)"
        '
        'txtResultOCI
        '
        Me.txtResultOCI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtResultOCI.Enabled = False
        Me.txtResultOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultOCI.Location = New System.Drawing.Point(607, 124)
        Me.txtResultOCI.Name = "txtResultOCI"
        Me.txtResultOCI.Size = New System.Drawing.Size(247, 21)
        Me.txtResultOCI.TabIndex = 10
        Me.txtResultOCI.TabStop = False
        Me.txtResultOCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(15, 100)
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
        Me.txtPiecemealAcquisition.Location = New System.Drawing.Point(607, 97)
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
        Me.Label19.Location = New System.Drawing.Point(15, 47)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(138, 15)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Less: Cost of Investment"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(15, 74)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(371, 15)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "Gain/(Loss) on Disposal of Associates/JV - Equity at Company Level"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(15, 153)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(353, 15)
        Me.Label23.TabIndex = 11
        Me.Label23.Text = "Gain/(Loss) on Disposal of Associates/JV - Equity at Group Level"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(15, 19)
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
        Me.txtPiecemealDisposalCompany.Location = New System.Drawing.Point(607, 70)
        Me.txtPiecemealDisposalCompany.Name = "txtPiecemealDisposalCompany"
        Me.txtPiecemealDisposalCompany.Size = New System.Drawing.Size(247, 21)
        Me.txtPiecemealDisposalCompany.TabIndex = 6
        Me.txtPiecemealDisposalCompany.TabStop = False
        Me.txtPiecemealDisposalCompany.Text = "0"
        Me.txtPiecemealDisposalCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPiecemealDisposalGroup
        '
        Me.txtPiecemealDisposalGroup.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPiecemealDisposalGroup.Enabled = False
        Me.txtPiecemealDisposalGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiecemealDisposalGroup.Location = New System.Drawing.Point(607, 150)
        Me.txtPiecemealDisposalGroup.Name = "txtPiecemealDisposalGroup"
        Me.txtPiecemealDisposalGroup.Size = New System.Drawing.Size(247, 21)
        Me.txtPiecemealDisposalGroup.TabIndex = 12
        Me.txtPiecemealDisposalGroup.TabStop = False
        Me.txtPiecemealDisposalGroup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPiecemealCostofInvestment
        '
        Me.txtPiecemealCostofInvestment.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPiecemealCostofInvestment.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPiecemealCostofInvestment.DecimalPoint = 0
        Me.txtPiecemealCostofInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiecemealCostofInvestment.Location = New System.Drawing.Point(607, 43)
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
        Me.txtPiecemealDisposalProceed.Location = New System.Drawing.Point(607, 16)
        Me.txtPiecemealDisposalProceed.Name = "txtPiecemealDisposalProceed"
        Me.txtPiecemealDisposalProceed.Size = New System.Drawing.Size(247, 21)
        Me.txtPiecemealDisposalProceed.TabIndex = 2
        Me.txtPiecemealDisposalProceed.TabStop = False
        Me.txtPiecemealDisposalProceed.Text = "0"
        Me.txtPiecemealDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TabNCI
        '
        Me.TabNCI.Controls.Add(Me.pnlResult5Compute)
        Me.TabNCI.Controls.Add(Me.pnlResult5MI)
        Me.TabNCI.Controls.Add(Me.dgResult8)
        Me.TabNCI.Location = New System.Drawing.Point(4, 22)
        Me.TabNCI.Name = "TabNCI"
        Me.TabNCI.Size = New System.Drawing.Size(864, 308)
        Me.TabNCI.TabIndex = 10
        Me.TabNCI.Tag = "9"
        Me.TabNCI.Text = "Result5"
        Me.TabNCI.UseVisualStyleBackColor = True
        '
        'pnlResult5Compute
        '
        Me.pnlResult5Compute.Controls.Add(Me.txtResult5Total)
        Me.pnlResult5Compute.Controls.Add(Me.Label22)
        Me.pnlResult5Compute.Controls.Add(Me.txtResult5Rate)
        Me.pnlResult5Compute.Controls.Add(Me.txtResult5Compute)
        Me.pnlResult5Compute.Controls.Add(Me.Label17)
        Me.pnlResult5Compute.Controls.Add(Me.txtResult5Percentage)
        Me.pnlResult5Compute.Location = New System.Drawing.Point(227, 167)
        Me.pnlResult5Compute.Name = "pnlResult5Compute"
        Me.pnlResult5Compute.Size = New System.Drawing.Size(635, 101)
        Me.pnlResult5Compute.TabIndex = 2
        '
        'txtResult5Total
        '
        Me.txtResult5Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtResult5Total.BackColor = System.Drawing.Color.White
        Me.txtResult5Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResult5Total.DecimalPoint = 2
        Me.txtResult5Total.Enabled = False
        Me.txtResult5Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult5Total.Location = New System.Drawing.Point(474, 3)
        Me.txtResult5Total.Name = "txtResult5Total"
        Me.txtResult5Total.ReadOnly = True
        Me.txtResult5Total.Size = New System.Drawing.Size(153, 21)
        Me.txtResult5Total.TabIndex = 1
        Me.txtResult5Total.Text = "0"
        Me.txtResult5Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(7, 78)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(91, 15)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "Exchange Rate"
        '
        'txtResult5Rate
        '
        Me.txtResult5Rate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtResult5Rate.BackColor = System.Drawing.Color.White
        Me.txtResult5Rate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResult5Rate.DecimalPoint = 2
        Me.txtResult5Rate.Enabled = False
        Me.txtResult5Rate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult5Rate.Location = New System.Drawing.Point(474, 75)
        Me.txtResult5Rate.Name = "txtResult5Rate"
        Me.txtResult5Rate.ReadOnly = True
        Me.txtResult5Rate.Size = New System.Drawing.Size(153, 21)
        Me.txtResult5Rate.TabIndex = 6
        Me.txtResult5Rate.Text = "0"
        Me.txtResult5Rate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtResult5Compute
        '
        Me.txtResult5Compute.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtResult5Compute.BackColor = System.Drawing.Color.White
        Me.txtResult5Compute.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResult5Compute.DecimalPoint = 2
        Me.txtResult5Compute.Enabled = False
        Me.txtResult5Compute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult5Compute.Location = New System.Drawing.Point(474, 51)
        Me.txtResult5Compute.Name = "txtResult5Compute"
        Me.txtResult5Compute.ReadOnly = True
        Me.txtResult5Compute.Size = New System.Drawing.Size(153, 21)
        Me.txtResult5Compute.TabIndex = 4
        Me.txtResult5Compute.Text = "0"
        Me.txtResult5Compute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(7, 30)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(73, 15)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = " Percentage"
        '
        'txtResult5Percentage
        '
        Me.txtResult5Percentage.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtResult5Percentage.BackColor = System.Drawing.Color.White
        Me.txtResult5Percentage.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResult5Percentage.DecimalPoint = 2
        Me.txtResult5Percentage.Enabled = False
        Me.txtResult5Percentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult5Percentage.Location = New System.Drawing.Point(474, 27)
        Me.txtResult5Percentage.Name = "txtResult5Percentage"
        Me.txtResult5Percentage.ReadOnly = True
        Me.txtResult5Percentage.Size = New System.Drawing.Size(153, 21)
        Me.txtResult5Percentage.TabIndex = 3
        Me.txtResult5Percentage.Text = "0"
        Me.txtResult5Percentage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlResult5MI
        '
        Me.pnlResult5MI.Controls.Add(Me.Label16)
        Me.pnlResult5MI.Controls.Add(Me.txtResult5MI)
        Me.pnlResult5MI.Controls.Add(Me.cboResult5MI)
        Me.pnlResult5MI.Location = New System.Drawing.Point(227, 273)
        Me.pnlResult5MI.Name = "pnlResult5MI"
        Me.pnlResult5MI.Size = New System.Drawing.Size(635, 30)
        Me.pnlResult5MI.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(7, 7)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(130, 15)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Noncontrolling Interest"
        '
        'txtResult5MI
        '
        Me.txtResult5MI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtResult5MI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResult5MI.DecimalPoint = 2
        Me.txtResult5MI.Enabled = False
        Me.txtResult5MI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult5MI.Location = New System.Drawing.Point(474, 4)
        Me.txtResult5MI.Name = "txtResult5MI"
        Me.txtResult5MI.Size = New System.Drawing.Size(153, 21)
        Me.txtResult5MI.TabIndex = 3
        Me.txtResult5MI.Text = "0"
        Me.txtResult5MI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboResult5MI
        '
        Me.cboResult5MI.AddFormDescription = ""
        Me.cboResult5MI.AddFormName = ""
        Me.cboResult5MI.AllowTextValidating = True
        Me.cboResult5MI.assemblyName = "ObreRix"
        Me.cboResult5MI.BackColor = System.Drawing.Color.Transparent
        Me.cboResult5MI.ConnectionString = Nothing
        Me.cboResult5MI.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboResult5MI.DecimalPoint = 0
        Me.cboResult5MI.IncludeField = Nothing
        Me.cboResult5MI.IncludeID = False
        Me.cboResult5MI.Location = New System.Drawing.Point(222, 4)
        Me.cboResult5MI.LookupDataBinding = Nothing
        Me.cboResult5MI.MaxLength = Nothing
        Me.cboResult5MI.Name = "cboResult5MI"
        Me.cboResult5MI.OrderBy = Nothing
        Me.cboResult5MI.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboResult5MI.ReturnValue = Nothing
        Me.cboResult5MI.RowsPerPage = 0
        Me.cboResult5MI.SetQuerry = Nothing
        Me.cboResult5MI.Size = New System.Drawing.Size(235, 21)
        Me.cboResult5MI.StarRankingField = Nothing
        Me.cboResult5MI.TabIndex = 2
        Me.cboResult5MI.WhereClause = Nothing
        '
        'dgResult8
        '
        Me.dgResult8.AllowUserToDeleteRows = False
        Me.dgResult8.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult8.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult8.DataGridContextMenu = True
        Me.dgResult8.Location = New System.Drawing.Point(7, 5)
        Me.dgResult8.Name = "dgResult8"
        Me.dgResult8.ReadOnly = True
        Me.dgResult8.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult8.Size = New System.Drawing.Size(851, 160)
        Me.dgResult8.TabIndex = 1
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Location = New System.Drawing.Point(536, 77)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(205, 50)
        Me.txtRemarks.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(441, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 234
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
        Me.cboPerentageShareHolding.Location = New System.Drawing.Point(180, 103)
        Me.cboPerentageShareHolding.LookupDataBinding = Nothing
        Me.cboPerentageShareHolding.MaxLength = Nothing
        Me.cboPerentageShareHolding.Name = "cboPerentageShareHolding"
        Me.cboPerentageShareHolding.OrderBy = Nothing
        Me.cboPerentageShareHolding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPerentageShareHolding.ReturnValue = Nothing
        Me.cboPerentageShareHolding.RowsPerPage = 0
        Me.cboPerentageShareHolding.SetQuerry = Nothing
        Me.cboPerentageShareHolding.Size = New System.Drawing.Size(237, 21)
        Me.cboPerentageShareHolding.StarRankingField = Nothing
        Me.cboPerentageShareHolding.TabIndex = 3
        Me.cboPerentageShareHolding.WhereClause = Nothing
        '
        'ImgbtnGenerate
        '
        Me.ImgbtnGenerate.BackColor = System.Drawing.Color.Transparent
        Me.ImgbtnGenerate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ImgbtnGenerate.Location = New System.Drawing.Point(752, 119)
        Me.ImgbtnGenerate.Name = "ImgbtnGenerate"
        Me.ImgbtnGenerate.NormalImage = My.Resources.Resources.disk_fav_32
        Me.ImgbtnGenerate.Size = New System.Drawing.Size(136, 32)
        Me.ImgbtnGenerate.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.ImgbtnGenerate.TabIndex = 9
        Me.ImgbtnGenerate.Text = "Re-Compute Result"
        Me.ImgbtnGenerate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboPercentageInv
        '
        Me.cboPercentageInv.AddFormDescription = "Entity"
        Me.cboPercentageInv.AddFormName = "M_Entity"
        Me.cboPercentageInv.AllowTextValidating = True
        Me.cboPercentageInv.assemblyName = "ObreRix"
        Me.cboPercentageInv.BackColor = System.Drawing.Color.Transparent
        Me.cboPercentageInv.ConnectionString = Nothing
        Me.cboPercentageInv.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPercentageInv.DecimalPoint = 0
        Me.cboPercentageInv.IncludeField = Nothing
        Me.cboPercentageInv.IncludeID = False
        Me.cboPercentageInv.Location = New System.Drawing.Point(179, 130)
        Me.cboPercentageInv.LookupDataBinding = Nothing
        Me.cboPercentageInv.MaxLength = Nothing
        Me.cboPercentageInv.Name = "cboPercentageInv"
        Me.cboPercentageInv.OrderBy = Nothing
        Me.cboPercentageInv.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPercentageInv.ReturnValue = Nothing
        Me.cboPercentageInv.RowsPerPage = 0
        Me.cboPercentageInv.SetQuerry = Nothing
        Me.cboPercentageInv.Size = New System.Drawing.Size(238, 21)
        Me.cboPercentageInv.StarRankingField = Nothing
        Me.cboPercentageInv.TabIndex = 4
        Me.cboPercentageInv.WhereClause = Nothing
        '
        'lblPercentageInv
        '
        Me.lblPercentageInv.AutoSize = True
        Me.lblPercentageInv.Location = New System.Drawing.Point(16, 133)
        Me.lblPercentageInv.Name = "lblPercentageInv"
        Me.lblPercentageInv.Size = New System.Drawing.Size(163, 13)
        Me.lblPercentageInv.TabIndex = 238
        Me.lblPercentageInv.Text = "% of Shareholdings at investment"
        '
        'cboInvComp
        '
        Me.cboInvComp.AddFormDescription = "Entity"
        Me.cboInvComp.AddFormName = "M_Entity"
        Me.cboInvComp.AllowTextValidating = True
        Me.cboInvComp.assemblyName = "ObreRix"
        Me.cboInvComp.BackColor = System.Drawing.Color.Transparent
        Me.cboInvComp.ConnectionString = Nothing
        Me.cboInvComp.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvComp.DecimalPoint = 0
        Me.cboInvComp.IncludeField = Nothing
        Me.cboInvComp.IncludeID = False
        Me.cboInvComp.Location = New System.Drawing.Point(180, 130)
        Me.cboInvComp.LookupDataBinding = Nothing
        Me.cboInvComp.MaxLength = Nothing
        Me.cboInvComp.Name = "cboInvComp"
        Me.cboInvComp.OrderBy = Nothing
        Me.cboInvComp.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvComp.ReturnValue = Nothing
        Me.cboInvComp.RowsPerPage = 0
        Me.cboInvComp.SetQuerry = Nothing
        Me.cboInvComp.Size = New System.Drawing.Size(237, 21)
        Me.cboInvComp.StarRankingField = Nothing
        Me.cboInvComp.TabIndex = 4
        Me.cboInvComp.WhereClause = Nothing
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Location = New System.Drawing.Point(441, 132)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(93, 13)
        Me.lblAggregateCode2.TabIndex = 278
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'txtAggregateCode2
        '
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode2.Location = New System.Drawing.Point(536, 129)
        Me.txtAggregateCode2.MaxLength = 100
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(205, 20)
        Me.txtAggregateCode2.TabIndex = 7
        '
        'Trx_GoodwillScheduleMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(905, 527)
        Me.Name = "Trx_GoodwillScheduleMain"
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
        Me.TabTB3.ResumeLayout(False)
        Me.TabTB3.PerformLayout()
        CType(Me.dgTB3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabInfo.ResumeLayout(False)
        Me.pnlShareInfor.ResumeLayout(False)
        Me.pnlShareInfor.PerformLayout()
        Me.TabGoodwillResult.ResumeLayout(False)
        Me.TabGoodwillResult.PerformLayout()
        Me.pnlInvAss.ResumeLayout(False)
        Me.pnlInvAss.PerformLayout()
        Me.pnlPMDispGoodwill.ResumeLayout(False)
        Me.pnlPMDispGoodwill.PerformLayout()
        Me.pnlMIArising.ResumeLayout(False)
        Me.pnlMIArising.PerformLayout()
        Me.pnlPieAcqNetAmount.ResumeLayout(False)
        Me.pnlPieAcqNetAmount.PerformLayout()
        Me.pnlGoodwillArising.ResumeLayout(False)
        Me.pnlGoodwillArising.PerformLayout()
        Me.pnlMethod.ResumeLayout(False)
        Me.pnlMethod.PerformLayout()
        Me.pnlMIMeasureFairValue.ResumeLayout(False)
        Me.pnlMIMeasureFairValue.PerformLayout()
        Me.pnlEx.ResumeLayout(False)
        Me.pnlEx.PerformLayout()
        Me.pnlGoodwill.ResumeLayout(False)
        Me.pnlGoodwill.PerformLayout()
        Me.pnlMI.ResumeLayout(False)
        Me.pnlMI.PerformLayout()
        Me.pnlCostofInv.ResumeLayout(False)
        Me.pnlCostofInv.PerformLayout()
        CType(Me.dgResult1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNote.ResumeLayout(False)
        Me.pnlNote.PerformLayout()
        Me.TabMIEx.ResumeLayout(False)
        Me.pnlMIEx.ResumeLayout(False)
        Me.pnlMIEx.PerformLayout()
        CType(Me.dgResult4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPostacquisitionreserve.ResumeLayout(False)
        Me.TabPostacquisitionreserve.PerformLayout()
        CType(Me.dgResult7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAssResultMethod.ResumeLayout(False)
        Me.pnlAssResultMethod.PerformLayout()
        Me.TabOCIItem.ResumeLayout(False)
        Me.pnlNCIPercentage.ResumeLayout(False)
        Me.pnlNCIPercentage.PerformLayout()
        Me.pnlNCIPL.ResumeLayout(False)
        Me.pnlNCIPL.PerformLayout()
        Me.pnlOCI.ResumeLayout(False)
        Me.pnlOCI.PerformLayout()
        Me.pnlOCINCIPercentage.ResumeLayout(False)
        Me.pnlOCINCIPercentage.PerformLayout()
        Me.pnlOCIAggregateCode.ResumeLayout(False)
        Me.pnlOCIAggregateCode.PerformLayout()
        Me.TabPiecemealAssResult.ResumeLayout(False)
        Me.TabPiecemealAssResult.PerformLayout()
        Me.TabNCI.ResumeLayout(False)
        Me.pnlResult5Compute.ResumeLayout(False)
        Me.pnlResult5Compute.PerformLayout()
        Me.pnlResult5MI.ResumeLayout(False)
        Me.pnlResult5MI.PerformLayout()
        CType(Me.dgResult8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
