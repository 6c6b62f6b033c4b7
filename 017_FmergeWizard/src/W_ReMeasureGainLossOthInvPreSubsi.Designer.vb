Partial Class W_ReMeasureGainLossOthInvPreSubsi
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_ReMeasureGainLossOthInvPreSubsi))
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardSubsi = New DrateTix.UI.Wizard.WizardPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.txtOCIEntry = New DrateTix.FMerge_TextBox
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.txtJournal = New DrateTix.FMerge_TextBox
        Me.lbldate = New System.Windows.Forms.Label
        Me.lblSelectionHeader = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.lblOCI = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblAggregateTitle = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblJournal = New System.Windows.Forms.Label
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblAggregateTitleLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label147 = New System.Windows.Forms.Label
        Me.Label167 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.lblIntroText = New System.Windows.Forms.Label
        Me.lblIntroMain = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label145 = New System.Windows.Forms.Label
        Me.Label166 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.WizardInvestment = New DrateTix.UI.Wizard.WizardPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblTotalShareDisposeInfo = New System.Windows.Forms.Label
        Me.numCost = New DrateTix.FMerge_NumberBox
        Me.chkCostCheck = New System.Windows.Forms.CheckBox
        Me.numSharePurchase = New DrateTix.FMerge_NumberBox
        Me.numInvestmentCost = New DrateTix.FMerge_NumberBox
        Me.dgInvestment = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label33 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label168 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.WizardShareIssue = New DrateTix.UI.Wizard.WizardPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.chkShareCheck = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.numShareholding = New DrateTix.FMerge_NumberBox
        Me.dgShareholding = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label21 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label169 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.WizardCOA = New DrateTix.UI.Wizard.WizardPage
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.rbtnManual = New System.Windows.Forms.RadioButton
        Me.rbtnAuto = New System.Windows.Forms.RadioButton
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.lblOthInvestmentSubsidiarySign = New System.Windows.Forms.Label
        Me.lblOthInvestmentAssociatesSign = New System.Windows.Forms.Label
        Me.lblOthGainLossDisposalSign = New System.Windows.Forms.Label
        Me.lblOthSignRemark = New System.Windows.Forms.Label
        Me.lblOthInvestmentSubsidiary = New System.Windows.Forms.Label
        Me.cboOthInvestmentSubsidiary = New DrateTix.FMerge_LookUp
        Me.lblOthInvestmentAssociates = New System.Windows.Forms.Label
        Me.cboOthInvestmentAssociates = New DrateTix.FMerge_LookUp
        Me.lblOthRemainSharesSelectAcc = New System.Windows.Forms.Label
        Me.lblOthRemainSharesSelectAccLine = New System.Windows.Forms.Label
        Me.lblOthGainLossDisposal = New System.Windows.Forms.Label
        Me.cboOthOtherIncome = New DrateTix.FMerge_LookUp
        Me.lblOthSelectOtherCOA = New System.Windows.Forms.Label
        Me.lblOthSelectOtherCOALine = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label152 = New System.Windows.Forms.Label
        Me.Label175 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.WizardRemainShares = New DrateTix.UI.Wizard.WizardPage
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.chkOthRecognisedCompLvl = New System.Windows.Forms.CheckBox
        Me.numOthAdjRemeasurementBeforeOCIGrp = New DrateTix.FMerge_NumberBox
        Me.lblOthAdjRemeasurementBeforeOCIGrp = New System.Windows.Forms.Label
        Me.numOthRecognisedCompLvl = New DrateTix.FMerge_NumberBox
        Me.lblOthRecognisedCompLvl = New System.Windows.Forms.Label
        Me.numOthRemainFVReserveCompLvl = New DrateTix.FMerge_NumberBox
        Me.lblOthRemainFVReserveCompLvl = New System.Windows.Forms.Label
        Me.numOthRemainTotalRemeasurementOCI = New DrateTix.FMerge_NumberBox
        Me.lblOthRemainTotalRemeasurementOCI = New System.Windows.Forms.Label
        Me.numOthRemainFVTPLCompCurYear = New DrateTix.FMerge_NumberBox
        Me.lblOthRemainFVTPLCompCurYear = New System.Windows.Forms.Label
        Me.numOthRemainFVTPLCompBF = New DrateTix.FMerge_NumberBox
        Me.lblOthRemainFVTPLCompBF = New System.Windows.Forms.Label
        Me.btnOthFairValueRemain = New System.Windows.Forms.Button
        Me.numOthRemainTotalRemeasurementCompany = New DrateTix.FMerge_NumberBox
        Me.numOthRemainCOI = New DrateTix.FMerge_NumberBox
        Me.numOthFairValueRemain = New DrateTix.FMerge_NumberBox
        Me.lblOthRemainTotalRemeasurementCompany = New System.Windows.Forms.Label
        Me.lblOthRemainCOI = New System.Windows.Forms.Label
        Me.lblOthFairValueRemain = New System.Windows.Forms.Label
        Me.lblOthRemainSharesText = New System.Windows.Forms.Label
        Me.lblRemainSharesHeader = New System.Windows.Forms.Label
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.BlendPanel11 = New VbPowerPack.BlendPanel
        Me.Label154 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label134 = New System.Windows.Forms.Label
        Me.Label143 = New System.Windows.Forms.Label
        Me.Label144 = New System.Windows.Forms.Label
        Me.WizardOCI = New DrateTix.UI.Wizard.WizardPage
        Me.Panel23 = New System.Windows.Forms.Panel
        Me.numOCITaxTotal = New DrateTix.FMerge_NumberBox
        Me.numOCIAmountTotal = New DrateTix.FMerge_NumberBox
        Me.btnOtherGoodwill = New VbPowerPack.ImageButton
        Me.btnReserve = New VbPowerPack.ImageButton
        Me.btnWriteOff = New VbPowerPack.ImageButton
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
        Me.cboGoodwill = New DrateTix.FMerge_LookUp
        Me.lblSelectOCICode = New System.Windows.Forms.Label
        Me.lblSelectOCICodeLine = New System.Windows.Forms.Label
        Me.lblOCITitle = New System.Windows.Forms.Label
        Me.Panel22 = New System.Windows.Forms.Panel
        Me.BlendPanel12 = New VbPowerPack.BlendPanel
        Me.Label155 = New System.Windows.Forms.Label
        Me.Label176 = New System.Windows.Forms.Label
        Me.Label117 = New System.Windows.Forms.Label
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.Label127 = New System.Windows.Forms.Label
        Me.Label153 = New System.Windows.Forms.Label
        Me.Label163 = New System.Windows.Forms.Label
        Me.Label164 = New System.Windows.Forms.Label
        Me.WizardProgress = New DrateTix.UI.Wizard.WizardPage
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.lblOthResultFVReserveCompLvl = New System.Windows.Forms.Label
        Me.numOthResultFVReserveCompLvl = New DrateTix.FMerge_TextBox
        Me.numOthResultCOI = New DrateTix.FMerge_TextBox
        Me.lblOthResultRemeasurementShareHeldPriorSubsi = New System.Windows.Forms.Label
        Me.numOthResultRemeasurementShareHeldPriorSubsi = New DrateTix.FMerge_TextBox
        Me.numOthResultOtherCI = New DrateTix.FMerge_TextBox
        Me.numOthResultTotalRemeasurementCompany = New DrateTix.FMerge_TextBox
        Me.numOthResultFVTPLCompCurYear = New DrateTix.FMerge_TextBox
        Me.numOthResultFVTPLCompBF = New DrateTix.FMerge_TextBox
        Me.numOthFairValueResult = New DrateTix.FMerge_TextBox
        Me.lblOthResultFVTPLCompCurYear = New System.Windows.Forms.Label
        Me.lblOthResultTotalRemeasurementCompany = New System.Windows.Forms.Label
        Me.lblOthResultOtherCI = New System.Windows.Forms.Label
        Me.lblOthResultFVTPLCompBF = New System.Windows.Forms.Label
        Me.lblOthResultCOI = New System.Windows.Forms.Label
        Me.lblOthFairValueResult = New System.Windows.Forms.Label
        Me.dgOCIResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgJournalEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblResultLine = New System.Windows.Forms.Label
        Me.lblJEResult = New System.Windows.Forms.Label
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox
        Me.lblTotal = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label64 = New System.Windows.Forms.Label
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label156 = New System.Windows.Forms.Label
        Me.Label177 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.numAvrClosingRate = New DrateTix.FMerge_NumberBox
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardSubsi.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardIntro.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSide.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.WizardInvestment.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardShareIssue.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardCOA.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel19.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardRemainShares.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.Panel20.SuspendLayout()
        Me.BlendPanel11.SuspendLayout()
        Me.WizardOCI.SuspendLayout()
        Me.Panel23.SuspendLayout()
        Me.Panel22.SuspendLayout()
        Me.BlendPanel12.SuspendLayout()
        Me.WizardProgress.SuspendLayout()
        Me.Panel14.SuspendLayout()
        CType(Me.dgOCIResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgJournalEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Controls.Add(Me.WizardOCI)
        Me.WizardStep0.Controls.Add(Me.WizardRemainShares)
        Me.WizardStep0.Controls.Add(Me.WizardCOA)
        Me.WizardStep0.Controls.Add(Me.WizardShareIssue)
        Me.WizardStep0.Controls.Add(Me.WizardInvestment)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardInvestment, Me.WizardShareIssue, Me.WizardCOA, Me.WizardRemainShares, Me.WizardOCI, Me.WizardProgress})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
        '
        'WizardSubsi
        '
        Me.WizardSubsi.Controls.Add(Me.Panel1)
        Me.WizardSubsi.Controls.Add(Me.Panel2)
        Me.WizardSubsi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSubsi.IsFinishPage = False
        Me.WizardSubsi.IsValidating = True
        Me.WizardSubsi.Location = New System.Drawing.Point(0, 0)
        Me.WizardSubsi.Name = "WizardSubsi"
        Me.WizardSubsi.Size = New System.Drawing.Size(980, 428)
        Me.WizardSubsi.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cboEntity)
        Me.Panel1.Controls.Add(Me.txtOCIEntry)
        Me.Panel1.Controls.Add(Me.lblPeriod)
        Me.Panel1.Controls.Add(Me.dtpDate)
        Me.Panel1.Controls.Add(Me.txtJournal)
        Me.Panel1.Controls.Add(Me.lbldate)
        Me.Panel1.Controls.Add(Me.lblSelectionHeader)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.lblOCI)
        Me.Panel1.Controls.Add(Me.cboPeriod)
        Me.Panel1.Controls.Add(Me.lblAggregateTitle)
        Me.Panel1.Controls.Add(Me.cboGroup)
        Me.Panel1.Controls.Add(Me.lblJournal)
        Me.Panel1.Controls.Add(Me.lblGroupEntity)
        Me.Panel1.Controls.Add(Me.lblGroupEntityLine)
        Me.Panel1.Controls.Add(Me.lblAggregateTitleLine)
        Me.Panel1.Controls.Add(Me.lblEntity)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 428)
        Me.Panel1.TabIndex = 3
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
        Me.cboEntity.Location = New System.Drawing.Point(198, 87)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 5
        Me.cboEntity.WhereClause = Nothing
        '
        'txtOCIEntry
        '
        Me.txtOCIEntry.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtOCIEntry.Location = New System.Drawing.Point(198, 278)
        Me.txtOCIEntry.MaxLength = 100
        Me.txtOCIEntry.Name = "txtOCIEntry"
        Me.txtOCIEntry.Size = New System.Drawing.Size(222, 21)
        Me.txtOCIEntry.TabIndex = 17
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(35, 146)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 8
        Me.lblPeriod.Text = "Period"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(198, 168)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 11
        '
        'txtJournal
        '
        Me.txtJournal.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtJournal.Location = New System.Drawing.Point(198, 251)
        Me.txtJournal.MaxLength = 100
        Me.txtJournal.Name = "txtJournal"
        Me.txtJournal.Size = New System.Drawing.Size(222, 21)
        Me.txtJournal.TabIndex = 15
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(35, 173)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 10
        Me.lbldate.Text = "Transaction Date"
        '
        'lblSelectionHeader
        '
        Me.lblSelectionHeader.AutoSize = True
        Me.lblSelectionHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectionHeader.ForeColor = System.Drawing.Color.Black
        Me.lblSelectionHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblSelectionHeader.Name = "lblSelectionHeader"
        Me.lblSelectionHeader.Size = New System.Drawing.Size(333, 20)
        Me.lblSelectionHeader.TabIndex = 1
        Me.lblSelectionHeader.Text = "Please select or fill in the following fields"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(35, 118)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 13)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "Investing Company"
        Me.Label22.UseWaitCursor = True
        '
        'lblOCI
        '
        Me.lblOCI.AutoSize = True
        Me.lblOCI.Location = New System.Drawing.Point(35, 281)
        Me.lblOCI.Name = "lblOCI"
        Me.lblOCI.Size = New System.Drawing.Size(55, 13)
        Me.lblOCI.TabIndex = 16
        Me.lblOCI.Text = "OCI Entry"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(198, 141)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 9
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblAggregateTitle
        '
        Me.lblAggregateTitle.AutoSize = True
        Me.lblAggregateTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAggregateTitle.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAggregateTitle.Location = New System.Drawing.Point(14, 230)
        Me.lblAggregateTitle.Name = "lblAggregateTitle"
        Me.lblAggregateTitle.Size = New System.Drawing.Size(109, 13)
        Me.lblAggregateTitle.TabIndex = 12
        Me.lblAggregateTitle.Text = "Aggregate Code 2"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(198, 114)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(222, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 7
        Me.cboGroup.WhereClause = Nothing
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = True
        Me.lblJournal.Location = New System.Drawing.Point(35, 254)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(71, 13)
        Me.lblJournal.TabIndex = 14
        Me.lblJournal.Text = "Journal Entry"
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(14, 62)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 2
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(157, 61)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(423, 14)
        Me.lblGroupEntityLine.TabIndex = 3
        Me.lblGroupEntityLine.Text = "_______________________________________________________________________________________"
        '
        'lblAggregateTitleLine
        '
        Me.lblAggregateTitleLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblAggregateTitleLine.Location = New System.Drawing.Point(157, 227)
        Me.lblAggregateTitleLine.Name = "lblAggregateTitleLine"
        Me.lblAggregateTitleLine.Size = New System.Drawing.Size(423, 14)
        Me.lblAggregateTitleLine.TabIndex = 13
        Me.lblAggregateTitleLine.Text = "_______________________________________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(35, 91)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 4
        Me.lblEntity.Text = "Entity"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BlendPanel2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel2.Size = New System.Drawing.Size(200, 428)
        Me.Panel2.TabIndex = 2
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Controls.Add(Me.Label147)
        Me.BlendPanel2.Controls.Add(Me.Label167)
        Me.BlendPanel2.Controls.Add(Me.Label12)
        Me.BlendPanel2.Controls.Add(Me.Label13)
        Me.BlendPanel2.Controls.Add(Me.Label14)
        Me.BlendPanel2.Controls.Add(Me.Label16)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label18)
        Me.BlendPanel2.Controls.Add(Me.Label69)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel2.TabIndex = 186
        '
        'Label147
        '
        Me.Label147.AutoSize = True
        Me.Label147.BackColor = System.Drawing.Color.Transparent
        Me.Label147.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label147.Location = New System.Drawing.Point(14, 164)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(114, 13)
        Me.Label147.TabIndex = 31
        Me.Label147.Text = "Piecemeal Acq Shares"
        '
        'Label167
        '
        Me.Label167.AutoSize = True
        Me.Label167.BackColor = System.Drawing.Color.Transparent
        Me.Label167.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label167.Location = New System.Drawing.Point(14, 192)
        Me.Label167.Name = "Label167"
        Me.Label167.Size = New System.Drawing.Size(48, 13)
        Me.Label167.TabIndex = 30
        Me.Label167.Text = "OCI Item"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 248)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Finished"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 220)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "Proccesing"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(14, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 13)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "Cost of Investment"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 136)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(75, 13)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Account Code"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(14, 108)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 13)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Total Shares Issued"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 52)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 13)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Entity Selection"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(14, 24)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(63, 13)
        Me.Label69.TabIndex = 21
        Me.Label69.Text = "Introduction"
        '
        'WizardIntro
        '
        Me.WizardIntro.Controls.Add(Me.pnlMain)
        Me.WizardIntro.Controls.Add(Me.pnlSide)
        Me.WizardIntro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardIntro.IsFinishPage = False
        Me.WizardIntro.IsValidating = True
        Me.WizardIntro.Location = New System.Drawing.Point(0, 0)
        Me.WizardIntro.Name = "WizardIntro"
        Me.WizardIntro.Size = New System.Drawing.Size(980, 428)
        Me.WizardIntro.TabIndex = 0
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblIntroText)
        Me.pnlMain.Controls.Add(Me.lblIntroMain)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(780, 428)
        Me.pnlMain.TabIndex = 1
        '
        'lblIntroText
        '
        Me.lblIntroText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroText.ForeColor = System.Drawing.Color.Black
        Me.lblIntroText.Location = New System.Drawing.Point(7, 30)
        Me.lblIntroText.Name = "lblIntroText"
        Me.lblIntroText.Size = New System.Drawing.Size(572, 162)
        Me.lblIntroText.TabIndex = 2
        Me.lblIntroText.Text = resources.GetString("lblIntroText.Text")
        '
        'lblIntroMain
        '
        Me.lblIntroMain.AutoSize = True
        Me.lblIntroMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroMain.ForeColor = System.Drawing.Color.Black
        Me.lblIntroMain.Location = New System.Drawing.Point(6, 10)
        Me.lblIntroMain.Name = "lblIntroMain"
        Me.lblIntroMain.Size = New System.Drawing.Size(424, 20)
        Me.lblIntroMain.TabIndex = 1
        Me.lblIntroMain.Text = "Process Computation of Remeasurement Gain/Loss"
        '
        'pnlSide
        '
        Me.pnlSide.Controls.Add(Me.BlendPanel1)
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSide.Location = New System.Drawing.Point(0, 0)
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlSide.Size = New System.Drawing.Size(200, 428)
        Me.pnlSide.TabIndex = 0
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Controls.Add(Me.Label145)
        Me.BlendPanel1.Controls.Add(Me.Label166)
        Me.BlendPanel1.Controls.Add(Me.Label3)
        Me.BlendPanel1.Controls.Add(Me.Label2)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label28)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel1.TabIndex = 185
        '
        'Label145
        '
        Me.Label145.AutoSize = True
        Me.Label145.BackColor = System.Drawing.Color.Transparent
        Me.Label145.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label145.Location = New System.Drawing.Point(14, 164)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(114, 13)
        Me.Label145.TabIndex = 31
        Me.Label145.Text = "Piecemeal Acq Shares"
        '
        'Label166
        '
        Me.Label166.AutoSize = True
        Me.Label166.BackColor = System.Drawing.Color.Transparent
        Me.Label166.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label166.Location = New System.Drawing.Point(14, 192)
        Me.Label166.Name = "Label166"
        Me.Label166.Size = New System.Drawing.Size(48, 13)
        Me.Label166.TabIndex = 30
        Me.Label166.Text = "OCI Item"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 248)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Finished"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 220)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Proccesing"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Cost of Investment"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Account Code"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 108)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Total Shares Issued"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(14, 52)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(81, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(14, 24)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(75, 13)
        Me.Label38.TabIndex = 21
        Me.Label38.Text = "Introduction"
        '
        'WizardInvestment
        '
        Me.WizardInvestment.Controls.Add(Me.Panel3)
        Me.WizardInvestment.Controls.Add(Me.Panel5)
        Me.WizardInvestment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardInvestment.IsFinishPage = False
        Me.WizardInvestment.IsValidating = True
        Me.WizardInvestment.Location = New System.Drawing.Point(0, 0)
        Me.WizardInvestment.Name = "WizardInvestment"
        Me.WizardInvestment.Size = New System.Drawing.Size(980, 428)
        Me.WizardInvestment.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblTotalShareDisposeInfo)
        Me.Panel3.Controls.Add(Me.numCost)
        Me.Panel3.Controls.Add(Me.chkCostCheck)
        Me.Panel3.Controls.Add(Me.numSharePurchase)
        Me.Panel3.Controls.Add(Me.numInvestmentCost)
        Me.Panel3.Controls.Add(Me.dgInvestment)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(780, 428)
        Me.Panel3.TabIndex = 5
        '
        'lblTotalShareDisposeInfo
        '
        Me.lblTotalShareDisposeInfo.AutoSize = True
        Me.lblTotalShareDisposeInfo.Location = New System.Drawing.Point(7, 405)
        Me.lblTotalShareDisposeInfo.Name = "lblTotalShareDisposeInfo"
        Me.lblTotalShareDisposeInfo.Size = New System.Drawing.Size(31, 13)
        Me.lblTotalShareDisposeInfo.TabIndex = 4
        Me.lblTotalShareDisposeInfo.Text = "Total"
        '
        'numCost
        '
        Me.numCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numCost.BackColor = System.Drawing.Color.White
        Me.numCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCost.DecimalPoint = 7
        Me.numCost.Enabled = False
        Me.numCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCost.Location = New System.Drawing.Point(424, 401)
        Me.numCost.Name = "numCost"
        Me.numCost.ReadOnly = True
        Me.numCost.Size = New System.Drawing.Size(100, 21)
        Me.numCost.TabIndex = 6
        Me.numCost.Text = "0"
        Me.numCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkCostCheck
        '
        Me.chkCostCheck.AutoSize = True
        Me.chkCostCheck.Location = New System.Drawing.Point(639, 17)
        Me.chkCostCheck.Name = "chkCostCheck"
        Me.chkCostCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkCostCheck.TabIndex = 2
        Me.chkCostCheck.Text = "Tick all/Clear all check"
        Me.chkCostCheck.UseVisualStyleBackColor = True
        '
        'numSharePurchase
        '
        Me.numSharePurchase.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numSharePurchase.BackColor = System.Drawing.Color.White
        Me.numSharePurchase.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numSharePurchase.DecimalPoint = 7
        Me.numSharePurchase.Enabled = False
        Me.numSharePurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSharePurchase.Location = New System.Drawing.Point(318, 401)
        Me.numSharePurchase.Name = "numSharePurchase"
        Me.numSharePurchase.ReadOnly = True
        Me.numSharePurchase.Size = New System.Drawing.Size(100, 21)
        Me.numSharePurchase.TabIndex = 5
        Me.numSharePurchase.Text = "0"
        Me.numSharePurchase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numInvestmentCost
        '
        Me.numInvestmentCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numInvestmentCost.BackColor = System.Drawing.Color.White
        Me.numInvestmentCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numInvestmentCost.DecimalPoint = 7
        Me.numInvestmentCost.Enabled = False
        Me.numInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numInvestmentCost.Location = New System.Drawing.Point(579, 401)
        Me.numInvestmentCost.Name = "numInvestmentCost"
        Me.numInvestmentCost.ReadOnly = True
        Me.numInvestmentCost.Size = New System.Drawing.Size(100, 21)
        Me.numInvestmentCost.TabIndex = 7
        Me.numInvestmentCost.Text = "0"
        Me.numInvestmentCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgInvestment
        '
        Me.dgInvestment.AllowUserToAddRows = False
        Me.dgInvestment.AllowUserToDeleteRows = False
        Me.dgInvestment.AllowUserToResizeColumns = False
        Me.dgInvestment.AllowUserToResizeRows = False
        Me.dgInvestment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgInvestment.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgInvestment.BackgroundColor = System.Drawing.Color.White
        Me.dgInvestment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgInvestment.DataGridContextMenu = False
        Me.dgInvestment.Location = New System.Drawing.Point(10, 36)
        Me.dgInvestment.MultiSelect = False
        Me.dgInvestment.Name = "dgInvestment"
        Me.dgInvestment.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgInvestment.Size = New System.Drawing.Size(758, 359)
        Me.dgInvestment.TabIndex = 3
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(6, 13)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(365, 20)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Select shares held prior to subsidiary status "
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BlendPanel3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel5.Size = New System.Drawing.Size(200, 428)
        Me.Panel5.TabIndex = 4
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Controls.Add(Me.Label67)
        Me.BlendPanel3.Controls.Add(Me.Label168)
        Me.BlendPanel3.Controls.Add(Me.Label35)
        Me.BlendPanel3.Controls.Add(Me.Label36)
        Me.BlendPanel3.Controls.Add(Me.Label37)
        Me.BlendPanel3.Controls.Add(Me.Label40)
        Me.BlendPanel3.Controls.Add(Me.Label41)
        Me.BlendPanel3.Controls.Add(Me.Label42)
        Me.BlendPanel3.Controls.Add(Me.Label71)
        Me.BlendPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel3.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel3.TabIndex = 186
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label67.Location = New System.Drawing.Point(14, 164)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(114, 13)
        Me.Label67.TabIndex = 31
        Me.Label67.Text = "Piecemeal Acq Shares"
        '
        'Label168
        '
        Me.Label168.AutoSize = True
        Me.Label168.BackColor = System.Drawing.Color.Transparent
        Me.Label168.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label168.Location = New System.Drawing.Point(14, 192)
        Me.Label168.Name = "Label168"
        Me.Label168.Size = New System.Drawing.Size(48, 13)
        Me.Label168.TabIndex = 30
        Me.Label168.Text = "OCI Item"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 248)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(46, 13)
        Me.Label35.TabIndex = 27
        Me.Label35.Text = "Finished"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 220)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(60, 13)
        Me.Label36.TabIndex = 26
        Me.Label36.Text = "Proccesing"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(14, 80)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(116, 13)
        Me.Label37.TabIndex = 25
        Me.Label37.Text = "Cost of Investment"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.Location = New System.Drawing.Point(14, 136)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(75, 13)
        Me.Label40.TabIndex = 23
        Me.Label40.Text = "Account Code"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Location = New System.Drawing.Point(14, 108)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(102, 13)
        Me.Label41.TabIndex = 22
        Me.Label41.Text = "Total Shares Issued"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(14, 52)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(81, 13)
        Me.Label42.TabIndex = 20
        Me.Label42.Text = "Entity Selection"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.Location = New System.Drawing.Point(14, 24)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(63, 13)
        Me.Label71.TabIndex = 21
        Me.Label71.Text = "Introduction"
        '
        'WizardShareIssue
        '
        Me.WizardShareIssue.Controls.Add(Me.Panel4)
        Me.WizardShareIssue.Controls.Add(Me.Panel6)
        Me.WizardShareIssue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardShareIssue.IsFinishPage = False
        Me.WizardShareIssue.IsValidating = True
        Me.WizardShareIssue.Location = New System.Drawing.Point(0, 0)
        Me.WizardShareIssue.Name = "WizardShareIssue"
        Me.WizardShareIssue.Size = New System.Drawing.Size(980, 428)
        Me.WizardShareIssue.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkShareCheck)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.numShareholding)
        Me.Panel4.Controls.Add(Me.dgShareholding)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(200, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(780, 428)
        Me.Panel4.TabIndex = 7
        '
        'chkShareCheck
        '
        Me.chkShareCheck.AutoSize = True
        Me.chkShareCheck.Location = New System.Drawing.Point(639, 13)
        Me.chkShareCheck.Name = "chkShareCheck"
        Me.chkShareCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkShareCheck.TabIndex = 2
        Me.chkShareCheck.Text = "Tick all/Clear all check"
        Me.chkShareCheck.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(490, 407)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(155, 13)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "Total Number of Shares Issued"
        '
        'numShareholding
        '
        Me.numShareholding.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numShareholding.BackColor = System.Drawing.Color.White
        Me.numShareholding.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numShareholding.DecimalPoint = 7
        Me.numShareholding.Enabled = False
        Me.numShareholding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numShareholding.Location = New System.Drawing.Point(651, 402)
        Me.numShareholding.Name = "numShareholding"
        Me.numShareholding.ReadOnly = True
        Me.numShareholding.Size = New System.Drawing.Size(100, 21)
        Me.numShareholding.TabIndex = 5
        Me.numShareholding.Text = "0"
        Me.numShareholding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgShareholding
        '
        Me.dgShareholding.AllowUserToAddRows = False
        Me.dgShareholding.AllowUserToDeleteRows = False
        Me.dgShareholding.AllowUserToResizeColumns = False
        Me.dgShareholding.AllowUserToResizeRows = False
        Me.dgShareholding.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgShareholding.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgShareholding.BackgroundColor = System.Drawing.Color.White
        Me.dgShareholding.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgShareholding.DataGridContextMenu = False
        Me.dgShareholding.Location = New System.Drawing.Point(10, 36)
        Me.dgShareholding.MultiSelect = False
        Me.dgShareholding.Name = "dgShareholding"
        Me.dgShareholding.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgShareholding.Size = New System.Drawing.Size(758, 362)
        Me.dgShareholding.TabIndex = 3
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(6, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(346, 20)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Select shares issued by subsidiary to date"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BlendPanel4)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel6.Size = New System.Drawing.Size(200, 428)
        Me.Panel6.TabIndex = 6
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Controls.Add(Me.Label68)
        Me.BlendPanel4.Controls.Add(Me.Label169)
        Me.BlendPanel4.Controls.Add(Me.Label24)
        Me.BlendPanel4.Controls.Add(Me.Label25)
        Me.BlendPanel4.Controls.Add(Me.Label26)
        Me.BlendPanel4.Controls.Add(Me.Label29)
        Me.BlendPanel4.Controls.Add(Me.Label30)
        Me.BlendPanel4.Controls.Add(Me.Label31)
        Me.BlendPanel4.Controls.Add(Me.Label72)
        Me.BlendPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel4.TabIndex = 186
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label68.Location = New System.Drawing.Point(14, 164)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(114, 13)
        Me.Label68.TabIndex = 31
        Me.Label68.Text = "Piecemeal Acq Shares"
        '
        'Label169
        '
        Me.Label169.AutoSize = True
        Me.Label169.BackColor = System.Drawing.Color.Transparent
        Me.Label169.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label169.Location = New System.Drawing.Point(14, 192)
        Me.Label169.Name = "Label169"
        Me.Label169.Size = New System.Drawing.Size(48, 13)
        Me.Label169.TabIndex = 30
        Me.Label169.Text = "OCI Item"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 248)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(46, 13)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Finished"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 220)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(60, 13)
        Me.Label25.TabIndex = 26
        Me.Label25.Text = "Proccesing"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(14, 80)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(100, 13)
        Me.Label26.TabIndex = 25
        Me.Label26.Text = "Cost of Investment"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 136)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(75, 13)
        Me.Label29.TabIndex = 23
        Me.Label29.Text = "Account Code"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(14, 108)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(119, 13)
        Me.Label30.TabIndex = 22
        Me.Label30.Text = "Total Shares Issued"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 52)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(81, 13)
        Me.Label31.TabIndex = 20
        Me.Label31.Text = "Entity Selection"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(14, 24)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(63, 13)
        Me.Label72.TabIndex = 21
        Me.Label72.Text = "Introduction"
        '
        'WizardCOA
        '
        Me.WizardCOA.Controls.Add(Me.Panel11)
        Me.WizardCOA.Controls.Add(Me.Panel13)
        Me.WizardCOA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCOA.IsFinishPage = False
        Me.WizardCOA.IsValidating = True
        Me.WizardCOA.Location = New System.Drawing.Point(0, 0)
        Me.WizardCOA.Name = "WizardCOA"
        Me.WizardCOA.Size = New System.Drawing.Size(980, 428)
        Me.WizardCOA.TabIndex = 8
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.rbtnManual)
        Me.Panel11.Controls.Add(Me.rbtnAuto)
        Me.Panel11.Controls.Add(Me.Panel19)
        Me.Panel11.Controls.Add(Me.Label76)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(780, 428)
        Me.Panel11.TabIndex = 5
        '
        'rbtnManual
        '
        Me.rbtnManual.AutoSize = True
        Me.rbtnManual.Location = New System.Drawing.Point(718, 6)
        Me.rbtnManual.Name = "rbtnManual"
        Me.rbtnManual.Size = New System.Drawing.Size(59, 17)
        Me.rbtnManual.TabIndex = 3
        Me.rbtnManual.Text = "Manual"
        Me.rbtnManual.UseVisualStyleBackColor = True
        Me.rbtnManual.Visible = False
        '
        'rbtnAuto
        '
        Me.rbtnAuto.AutoSize = True
        Me.rbtnAuto.Location = New System.Drawing.Point(664, 6)
        Me.rbtnAuto.Name = "rbtnAuto"
        Me.rbtnAuto.Size = New System.Drawing.Size(48, 17)
        Me.rbtnAuto.TabIndex = 2
        Me.rbtnAuto.Text = "Auto"
        Me.rbtnAuto.UseVisualStyleBackColor = True
        Me.rbtnAuto.Visible = False
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.lblOthInvestmentSubsidiarySign)
        Me.Panel19.Controls.Add(Me.lblOthInvestmentAssociatesSign)
        Me.Panel19.Controls.Add(Me.lblOthGainLossDisposalSign)
        Me.Panel19.Controls.Add(Me.lblOthSignRemark)
        Me.Panel19.Controls.Add(Me.lblOthInvestmentSubsidiary)
        Me.Panel19.Controls.Add(Me.cboOthInvestmentSubsidiary)
        Me.Panel19.Controls.Add(Me.lblOthInvestmentAssociates)
        Me.Panel19.Controls.Add(Me.cboOthInvestmentAssociates)
        Me.Panel19.Controls.Add(Me.lblOthRemainSharesSelectAcc)
        Me.Panel19.Controls.Add(Me.lblOthRemainSharesSelectAccLine)
        Me.Panel19.Controls.Add(Me.lblOthGainLossDisposal)
        Me.Panel19.Controls.Add(Me.cboOthOtherIncome)
        Me.Panel19.Controls.Add(Me.lblOthSelectOtherCOA)
        Me.Panel19.Controls.Add(Me.lblOthSelectOtherCOALine)
        Me.Panel19.Location = New System.Drawing.Point(10, 34)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(758, 391)
        Me.Panel19.TabIndex = 4
        '
        'lblOthInvestmentSubsidiarySign
        '
        Me.lblOthInvestmentSubsidiarySign.AutoSize = True
        Me.lblOthInvestmentSubsidiarySign.ForeColor = System.Drawing.Color.Red
        Me.lblOthInvestmentSubsidiarySign.Location = New System.Drawing.Point(21, 129)
        Me.lblOthInvestmentSubsidiarySign.Name = "lblOthInvestmentSubsidiarySign"
        Me.lblOthInvestmentSubsidiarySign.Size = New System.Drawing.Size(13, 13)
        Me.lblOthInvestmentSubsidiarySign.TabIndex = 11
        Me.lblOthInvestmentSubsidiarySign.Text = "*"
        '
        'lblOthInvestmentAssociatesSign
        '
        Me.lblOthInvestmentAssociatesSign.AutoSize = True
        Me.lblOthInvestmentAssociatesSign.ForeColor = System.Drawing.Color.Red
        Me.lblOthInvestmentAssociatesSign.Location = New System.Drawing.Point(21, 105)
        Me.lblOthInvestmentAssociatesSign.Name = "lblOthInvestmentAssociatesSign"
        Me.lblOthInvestmentAssociatesSign.Size = New System.Drawing.Size(13, 13)
        Me.lblOthInvestmentAssociatesSign.TabIndex = 8
        Me.lblOthInvestmentAssociatesSign.Text = "*"
        '
        'lblOthGainLossDisposalSign
        '
        Me.lblOthGainLossDisposalSign.AutoSize = True
        Me.lblOthGainLossDisposalSign.ForeColor = System.Drawing.Color.Red
        Me.lblOthGainLossDisposalSign.Location = New System.Drawing.Point(21, 32)
        Me.lblOthGainLossDisposalSign.Name = "lblOthGainLossDisposalSign"
        Me.lblOthGainLossDisposalSign.Size = New System.Drawing.Size(13, 13)
        Me.lblOthGainLossDisposalSign.TabIndex = 3
        Me.lblOthGainLossDisposalSign.Text = "*"
        '
        'lblOthSignRemark
        '
        Me.lblOthSignRemark.AutoSize = True
        Me.lblOthSignRemark.ForeColor = System.Drawing.Color.Red
        Me.lblOthSignRemark.Location = New System.Drawing.Point(8, 348)
        Me.lblOthSignRemark.Name = "lblOthSignRemark"
        Me.lblOthSignRemark.Size = New System.Drawing.Size(93, 13)
        Me.lblOthSignRemark.TabIndex = 14
        Me.lblOthSignRemark.Text = "* compulsory field"
        '
        'lblOthInvestmentSubsidiary
        '
        Me.lblOthInvestmentSubsidiary.AutoSize = True
        Me.lblOthInvestmentSubsidiary.Location = New System.Drawing.Point(39, 131)
        Me.lblOthInvestmentSubsidiary.Name = "lblOthInvestmentSubsidiary"
        Me.lblOthInvestmentSubsidiary.Size = New System.Drawing.Size(125, 13)
        Me.lblOthInvestmentSubsidiary.TabIndex = 12
        Me.lblOthInvestmentSubsidiary.Text = "Investment in Subsidiary"
        '
        'cboOthInvestmentSubsidiary
        '
        Me.cboOthInvestmentSubsidiary.AddFormDescription = "Chart Of Account"
        Me.cboOthInvestmentSubsidiary.AddFormName = "M_COA_LevelFour"
        Me.cboOthInvestmentSubsidiary.AllowTextValidating = True
        Me.cboOthInvestmentSubsidiary.assemblyName = "ObreRix"
        Me.cboOthInvestmentSubsidiary.BackColor = System.Drawing.Color.Transparent
        Me.cboOthInvestmentSubsidiary.ConnectionString = Nothing
        Me.cboOthInvestmentSubsidiary.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOthInvestmentSubsidiary.DecimalPoint = 0
        Me.cboOthInvestmentSubsidiary.IncludeField = Nothing
        Me.cboOthInvestmentSubsidiary.IncludeID = False
        Me.cboOthInvestmentSubsidiary.Location = New System.Drawing.Point(342, 127)
        Me.cboOthInvestmentSubsidiary.LookupDataBinding = Nothing
        Me.cboOthInvestmentSubsidiary.MaxLength = Nothing
        Me.cboOthInvestmentSubsidiary.Name = "cboOthInvestmentSubsidiary"
        Me.cboOthInvestmentSubsidiary.OrderBy = Nothing
        Me.cboOthInvestmentSubsidiary.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOthInvestmentSubsidiary.ReturnValue = Nothing
        Me.cboOthInvestmentSubsidiary.RowsPerPage = 0
        Me.cboOthInvestmentSubsidiary.SetQuerry = Nothing
        Me.cboOthInvestmentSubsidiary.Size = New System.Drawing.Size(269, 21)
        Me.cboOthInvestmentSubsidiary.StarRankingField = Nothing
        Me.cboOthInvestmentSubsidiary.TabIndex = 13
        Me.cboOthInvestmentSubsidiary.WhereClause = Nothing
        '
        'lblOthInvestmentAssociates
        '
        Me.lblOthInvestmentAssociates.AutoSize = True
        Me.lblOthInvestmentAssociates.Location = New System.Drawing.Point(39, 106)
        Me.lblOthInvestmentAssociates.Name = "lblOthInvestmentAssociates"
        Me.lblOthInvestmentAssociates.Size = New System.Drawing.Size(285, 13)
        Me.lblOthInvestmentAssociates.TabIndex = 9
        Me.lblOthInvestmentAssociates.Text = "Investment in Associates / JV (Equity) / Other Investment"
        '
        'cboOthInvestmentAssociates
        '
        Me.cboOthInvestmentAssociates.AddFormDescription = "Chart Of Account"
        Me.cboOthInvestmentAssociates.AddFormName = "M_COA_LevelFour"
        Me.cboOthInvestmentAssociates.AllowTextValidating = True
        Me.cboOthInvestmentAssociates.assemblyName = "ObreRix"
        Me.cboOthInvestmentAssociates.BackColor = System.Drawing.Color.Transparent
        Me.cboOthInvestmentAssociates.ConnectionString = Nothing
        Me.cboOthInvestmentAssociates.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOthInvestmentAssociates.DecimalPoint = 0
        Me.cboOthInvestmentAssociates.IncludeField = Nothing
        Me.cboOthInvestmentAssociates.IncludeID = False
        Me.cboOthInvestmentAssociates.Location = New System.Drawing.Point(342, 102)
        Me.cboOthInvestmentAssociates.LookupDataBinding = Nothing
        Me.cboOthInvestmentAssociates.MaxLength = Nothing
        Me.cboOthInvestmentAssociates.Name = "cboOthInvestmentAssociates"
        Me.cboOthInvestmentAssociates.OrderBy = Nothing
        Me.cboOthInvestmentAssociates.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOthInvestmentAssociates.ReturnValue = Nothing
        Me.cboOthInvestmentAssociates.RowsPerPage = 0
        Me.cboOthInvestmentAssociates.SetQuerry = Nothing
        Me.cboOthInvestmentAssociates.Size = New System.Drawing.Size(269, 21)
        Me.cboOthInvestmentAssociates.StarRankingField = Nothing
        Me.cboOthInvestmentAssociates.TabIndex = 10
        Me.cboOthInvestmentAssociates.WhereClause = Nothing
        '
        'lblOthRemainSharesSelectAcc
        '
        Me.lblOthRemainSharesSelectAcc.AutoSize = True
        Me.lblOthRemainSharesSelectAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOthRemainSharesSelectAcc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblOthRemainSharesSelectAcc.Location = New System.Drawing.Point(3, 82)
        Me.lblOthRemainSharesSelectAcc.Name = "lblOthRemainSharesSelectAcc"
        Me.lblOthRemainSharesSelectAcc.Size = New System.Drawing.Size(351, 13)
        Me.lblOthRemainSharesSelectAcc.TabIndex = 6
        Me.lblOthRemainSharesSelectAcc.Text = "Select account code for shares held pior to subsidiary status"
        '
        'lblOthRemainSharesSelectAccLine
        '
        Me.lblOthRemainSharesSelectAccLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblOthRemainSharesSelectAccLine.Location = New System.Drawing.Point(150, 77)
        Me.lblOthRemainSharesSelectAccLine.Name = "lblOthRemainSharesSelectAccLine"
        Me.lblOthRemainSharesSelectAccLine.Size = New System.Drawing.Size(486, 14)
        Me.lblOthRemainSharesSelectAccLine.TabIndex = 7
        Me.lblOthRemainSharesSelectAccLine.Text = "________________________________________________________________________________________"
        '
        'lblOthGainLossDisposal
        '
        Me.lblOthGainLossDisposal.AutoSize = True
        Me.lblOthGainLossDisposal.Location = New System.Drawing.Point(40, 33)
        Me.lblOthGainLossDisposal.Name = "lblOthGainLossDisposal"
        Me.lblOthGainLossDisposal.Size = New System.Drawing.Size(134, 13)
        Me.lblOthGainLossDisposal.TabIndex = 4
        Me.lblOthGainLossDisposal.Text = "Remeasurement Gain/Loss"
        '
        'cboOthOtherIncome
        '
        Me.cboOthOtherIncome.AddFormDescription = "Chart Of Account"
        Me.cboOthOtherIncome.AddFormName = "M_COA_LevelFour"
        Me.cboOthOtherIncome.AllowTextValidating = True
        Me.cboOthOtherIncome.assemblyName = "ObreRix"
        Me.cboOthOtherIncome.BackColor = System.Drawing.Color.Transparent
        Me.cboOthOtherIncome.ConnectionString = Nothing
        Me.cboOthOtherIncome.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOthOtherIncome.DecimalPoint = 0
        Me.cboOthOtherIncome.IncludeField = Nothing
        Me.cboOthOtherIncome.IncludeID = False
        Me.cboOthOtherIncome.Location = New System.Drawing.Point(342, 28)
        Me.cboOthOtherIncome.LookupDataBinding = Nothing
        Me.cboOthOtherIncome.MaxLength = Nothing
        Me.cboOthOtherIncome.Name = "cboOthOtherIncome"
        Me.cboOthOtherIncome.OrderBy = Nothing
        Me.cboOthOtherIncome.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOthOtherIncome.ReturnValue = Nothing
        Me.cboOthOtherIncome.RowsPerPage = 0
        Me.cboOthOtherIncome.SetQuerry = Nothing
        Me.cboOthOtherIncome.Size = New System.Drawing.Size(269, 21)
        Me.cboOthOtherIncome.StarRankingField = Nothing
        Me.cboOthOtherIncome.TabIndex = 5
        Me.cboOthOtherIncome.WhereClause = Nothing
        '
        'lblOthSelectOtherCOA
        '
        Me.lblOthSelectOtherCOA.AutoSize = True
        Me.lblOthSelectOtherCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOthSelectOtherCOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblOthSelectOtherCOA.Location = New System.Drawing.Point(3, 7)
        Me.lblOthSelectOtherCOA.Name = "lblOthSelectOtherCOA"
        Me.lblOthSelectOtherCOA.Size = New System.Drawing.Size(131, 13)
        Me.lblOthSelectOtherCOA.TabIndex = 1
        Me.lblOthSelectOtherCOA.Text = "Select account codes"
        '
        'lblOthSelectOtherCOALine
        '
        Me.lblOthSelectOtherCOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblOthSelectOtherCOALine.Location = New System.Drawing.Point(132, 2)
        Me.lblOthSelectOtherCOALine.Name = "lblOthSelectOtherCOALine"
        Me.lblOthSelectOtherCOALine.Size = New System.Drawing.Size(504, 14)
        Me.lblOthSelectOtherCOALine.TabIndex = 2
        Me.lblOthSelectOtherCOALine.Text = "________________________________________________________________________________________"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(6, 10)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(640, 20)
        Me.Label76.TabIndex = 1
        Me.Label76.Text = "Please specify account code for the following items for generating journal entry"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.BlendPanel7)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel13.Location = New System.Drawing.Point(0, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel13.Size = New System.Drawing.Size(200, 428)
        Me.Panel13.TabIndex = 4
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Controls.Add(Me.Label152)
        Me.BlendPanel7.Controls.Add(Me.Label175)
        Me.BlendPanel7.Controls.Add(Me.Label78)
        Me.BlendPanel7.Controls.Add(Me.Label79)
        Me.BlendPanel7.Controls.Add(Me.Label80)
        Me.BlendPanel7.Controls.Add(Me.Label82)
        Me.BlendPanel7.Controls.Add(Me.Label84)
        Me.BlendPanel7.Controls.Add(Me.Label85)
        Me.BlendPanel7.Controls.Add(Me.Label92)
        Me.BlendPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel7.TabIndex = 186
        '
        'Label152
        '
        Me.Label152.AutoSize = True
        Me.Label152.BackColor = System.Drawing.Color.Transparent
        Me.Label152.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label152.Location = New System.Drawing.Point(14, 164)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(114, 13)
        Me.Label152.TabIndex = 31
        Me.Label152.Text = "Piecemeal Acq Shares"
        '
        'Label175
        '
        Me.Label175.AutoSize = True
        Me.Label175.BackColor = System.Drawing.Color.Transparent
        Me.Label175.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label175.Location = New System.Drawing.Point(14, 192)
        Me.Label175.Name = "Label175"
        Me.Label175.Size = New System.Drawing.Size(48, 13)
        Me.Label175.TabIndex = 30
        Me.Label175.Text = "OCI Item"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 248)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(46, 13)
        Me.Label78.TabIndex = 27
        Me.Label78.Text = "Finished"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label79.Location = New System.Drawing.Point(14, 220)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(60, 13)
        Me.Label79.TabIndex = 26
        Me.Label79.Text = "Proccesing"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(14, 80)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(100, 13)
        Me.Label80.TabIndex = 25
        Me.Label80.Text = "Cost of Investment"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label82.Location = New System.Drawing.Point(14, 136)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(87, 13)
        Me.Label82.TabIndex = 23
        Me.Label82.Text = "Account Code"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Location = New System.Drawing.Point(14, 108)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(102, 13)
        Me.Label84.TabIndex = 22
        Me.Label84.Text = "Total Shares Issued"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.Location = New System.Drawing.Point(14, 52)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(81, 13)
        Me.Label85.TabIndex = 20
        Me.Label85.Text = "Entity Selection"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.BackColor = System.Drawing.Color.Transparent
        Me.Label92.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label92.Location = New System.Drawing.Point(14, 24)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(63, 13)
        Me.Label92.TabIndex = 21
        Me.Label92.Text = "Introduction"
        '
        'WizardRemainShares
        '
        Me.WizardRemainShares.Controls.Add(Me.Panel21)
        Me.WizardRemainShares.Controls.Add(Me.Panel20)
        Me.WizardRemainShares.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardRemainShares.IsFinishPage = False
        Me.WizardRemainShares.IsValidating = True
        Me.WizardRemainShares.Location = New System.Drawing.Point(0, 0)
        Me.WizardRemainShares.Name = "WizardRemainShares"
        Me.WizardRemainShares.Size = New System.Drawing.Size(980, 428)
        Me.WizardRemainShares.TabIndex = 9
        '
        'Panel21
        '
        Me.Panel21.Controls.Add(Me.chkOthRecognisedCompLvl)
        Me.Panel21.Controls.Add(Me.numOthAdjRemeasurementBeforeOCIGrp)
        Me.Panel21.Controls.Add(Me.lblOthAdjRemeasurementBeforeOCIGrp)
        Me.Panel21.Controls.Add(Me.numOthRecognisedCompLvl)
        Me.Panel21.Controls.Add(Me.lblOthRecognisedCompLvl)
        Me.Panel21.Controls.Add(Me.numOthRemainFVReserveCompLvl)
        Me.Panel21.Controls.Add(Me.lblOthRemainFVReserveCompLvl)
        Me.Panel21.Controls.Add(Me.numOthRemainTotalRemeasurementOCI)
        Me.Panel21.Controls.Add(Me.lblOthRemainTotalRemeasurementOCI)
        Me.Panel21.Controls.Add(Me.numOthRemainFVTPLCompCurYear)
        Me.Panel21.Controls.Add(Me.lblOthRemainFVTPLCompCurYear)
        Me.Panel21.Controls.Add(Me.numOthRemainFVTPLCompBF)
        Me.Panel21.Controls.Add(Me.lblOthRemainFVTPLCompBF)
        Me.Panel21.Controls.Add(Me.btnOthFairValueRemain)
        Me.Panel21.Controls.Add(Me.numOthRemainTotalRemeasurementCompany)
        Me.Panel21.Controls.Add(Me.numOthRemainCOI)
        Me.Panel21.Controls.Add(Me.numOthFairValueRemain)
        Me.Panel21.Controls.Add(Me.lblOthRemainTotalRemeasurementCompany)
        Me.Panel21.Controls.Add(Me.lblOthRemainCOI)
        Me.Panel21.Controls.Add(Me.lblOthFairValueRemain)
        Me.Panel21.Controls.Add(Me.lblOthRemainSharesText)
        Me.Panel21.Controls.Add(Me.lblRemainSharesHeader)
        Me.Panel21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel21.Location = New System.Drawing.Point(200, 0)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(780, 428)
        Me.Panel21.TabIndex = 12
        '
        'chkOthRecognisedCompLvl
        '
        Me.chkOthRecognisedCompLvl.AutoSize = True
        Me.chkOthRecognisedCompLvl.Location = New System.Drawing.Point(563, 252)
        Me.chkOthRecognisedCompLvl.Name = "chkOthRecognisedCompLvl"
        Me.chkOthRecognisedCompLvl.Size = New System.Drawing.Size(215, 30)
        Me.chkOthRecognisedCompLvl.TabIndex = 20
        Me.chkOthRecognisedCompLvl.Text = "Same as gain/(loss) on remeasurement " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at holding company level"
        Me.chkOthRecognisedCompLvl.UseVisualStyleBackColor = True
        '
        'numOthAdjRemeasurementBeforeOCIGrp
        '
        Me.numOthAdjRemeasurementBeforeOCIGrp.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthAdjRemeasurementBeforeOCIGrp.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthAdjRemeasurementBeforeOCIGrp.DecimalPoint = 0
        Me.numOthAdjRemeasurementBeforeOCIGrp.Enabled = False
        Me.numOthAdjRemeasurementBeforeOCIGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthAdjRemeasurementBeforeOCIGrp.Location = New System.Drawing.Point(432, 283)
        Me.numOthAdjRemeasurementBeforeOCIGrp.Name = "numOthAdjRemeasurementBeforeOCIGrp"
        Me.numOthAdjRemeasurementBeforeOCIGrp.ReadOnly = True
        Me.numOthAdjRemeasurementBeforeOCIGrp.Size = New System.Drawing.Size(120, 21)
        Me.numOthAdjRemeasurementBeforeOCIGrp.TabIndex = 22
        Me.numOthAdjRemeasurementBeforeOCIGrp.Text = "0"
        Me.numOthAdjRemeasurementBeforeOCIGrp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthAdjRemeasurementBeforeOCIGrp
        '
        Me.lblOthAdjRemeasurementBeforeOCIGrp.AutoSize = True
        Me.lblOthAdjRemeasurementBeforeOCIGrp.Location = New System.Drawing.Point(20, 287)
        Me.lblOthAdjRemeasurementBeforeOCIGrp.Name = "lblOthAdjRemeasurementBeforeOCIGrp"
        Me.lblOthAdjRemeasurementBeforeOCIGrp.Size = New System.Drawing.Size(357, 13)
        Me.lblOthAdjRemeasurementBeforeOCIGrp.TabIndex = 21
        Me.lblOthAdjRemeasurementBeforeOCIGrp.Text = "Adjustment to Gain/(Loss) on reameasurement before OCI at group level"
        '
        'numOthRecognisedCompLvl
        '
        Me.numOthRecognisedCompLvl.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRecognisedCompLvl.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRecognisedCompLvl.DecimalPoint = 0
        Me.numOthRecognisedCompLvl.Enabled = False
        Me.numOthRecognisedCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRecognisedCompLvl.Location = New System.Drawing.Point(432, 257)
        Me.numOthRecognisedCompLvl.Name = "numOthRecognisedCompLvl"
        Me.numOthRecognisedCompLvl.ReadOnly = True
        Me.numOthRecognisedCompLvl.Size = New System.Drawing.Size(120, 21)
        Me.numOthRecognisedCompLvl.TabIndex = 19
        Me.numOthRecognisedCompLvl.Text = "0"
        Me.numOthRecognisedCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRecognisedCompLvl
        '
        Me.lblOthRecognisedCompLvl.AutoSize = True
        Me.lblOthRecognisedCompLvl.Location = New System.Drawing.Point(49, 261)
        Me.lblOthRecognisedCompLvl.Name = "lblOthRecognisedCompLvl"
        Me.lblOthRecognisedCompLvl.Size = New System.Drawing.Size(342, 13)
        Me.lblOthRecognisedCompLvl.TabIndex = 18
        Me.lblOthRecognisedCompLvl.Text = "Less: Remeasurement gain/(loss) recognised at holding company level"
        '
        'numOthRemainFVReserveCompLvl
        '
        Me.numOthRemainFVReserveCompLvl.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOthRemainFVReserveCompLvl.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainFVReserveCompLvl.DecimalPoint = 0
        Me.numOthRemainFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainFVReserveCompLvl.Location = New System.Drawing.Point(432, 179)
        Me.numOthRemainFVReserveCompLvl.Name = "numOthRemainFVReserveCompLvl"
        Me.numOthRemainFVReserveCompLvl.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainFVReserveCompLvl.TabIndex = 13
        Me.numOthRemainFVReserveCompLvl.Text = "0"
        Me.numOthRemainFVReserveCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainFVReserveCompLvl
        '
        Me.lblOthRemainFVReserveCompLvl.AutoSize = True
        Me.lblOthRemainFVReserveCompLvl.Location = New System.Drawing.Point(49, 183)
        Me.lblOthRemainFVReserveCompLvl.Name = "lblOthRemainFVReserveCompLvl"
        Me.lblOthRemainFVReserveCompLvl.Size = New System.Drawing.Size(243, 13)
        Me.lblOthRemainFVReserveCompLvl.TabIndex = 12
        Me.lblOthRemainFVReserveCompLvl.Text = "Less: Fair value reserve at holding company level"
        '
        'numOthRemainTotalRemeasurementOCI
        '
        Me.numOthRemainTotalRemeasurementOCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRemainTotalRemeasurementOCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainTotalRemeasurementOCI.DecimalPoint = 0
        Me.numOthRemainTotalRemeasurementOCI.Enabled = False
        Me.numOthRemainTotalRemeasurementOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainTotalRemeasurementOCI.Location = New System.Drawing.Point(432, 231)
        Me.numOthRemainTotalRemeasurementOCI.Name = "numOthRemainTotalRemeasurementOCI"
        Me.numOthRemainTotalRemeasurementOCI.ReadOnly = True
        Me.numOthRemainTotalRemeasurementOCI.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainTotalRemeasurementOCI.TabIndex = 17
        Me.numOthRemainTotalRemeasurementOCI.Text = "0"
        Me.numOthRemainTotalRemeasurementOCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainTotalRemeasurementOCI
        '
        Me.lblOthRemainTotalRemeasurementOCI.AutoSize = True
        Me.lblOthRemainTotalRemeasurementOCI.Location = New System.Drawing.Point(20, 235)
        Me.lblOthRemainTotalRemeasurementOCI.Name = "lblOthRemainTotalRemeasurementOCI"
        Me.lblOthRemainTotalRemeasurementOCI.Size = New System.Drawing.Size(211, 13)
        Me.lblOthRemainTotalRemeasurementOCI.TabIndex = 16
        Me.lblOthRemainTotalRemeasurementOCI.Text = "Gain/(Loss) on remeasurement before OCI"
        '
        'numOthRemainFVTPLCompCurYear
        '
        Me.numOthRemainFVTPLCompCurYear.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRemainFVTPLCompCurYear.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainFVTPLCompCurYear.DecimalPoint = 0
        Me.numOthRemainFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainFVTPLCompCurYear.Location = New System.Drawing.Point(432, 153)
        Me.numOthRemainFVTPLCompCurYear.Name = "numOthRemainFVTPLCompCurYear"
        Me.numOthRemainFVTPLCompCurYear.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainFVTPLCompCurYear.TabIndex = 11
        Me.numOthRemainFVTPLCompCurYear.Text = "0"
        Me.numOthRemainFVTPLCompCurYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainFVTPLCompCurYear
        '
        Me.lblOthRemainFVTPLCompCurYear.AutoSize = True
        Me.lblOthRemainFVTPLCompCurYear.Location = New System.Drawing.Point(49, 157)
        Me.lblOthRemainFVTPLCompCurYear.Name = "lblOthRemainFVTPLCompCurYear"
        Me.lblOthRemainFVTPLCompCurYear.Size = New System.Drawing.Size(376, 13)
        Me.lblOthRemainFVTPLCompCurYear.TabIndex = 10
        Me.lblOthRemainFVTPLCompCurYear.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
        '
        'numOthRemainFVTPLCompBF
        '
        Me.numOthRemainFVTPLCompBF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRemainFVTPLCompBF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainFVTPLCompBF.DecimalPoint = 0
        Me.numOthRemainFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainFVTPLCompBF.Location = New System.Drawing.Point(432, 127)
        Me.numOthRemainFVTPLCompBF.Name = "numOthRemainFVTPLCompBF"
        Me.numOthRemainFVTPLCompBF.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainFVTPLCompBF.TabIndex = 9
        Me.numOthRemainFVTPLCompBF.Text = "0"
        Me.numOthRemainFVTPLCompBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainFVTPLCompBF
        '
        Me.lblOthRemainFVTPLCompBF.AutoSize = True
        Me.lblOthRemainFVTPLCompBF.Location = New System.Drawing.Point(49, 131)
        Me.lblOthRemainFVTPLCompBF.Name = "lblOthRemainFVTPLCompBF"
        Me.lblOthRemainFVTPLCompBF.Size = New System.Drawing.Size(313, 13)
        Me.lblOthRemainFVTPLCompBF.TabIndex = 8
        Me.lblOthRemainFVTPLCompBF.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level b/f"
        '
        'btnOthFairValueRemain
        '
        Me.btnOthFairValueRemain.Location = New System.Drawing.Point(563, 73)
        Me.btnOthFairValueRemain.Name = "btnOthFairValueRemain"
        Me.btnOthFairValueRemain.Size = New System.Drawing.Size(75, 23)
        Me.btnOthFairValueRemain.TabIndex = 5
        Me.btnOthFairValueRemain.Text = "Update"
        Me.btnOthFairValueRemain.UseVisualStyleBackColor = True
        '
        'numOthRemainTotalRemeasurementCompany
        '
        Me.numOthRemainTotalRemeasurementCompany.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRemainTotalRemeasurementCompany.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainTotalRemeasurementCompany.DecimalPoint = 0
        Me.numOthRemainTotalRemeasurementCompany.Enabled = False
        Me.numOthRemainTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainTotalRemeasurementCompany.Location = New System.Drawing.Point(432, 205)
        Me.numOthRemainTotalRemeasurementCompany.Name = "numOthRemainTotalRemeasurementCompany"
        Me.numOthRemainTotalRemeasurementCompany.ReadOnly = True
        Me.numOthRemainTotalRemeasurementCompany.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainTotalRemeasurementCompany.TabIndex = 15
        Me.numOthRemainTotalRemeasurementCompany.Text = "0"
        Me.numOthRemainTotalRemeasurementCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthRemainCOI
        '
        Me.numOthRemainCOI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOthRemainCOI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainCOI.DecimalPoint = 0
        Me.numOthRemainCOI.Enabled = False
        Me.numOthRemainCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainCOI.Location = New System.Drawing.Point(432, 101)
        Me.numOthRemainCOI.Name = "numOthRemainCOI"
        Me.numOthRemainCOI.ReadOnly = True
        Me.numOthRemainCOI.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainCOI.TabIndex = 7
        Me.numOthRemainCOI.Text = "0"
        Me.numOthRemainCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthFairValueRemain
        '
        Me.numOthFairValueRemain.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOthFairValueRemain.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthFairValueRemain.DecimalPoint = 0
        Me.numOthFairValueRemain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthFairValueRemain.Location = New System.Drawing.Point(432, 75)
        Me.numOthFairValueRemain.Name = "numOthFairValueRemain"
        Me.numOthFairValueRemain.Size = New System.Drawing.Size(120, 21)
        Me.numOthFairValueRemain.TabIndex = 4
        Me.numOthFairValueRemain.Text = "0"
        Me.numOthFairValueRemain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainTotalRemeasurementCompany
        '
        Me.lblOthRemainTotalRemeasurementCompany.AutoSize = True
        Me.lblOthRemainTotalRemeasurementCompany.Location = New System.Drawing.Point(20, 209)
        Me.lblOthRemainTotalRemeasurementCompany.Name = "lblOthRemainTotalRemeasurementCompany"
        Me.lblOthRemainTotalRemeasurementCompany.Size = New System.Drawing.Size(275, 13)
        Me.lblOthRemainTotalRemeasurementCompany.TabIndex = 14
        Me.lblOthRemainTotalRemeasurementCompany.Text = "Gain/(Loss) on remeasurement at holding company level"
        '
        'lblOthRemainCOI
        '
        Me.lblOthRemainCOI.AutoSize = True
        Me.lblOthRemainCOI.Location = New System.Drawing.Point(49, 105)
        Me.lblOthRemainCOI.Name = "lblOthRemainCOI"
        Me.lblOthRemainCOI.Size = New System.Drawing.Size(126, 13)
        Me.lblOthRemainCOI.TabIndex = 6
        Me.lblOthRemainCOI.Text = "Less: Cost of investment"
        '
        'lblOthFairValueRemain
        '
        Me.lblOthFairValueRemain.AutoSize = True
        Me.lblOthFairValueRemain.Location = New System.Drawing.Point(20, 78)
        Me.lblOthFairValueRemain.Name = "lblOthFairValueRemain"
        Me.lblOthFairValueRemain.Size = New System.Drawing.Size(234, 13)
        Me.lblOthFairValueRemain.TabIndex = 3
        Me.lblOthFairValueRemain.Text = "Fair value of shares held prior subsidiary status"
        '
        'lblOthRemainSharesText
        '
        Me.lblOthRemainSharesText.AutoSize = True
        Me.lblOthRemainSharesText.Location = New System.Drawing.Point(7, 54)
        Me.lblOthRemainSharesText.Name = "lblOthRemainSharesText"
        Me.lblOthRemainSharesText.Size = New System.Drawing.Size(364, 13)
        Me.lblOthRemainSharesText.TabIndex = 2
        Me.lblOthRemainSharesText.Text = "This computation is only applicable to shares held prior to subsidiary status"
        '
        'lblRemainSharesHeader
        '
        Me.lblRemainSharesHeader.AutoSize = True
        Me.lblRemainSharesHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRemainSharesHeader.ForeColor = System.Drawing.Color.Black
        Me.lblRemainSharesHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblRemainSharesHeader.Name = "lblRemainSharesHeader"
        Me.lblRemainSharesHeader.Size = New System.Drawing.Size(741, 40)
        Me.lblRemainSharesHeader.TabIndex = 1
        Me.lblRemainSharesHeader.Text = "Computation of Remeasurement Gain/(Loss) before OCI of Shares Held Prior to Subsi" & _
            "diary " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Status"
        '
        'Panel20
        '
        Me.Panel20.Controls.Add(Me.BlendPanel11)
        Me.Panel20.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel20.Location = New System.Drawing.Point(0, 0)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel20.Size = New System.Drawing.Size(200, 428)
        Me.Panel20.TabIndex = 5
        '
        'BlendPanel11
        '
        Me.BlendPanel11.Controls.Add(Me.Label154)
        Me.BlendPanel11.Controls.Add(Me.Label9)
        Me.BlendPanel11.Controls.Add(Me.Label61)
        Me.BlendPanel11.Controls.Add(Me.Label73)
        Me.BlendPanel11.Controls.Add(Me.Label83)
        Me.BlendPanel11.Controls.Add(Me.Label120)
        Me.BlendPanel11.Controls.Add(Me.Label134)
        Me.BlendPanel11.Controls.Add(Me.Label143)
        Me.BlendPanel11.Controls.Add(Me.Label144)
        Me.BlendPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel11.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel11.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel11.Name = "BlendPanel11"
        Me.BlendPanel11.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel11.TabIndex = 186
        '
        'Label154
        '
        Me.Label154.AutoSize = True
        Me.Label154.BackColor = System.Drawing.Color.Transparent
        Me.Label154.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label154.Location = New System.Drawing.Point(14, 136)
        Me.Label154.Name = "Label154"
        Me.Label154.Size = New System.Drawing.Size(75, 13)
        Me.Label154.TabIndex = 31
        Me.Label154.Text = "Account Code"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.Location = New System.Drawing.Point(14, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "OCI Item"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label61.Location = New System.Drawing.Point(14, 248)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(46, 13)
        Me.Label61.TabIndex = 27
        Me.Label61.Text = "Finished"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.Location = New System.Drawing.Point(14, 220)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(60, 13)
        Me.Label73.TabIndex = 26
        Me.Label73.Text = "Proccesing"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(14, 80)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(100, 13)
        Me.Label83.TabIndex = 25
        Me.Label83.Text = "Cost of Investment"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.BackColor = System.Drawing.Color.Transparent
        Me.Label120.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label120.Location = New System.Drawing.Point(14, 164)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(134, 13)
        Me.Label120.TabIndex = 23
        Me.Label120.Text = "Piecemeal Acq Shares"
        '
        'Label134
        '
        Me.Label134.AutoSize = True
        Me.Label134.BackColor = System.Drawing.Color.Transparent
        Me.Label134.Location = New System.Drawing.Point(14, 108)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(102, 13)
        Me.Label134.TabIndex = 22
        Me.Label134.Text = "Total Shares Issued"
        '
        'Label143
        '
        Me.Label143.AutoSize = True
        Me.Label143.BackColor = System.Drawing.Color.Transparent
        Me.Label143.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label143.Location = New System.Drawing.Point(14, 52)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(81, 13)
        Me.Label143.TabIndex = 20
        Me.Label143.Text = "Entity Selection"
        '
        'Label144
        '
        Me.Label144.AutoSize = True
        Me.Label144.BackColor = System.Drawing.Color.Transparent
        Me.Label144.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label144.Location = New System.Drawing.Point(14, 24)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(63, 13)
        Me.Label144.TabIndex = 21
        Me.Label144.Text = "Introduction"
        '
        'WizardOCI
        '
        Me.WizardOCI.Controls.Add(Me.Panel23)
        Me.WizardOCI.Controls.Add(Me.Panel22)
        Me.WizardOCI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardOCI.IsFinishPage = False
        Me.WizardOCI.IsValidating = True
        Me.WizardOCI.Location = New System.Drawing.Point(0, 0)
        Me.WizardOCI.Name = "WizardOCI"
        Me.WizardOCI.Size = New System.Drawing.Size(980, 428)
        Me.WizardOCI.TabIndex = 10
        '
        'Panel23
        '
        Me.Panel23.Controls.Add(Me.numOCITaxTotal)
        Me.Panel23.Controls.Add(Me.numOCIAmountTotal)
        Me.Panel23.Controls.Add(Me.btnOtherGoodwill)
        Me.Panel23.Controls.Add(Me.btnReserve)
        Me.Panel23.Controls.Add(Me.btnWriteOff)
        Me.Panel23.Controls.Add(Me.lblTax)
        Me.Panel23.Controls.Add(Me.numOtherGoodwillTax)
        Me.Panel23.Controls.Add(Me.numReserveTax)
        Me.Panel23.Controls.Add(Me.numWriteOffTax)
        Me.Panel23.Controls.Add(Me.lblGainLossNCIPortion)
        Me.Panel23.Controls.Add(Me.lblOCISubCat)
        Me.Panel23.Controls.Add(Me.cboOtherGoodwillOCISub)
        Me.Panel23.Controls.Add(Me.cboReserveOCISub)
        Me.Panel23.Controls.Add(Me.cboWriteOffOCISub)
        Me.Panel23.Controls.Add(Me.cboOtherGoodwill)
        Me.Panel23.Controls.Add(Me.numOtherGoodwill)
        Me.Panel23.Controls.Add(Me.numReserve)
        Me.Panel23.Controls.Add(Me.numWriteOff)
        Me.Panel23.Controls.Add(Me.cboReserve)
        Me.Panel23.Controls.Add(Me.lblAccountCode)
        Me.Panel23.Controls.Add(Me.cboGoodwill)
        Me.Panel23.Controls.Add(Me.lblSelectOCICode)
        Me.Panel23.Controls.Add(Me.lblSelectOCICodeLine)
        Me.Panel23.Controls.Add(Me.lblOCITitle)
        Me.Panel23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel23.Location = New System.Drawing.Point(200, 0)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(780, 428)
        Me.Panel23.TabIndex = 18
        '
        'numOCITaxTotal
        '
        Me.numOCITaxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCITaxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCITaxTotal.DecimalPoint = 0
        Me.numOCITaxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCITaxTotal.Location = New System.Drawing.Point(474, 289)
        Me.numOCITaxTotal.Name = "numOCITaxTotal"
        Me.numOCITaxTotal.ReadOnly = True
        Me.numOCITaxTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCITaxTotal.TabIndex = 34
        Me.numOCITaxTotal.Text = "0"
        Me.numOCITaxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOCIAmountTotal
        '
        Me.numOCIAmountTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCIAmountTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCIAmountTotal.DecimalPoint = 0
        Me.numOCIAmountTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCIAmountTotal.Location = New System.Drawing.Point(341, 289)
        Me.numOCIAmountTotal.Name = "numOCIAmountTotal"
        Me.numOCIAmountTotal.ReadOnly = True
        Me.numOCIAmountTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCIAmountTotal.TabIndex = 33
        Me.numOCIAmountTotal.Text = "0"
        Me.numOCIAmountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnOtherGoodwill
        '
        Me.btnOtherGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.btnOtherGoodwill.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOtherGoodwill.Location = New System.Drawing.Point(601, 266)
        Me.btnOtherGoodwill.Name = "btnOtherGoodwill"
        Me.btnOtherGoodwill.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnOtherGoodwill.Size = New System.Drawing.Size(16, 16)
        Me.btnOtherGoodwill.SizeMode = VbPowerPack.ImageButtonSizeMode.Normal
        Me.btnOtherGoodwill.TabIndex = 32
        Me.btnOtherGoodwill.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnReserve
        '
        Me.btnReserve.BackColor = System.Drawing.Color.Transparent
        Me.btnReserve.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnReserve.Location = New System.Drawing.Point(601, 238)
        Me.btnReserve.Name = "btnReserve"
        Me.btnReserve.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnReserve.Size = New System.Drawing.Size(16, 16)
        Me.btnReserve.SizeMode = VbPowerPack.ImageButtonSizeMode.Normal
        Me.btnReserve.TabIndex = 26
        Me.btnReserve.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnWriteOff
        '
        Me.btnWriteOff.BackColor = System.Drawing.Color.Transparent
        Me.btnWriteOff.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWriteOff.Location = New System.Drawing.Point(601, 209)
        Me.btnWriteOff.Name = "btnWriteOff"
        Me.btnWriteOff.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnWriteOff.Size = New System.Drawing.Size(16, 16)
        Me.btnWriteOff.SizeMode = VbPowerPack.ImageButtonSizeMode.Normal
        Me.btnWriteOff.TabIndex = 20
        Me.btnWriteOff.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblTax
        '
        Me.lblTax.AutoSize = True
        Me.lblTax.Location = New System.Drawing.Point(512, 160)
        Me.lblTax.Name = "lblTax"
        Me.lblTax.Size = New System.Drawing.Size(25, 13)
        Me.lblTax.TabIndex = 13
        Me.lblTax.Text = "Tax"
        Me.lblTax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'numOtherGoodwillTax
        '
        Me.numOtherGoodwillTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwillTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwillTax.DecimalPoint = 0
        Me.numOtherGoodwillTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwillTax.Location = New System.Drawing.Point(474, 262)
        Me.numOtherGoodwillTax.Name = "numOtherGoodwillTax"
        Me.numOtherGoodwillTax.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwillTax.TabIndex = 30
        Me.numOtherGoodwillTax.Text = "0"
        Me.numOtherGoodwillTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserveTax
        '
        Me.numReserveTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveTax.DecimalPoint = 0
        Me.numReserveTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveTax.Location = New System.Drawing.Point(474, 235)
        Me.numReserveTax.Name = "numReserveTax"
        Me.numReserveTax.Size = New System.Drawing.Size(115, 21)
        Me.numReserveTax.TabIndex = 24
        Me.numReserveTax.Text = "0"
        Me.numReserveTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOffTax
        '
        Me.numWriteOffTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffTax.DecimalPoint = 0
        Me.numWriteOffTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffTax.Location = New System.Drawing.Point(474, 208)
        Me.numWriteOffTax.Name = "numWriteOffTax"
        Me.numWriteOffTax.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOffTax.TabIndex = 18
        Me.numWriteOffTax.Text = "0"
        Me.numWriteOffTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGainLossNCIPortion
        '
        Me.lblGainLossNCIPortion.AutoSize = True
        Me.lblGainLossNCIPortion.Location = New System.Drawing.Point(358, 160)
        Me.lblGainLossNCIPortion.Name = "lblGainLossNCIPortion"
        Me.lblGainLossNCIPortion.Size = New System.Drawing.Size(61, 13)
        Me.lblGainLossNCIPortion.TabIndex = 12
        Me.lblGainLossNCIPortion.Text = "Gain/(Loss)"
        Me.lblGainLossNCIPortion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOCISubCat
        '
        Me.lblOCISubCat.AutoSize = True
        Me.lblOCISubCat.Location = New System.Drawing.Point(198, 160)
        Me.lblOCISubCat.Name = "lblOCISubCat"
        Me.lblOCISubCat.Size = New System.Drawing.Size(95, 13)
        Me.lblOCISubCat.TabIndex = 11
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
        Me.cboOtherGoodwillOCISub.Location = New System.Drawing.Point(176, 262)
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
        Me.cboOtherGoodwillOCISub.TabIndex = 28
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
        Me.cboReserveOCISub.Location = New System.Drawing.Point(176, 235)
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
        Me.cboReserveOCISub.TabIndex = 22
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
        Me.cboWriteOffOCISub.Location = New System.Drawing.Point(176, 208)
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
        Me.cboWriteOffOCISub.TabIndex = 16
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
        Me.cboOtherGoodwill.Location = New System.Drawing.Point(10, 262)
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
        Me.cboOtherGoodwill.TabIndex = 27
        Me.cboOtherGoodwill.WhereClause = Nothing
        '
        'numOtherGoodwill
        '
        Me.numOtherGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwill.DecimalPoint = 0
        Me.numOtherGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwill.Location = New System.Drawing.Point(341, 262)
        Me.numOtherGoodwill.Name = "numOtherGoodwill"
        Me.numOtherGoodwill.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwill.TabIndex = 29
        Me.numOtherGoodwill.Text = "0"
        Me.numOtherGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserve
        '
        Me.numReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserve.DecimalPoint = 0
        Me.numReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserve.Location = New System.Drawing.Point(341, 235)
        Me.numReserve.Name = "numReserve"
        Me.numReserve.Size = New System.Drawing.Size(115, 21)
        Me.numReserve.TabIndex = 23
        Me.numReserve.Text = "0"
        Me.numReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOff
        '
        Me.numWriteOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOff.DecimalPoint = 0
        Me.numWriteOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOff.Location = New System.Drawing.Point(341, 208)
        Me.numWriteOff.Name = "numWriteOff"
        Me.numWriteOff.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOff.TabIndex = 17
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
        Me.cboReserve.Location = New System.Drawing.Point(10, 235)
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
        Me.cboReserve.TabIndex = 21
        Me.cboReserve.WhereClause = Nothing
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Location = New System.Drawing.Point(45, 160)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(74, 13)
        Me.lblAccountCode.TabIndex = 10
        Me.lblAccountCode.Text = "Account Code"
        '
        'cboGoodwill
        '
        Me.cboGoodwill.AddFormDescription = "Chart Of Account"
        Me.cboGoodwill.AddFormName = "M_COA_LevelFour"
        Me.cboGoodwill.AllowTextValidating = True
        Me.cboGoodwill.assemblyName = "ObreRix"
        Me.cboGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboGoodwill.ConnectionString = Nothing
        Me.cboGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGoodwill.DecimalPoint = 0
        Me.cboGoodwill.IncludeField = Nothing
        Me.cboGoodwill.IncludeID = False
        Me.cboGoodwill.Location = New System.Drawing.Point(10, 208)
        Me.cboGoodwill.LookupDataBinding = Nothing
        Me.cboGoodwill.MaxLength = Nothing
        Me.cboGoodwill.Name = "cboGoodwill"
        Me.cboGoodwill.OrderBy = Nothing
        Me.cboGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGoodwill.ReturnValue = Nothing
        Me.cboGoodwill.RowsPerPage = 0
        Me.cboGoodwill.SetQuerry = Nothing
        Me.cboGoodwill.Size = New System.Drawing.Size(145, 21)
        Me.cboGoodwill.StarRankingField = Nothing
        Me.cboGoodwill.TabIndex = 15
        Me.cboGoodwill.WhereClause = Nothing
        '
        'lblSelectOCICode
        '
        Me.lblSelectOCICode.AutoSize = True
        Me.lblSelectOCICode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectOCICode.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectOCICode.Location = New System.Drawing.Point(7, 97)
        Me.lblSelectOCICode.Name = "lblSelectOCICode"
        Me.lblSelectOCICode.Size = New System.Drawing.Size(429, 13)
        Me.lblSelectOCICode.TabIndex = 7
        Me.lblSelectOCICode.Text = "Select additional accounts for Other Comprehensive Income (If applicable)"
        '
        'lblSelectOCICodeLine
        '
        Me.lblSelectOCICodeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectOCICodeLine.Location = New System.Drawing.Point(442, 96)
        Me.lblSelectOCICodeLine.Name = "lblSelectOCICodeLine"
        Me.lblSelectOCICodeLine.Size = New System.Drawing.Size(314, 14)
        Me.lblSelectOCICodeLine.TabIndex = 8
        Me.lblSelectOCICodeLine.Text = "____________________________________________________"
        '
        'lblOCITitle
        '
        Me.lblOCITitle.AutoSize = True
        Me.lblOCITitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOCITitle.ForeColor = System.Drawing.Color.Black
        Me.lblOCITitle.Location = New System.Drawing.Point(6, 10)
        Me.lblOCITitle.Name = "lblOCITitle"
        Me.lblOCITitle.Size = New System.Drawing.Size(714, 40)
        Me.lblOCITitle.TabIndex = 1
        Me.lblOCITitle.Text = "Please specify other comprehensive income (OCI) items (Portion for shares held pr" & _
            "ior to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "subsidiary status)"
        '
        'Panel22
        '
        Me.Panel22.Controls.Add(Me.BlendPanel12)
        Me.Panel22.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel22.Location = New System.Drawing.Point(0, 0)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel22.Size = New System.Drawing.Size(200, 428)
        Me.Panel22.TabIndex = 5
        '
        'BlendPanel12
        '
        Me.BlendPanel12.Controls.Add(Me.Label155)
        Me.BlendPanel12.Controls.Add(Me.Label176)
        Me.BlendPanel12.Controls.Add(Me.Label117)
        Me.BlendPanel12.Controls.Add(Me.Label118)
        Me.BlendPanel12.Controls.Add(Me.Label119)
        Me.BlendPanel12.Controls.Add(Me.Label127)
        Me.BlendPanel12.Controls.Add(Me.Label153)
        Me.BlendPanel12.Controls.Add(Me.Label163)
        Me.BlendPanel12.Controls.Add(Me.Label164)
        Me.BlendPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel12.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel12.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel12.Name = "BlendPanel12"
        Me.BlendPanel12.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel12.TabIndex = 186
        '
        'Label155
        '
        Me.Label155.AutoSize = True
        Me.Label155.BackColor = System.Drawing.Color.Transparent
        Me.Label155.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label155.Location = New System.Drawing.Point(14, 164)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(114, 13)
        Me.Label155.TabIndex = 31
        Me.Label155.Text = "Piecemeal Acq Shares"
        '
        'Label176
        '
        Me.Label176.AutoSize = True
        Me.Label176.BackColor = System.Drawing.Color.Transparent
        Me.Label176.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label176.Location = New System.Drawing.Point(14, 136)
        Me.Label176.Name = "Label176"
        Me.Label176.Size = New System.Drawing.Size(75, 13)
        Me.Label176.TabIndex = 30
        Me.Label176.Text = "Account Code"
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.BackColor = System.Drawing.Color.Transparent
        Me.Label117.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label117.Location = New System.Drawing.Point(14, 248)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(46, 13)
        Me.Label117.TabIndex = 27
        Me.Label117.Text = "Finished"
        '
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.BackColor = System.Drawing.Color.Transparent
        Me.Label118.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label118.Location = New System.Drawing.Point(14, 220)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(60, 13)
        Me.Label118.TabIndex = 26
        Me.Label118.Text = "Proccesing"
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.BackColor = System.Drawing.Color.Transparent
        Me.Label119.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label119.Location = New System.Drawing.Point(14, 80)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(100, 13)
        Me.Label119.TabIndex = 25
        Me.Label119.Text = "Cost of Investment"
        '
        'Label127
        '
        Me.Label127.AutoSize = True
        Me.Label127.BackColor = System.Drawing.Color.Transparent
        Me.Label127.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label127.Location = New System.Drawing.Point(14, 192)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(56, 13)
        Me.Label127.TabIndex = 23
        Me.Label127.Text = "OCI Item"
        '
        'Label153
        '
        Me.Label153.AutoSize = True
        Me.Label153.BackColor = System.Drawing.Color.Transparent
        Me.Label153.Location = New System.Drawing.Point(14, 108)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(102, 13)
        Me.Label153.TabIndex = 22
        Me.Label153.Text = "Total Shares Issued"
        '
        'Label163
        '
        Me.Label163.AutoSize = True
        Me.Label163.BackColor = System.Drawing.Color.Transparent
        Me.Label163.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label163.Location = New System.Drawing.Point(14, 52)
        Me.Label163.Name = "Label163"
        Me.Label163.Size = New System.Drawing.Size(81, 13)
        Me.Label163.TabIndex = 20
        Me.Label163.Text = "Entity Selection"
        '
        'Label164
        '
        Me.Label164.AutoSize = True
        Me.Label164.BackColor = System.Drawing.Color.Transparent
        Me.Label164.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label164.Location = New System.Drawing.Point(14, 24)
        Me.Label164.Name = "Label164"
        Me.Label164.Size = New System.Drawing.Size(63, 13)
        Me.Label164.TabIndex = 21
        Me.Label164.Text = "Introduction"
        '
        'WizardProgress
        '
        Me.WizardProgress.Controls.Add(Me.Panel14)
        Me.WizardProgress.Controls.Add(Me.Panel16)
        Me.WizardProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardProgress.IsFinishPage = False
        Me.WizardProgress.IsValidating = True
        Me.WizardProgress.Location = New System.Drawing.Point(0, 0)
        Me.WizardProgress.Name = "WizardProgress"
        Me.WizardProgress.Size = New System.Drawing.Size(980, 428)
        Me.WizardProgress.TabIndex = 11
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.lblOthResultFVReserveCompLvl)
        Me.Panel14.Controls.Add(Me.numOthResultFVReserveCompLvl)
        Me.Panel14.Controls.Add(Me.numOthResultCOI)
        Me.Panel14.Controls.Add(Me.lblOthResultRemeasurementShareHeldPriorSubsi)
        Me.Panel14.Controls.Add(Me.numOthResultRemeasurementShareHeldPriorSubsi)
        Me.Panel14.Controls.Add(Me.numOthResultOtherCI)
        Me.Panel14.Controls.Add(Me.numOthResultTotalRemeasurementCompany)
        Me.Panel14.Controls.Add(Me.numOthResultFVTPLCompCurYear)
        Me.Panel14.Controls.Add(Me.numOthResultFVTPLCompBF)
        Me.Panel14.Controls.Add(Me.numOthFairValueResult)
        Me.Panel14.Controls.Add(Me.lblOthResultFVTPLCompCurYear)
        Me.Panel14.Controls.Add(Me.lblOthResultTotalRemeasurementCompany)
        Me.Panel14.Controls.Add(Me.lblOthResultOtherCI)
        Me.Panel14.Controls.Add(Me.lblOthResultFVTPLCompBF)
        Me.Panel14.Controls.Add(Me.lblOthResultCOI)
        Me.Panel14.Controls.Add(Me.lblOthFairValueResult)
        Me.Panel14.Controls.Add(Me.dgOCIResult)
        Me.Panel14.Controls.Add(Me.dgJournalEntry)
        Me.Panel14.Controls.Add(Me.lblResultLine)
        Me.Panel14.Controls.Add(Me.lblJEResult)
        Me.Panel14.Controls.Add(Me.txtTotalCredit)
        Me.Panel14.Controls.Add(Me.txtTotalDebit)
        Me.Panel14.Controls.Add(Me.lblTotal)
        Me.Panel14.Controls.Add(Me.dgResult)
        Me.Panel14.Controls.Add(Me.Label64)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Location = New System.Drawing.Point(200, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(780, 428)
        Me.Panel14.TabIndex = 7
        '
        'lblOthResultFVReserveCompLvl
        '
        Me.lblOthResultFVReserveCompLvl.AutoSize = True
        Me.lblOthResultFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultFVReserveCompLvl.Location = New System.Drawing.Point(34, 110)
        Me.lblOthResultFVReserveCompLvl.Name = "lblOthResultFVReserveCompLvl"
        Me.lblOthResultFVReserveCompLvl.Size = New System.Drawing.Size(273, 15)
        Me.lblOthResultFVReserveCompLvl.TabIndex = 10
        Me.lblOthResultFVReserveCompLvl.Text = "Less: Fair value reserve at holding company level"
        '
        'numOthResultFVReserveCompLvl
        '
        Me.numOthResultFVReserveCompLvl.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultFVReserveCompLvl.Enabled = False
        Me.numOthResultFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultFVReserveCompLvl.Location = New System.Drawing.Point(638, 106)
        Me.numOthResultFVReserveCompLvl.Name = "numOthResultFVReserveCompLvl"
        Me.numOthResultFVReserveCompLvl.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultFVReserveCompLvl.TabIndex = 11
        Me.numOthResultFVReserveCompLvl.TabStop = False
        Me.numOthResultFVReserveCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultCOI
        '
        Me.numOthResultCOI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultCOI.Enabled = False
        Me.numOthResultCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultCOI.Location = New System.Drawing.Point(638, 40)
        Me.numOthResultCOI.Name = "numOthResultCOI"
        Me.numOthResultCOI.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultCOI.TabIndex = 5
        Me.numOthResultCOI.TabStop = False
        Me.numOthResultCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthResultRemeasurementShareHeldPriorSubsi
        '
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.AutoSize = True
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Location = New System.Drawing.Point(5, 175)
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Name = "lblOthResultRemeasurementShareHeldPriorSubsi"
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Size = New System.Drawing.Size(468, 15)
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.TabIndex = 16
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Text = "Gain on remeasurement on shares held as other investment prior to subsidiary stat" & _
            "us"
        '
        'numOthResultRemeasurementShareHeldPriorSubsi
        '
        Me.numOthResultRemeasurementShareHeldPriorSubsi.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Enabled = False
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Location = New System.Drawing.Point(638, 173)
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Name = "numOthResultRemeasurementShareHeldPriorSubsi"
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultRemeasurementShareHeldPriorSubsi.TabIndex = 17
        Me.numOthResultRemeasurementShareHeldPriorSubsi.TabStop = False
        Me.numOthResultRemeasurementShareHeldPriorSubsi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultOtherCI
        '
        Me.numOthResultOtherCI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultOtherCI.Enabled = False
        Me.numOthResultOtherCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultOtherCI.Location = New System.Drawing.Point(638, 151)
        Me.numOthResultOtherCI.Name = "numOthResultOtherCI"
        Me.numOthResultOtherCI.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultOtherCI.TabIndex = 15
        Me.numOthResultOtherCI.TabStop = False
        Me.numOthResultOtherCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultTotalRemeasurementCompany
        '
        Me.numOthResultTotalRemeasurementCompany.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultTotalRemeasurementCompany.Enabled = False
        Me.numOthResultTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultTotalRemeasurementCompany.Location = New System.Drawing.Point(638, 128)
        Me.numOthResultTotalRemeasurementCompany.Name = "numOthResultTotalRemeasurementCompany"
        Me.numOthResultTotalRemeasurementCompany.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultTotalRemeasurementCompany.TabIndex = 13
        Me.numOthResultTotalRemeasurementCompany.TabStop = False
        Me.numOthResultTotalRemeasurementCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultFVTPLCompCurYear
        '
        Me.numOthResultFVTPLCompCurYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultFVTPLCompCurYear.Enabled = False
        Me.numOthResultFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultFVTPLCompCurYear.Location = New System.Drawing.Point(638, 84)
        Me.numOthResultFVTPLCompCurYear.Name = "numOthResultFVTPLCompCurYear"
        Me.numOthResultFVTPLCompCurYear.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultFVTPLCompCurYear.TabIndex = 9
        Me.numOthResultFVTPLCompCurYear.TabStop = False
        Me.numOthResultFVTPLCompCurYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultFVTPLCompBF
        '
        Me.numOthResultFVTPLCompBF.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultFVTPLCompBF.Enabled = False
        Me.numOthResultFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultFVTPLCompBF.Location = New System.Drawing.Point(638, 62)
        Me.numOthResultFVTPLCompBF.Name = "numOthResultFVTPLCompBF"
        Me.numOthResultFVTPLCompBF.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultFVTPLCompBF.TabIndex = 7
        Me.numOthResultFVTPLCompBF.TabStop = False
        Me.numOthResultFVTPLCompBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthFairValueResult
        '
        Me.numOthFairValueResult.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthFairValueResult.Enabled = False
        Me.numOthFairValueResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthFairValueResult.Location = New System.Drawing.Point(638, 18)
        Me.numOthFairValueResult.Name = "numOthFairValueResult"
        Me.numOthFairValueResult.Size = New System.Drawing.Size(130, 21)
        Me.numOthFairValueResult.TabIndex = 3
        Me.numOthFairValueResult.TabStop = False
        Me.numOthFairValueResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthResultFVTPLCompCurYear
        '
        Me.lblOthResultFVTPLCompCurYear.AutoSize = True
        Me.lblOthResultFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultFVTPLCompCurYear.Location = New System.Drawing.Point(34, 88)
        Me.lblOthResultFVTPLCompCurYear.Name = "lblOthResultFVTPLCompCurYear"
        Me.lblOthResultFVTPLCompCurYear.Size = New System.Drawing.Size(421, 15)
        Me.lblOthResultFVTPLCompCurYear.TabIndex = 8
        Me.lblOthResultFVTPLCompCurYear.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
        '
        'lblOthResultTotalRemeasurementCompany
        '
        Me.lblOthResultTotalRemeasurementCompany.AutoSize = True
        Me.lblOthResultTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultTotalRemeasurementCompany.Location = New System.Drawing.Point(5, 132)
        Me.lblOthResultTotalRemeasurementCompany.Name = "lblOthResultTotalRemeasurementCompany"
        Me.lblOthResultTotalRemeasurementCompany.Size = New System.Drawing.Size(316, 15)
        Me.lblOthResultTotalRemeasurementCompany.TabIndex = 12
        Me.lblOthResultTotalRemeasurementCompany.Text = "Gain/(Loss) on remeasurement at holding company level"
        '
        'lblOthResultOtherCI
        '
        Me.lblOthResultOtherCI.AutoSize = True
        Me.lblOthResultOtherCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultOtherCI.Location = New System.Drawing.Point(34, 154)
        Me.lblOthResultOtherCI.Name = "lblOthResultOtherCI"
        Me.lblOthResultOtherCI.Size = New System.Drawing.Size(228, 15)
        Me.lblOthResultOtherCI.TabIndex = 14
        Me.lblOthResultOtherCI.Text = "Add: Other comprehensive income/(loss)"
        '
        'lblOthResultFVTPLCompBF
        '
        Me.lblOthResultFVTPLCompBF.AutoSize = True
        Me.lblOthResultFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultFVTPLCompBF.Location = New System.Drawing.Point(34, 66)
        Me.lblOthResultFVTPLCompBF.Name = "lblOthResultFVTPLCompBF"
        Me.lblOthResultFVTPLCompBF.Size = New System.Drawing.Size(353, 15)
        Me.lblOthResultFVTPLCompBF.TabIndex = 6
        Me.lblOthResultFVTPLCompBF.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level b/f"
        '
        'lblOthResultCOI
        '
        Me.lblOthResultCOI.AutoSize = True
        Me.lblOthResultCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultCOI.Location = New System.Drawing.Point(34, 44)
        Me.lblOthResultCOI.Name = "lblOthResultCOI"
        Me.lblOthResultCOI.Size = New System.Drawing.Size(138, 15)
        Me.lblOthResultCOI.TabIndex = 4
        Me.lblOthResultCOI.Text = "Less: Cost of investment"
        '
        'lblOthFairValueResult
        '
        Me.lblOthFairValueResult.AutoSize = True
        Me.lblOthFairValueResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthFairValueResult.Location = New System.Drawing.Point(5, 21)
        Me.lblOthFairValueResult.Name = "lblOthFairValueResult"
        Me.lblOthFairValueResult.Size = New System.Drawing.Size(261, 15)
        Me.lblOthFairValueResult.TabIndex = 2
        Me.lblOthFairValueResult.Text = "Fair value of shares held prior subsidiary status" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'dgOCIResult
        '
        Me.dgOCIResult.AllowUserToAddRows = False
        Me.dgOCIResult.AllowUserToDeleteRows = False
        Me.dgOCIResult.AllowUserToResizeColumns = False
        Me.dgOCIResult.AllowUserToResizeRows = False
        Me.dgOCIResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgOCIResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgOCIResult.BackgroundColor = System.Drawing.Color.White
        Me.dgOCIResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOCIResult.DataGridContextMenu = False
        Me.dgOCIResult.Location = New System.Drawing.Point(190, 402)
        Me.dgOCIResult.MultiSelect = False
        Me.dgOCIResult.Name = "dgOCIResult"
        Me.dgOCIResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgOCIResult.Size = New System.Drawing.Size(213, 20)
        Me.dgOCIResult.TabIndex = 22
        Me.dgOCIResult.TabStop = False
        Me.dgOCIResult.Visible = False
        '
        'dgJournalEntry
        '
        Me.dgJournalEntry.AllowUserToAddRows = False
        Me.dgJournalEntry.AllowUserToDeleteRows = False
        Me.dgJournalEntry.AllowUserToResizeColumns = False
        Me.dgJournalEntry.AllowUserToResizeRows = False
        Me.dgJournalEntry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgJournalEntry.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgJournalEntry.BackgroundColor = System.Drawing.Color.White
        Me.dgJournalEntry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgJournalEntry.DataGridContextMenu = False
        Me.dgJournalEntry.Location = New System.Drawing.Point(6, 403)
        Me.dgJournalEntry.MultiSelect = False
        Me.dgJournalEntry.Name = "dgJournalEntry"
        Me.dgJournalEntry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgJournalEntry.Size = New System.Drawing.Size(178, 20)
        Me.dgJournalEntry.TabIndex = 21
        Me.dgJournalEntry.TabStop = False
        Me.dgJournalEntry.Visible = False
        '
        'lblResultLine
        '
        Me.lblResultLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblResultLine.Location = New System.Drawing.Point(7, 204)
        Me.lblResultLine.Name = "lblResultLine"
        Me.lblResultLine.Size = New System.Drawing.Size(761, 17)
        Me.lblResultLine.TabIndex = 18
        Me.lblResultLine.Text = "___________________________________________________________________________________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblJEResult
        '
        Me.lblJEResult.AutoSize = True
        Me.lblJEResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJEResult.ForeColor = System.Drawing.Color.Black
        Me.lblJEResult.Location = New System.Drawing.Point(6, 223)
        Me.lblJEResult.Name = "lblJEResult"
        Me.lblJEResult.Size = New System.Drawing.Size(146, 16)
        Me.lblJEResult.TabIndex = 19
        Me.lblJEResult.Text = "Journal Entry Result"
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(645, 402)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(125, 21)
        Me.txtTotalCredit.TabIndex = 25
        Me.txtTotalCredit.TabStop = False
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(508, 402)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(125, 21)
        Me.txtTotalDebit.TabIndex = 24
        Me.txtTotalDebit.TabStop = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(470, 405)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 23
        Me.lblTotal.Text = "Total"
        '
        'dgResult
        '
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResult.BackgroundColor = System.Drawing.Color.White
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = False
        Me.dgResult.Location = New System.Drawing.Point(10, 242)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(758, 157)
        Me.dgResult.TabIndex = 20
        Me.dgResult.TabStop = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(6, 4)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(270, 16)
        Me.Label64.TabIndex = 1
        Me.Label64.Text = "Result of Remeasurement Gain/(Loss)"
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.BlendPanel8)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel16.Size = New System.Drawing.Size(200, 428)
        Me.Panel16.TabIndex = 6
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Controls.Add(Me.Label156)
        Me.BlendPanel8.Controls.Add(Me.Label177)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label75)
        Me.BlendPanel8.Controls.Add(Me.Label86)
        Me.BlendPanel8.Controls.Add(Me.Label88)
        Me.BlendPanel8.Controls.Add(Me.Label89)
        Me.BlendPanel8.Controls.Add(Me.Label90)
        Me.BlendPanel8.Controls.Add(Me.Label93)
        Me.BlendPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel8.TabIndex = 186
        '
        'Label156
        '
        Me.Label156.AutoSize = True
        Me.Label156.BackColor = System.Drawing.Color.Transparent
        Me.Label156.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label156.Location = New System.Drawing.Point(14, 164)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(114, 13)
        Me.Label156.TabIndex = 31
        Me.Label156.Text = "Piecemeal Acq Shares"
        '
        'Label177
        '
        Me.Label177.AutoSize = True
        Me.Label177.BackColor = System.Drawing.Color.Transparent
        Me.Label177.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label177.Location = New System.Drawing.Point(14, 192)
        Me.Label177.Name = "Label177"
        Me.Label177.Size = New System.Drawing.Size(48, 13)
        Me.Label177.TabIndex = 30
        Me.Label177.Text = "OCI Item"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 248)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(46, 13)
        Me.Label70.TabIndex = 27
        Me.Label70.Text = "Finished"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 220)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(70, 13)
        Me.Label75.TabIndex = 26
        Me.Label75.Text = "Proccesing"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 80)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(100, 13)
        Me.Label86.TabIndex = 25
        Me.Label86.Text = "Cost of Investment"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label88.Location = New System.Drawing.Point(14, 136)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(75, 13)
        Me.Label88.TabIndex = 23
        Me.Label88.Text = "Account Code"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Location = New System.Drawing.Point(14, 108)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(102, 13)
        Me.Label89.TabIndex = 22
        Me.Label89.Text = "Total Shares Issued"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 52)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(81, 13)
        Me.Label90.TabIndex = 20
        Me.Label90.Text = "Entity Selection"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(14, 24)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(63, 13)
        Me.Label93.TabIndex = 21
        Me.Label93.Text = "Introduction"
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Computation of Remeasurement Gain/Loss on Shares Held as Other Investment Prior " & _
            "to Subsidiary Status"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        '
        'numAvrClosingRate
        '
        Me.numAvrClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAvrClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAvrClosingRate.DecimalPoint = 7
        Me.numAvrClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAvrClosingRate.Location = New System.Drawing.Point(423, 29)
        Me.numAvrClosingRate.Name = "numAvrClosingRate"
        Me.numAvrClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numAvrClosingRate.TabIndex = 3
        Me.numAvrClosingRate.Text = "0"
        Me.numAvrClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'W_ReMeasureGainLossOthInvPreSubsi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_ReMeasureGainLossOthInvPreSubsi"
        Me.Text = "Remeasurement Gain/Loss on Pre-Subsi Inv Shares"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardSubsi.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardIntro.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlSide.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.WizardInvestment.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardShareIssue.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardCOA.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel19.ResumeLayout(False)
        Me.Panel19.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardRemainShares.ResumeLayout(False)
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.Panel20.ResumeLayout(False)
        Me.BlendPanel11.ResumeLayout(False)
        Me.BlendPanel11.PerformLayout()
        Me.WizardOCI.ResumeLayout(False)
        Me.Panel23.ResumeLayout(False)
        Me.Panel23.PerformLayout()
        Me.Panel22.ResumeLayout(False)
        Me.BlendPanel12.ResumeLayout(False)
        Me.BlendPanel12.PerformLayout()
        Me.WizardProgress.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        CType(Me.dgOCIResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgJournalEntry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel16.ResumeLayout(False)
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
