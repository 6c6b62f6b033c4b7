Partial Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboType = New DrateTix.FMerge_LookUp()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpDate = New FMergeControl.FMerge_DatePicker()
        Me.lbldate = New System.Windows.Forms.Label()
        Me.lblPercentageSub = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.TabDetails = New FMergeControl.FMerge_TabControl(Me.components)
        Me.TabTB1 = New System.Windows.Forms.TabPage()
        Me.lblVariance = New System.Windows.Forms.Label()
        Me.numVariance = New DrateTix.FMerge_NumberBox()
        Me.numTB1TotalCredit = New DrateTix.FMerge_NumberBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.numTB1TotalDebit = New DrateTix.FMerge_NumberBox()
        Me.dgTB1 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabResult1 = New System.Windows.Forms.TabPage()
        Me.numResult1TotalCredit = New DrateTix.FMerge_NumberBox()
        Me.lblResult1Total = New System.Windows.Forms.Label()
        Me.numResult1TotalDebit = New DrateTix.FMerge_NumberBox()
        Me.dgResult1 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabResult2 = New System.Windows.Forms.TabPage()
        Me.lblTotalCurAmtAmount = New System.Windows.Forms.Label()
        Me.numResult2CurYrTotalCredit = New DrateTix.FMerge_NumberBox()
        Me.numResult2CurYrTotalDebit = New DrateTix.FMerge_NumberBox()
        Me.numResult2ShareofTaxCredit = New DrateTix.FMerge_NumberBox()
        Me.numResult2ShareofTaxDebit = New DrateTix.FMerge_NumberBox()
        Me.numResult2ShareofResultCredit = New DrateTix.FMerge_NumberBox()
        Me.numResult2ShareofResultDebit = New DrateTix.FMerge_NumberBox()
        Me.lblTotalCurYrShareOfTax = New System.Windows.Forms.Label()
        Me.lblTotalCurYrShareOfResult = New System.Windows.Forms.Label()
        Me.numResult2TotalCredit = New DrateTix.FMerge_NumberBox()
        Me.lblResult2Total = New System.Windows.Forms.Label()
        Me.numResult2TotalDebit = New DrateTix.FMerge_NumberBox()
        Me.dgResult2 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabAccountCode = New System.Windows.Forms.TabPage()
        Me.pnlRemeasurementGainLossAccount = New System.Windows.Forms.Panel()
        Me.lblShareOfResultSign = New System.Windows.Forms.Label()
        Me.lblInvestmentSubsidiarySign = New System.Windows.Forms.Label()
        Me.lblInvestmentAssociatesSign = New System.Windows.Forms.Label()
        Me.lblGainLossDisposalSign = New System.Windows.Forms.Label()
        Me.lblSignRemark = New System.Windows.Forms.Label()
        Me.lblShareOfTax = New System.Windows.Forms.Label()
        Me.cboShareOfTax = New DrateTix.FMerge_LookUp()
        Me.lblInvestmentSubsidiary = New System.Windows.Forms.Label()
        Me.cboInvestmentSubsidiary = New DrateTix.FMerge_LookUp()
        Me.lblOCIAccCode = New System.Windows.Forms.Label()
        Me.cboOCIAccCode = New DrateTix.FMerge_LookUp()
        Me.lblSelectPreSubsiOCICOA = New System.Windows.Forms.Label()
        Me.lblSelectPreSubsiOCICOALine = New System.Windows.Forms.Label()
        Me.lblShareOfResult = New System.Windows.Forms.Label()
        Me.cboShareOfResult = New DrateTix.FMerge_LookUp()
        Me.lblSelectShareResult = New System.Windows.Forms.Label()
        Me.lblSelectShareResultLine = New System.Windows.Forms.Label()
        Me.lblFairValueGainLoss = New System.Windows.Forms.Label()
        Me.cboFairValueGainLoss = New DrateTix.FMerge_LookUp()
        Me.lblInvestmentAssociates = New System.Windows.Forms.Label()
        Me.cboInvestmentAssociates = New DrateTix.FMerge_LookUp()
        Me.lblRemainSharesSelectAcc = New System.Windows.Forms.Label()
        Me.lblRemainSharesSelectAccLine = New System.Windows.Forms.Label()
        Me.lblSelectPreSubsiCOA = New System.Windows.Forms.Label()
        Me.lblSelectPreSubsiCOALine = New System.Windows.Forms.Label()
        Me.lblGainLossDisposal = New System.Windows.Forms.Label()
        Me.cboOtherIncome = New DrateTix.FMerge_LookUp()
        Me.lblImpairmentGoodwill = New System.Windows.Forms.Label()
        Me.cboAccImpairment = New DrateTix.FMerge_LookUp()
        Me.lblSelectOtherCOA = New System.Windows.Forms.Label()
        Me.lblSelectOtherCOALine = New System.Windows.Forms.Label()
        Me.TabOthAccountCode = New System.Windows.Forms.TabPage()
        Me.pnlOthRemeasurementGainLossAccount = New System.Windows.Forms.Panel()
        Me.lblOthSignRemark = New System.Windows.Forms.Label()
        Me.lblOthSelectOtherCOA = New System.Windows.Forms.Label()
        Me.lblOthInvestmentSubsidiarySign = New System.Windows.Forms.Label()
        Me.lblOthSelectOtherCOALine = New System.Windows.Forms.Label()
        Me.lblOthInvestmentAssociatesSign = New System.Windows.Forms.Label()
        Me.cboOthOtherIncome = New DrateTix.FMerge_LookUp()
        Me.lblOthInvestmentSubsidiary = New System.Windows.Forms.Label()
        Me.lblOthGainLossDisposalSign = New System.Windows.Forms.Label()
        Me.cboOthInvestmentSubsidiary = New DrateTix.FMerge_LookUp()
        Me.lblOthGainLossDisposal = New System.Windows.Forms.Label()
        Me.lblOthInvestmentAssociates = New System.Windows.Forms.Label()
        Me.lblOthRemainSharesSelectAcc = New System.Windows.Forms.Label()
        Me.cboOthInvestmentAssociates = New DrateTix.FMerge_LookUp()
        Me.lblOthRemainSharesSelectAccLine = New System.Windows.Forms.Label()
        Me.TabPreSubsi = New System.Windows.Forms.TabPage()
        Me.chkRecognisedCompLvl = New System.Windows.Forms.CheckBox()
        Me.numAdjRemeasurementBeforeOCIGrp = New DrateTix.FMerge_NumberBox()
        Me.lblAdjRemeasurementBeforeOCIGrp = New System.Windows.Forms.Label()
        Me.numRecognisedCompLvl = New DrateTix.FMerge_NumberBox()
        Me.lblRecognisedCompLvl = New System.Windows.Forms.Label()
        Me.numRemainFVReserveCompLvl = New DrateTix.FMerge_NumberBox()
        Me.lblRemainFVReserveCompLvl = New System.Windows.Forms.Label()
        Me.btnRemainPostAcqReserveCurYr = New System.Windows.Forms.Button()
        Me.numRemainPostAcqReserveCurYr = New DrateTix.FMerge_NumberBox()
        Me.lblRemainPostAcqReserveCurYr = New System.Windows.Forms.Label()
        Me.numRemainTotalRemeasurementOCI = New DrateTix.FMerge_NumberBox()
        Me.lblRemainTotalRemeasurementOCI = New System.Windows.Forms.Label()
        Me.btnRemainImpairmentGoodwill = New System.Windows.Forms.Button()
        Me.numRemainFVTPLCompCurYear = New DrateTix.FMerge_NumberBox()
        Me.lblRemainFVTPLCompCurYear = New System.Windows.Forms.Label()
        Me.numRemainFVTPLCompBF = New DrateTix.FMerge_NumberBox()
        Me.lblRemainFVTPLCompBF = New System.Windows.Forms.Label()
        Me.btnRemainPostAcqReserve = New System.Windows.Forms.Button()
        Me.btnFairValueRemain = New System.Windows.Forms.Button()
        Me.numRemainTotalRemeasurementCompany = New DrateTix.FMerge_NumberBox()
        Me.numRemainFVTPL = New DrateTix.FMerge_NumberBox()
        Me.numRemainImpairmentGoodwill = New DrateTix.FMerge_NumberBox()
        Me.numRemainPostAcqReserve = New DrateTix.FMerge_NumberBox()
        Me.numRemainCOI = New DrateTix.FMerge_NumberBox()
        Me.numFairValueRemain = New DrateTix.FMerge_NumberBox()
        Me.lblRemainTotalRemeasurementCompany = New System.Windows.Forms.Label()
        Me.lblRemainFVTPL = New System.Windows.Forms.Label()
        Me.lblRemainImpairmentGoodwill = New System.Windows.Forms.Label()
        Me.lblRemainPostAcqReserve = New System.Windows.Forms.Label()
        Me.lblRemainCOI = New System.Windows.Forms.Label()
        Me.lblFairValueRemain = New System.Windows.Forms.Label()
        Me.TabOthPreSubsi = New System.Windows.Forms.TabPage()
        Me.chkOthRecognisedCompLvl = New System.Windows.Forms.CheckBox()
        Me.numOthAdjRemeasurementBeforeOCIGrp = New DrateTix.FMerge_NumberBox()
        Me.lblOthAdjRemeasurementBeforeOCIGrp = New System.Windows.Forms.Label()
        Me.numOthRecognisedCompLvl = New DrateTix.FMerge_NumberBox()
        Me.lblOthRecognisedCompLvl = New System.Windows.Forms.Label()
        Me.numOthRemainFVReserveCompLvl = New DrateTix.FMerge_NumberBox()
        Me.lblOthRemainFVReserveCompLvl = New System.Windows.Forms.Label()
        Me.numOthRemainTotalRemeasurementOCI = New DrateTix.FMerge_NumberBox()
        Me.lblOthRemainTotalRemeasurementOCI = New System.Windows.Forms.Label()
        Me.numOthRemainFVTPLCompCurYear = New DrateTix.FMerge_NumberBox()
        Me.lblOthRemainFVTPLCompCurYear = New System.Windows.Forms.Label()
        Me.numOthRemainFVTPLCompBF = New DrateTix.FMerge_NumberBox()
        Me.lblOthRemainFVTPLCompBF = New System.Windows.Forms.Label()
        Me.btnOthFairValueRemain = New System.Windows.Forms.Button()
        Me.numOthRemainTotalRemeasurementCompany = New DrateTix.FMerge_NumberBox()
        Me.numOthRemainCOI = New DrateTix.FMerge_NumberBox()
        Me.numOthFairValueRemain = New DrateTix.FMerge_NumberBox()
        Me.lblOthRemainTotalRemeasurementCompany = New System.Windows.Forms.Label()
        Me.lblOthRemainCOI = New System.Windows.Forms.Label()
        Me.lblOthFairValueRemain = New System.Windows.Forms.Label()
        Me.TabOCIItem = New System.Windows.Forms.TabPage()
        Me.pnlNCIPL = New System.Windows.Forms.Panel()
        Me.cboMI_PL = New DrateTix.FMerge_LookUp()
        Me.lblMIPL = New System.Windows.Forms.Label()
        Me.pnlNCIPercentage = New System.Windows.Forms.Panel()
        Me.numOCIPercentage = New DrateTix.FMerge_NumberBox()
        Me.lblPercentageOCI = New System.Windows.Forms.Label()
        Me.pnlOCI = New System.Windows.Forms.Panel()
        Me.pnlOCINCIPercentage = New System.Windows.Forms.Panel()
        Me.lblNCI = New System.Windows.Forms.Label()
        Me.numOCINCITotal = New DrateTix.FMerge_NumberBox()
        Me.numWriteOffNCI = New DrateTix.FMerge_NumberBox()
        Me.numReserveNCI = New DrateTix.FMerge_NumberBox()
        Me.numOtherGoodwillNCI = New DrateTix.FMerge_NumberBox()
        Me.numOCITaxTotal = New DrateTix.FMerge_NumberBox()
        Me.numOCIAmountTotal = New DrateTix.FMerge_NumberBox()
        Me.chkOCINCIManualInput = New System.Windows.Forms.CheckBox()
        Me.lblTax = New System.Windows.Forms.Label()
        Me.numOtherGoodwillTax = New DrateTix.FMerge_NumberBox()
        Me.numReserveTax = New DrateTix.FMerge_NumberBox()
        Me.numWriteOffTax = New DrateTix.FMerge_NumberBox()
        Me.lblGainLossNCIPortion = New System.Windows.Forms.Label()
        Me.lblOCISubCat = New System.Windows.Forms.Label()
        Me.cboOtherGoodwillOCISub = New DrateTix.FMerge_LookUp()
        Me.cboReserveOCISub = New DrateTix.FMerge_LookUp()
        Me.cboWriteOffOCISub = New DrateTix.FMerge_LookUp()
        Me.cboOtherGoodwill = New DrateTix.FMerge_LookUp()
        Me.numOtherGoodwill = New DrateTix.FMerge_NumberBox()
        Me.numReserve = New DrateTix.FMerge_NumberBox()
        Me.numWriteOff = New DrateTix.FMerge_NumberBox()
        Me.cboReserve = New DrateTix.FMerge_LookUp()
        Me.lblAccountCode = New System.Windows.Forms.Label()
        Me.cboWriteOff = New DrateTix.FMerge_LookUp()
        Me.pnlOCIAggregateCode = New System.Windows.Forms.Panel()
        Me.lblOCIAggregateCode = New System.Windows.Forms.Label()
        Me.txtOCIAggregateCode = New DrateTix.FMerge_TextBox()
        Me.TabGainResult = New System.Windows.Forms.TabPage()
        Me.lblResultFVReserveCompLvl = New System.Windows.Forms.Label()
        Me.numResultFVReserveCompLvl = New DrateTix.FMerge_TextBox()
        Me.dgResult3 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.numResultCOI = New DrateTix.FMerge_TextBox()
        Me.lblResultRemeasurementShareHeldPriorSubsi = New System.Windows.Forms.Label()
        Me.lblResultImpairmentGoodwill = New System.Windows.Forms.Label()
        Me.lblResultFVTPL = New System.Windows.Forms.Label()
        Me.numResultRemeasurementShareHeldPriorSubsi = New DrateTix.FMerge_TextBox()
        Me.numResultOtherCI = New DrateTix.FMerge_TextBox()
        Me.numResultFVTPL = New DrateTix.FMerge_TextBox()
        Me.numResultImpairmentGoodwill = New DrateTix.FMerge_TextBox()
        Me.numResultPostAcqReserveCurYr = New DrateTix.FMerge_TextBox()
        Me.numResultPostAcqReserve = New DrateTix.FMerge_TextBox()
        Me.numResultTotalRemeasurementCompany = New DrateTix.FMerge_TextBox()
        Me.numResultFVTPLCompCurYear = New DrateTix.FMerge_TextBox()
        Me.numResultFVTPLCompBF = New DrateTix.FMerge_TextBox()
        Me.numFairValueResult = New DrateTix.FMerge_TextBox()
        Me.lblResultFVTPLCompCurYear = New System.Windows.Forms.Label()
        Me.lblResultTotalRemeasurementCompany = New System.Windows.Forms.Label()
        Me.lblResultPostAcqReserve = New System.Windows.Forms.Label()
        Me.lblResultPostAcqReserveCurYr = New System.Windows.Forms.Label()
        Me.lblResultOtherCI = New System.Windows.Forms.Label()
        Me.lblResultFVTPLCompBF = New System.Windows.Forms.Label()
        Me.lblResultCOI = New System.Windows.Forms.Label()
        Me.lblFairValueResult = New System.Windows.Forms.Label()
        Me.TabOthGainResult = New System.Windows.Forms.TabPage()
        Me.dgResult4 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblOthResultFVReserveCompLvl = New System.Windows.Forms.Label()
        Me.numOthResultFVReserveCompLvl = New DrateTix.FMerge_TextBox()
        Me.numOthResultCOI = New DrateTix.FMerge_TextBox()
        Me.lblOthResultRemeasurementShareHeldPriorSubsi = New System.Windows.Forms.Label()
        Me.numOthResultRemeasurementShareHeldPriorSubsi = New DrateTix.FMerge_TextBox()
        Me.numOthResultOtherCI = New DrateTix.FMerge_TextBox()
        Me.numOthResultTotalRemeasurementCompany = New DrateTix.FMerge_TextBox()
        Me.numOthResultFVTPLCompCurYear = New DrateTix.FMerge_TextBox()
        Me.numOthResultFVTPLCompBF = New DrateTix.FMerge_TextBox()
        Me.numOthFairValueResult = New DrateTix.FMerge_TextBox()
        Me.lblOthResultFVTPLCompCurYear = New System.Windows.Forms.Label()
        Me.lblOthResultTotalRemeasurementCompany = New System.Windows.Forms.Label()
        Me.lblOthResultOtherCI = New System.Windows.Forms.Label()
        Me.lblOthResultFVTPLCompBF = New System.Windows.Forms.Label()
        Me.lblOthResultCOI = New System.Windows.Forms.Label()
        Me.lblOthFairValueResult = New System.Windows.Forms.Label()
        Me.txtRemarks = New DrateTix.FMerge_TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboPerentageShareHolding = New DrateTix.FMerge_LookUp()
        Me.ImgbtnGenerate = New VbPowerPack.ImageButton()
        Me.lblAggregateCode2 = New System.Windows.Forms.Label()
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox()
        Me.cboInvComp = New DrateTix.FMerge_LookUp()
        Me.lblPercentageInv = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.TabDetails.SuspendLayout()
        Me.TabTB1.SuspendLayout()
        CType(Me.dgTB1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabResult1.SuspendLayout()
        CType(Me.dgResult1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabResult2.SuspendLayout()
        CType(Me.dgResult2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabAccountCode.SuspendLayout()
        Me.pnlRemeasurementGainLossAccount.SuspendLayout()
        Me.TabOthAccountCode.SuspendLayout()
        Me.pnlOthRemeasurementGainLossAccount.SuspendLayout()
        Me.TabPreSubsi.SuspendLayout()
        Me.TabOthPreSubsi.SuspendLayout()
        Me.TabOCIItem.SuspendLayout()
        Me.pnlNCIPL.SuspendLayout()
        Me.pnlNCIPercentage.SuspendLayout()
        Me.pnlOCI.SuspendLayout()
        Me.pnlOCINCIPercentage.SuspendLayout()
        Me.pnlOCIAggregateCode.SuspendLayout()
        Me.TabGainResult.SuspendLayout()
        CType(Me.dgResult3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabOthGainResult.SuspendLayout()
        CType(Me.dgResult4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(905, 547)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(897, 521)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(897, 521)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboInvComp)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageInv)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregateCode2)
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
        Me.bpnlTabPage.Size = New System.Drawing.Size(891, 515)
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
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageInv, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvComp, 0)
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
        Me.bpnlBsForm.Size = New System.Drawing.Size(905, 547)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Schedule"
        Me.dgvSummary.AddFormName = "Schedule"
        Me.dgvSummary.DGVTitle = "Supporting Schedule"
        Me.dgvSummary.Size = New System.Drawing.Size(891, 515)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label2.Location = New System.Drawing.Point(13, 30)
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
        Me.Label4.Location = New System.Drawing.Point(118, 27)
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
        Me.cboType.Location = New System.Drawing.Point(177, 75)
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
        Me.cboType.TabIndex = 4
        Me.cboType.WhereClause = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Transaction Type"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(529, 48)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(189, 21)
        Me.dtpDate.TabIndex = 10
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(434, 51)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 9
        Me.lbldate.Text = "Transaction Date"
        '
        'lblPercentageSub
        '
        Me.lblPercentageSub.AutoSize = True
        Me.lblPercentageSub.Location = New System.Drawing.Point(15, 105)
        Me.lblPercentageSub.Name = "lblPercentageSub"
        Me.lblPercentageSub.Size = New System.Drawing.Size(97, 13)
        Me.lblPercentageSub.TabIndex = 5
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
        Me.cboEntity.Location = New System.Drawing.Point(177, 48)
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
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(15, 51)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity"
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.TabTB1)
        Me.TabDetails.Controls.Add(Me.TabResult1)
        Me.TabDetails.Controls.Add(Me.TabResult2)
        Me.TabDetails.Controls.Add(Me.TabAccountCode)
        Me.TabDetails.Controls.Add(Me.TabOthAccountCode)
        Me.TabDetails.Controls.Add(Me.TabPreSubsi)
        Me.TabDetails.Controls.Add(Me.TabOthPreSubsi)
        Me.TabDetails.Controls.Add(Me.TabOCIItem)
        Me.TabDetails.Controls.Add(Me.TabGainResult)
        Me.TabDetails.Controls.Add(Me.TabOthGainResult)
        Me.TabDetails.Location = New System.Drawing.Point(5, 153)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.SelectedIndex = 0
        Me.TabDetails.Size = New System.Drawing.Size(872, 359)
        Me.TabDetails.TabIndex = 8
        Me.TabDetails.TabStop = False
        Me.TabDetails.ToolBar = Nothing
        '
        'TabTB1
        '
        Me.TabTB1.Controls.Add(Me.lblVariance)
        Me.TabTB1.Controls.Add(Me.numVariance)
        Me.TabTB1.Controls.Add(Me.numTB1TotalCredit)
        Me.TabTB1.Controls.Add(Me.Label14)
        Me.TabTB1.Controls.Add(Me.numTB1TotalDebit)
        Me.TabTB1.Controls.Add(Me.dgTB1)
        Me.TabTB1.Location = New System.Drawing.Point(4, 22)
        Me.TabTB1.Name = "TabTB1"
        Me.TabTB1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTB1.Size = New System.Drawing.Size(864, 333)
        Me.TabTB1.TabIndex = 0
        Me.TabTB1.Tag = "0"
        Me.TabTB1.Text = "TB1"
        Me.TabTB1.UseVisualStyleBackColor = True
        '
        'lblVariance
        '
        Me.lblVariance.AutoSize = True
        Me.lblVariance.Location = New System.Drawing.Point(528, 311)
        Me.lblVariance.Name = "lblVariance"
        Me.lblVariance.Size = New System.Drawing.Size(49, 13)
        Me.lblVariance.TabIndex = 11
        Me.lblVariance.Text = "Variance"
        '
        'numVariance
        '
        Me.numVariance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numVariance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numVariance.DecimalPoint = 7
        Me.numVariance.Enabled = False
        Me.numVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numVariance.Location = New System.Drawing.Point(722, 306)
        Me.numVariance.Name = "numVariance"
        Me.numVariance.Size = New System.Drawing.Size(132, 21)
        Me.numVariance.TabIndex = 12
        Me.numVariance.Text = "0"
        Me.numVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numTB1TotalCredit
        '
        Me.numTB1TotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numTB1TotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTB1TotalCredit.DecimalPoint = 7
        Me.numTB1TotalCredit.Enabled = False
        Me.numTB1TotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTB1TotalCredit.Location = New System.Drawing.Point(722, 279)
        Me.numTB1TotalCredit.Name = "numTB1TotalCredit"
        Me.numTB1TotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.numTB1TotalCredit.TabIndex = 10
        Me.numTB1TotalCredit.Text = "0"
        Me.numTB1TotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(525, 284)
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
        Me.numTB1TotalDebit.Location = New System.Drawing.Point(581, 279)
        Me.numTB1TotalDebit.Name = "numTB1TotalDebit"
        Me.numTB1TotalDebit.Size = New System.Drawing.Size(135, 21)
        Me.numTB1TotalDebit.TabIndex = 9
        Me.numTB1TotalDebit.Text = "0"
        Me.numTB1TotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgTB1
        '
        Me.dgTB1.AllowUserToDeleteRows = False
        Me.dgTB1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgTB1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgTB1.DataGridContextMenu = True
        Me.dgTB1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgTB1.Location = New System.Drawing.Point(6, 4)
        Me.dgTB1.Name = "dgTB1"
        Me.dgTB1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgTB1.Size = New System.Drawing.Size(851, 270)
        Me.dgTB1.TabIndex = 7
        '
        'TabResult1
        '
        Me.TabResult1.Controls.Add(Me.numResult1TotalCredit)
        Me.TabResult1.Controls.Add(Me.lblResult1Total)
        Me.TabResult1.Controls.Add(Me.numResult1TotalDebit)
        Me.TabResult1.Controls.Add(Me.dgResult1)
        Me.TabResult1.Location = New System.Drawing.Point(4, 22)
        Me.TabResult1.Name = "TabResult1"
        Me.TabResult1.Size = New System.Drawing.Size(864, 333)
        Me.TabResult1.TabIndex = 10
        Me.TabResult1.Tag = "1"
        Me.TabResult1.Text = "Result1"
        Me.TabResult1.UseVisualStyleBackColor = True
        '
        'numResult1TotalCredit
        '
        Me.numResult1TotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult1TotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult1TotalCredit.DecimalPoint = 7
        Me.numResult1TotalCredit.Enabled = False
        Me.numResult1TotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult1TotalCredit.Location = New System.Drawing.Point(722, 305)
        Me.numResult1TotalCredit.Name = "numResult1TotalCredit"
        Me.numResult1TotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.numResult1TotalCredit.TabIndex = 4
        Me.numResult1TotalCredit.Text = "0"
        Me.numResult1TotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResult1Total
        '
        Me.lblResult1Total.AutoSize = True
        Me.lblResult1Total.Location = New System.Drawing.Point(525, 310)
        Me.lblResult1Total.Name = "lblResult1Total"
        Me.lblResult1Total.Size = New System.Drawing.Size(31, 13)
        Me.lblResult1Total.TabIndex = 2
        Me.lblResult1Total.Text = "Total"
        '
        'numResult1TotalDebit
        '
        Me.numResult1TotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult1TotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult1TotalDebit.DecimalPoint = 7
        Me.numResult1TotalDebit.Enabled = False
        Me.numResult1TotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult1TotalDebit.Location = New System.Drawing.Point(581, 305)
        Me.numResult1TotalDebit.Name = "numResult1TotalDebit"
        Me.numResult1TotalDebit.Size = New System.Drawing.Size(135, 21)
        Me.numResult1TotalDebit.TabIndex = 3
        Me.numResult1TotalDebit.Text = "0"
        Me.numResult1TotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgResult1
        '
        Me.dgResult1.AllowUserToDeleteRows = False
        Me.dgResult1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult1.DataGridContextMenu = True
        Me.dgResult1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgResult1.Location = New System.Drawing.Point(6, 4)
        Me.dgResult1.Name = "dgResult1"
        Me.dgResult1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult1.Size = New System.Drawing.Size(851, 295)
        Me.dgResult1.TabIndex = 1
        '
        'TabResult2
        '
        Me.TabResult2.Controls.Add(Me.lblTotalCurAmtAmount)
        Me.TabResult2.Controls.Add(Me.numResult2CurYrTotalCredit)
        Me.TabResult2.Controls.Add(Me.numResult2CurYrTotalDebit)
        Me.TabResult2.Controls.Add(Me.numResult2ShareofTaxCredit)
        Me.TabResult2.Controls.Add(Me.numResult2ShareofTaxDebit)
        Me.TabResult2.Controls.Add(Me.numResult2ShareofResultCredit)
        Me.TabResult2.Controls.Add(Me.numResult2ShareofResultDebit)
        Me.TabResult2.Controls.Add(Me.lblTotalCurYrShareOfTax)
        Me.TabResult2.Controls.Add(Me.lblTotalCurYrShareOfResult)
        Me.TabResult2.Controls.Add(Me.numResult2TotalCredit)
        Me.TabResult2.Controls.Add(Me.lblResult2Total)
        Me.TabResult2.Controls.Add(Me.numResult2TotalDebit)
        Me.TabResult2.Controls.Add(Me.dgResult2)
        Me.TabResult2.Location = New System.Drawing.Point(4, 22)
        Me.TabResult2.Name = "TabResult2"
        Me.TabResult2.Size = New System.Drawing.Size(864, 333)
        Me.TabResult2.TabIndex = 11
        Me.TabResult2.Tag = "2"
        Me.TabResult2.Text = "Result2"
        Me.TabResult2.UseVisualStyleBackColor = True
        '
        'lblTotalCurAmtAmount
        '
        Me.lblTotalCurAmtAmount.AutoSize = True
        Me.lblTotalCurAmtAmount.Location = New System.Drawing.Point(296, 308)
        Me.lblTotalCurAmtAmount.Name = "lblTotalCurAmtAmount"
        Me.lblTotalCurAmtAmount.Size = New System.Drawing.Size(128, 13)
        Me.lblTotalCurAmtAmount.TabIndex = 11
        Me.lblTotalCurAmtAmount.Text = "Total current year amount"
        '
        'numResult2CurYrTotalCredit
        '
        Me.numResult2CurYrTotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult2CurYrTotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult2CurYrTotalCredit.DecimalPoint = 7
        Me.numResult2CurYrTotalCredit.Enabled = False
        Me.numResult2CurYrTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult2CurYrTotalCredit.Location = New System.Drawing.Point(722, 304)
        Me.numResult2CurYrTotalCredit.Name = "numResult2CurYrTotalCredit"
        Me.numResult2CurYrTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.numResult2CurYrTotalCredit.TabIndex = 13
        Me.numResult2CurYrTotalCredit.Text = "0"
        Me.numResult2CurYrTotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResult2CurYrTotalDebit
        '
        Me.numResult2CurYrTotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult2CurYrTotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult2CurYrTotalDebit.DecimalPoint = 7
        Me.numResult2CurYrTotalDebit.Enabled = False
        Me.numResult2CurYrTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult2CurYrTotalDebit.Location = New System.Drawing.Point(581, 304)
        Me.numResult2CurYrTotalDebit.Name = "numResult2CurYrTotalDebit"
        Me.numResult2CurYrTotalDebit.Size = New System.Drawing.Size(135, 21)
        Me.numResult2CurYrTotalDebit.TabIndex = 12
        Me.numResult2CurYrTotalDebit.Text = "0"
        Me.numResult2CurYrTotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResult2ShareofTaxCredit
        '
        Me.numResult2ShareofTaxCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult2ShareofTaxCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult2ShareofTaxCredit.DecimalPoint = 7
        Me.numResult2ShareofTaxCredit.Enabled = False
        Me.numResult2ShareofTaxCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult2ShareofTaxCredit.Location = New System.Drawing.Point(722, 277)
        Me.numResult2ShareofTaxCredit.Name = "numResult2ShareofTaxCredit"
        Me.numResult2ShareofTaxCredit.Size = New System.Drawing.Size(132, 21)
        Me.numResult2ShareofTaxCredit.TabIndex = 10
        Me.numResult2ShareofTaxCredit.Text = "0"
        Me.numResult2ShareofTaxCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResult2ShareofTaxDebit
        '
        Me.numResult2ShareofTaxDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult2ShareofTaxDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult2ShareofTaxDebit.DecimalPoint = 7
        Me.numResult2ShareofTaxDebit.Enabled = False
        Me.numResult2ShareofTaxDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult2ShareofTaxDebit.Location = New System.Drawing.Point(581, 277)
        Me.numResult2ShareofTaxDebit.Name = "numResult2ShareofTaxDebit"
        Me.numResult2ShareofTaxDebit.Size = New System.Drawing.Size(135, 21)
        Me.numResult2ShareofTaxDebit.TabIndex = 9
        Me.numResult2ShareofTaxDebit.Text = "0"
        Me.numResult2ShareofTaxDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResult2ShareofResultCredit
        '
        Me.numResult2ShareofResultCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult2ShareofResultCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult2ShareofResultCredit.DecimalPoint = 7
        Me.numResult2ShareofResultCredit.Enabled = False
        Me.numResult2ShareofResultCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult2ShareofResultCredit.Location = New System.Drawing.Point(722, 250)
        Me.numResult2ShareofResultCredit.Name = "numResult2ShareofResultCredit"
        Me.numResult2ShareofResultCredit.Size = New System.Drawing.Size(132, 21)
        Me.numResult2ShareofResultCredit.TabIndex = 7
        Me.numResult2ShareofResultCredit.Text = "0"
        Me.numResult2ShareofResultCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResult2ShareofResultDebit
        '
        Me.numResult2ShareofResultDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult2ShareofResultDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult2ShareofResultDebit.DecimalPoint = 7
        Me.numResult2ShareofResultDebit.Enabled = False
        Me.numResult2ShareofResultDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult2ShareofResultDebit.Location = New System.Drawing.Point(581, 250)
        Me.numResult2ShareofResultDebit.Name = "numResult2ShareofResultDebit"
        Me.numResult2ShareofResultDebit.Size = New System.Drawing.Size(135, 21)
        Me.numResult2ShareofResultDebit.TabIndex = 6
        Me.numResult2ShareofResultDebit.Text = "0"
        Me.numResult2ShareofResultDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalCurYrShareOfTax
        '
        Me.lblTotalCurYrShareOfTax.AutoSize = True
        Me.lblTotalCurYrShareOfTax.Location = New System.Drawing.Point(296, 280)
        Me.lblTotalCurYrShareOfTax.Name = "lblTotalCurYrShareOfTax"
        Me.lblTotalCurYrShareOfTax.Size = New System.Drawing.Size(279, 13)
        Me.lblTotalCurYrShareOfTax.TabIndex = 8
        Me.lblTotalCurYrShareOfTax.Text = "Total of current year share of results/fair value gain/loss 2"
        '
        'lblTotalCurYrShareOfResult
        '
        Me.lblTotalCurYrShareOfResult.AutoSize = True
        Me.lblTotalCurYrShareOfResult.Location = New System.Drawing.Point(296, 255)
        Me.lblTotalCurYrShareOfResult.Name = "lblTotalCurYrShareOfResult"
        Me.lblTotalCurYrShareOfResult.Size = New System.Drawing.Size(279, 13)
        Me.lblTotalCurYrShareOfResult.TabIndex = 5
        Me.lblTotalCurYrShareOfResult.Text = "Total of current year share of results/fair value gain/loss 1"
        '
        'numResult2TotalCredit
        '
        Me.numResult2TotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult2TotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult2TotalCredit.DecimalPoint = 7
        Me.numResult2TotalCredit.Enabled = False
        Me.numResult2TotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult2TotalCredit.Location = New System.Drawing.Point(722, 223)
        Me.numResult2TotalCredit.Name = "numResult2TotalCredit"
        Me.numResult2TotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.numResult2TotalCredit.TabIndex = 4
        Me.numResult2TotalCredit.Text = "0"
        Me.numResult2TotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResult2Total
        '
        Me.lblResult2Total.AutoSize = True
        Me.lblResult2Total.Location = New System.Drawing.Point(296, 227)
        Me.lblResult2Total.Name = "lblResult2Total"
        Me.lblResult2Total.Size = New System.Drawing.Size(31, 13)
        Me.lblResult2Total.TabIndex = 2
        Me.lblResult2Total.Text = "Total"
        '
        'numResult2TotalDebit
        '
        Me.numResult2TotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numResult2TotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numResult2TotalDebit.DecimalPoint = 7
        Me.numResult2TotalDebit.Enabled = False
        Me.numResult2TotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResult2TotalDebit.Location = New System.Drawing.Point(581, 223)
        Me.numResult2TotalDebit.Name = "numResult2TotalDebit"
        Me.numResult2TotalDebit.Size = New System.Drawing.Size(135, 21)
        Me.numResult2TotalDebit.TabIndex = 3
        Me.numResult2TotalDebit.Text = "0"
        Me.numResult2TotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgResult2
        '
        Me.dgResult2.AllowUserToDeleteRows = False
        Me.dgResult2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult2.DataGridContextMenu = True
        Me.dgResult2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgResult2.Location = New System.Drawing.Point(6, 4)
        Me.dgResult2.Name = "dgResult2"
        Me.dgResult2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult2.Size = New System.Drawing.Size(851, 213)
        Me.dgResult2.TabIndex = 1
        '
        'TabAccountCode
        '
        Me.TabAccountCode.Controls.Add(Me.pnlRemeasurementGainLossAccount)
        Me.TabAccountCode.Location = New System.Drawing.Point(4, 22)
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub
End Class
