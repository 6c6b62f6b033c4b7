Partial Class W_ProcessAssociateDisposal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.Label31 = New System.Windows.Forms.Label
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardStep2 = New DrateTix.UI.Wizard.WizardPage
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.rbtnDeletePreAcq = New System.Windows.Forms.RadioButton
        Me.rbtnImportPreAcq = New System.Windows.Forms.RadioButton
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.pnlEntity = New System.Windows.Forms.Panel
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.lblDisposalDate = New System.Windows.Forms.Label
        Me.rbtnAddAcq = New System.Windows.Forms.RadioButton
        Me.rbtnNewAcq = New System.Windows.Forms.RadioButton
        Me.DispDate = New FMergeControl.FMerge_DatePicker
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.txtPLCurRate = New DrateTix.FMerge_NumberBox
        Me.txtPLCurDesc = New DrateTix.FMerge_TextBox
        Me.txtPLCurCode = New DrateTix.FMerge_TextBox
        Me.txtCurRate = New DrateTix.FMerge_NumberBox
        Me.txtCurDesc = New DrateTix.FMerge_TextBox
        Me.txtCurCode = New DrateTix.FMerge_TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.lblDefCurrency = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.txtLocation = New DrateTix.FMerge_TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.Label48 = New System.Windows.Forms.Label
        Me.lblImportMain = New System.Windows.Forms.Label
        Me.WizardStep1 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.lblIntroText = New System.Windows.Forms.Label
        Me.lblIntroMain = New System.Windows.Forms.Label
        Me.WizardStep6 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.lblFinishMain = New System.Windows.Forms.Label
        Me.WizardStep5 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar
        Me.Label14 = New System.Windows.Forms.Label
        Me.WizardPercentage = New DrateTix.UI.Wizard.WizardPage
        Me.Label20 = New System.Windows.Forms.Label
        Me.numShareholding = New DrateTix.FMerge_NumberBox
        Me.chkShareCheck = New System.Windows.Forms.CheckBox
        Me.dgShareholding = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label21 = New System.Windows.Forms.Label
        Me.numTotalCOIShareAcq = New DrateTix.FMerge_NumberBox
        Me.lblTotalSubsiSharePurchase = New System.Windows.Forms.Label
        Me.numSubsiSharePurchase = New DrateTix.FMerge_NumberBox
        Me.dgSubsidiary = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkSubsiCostCheck = New System.Windows.Forms.CheckBox
        Me.lblInvSubsiHeader = New System.Windows.Forms.Label
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.WizardStep4 = New DrateTix.UI.Wizard.WizardPage
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.lblTaxCOA = New System.Windows.Forms.Label
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox
        Me.cboTaxCOA = New DrateTix.FMerge_LookUp
        Me.lblTransactionType = New System.Windows.Forms.Label
        Me.lblPNLCOA = New System.Windows.Forms.Label
        Me.lblTransactionTypeLine = New System.Windows.Forms.Label
        Me.cboPnlCOA = New DrateTix.FMerge_LookUp
        Me.rbtnJVEquity = New System.Windows.Forms.RadioButton
        Me.cboInvestmentCOA = New DrateTix.FMerge_LookUp
        Me.rbtnAssociates = New System.Windows.Forms.RadioButton
        Me.lblInvestmentCOA = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.lblJournalSelectionTitle = New System.Windows.Forms.Label
        Me.lbldate = New System.Windows.Forms.Label
        Me.lblInvestmentEntity = New System.Windows.Forms.Label
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.lblPeriodAss = New System.Windows.Forms.Label
        Me.lblSelectGroupEntity = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblSelectGroupEntityLine = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.WizardStep3 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.dgvList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Header1 = New DrateTix.UI.Wizard.Header
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardStep2.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.WizardStep1.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardStep6.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardStep5.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardPercentage.SuspendLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgSubsidiary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardStep4.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.WizardStep3.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(283, 52)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(81, 13)
        Me.Label31.TabIndex = 179
        Me.Label31.Text = "Financial Period"
        '
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardStep2)
        Me.WizardStep0.Controls.Add(Me.WizardStep1)
        Me.WizardStep0.Controls.Add(Me.WizardStep6)
        Me.WizardStep0.Controls.Add(Me.WizardStep5)
        Me.WizardStep0.Controls.Add(Me.WizardPercentage)
        Me.WizardStep0.Controls.Add(Me.WizardStep4)
        Me.WizardStep0.Controls.Add(Me.WizardStep3)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardStep1, Me.WizardStep2, Me.WizardStep3, Me.WizardStep4, Me.WizardPercentage, Me.WizardStep5, Me.WizardStep6})
        Me.WizardStep0.Size = New System.Drawing.Size(983, 492)
        Me.WizardStep0.TabIndex = 1
        '
        'WizardStep2
        '
        Me.WizardStep2.Controls.Add(Me.lblGroupEntity)
        Me.WizardStep2.Controls.Add(Me.cboEntity)
        Me.WizardStep2.Controls.Add(Me.lblGroupEntityLine)
        Me.WizardStep2.Controls.Add(Me.lblEntity)
        Me.WizardStep2.Controls.Add(Me.BlendPanel1)
        Me.WizardStep2.Controls.Add(Me.rbtnDeletePreAcq)
        Me.WizardStep2.Controls.Add(Me.rbtnImportPreAcq)
        Me.WizardStep2.Controls.Add(Me.Label73)
        Me.WizardStep2.Controls.Add(Me.Label83)
        Me.WizardStep2.Controls.Add(Me.pnlEntity)
        Me.WizardStep2.Controls.Add(Me.lblImportMain)
        Me.WizardStep2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep2.IsFinishPage = False
        Me.WizardStep2.IsValidating = True
        Me.WizardStep2.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep2.Name = "WizardStep2"
        Me.WizardStep2.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep2.TabIndex = 2
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(173, 95)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 7
        Me.lblGroupEntity.Text = "Select Group/Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(331, 120)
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
        Me.cboEntity.TabIndex = 10
        Me.cboEntity.WhereClause = Nothing
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(316, 94)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(409, 14)
        Me.lblGroupEntityLine.TabIndex = 8
        Me.lblGroupEntityLine.Text = "________________________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(194, 120)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 9
        Me.lblEntity.Text = "Entity"
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label30)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label32)
        Me.BlendPanel1.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(150, 415)
        Me.BlendPanel1.TabIndex = 1
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Location = New System.Drawing.Point(12, 102)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(101, 13)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "% of Shareholdings"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(12, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Journal Data Selection"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Finished"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(12, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Processing"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(122, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Import Trial Balance"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(12, 24)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(63, 13)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "Introduction"
        '
        'rbtnDeletePreAcq
        '
        Me.rbtnDeletePreAcq.AutoSize = True
        Me.rbtnDeletePreAcq.Location = New System.Drawing.Point(318, 67)
        Me.rbtnDeletePreAcq.Name = "rbtnDeletePreAcq"
        Me.rbtnDeletePreAcq.Size = New System.Drawing.Size(113, 17)
        Me.rbtnDeletePreAcq.TabIndex = 6
        Me.rbtnDeletePreAcq.TabStop = True
        Me.rbtnDeletePreAcq.Text = "Delete Disposal TB"
        Me.rbtnDeletePreAcq.UseVisualStyleBackColor = True
        '
        'rbtnImportPreAcq
        '
        Me.rbtnImportPreAcq.AutoSize = True
        Me.rbtnImportPreAcq.Location = New System.Drawing.Point(195, 67)
        Me.rbtnImportPreAcq.Name = "rbtnImportPreAcq"
        Me.rbtnImportPreAcq.Size = New System.Drawing.Size(114, 17)
        Me.rbtnImportPreAcq.TabIndex = 5
        Me.rbtnImportPreAcq.TabStop = True
        Me.rbtnImportPreAcq.Text = "Import Disposal TB"
        Me.rbtnImportPreAcq.UseVisualStyleBackColor = True
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label73.Location = New System.Drawing.Point(175, 46)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(141, 13)
        Me.Label73.TabIndex = 3
        Me.Label73.Text = "Select Processing Type"
        '
        'Label83
        '
        Me.Label83.ForeColor = System.Drawing.Color.Gray
        Me.Label83.Location = New System.Drawing.Point(298, 42)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(427, 14)
        Me.Label83.TabIndex = 4
        Me.Label83.Text = "________________________________________________________________________"
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.btnSetDefaultDir)
        Me.pnlEntity.Controls.Add(Me.lblDisposalDate)
        Me.pnlEntity.Controls.Add(Me.rbtnAddAcq)
        Me.pnlEntity.Controls.Add(Me.rbtnNewAcq)
        Me.pnlEntity.Controls.Add(Me.DispDate)
        Me.pnlEntity.Controls.Add(Me.Label62)
        Me.pnlEntity.Controls.Add(Me.Label65)
        Me.pnlEntity.Controls.Add(Me.Label56)
        Me.pnlEntity.Controls.Add(Me.Label55)
        Me.pnlEntity.Controls.Add(Me.Label54)
        Me.pnlEntity.Controls.Add(Me.txtPLCurRate)
        Me.pnlEntity.Controls.Add(Me.txtPLCurDesc)
        Me.pnlEntity.Controls.Add(Me.txtPLCurCode)
        Me.pnlEntity.Controls.Add(Me.txtCurRate)
        Me.pnlEntity.Controls.Add(Me.txtCurDesc)
        Me.pnlEntity.Controls.Add(Me.txtCurCode)
        Me.pnlEntity.Controls.Add(Me.Label22)
        Me.pnlEntity.Controls.Add(Me.Label23)
        Me.pnlEntity.Controls.Add(Me.lblDefCurrency)
        Me.pnlEntity.Controls.Add(Me.Label63)
        Me.pnlEntity.Controls.Add(Me.Label64)
        Me.pnlEntity.Controls.Add(Me.txtLocation)
        Me.pnlEntity.Controls.Add(Me.btnBrowse)
        Me.pnlEntity.Controls.Add(Me.Label48)
        Me.pnlEntity.Location = New System.Drawing.Point(178, 148)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(631, 257)
        Me.pnlEntity.TabIndex = 11
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(475, 28)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 6
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'lblDisposalDate
        '
        Me.lblDisposalDate.AutoSize = True
        Me.lblDisposalDate.Location = New System.Drawing.Point(23, 185)
        Me.lblDisposalDate.Name = "lblDisposalDate"
        Me.lblDisposalDate.Size = New System.Drawing.Size(72, 13)
        Me.lblDisposalDate.TabIndex = 21
        Me.lblDisposalDate.Text = "Disposal Date"
        '
        'rbtnAddAcq
        '
        Me.rbtnAddAcq.AutoSize = True
        Me.rbtnAddAcq.Checked = True
        Me.rbtnAddAcq.Location = New System.Drawing.Point(144, 221)
        Me.rbtnAddAcq.Name = "rbtnAddAcq"
        Me.rbtnAddAcq.Size = New System.Drawing.Size(86, 17)
        Me.rbtnAddAcq.TabIndex = 24
        Me.rbtnAddAcq.TabStop = True
        Me.rbtnAddAcq.Text = "Add Disposal"
        Me.rbtnAddAcq.UseVisualStyleBackColor = True
        Me.rbtnAddAcq.Visible = False
        '
        'rbtnNewAcq
        '
        Me.rbtnNewAcq.AutoSize = True
        Me.rbtnNewAcq.Location = New System.Drawing.Point(43, 221)
        Me.rbtnNewAcq.Name = "rbtnNewAcq"
        Me.rbtnNewAcq.Size = New System.Drawing.Size(88, 17)
        Me.rbtnNewAcq.TabIndex = 23
        Me.rbtnNewAcq.TabStop = True
        Me.rbtnNewAcq.Text = "New Disposal"
        Me.rbtnNewAcq.UseVisualStyleBackColor = True
        Me.rbtnNewAcq.Visible = False
        '
        'DispDate
        '
        Me.DispDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.DispDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DispDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DispDate.Location = New System.Drawing.Point(153, 183)
        Me.DispDate.Name = "DispDate"
        Me.DispDate.Size = New System.Drawing.Size(123, 21)
        Me.DispDate.TabIndex = 22
        '
        'Label62
        '
        Me.Label62.ForeColor = System.Drawing.Color.Gray
        Me.Label62.Location = New System.Drawing.Point(147, 163)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(400, 14)
        Me.Label62.TabIndex = 20
        Me.Label62.Text = "_______________________________________________________________________"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label65.Location = New System.Drawing.Point(7, 165)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(134, 13)
        Me.Label65.TabIndex = 19
        Me.Label65.Text = "Disposal Trial Balance"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(23, 126)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(75, 13)
        Me.Label56.TabIndex = 15
        Me.Label56.Text = "(Profit && Loss)"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(23, 92)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(95, 13)
        Me.Label55.TabIndex = 10
        Me.Label55.Text = "(Assets && Liability)"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(23, 79)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(51, 13)
        Me.Label54.TabIndex = 9
        Me.Label54.Text = "Currency"
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPLCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPLCurRate.DecimalPoint = 13
        Me.txtPLCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLCurRate.Location = New System.Drawing.Point(371, 121)
        Me.txtPLCurRate.Name = "txtPLCurRate"
        Me.txtPLCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtPLCurRate.TabIndex = 18
        Me.txtPLCurRate.Text = "0"
        Me.txtPLCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPLCurDesc
        '
        Me.txtPLCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurDesc.Enabled = False
        Me.txtPLCurDesc.Location = New System.Drawing.Point(220, 121)
        Me.txtPLCurDesc.Name = "txtPLCurDesc"
        Me.txtPLCurDesc.Size = New System.Drawing.Size(145, 21)
        Me.txtPLCurDesc.TabIndex = 17
        Me.txtPLCurDesc.TabStop = False
        '
        'txtPLCurCode
        '
        Me.txtPLCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurCode.Enabled = False
        Me.txtPLCurCode.Location = New System.Drawing.Point(153, 121)
        Me.txtPLCurCode.Name = "txtPLCurCode"
        Me.txtPLCurCode.Size = New System.Drawing.Size(61, 21)
        Me.txtPLCurCode.TabIndex = 16
        Me.txtPLCurCode.TabStop = False
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = 13
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(371, 79)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtCurRate.TabIndex = 13
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurDesc.Enabled = False
        Me.txtCurDesc.Location = New System.Drawing.Point(220, 79)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(145, 21)
        Me.txtCurDesc.TabIndex = 12
        Me.txtCurDesc.TabStop = False
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurCode.Enabled = False
        Me.txtCurCode.Location = New System.Drawing.Point(153, 79)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(61, 21)
        Me.txtCurCode.TabIndex = 11
        Me.txtCurCode.TabStop = False
        '
        'Label22
        '
        Me.Label22.ForeColor = System.Drawing.Color.Gray
        Me.Label22.Location = New System.Drawing.Point(55, 55)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(492, 14)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "___________________________________________________________________________________________"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label23.Location = New System.Drawing.Point(7, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(42, 13)
        Me.Label23.TabIndex = 7
        Me.Label23.Text = "Forex "
        '
        'lblDefCurrency
        '
        Me.lblDefCurrency.AutoSize = True
        Me.lblDefCurrency.Location = New System.Drawing.Point(24, 113)
        Me.lblDefCurrency.Name = "lblDefCurrency"
        Me.lblDefCurrency.Size = New System.Drawing.Size(54, 13)
        Me.lblDefCurrency.TabIndex = 14
        Me.lblDefCurrency.Text = "Currency "
        '
        'Label63
        '
        Me.Label63.ForeColor = System.Drawing.Color.Gray
        Me.Label63.Location = New System.Drawing.Point(145, 7)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(402, 14)
        Me.Label63.TabIndex = 2
        Me.Label63.Text = "_______________________________________________________________________"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label64.Location = New System.Drawing.Point(7, 10)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(135, 13)
        Me.Label64.TabIndex = 1
        Me.Label64.Text = "Trial Balance Location"
        '
        'txtLocation
        '
        Me.txtLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtLocation.Location = New System.Drawing.Point(153, 29)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(289, 21)
        Me.txtLocation.TabIndex = 4
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(442, 28)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(22, 29)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(92, 15)
        Me.Label48.TabIndex = 3
        Me.Label48.Text = "Import Location"
        '
        'lblImportMain
        '
        Me.lblImportMain.AutoSize = True
        Me.lblImportMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblImportMain.ForeColor = System.Drawing.Color.Black
        Me.lblImportMain.Location = New System.Drawing.Point(162, 8)
        Me.lblImportMain.Name = "lblImportMain"
        Me.lblImportMain.Size = New System.Drawing.Size(610, 20)
        Me.lblImportMain.TabIndex = 2
        Me.lblImportMain.Text = "Please choose your processing types and select or fill in the following fields"
        '
        'WizardStep1
        '
        Me.WizardStep1.Controls.Add(Me.BlendPanel2)
        Me.WizardStep1.Controls.Add(Me.lblIntroText)
        Me.WizardStep1.Controls.Add(Me.lblIntroMain)
        Me.WizardStep1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep1.IsFinishPage = False
        Me.WizardStep1.IsValidating = True
        Me.WizardStep1.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep1.Name = "WizardStep1"
        Me.WizardStep1.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep1.TabIndex = 1
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label19)
        Me.BlendPanel2.Controls.Add(Me.Label29)
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Controls.Add(Me.Label45)
        Me.BlendPanel2.Controls.Add(Me.Label46)
        Me.BlendPanel2.Controls.Add(Me.Label50)
        Me.BlendPanel2.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(150, 415)
        Me.BlendPanel2.TabIndex = 21
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(12, 102)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(101, 13)
        Me.Label19.TabIndex = 25
        Me.Label19.Text = "% of Shareholdings"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(12, 76)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(114, 13)
        Me.Label29.TabIndex = 24
        Me.Label29.Text = "Journal Data Selection"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.Location = New System.Drawing.Point(12, 154)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 13)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 128)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(58, 13)
        Me.Label45.TabIndex = 22
        Me.Label45.Text = "Processing"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(12, 50)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(102, 13)
        Me.Label46.TabIndex = 20
        Me.Label46.Text = "Import Trial Balance"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(12, 24)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(75, 13)
        Me.Label50.TabIndex = 21
        Me.Label50.Text = "Introduction"
        '
        'lblIntroText
        '
        Me.lblIntroText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroText.ForeColor = System.Drawing.Color.Black
        Me.lblIntroText.Location = New System.Drawing.Point(162, 73)
        Me.lblIntroText.Name = "lblIntroText"
        Me.lblIntroText.Size = New System.Drawing.Size(572, 33)
        Me.lblIntroText.TabIndex = 2
        Me.lblIntroText.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave" & _
            " the process,please click the Cancel button."
        '
        'lblIntroMain
        '
        Me.lblIntroMain.AutoSize = True
        Me.lblIntroMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroMain.ForeColor = System.Drawing.Color.Black
        Me.lblIntroMain.Location = New System.Drawing.Point(161, 8)
        Me.lblIntroMain.Name = "lblIntroMain"
        Me.lblIntroMain.Size = New System.Drawing.Size(607, 60)
        Me.lblIntroMain.TabIndex = 1
        Me.lblIntroMain.Text = "Process Share of Result and Exchange Reserve for Associates/JV(Equity) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for Current " & _
            "Period (From beginning of current period till date of Piecemeal" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Disposal)"
        '
        'WizardStep6
        '
        Me.WizardStep6.Controls.Add(Me.BlendPanel4)
        Me.WizardStep6.Controls.Add(Me.lblFinishMain)
        Me.WizardStep6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep6.IsFinishPage = True
        Me.WizardStep6.IsValidating = True
        Me.WizardStep6.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep6.Name = "WizardStep6"
        Me.WizardStep6.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep6.TabIndex = 6
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label49)
        Me.BlendPanel4.Controls.Add(Me.Label15)
        Me.BlendPanel4.Controls.Add(Me.Label16)
        Me.BlendPanel4.Controls.Add(Me.Label17)
        Me.BlendPanel4.Controls.Add(Me.Label18)
        Me.BlendPanel4.Controls.Add(Me.Label35)
        Me.BlendPanel4.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(150, 415)
        Me.BlendPanel4.TabIndex = 186
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(12, 102)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(101, 13)
        Me.Label49.TabIndex = 25
        Me.Label49.Text = "% of Shareholdings"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 76)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(114, 13)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Journal Data Selection"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 154)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(54, 13)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Finished"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 128)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 13)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Processing"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 50)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(102, 13)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Import Trial Balance"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(12, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(63, 13)
        Me.Label35.TabIndex = 21
        Me.Label35.Text = "Introduction"
        '
        'lblFinishMain
        '
        Me.lblFinishMain.AutoSize = True
        Me.lblFinishMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFinishMain.ForeColor = System.Drawing.Color.Black
        Me.lblFinishMain.Location = New System.Drawing.Point(162, 6)
        Me.lblFinishMain.Name = "lblFinishMain"
        Me.lblFinishMain.Size = New System.Drawing.Size(260, 20)
        Me.lblFinishMain.TabIndex = 1
        Me.lblFinishMain.Text = "Process Completed. Thank You"
        '
        'WizardStep5
        '
        Me.WizardStep5.Controls.Add(Me.BlendPanel3)
        Me.WizardStep5.Controls.Add(Me.ProgressBarCOA)
        Me.WizardStep5.Controls.Add(Me.Label14)
        Me.WizardStep5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep5.IsFinishPage = False
        Me.WizardStep5.IsValidating = True
        Me.WizardStep5.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep5.Name = "WizardStep5"
        Me.WizardStep5.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep5.TabIndex = 5
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label47)
        Me.BlendPanel3.Controls.Add(Me.Label10)
        Me.BlendPanel3.Controls.Add(Me.Label11)
        Me.BlendPanel3.Controls.Add(Me.Label12)
        Me.BlendPanel3.Controls.Add(Me.Label13)
        Me.BlendPanel3.Controls.Add(Me.Label34)
        Me.BlendPanel3.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(150, 415)
        Me.BlendPanel3.TabIndex = 185
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(12, 102)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(101, 13)
        Me.Label47.TabIndex = 25
        Me.Label47.Text = "% of Shareholdings"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Journal Data Selection"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 154)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Finished"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 128)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(68, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Processing"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(12, 50)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(102, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Import Trial Balance"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(12, 24)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(63, 13)
        Me.Label34.TabIndex = 21
        Me.Label34.Text = "Introduction"
        '
        'ProgressBarCOA
        '
        Me.ProgressBarCOA.Location = New System.Drawing.Point(170, 398)
        Me.ProgressBarCOA.Name = "ProgressBarCOA"
        Me.ProgressBarCOA.Size = New System.Drawing.Size(801, 23)
        Me.ProgressBarCOA.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(166, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(147, 20)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Processing.........."
        '
        'WizardPercentage
        '
        Me.WizardPercentage.Controls.Add(Me.Label20)
        Me.WizardPercentage.Controls.Add(Me.numShareholding)
        Me.WizardPercentage.Controls.Add(Me.chkShareCheck)
        Me.WizardPercentage.Controls.Add(Me.dgShareholding)
        Me.WizardPercentage.Controls.Add(Me.Label21)
        Me.WizardPercentage.Controls.Add(Me.numTotalCOIShareAcq)
        Me.WizardPercentage.Controls.Add(Me.lblTotalSubsiSharePurchase)
        Me.WizardPercentage.Controls.Add(Me.numSubsiSharePurchase)
        Me.WizardPercentage.Controls.Add(Me.dgSubsidiary)
        Me.WizardPercentage.Controls.Add(Me.chkSubsiCostCheck)
        Me.WizardPercentage.Controls.Add(Me.lblInvSubsiHeader)
        Me.WizardPercentage.Controls.Add(Me.BlendPanel7)
        Me.WizardPercentage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardPercentage.IsFinishPage = False
        Me.WizardPercentage.IsValidating = True
        Me.WizardPercentage.Location = New System.Drawing.Point(0, 0)
        Me.WizardPercentage.Name = "WizardPercentage"
        Me.WizardPercentage.Size = New System.Drawing.Size(983, 425)
        Me.WizardPercentage.TabIndex = 7
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(681, 405)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(155, 13)
        Me.Label20.TabIndex = 10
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
        Me.numShareholding.Location = New System.Drawing.Point(842, 400)
        Me.numShareholding.Name = "numShareholding"
        Me.numShareholding.ReadOnly = True
        Me.numShareholding.Size = New System.Drawing.Size(100, 21)
        Me.numShareholding.TabIndex = 11
        Me.numShareholding.Text = "0"
        Me.numShareholding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkShareCheck
        '
        Me.chkShareCheck.AutoSize = True
        Me.chkShareCheck.Location = New System.Drawing.Point(813, 211)
        Me.chkShareCheck.Name = "chkShareCheck"
        Me.chkShareCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkShareCheck.TabIndex = 8
        Me.chkShareCheck.Text = "Tick all/Clear all check"
        Me.chkShareCheck.UseVisualStyleBackColor = True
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
        Me.dgShareholding.Location = New System.Drawing.Point(184, 234)
        Me.dgShareholding.MultiSelect = False
        Me.dgShareholding.Name = "dgShareholding"
        Me.dgShareholding.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgShareholding.Size = New System.Drawing.Size(758, 156)
        Me.dgShareholding.TabIndex = 9
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(180, 208)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(365, 20)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "Select total number of shares issued to date"
        '
        'numTotalCOIShareAcq
        '
        Me.numTotalCOIShareAcq.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numTotalCOIShareAcq.BackColor = System.Drawing.Color.White
        Me.numTotalCOIShareAcq.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTotalCOIShareAcq.DecimalPoint = 7
        Me.numTotalCOIShareAcq.Enabled = False
        Me.numTotalCOIShareAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTotalCOIShareAcq.Location = New System.Drawing.Point(753, 177)
        Me.numTotalCOIShareAcq.Name = "numTotalCOIShareAcq"
        Me.numTotalCOIShareAcq.ReadOnly = True
        Me.numTotalCOIShareAcq.Size = New System.Drawing.Size(100, 21)
        Me.numTotalCOIShareAcq.TabIndex = 6
        Me.numTotalCOIShareAcq.Text = "0"
        Me.numTotalCOIShareAcq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalSubsiSharePurchase
        '
        Me.lblTotalSubsiSharePurchase.AutoSize = True
        Me.lblTotalSubsiSharePurchase.Location = New System.Drawing.Point(181, 182)
        Me.lblTotalSubsiSharePurchase.Name = "lblTotalSubsiSharePurchase"
        Me.lblTotalSubsiSharePurchase.Size = New System.Drawing.Size(31, 13)
        Me.lblTotalSubsiSharePurchase.TabIndex = 4
        Me.lblTotalSubsiSharePurchase.Text = "Total"
        '
        'numSubsiSharePurchase
        '
        Me.numSubsiSharePurchase.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numSubsiSharePurchase.BackColor = System.Drawing.Color.White
        Me.numSubsiSharePurchase.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numSubsiSharePurchase.DecimalPoint = 7
        Me.numSubsiSharePurchase.Enabled = False
        Me.numSubsiSharePurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSubsiSharePurchase.Location = New System.Drawing.Point(492, 177)
        Me.numSubsiSharePurchase.Name = "numSubsiSharePurchase"
        Me.numSubsiSharePurchase.ReadOnly = True
        Me.numSubsiSharePurchase.Size = New System.Drawing.Size(100, 21)
        Me.numSubsiSharePurchase.TabIndex = 5
        Me.numSubsiSharePurchase.Text = "0"
        Me.numSubsiSharePurchase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgSubsidiary
        '
        Me.dgSubsidiary.AllowUserToAddRows = False
        Me.dgSubsidiary.AllowUserToDeleteRows = False
        Me.dgSubsidiary.AllowUserToResizeColumns = False
        Me.dgSubsidiary.AllowUserToResizeRows = False
        Me.dgSubsidiary.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgSubsidiary.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgSubsidiary.BackgroundColor = System.Drawing.Color.White
        Me.dgSubsidiary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSubsidiary.DataGridContextMenu = False
        Me.dgSubsidiary.Location = New System.Drawing.Point(184, 30)
        Me.dgSubsidiary.MultiSelect = False
        Me.dgSubsidiary.Name = "dgSubsidiary"
        Me.dgSubsidiary.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgSubsidiary.Size = New System.Drawing.Size(758, 141)
        Me.dgSubsidiary.TabIndex = 3
        '
        'chkSubsiCostCheck
        '
        Me.chkSubsiCostCheck.AutoSize = True
        Me.chkSubsiCostCheck.Location = New System.Drawing.Point(813, 10)
        Me.chkSubsiCostCheck.Name = "chkSubsiCostCheck"
        Me.chkSubsiCostCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkSubsiCostCheck.TabIndex = 2
        Me.chkSubsiCostCheck.Text = "Tick all/Clear all check"
        Me.chkSubsiCostCheck.UseVisualStyleBackColor = True
        '
        'lblInvSubsiHeader
        '
        Me.lblInvSubsiHeader.AutoSize = True
        Me.lblInvSubsiHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInvSubsiHeader.ForeColor = System.Drawing.Color.Black
        Me.lblInvSubsiHeader.Location = New System.Drawing.Point(180, 6)
        Me.lblInvSubsiHeader.Name = "lblInvSubsiHeader"
        Me.lblInvSubsiHeader.Size = New System.Drawing.Size(487, 20)
        Me.lblInvSubsiHeader.TabIndex = 1
        Me.lblInvSubsiHeader.Text = "Select total number of shares held prior to subsidiary status"
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label44)
        Me.BlendPanel7.Controls.Add(Me.Label1)
        Me.BlendPanel7.Controls.Add(Me.Label2)
        Me.BlendPanel7.Controls.Add(Me.Label3)
        Me.BlendPanel7.Controls.Add(Me.Label6)
        Me.BlendPanel7.Controls.Add(Me.Label9)
        Me.BlendPanel7.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(150, 415)
        Me.BlendPanel7.TabIndex = 185
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(12, 76)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(114, 13)
        Me.Label44.TabIndex = 25
        Me.Label44.Text = "Journal Data Selection"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "% of Shareholdings"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 154)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Finished"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(12, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Processing"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(102, 13)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Import Trial Balance"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(63, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Introduction"
        '
        'WizardStep4
        '
        Me.WizardStep4.Controls.Add(Me.lblAggregateCode2)
        Me.WizardStep4.Controls.Add(Me.lblTaxCOA)
        Me.WizardStep4.Controls.Add(Me.txtAggregateCode2)
        Me.WizardStep4.Controls.Add(Me.cboTaxCOA)
        Me.WizardStep4.Controls.Add(Me.lblTransactionType)
        Me.WizardStep4.Controls.Add(Me.lblPNLCOA)
        Me.WizardStep4.Controls.Add(Me.lblTransactionTypeLine)
        Me.WizardStep4.Controls.Add(Me.cboPnlCOA)
        Me.WizardStep4.Controls.Add(Me.rbtnJVEquity)
        Me.WizardStep4.Controls.Add(Me.cboInvestmentCOA)
        Me.WizardStep4.Controls.Add(Me.rbtnAssociates)
        Me.WizardStep4.Controls.Add(Me.lblInvestmentCOA)
        Me.WizardStep4.Controls.Add(Me.dtpDate)
        Me.WizardStep4.Controls.Add(Me.lblJournalSelectionTitle)
        Me.WizardStep4.Controls.Add(Me.lbldate)
        Me.WizardStep4.Controls.Add(Me.lblInvestmentEntity)
        Me.WizardStep4.Controls.Add(Me.BlendPanel6)
        Me.WizardStep4.Controls.Add(Me.lblPeriodAss)
        Me.WizardStep4.Controls.Add(Me.lblSelectGroupEntity)
        Me.WizardStep4.Controls.Add(Me.cboPeriod)
        Me.WizardStep4.Controls.Add(Me.lblSelectGroupEntityLine)
        Me.WizardStep4.Controls.Add(Me.cboGroup)
        Me.WizardStep4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep4.IsFinishPage = False
        Me.WizardStep4.IsValidating = True
        Me.WizardStep4.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep4.Name = "WizardStep4"
        Me.WizardStep4.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep4.TabIndex = 4
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Location = New System.Drawing.Point(208, 182)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(95, 13)
        Me.lblAggregateCode2.TabIndex = 10
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'lblTaxCOA
        '
        Me.lblTaxCOA.AutoSize = True
        Me.lblTaxCOA.BackColor = System.Drawing.Color.Transparent
        Me.lblTaxCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxCOA.Location = New System.Drawing.Point(679, 235)
        Me.lblTaxCOA.Name = "lblTaxCOA"
        Me.lblTaxCOA.Size = New System.Drawing.Size(79, 15)
        Me.lblTaxCOA.TabIndex = 20
        Me.lblTaxCOA.Text = "Share of Tax "
        Me.lblTaxCOA.Visible = False
        '
        'txtAggregateCode2
        '
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode2.Location = New System.Drawing.Point(345, 178)
        Me.txtAggregateCode2.MaxLength = 100
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(223, 21)
        Me.txtAggregateCode2.TabIndex = 11
        '
        'cboTaxCOA
        '
        Me.cboTaxCOA.AddFormDescription = Nothing
        Me.cboTaxCOA.AddFormName = Nothing
        Me.cboTaxCOA.AllowTextValidating = True
        Me.cboTaxCOA.assemblyName = Nothing
        Me.cboTaxCOA.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxCOA.ConnectionString = Nothing
        Me.cboTaxCOA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxCOA.DecimalPoint = 0
        Me.cboTaxCOA.IncludeField = Nothing
        Me.cboTaxCOA.IncludeID = False
        Me.cboTaxCOA.Location = New System.Drawing.Point(803, 232)
        Me.cboTaxCOA.LookupDataBinding = Nothing
        Me.cboTaxCOA.MaxLength = Nothing
        Me.cboTaxCOA.Name = "cboTaxCOA"
        Me.cboTaxCOA.OrderBy = Nothing
        Me.cboTaxCOA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxCOA.ReturnValue = Nothing
        Me.cboTaxCOA.RowsPerPage = 0
        Me.cboTaxCOA.SetQuerry = Nothing
        Me.cboTaxCOA.Size = New System.Drawing.Size(171, 21)
        Me.cboTaxCOA.StarRankingField = Nothing
        Me.cboTaxCOA.TabIndex = 21
        Me.cboTaxCOA.TabStop = False
        Me.cboTaxCOA.Tag = ""
        Me.cboTaxCOA.Visible = False
        Me.cboTaxCOA.WhereClause = Nothing
        '
        'lblTransactionType
        '
        Me.lblTransactionType.AutoSize = True
        Me.lblTransactionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTransactionType.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblTransactionType.Location = New System.Drawing.Point(185, 217)
        Me.lblTransactionType.Name = "lblTransactionType"
        Me.lblTransactionType.Size = New System.Drawing.Size(106, 13)
        Me.lblTransactionType.TabIndex = 12
        Me.lblTransactionType.Text = "Transaction Type"
        '
        'lblPNLCOA
        '
        Me.lblPNLCOA.AutoSize = True
        Me.lblPNLCOA.BackColor = System.Drawing.Color.Transparent
        Me.lblPNLCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPNLCOA.Location = New System.Drawing.Point(679, 208)
        Me.lblPNLCOA.Name = "lblPNLCOA"
        Me.lblPNLCOA.Size = New System.Drawing.Size(124, 15)
        Me.lblPNLCOA.TabIndex = 18
        Me.lblPNLCOA.Text = "Share of Profit/(Loss) "
        Me.lblPNLCOA.Visible = False
        '
        'lblTransactionTypeLine
        '
        Me.lblTransactionTypeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblTransactionTypeLine.Location = New System.Drawing.Point(328, 216)
        Me.lblTransactionTypeLine.Name = "lblTransactionTypeLine"
        Me.lblTransactionTypeLine.Size = New System.Drawing.Size(333, 14)
        Me.lblTransactionTypeLine.TabIndex = 13
        Me.lblTransactionTypeLine.Text = "______________________________________________________________"
        '
        'cboPnlCOA
        '
        Me.cboPnlCOA.AddFormDescription = Nothing
        Me.cboPnlCOA.AddFormName = Nothing
        Me.cboPnlCOA.AllowTextValidating = True
        Me.cboPnlCOA.assemblyName = Nothing
        Me.cboPnlCOA.BackColor = System.Drawing.Color.Transparent
        Me.cboPnlCOA.ConnectionString = Nothing
        Me.cboPnlCOA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPnlCOA.DecimalPoint = 0
        Me.cboPnlCOA.IncludeField = Nothing
        Me.cboPnlCOA.IncludeID = False
        Me.cboPnlCOA.Location = New System.Drawing.Point(803, 205)
        Me.cboPnlCOA.LookupDataBinding = Nothing
        Me.cboPnlCOA.MaxLength = Nothing
        Me.cboPnlCOA.Name = "cboPnlCOA"
        Me.cboPnlCOA.OrderBy = Nothing
        Me.cboPnlCOA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPnlCOA.ReturnValue = Nothing
        Me.cboPnlCOA.RowsPerPage = 0
        Me.cboPnlCOA.SetQuerry = Nothing
        Me.cboPnlCOA.Size = New System.Drawing.Size(171, 21)
        Me.cboPnlCOA.StarRankingField = Nothing
        Me.cboPnlCOA.TabIndex = 19
        Me.cboPnlCOA.TabStop = False
        Me.cboPnlCOA.Tag = ""
        Me.cboPnlCOA.Visible = False
        Me.cboPnlCOA.WhereClause = Nothing
        '
        'rbtnJVEquity
        '
        Me.rbtnJVEquity.AutoSize = True
        Me.rbtnJVEquity.Location = New System.Drawing.Point(463, 233)
        Me.rbtnJVEquity.Name = "rbtnJVEquity"
        Me.rbtnJVEquity.Size = New System.Drawing.Size(76, 17)
        Me.rbtnJVEquity.TabIndex = 15
        Me.rbtnJVEquity.TabStop = True
        Me.rbtnJVEquity.Text = "JV - Equity"
        Me.rbtnJVEquity.UseVisualStyleBackColor = True
        '
        'cboInvestmentCOA
        '
        Me.cboInvestmentCOA.AddFormDescription = Nothing
        Me.cboInvestmentCOA.AddFormName = Nothing
        Me.cboInvestmentCOA.AllowTextValidating = True
        Me.cboInvestmentCOA.assemblyName = Nothing
        Me.cboInvestmentCOA.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentCOA.ConnectionString = Nothing
        Me.cboInvestmentCOA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentCOA.DecimalPoint = 0
        Me.cboInvestmentCOA.IncludeField = Nothing
        Me.cboInvestmentCOA.IncludeID = False
        Me.cboInvestmentCOA.Location = New System.Drawing.Point(803, 178)
        Me.cboInvestmentCOA.LookupDataBinding = Nothing
        Me.cboInvestmentCOA.MaxLength = Nothing
        Me.cboInvestmentCOA.Name = "cboInvestmentCOA"
        Me.cboInvestmentCOA.OrderBy = Nothing
        Me.cboInvestmentCOA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentCOA.ReturnValue = Nothing
        Me.cboInvestmentCOA.RowsPerPage = 0
        Me.cboInvestmentCOA.SetQuerry = Nothing
        Me.cboInvestmentCOA.Size = New System.Drawing.Size(171, 21)
        Me.cboInvestmentCOA.StarRankingField = Nothing
        Me.cboInvestmentCOA.TabIndex = 17
        Me.cboInvestmentCOA.TabStop = False
        Me.cboInvestmentCOA.Tag = ""
        Me.cboInvestmentCOA.Visible = False
        Me.cboInvestmentCOA.WhereClause = Nothing
        '
        'rbtnAssociates
        '
        Me.rbtnAssociates.AutoSize = True
        Me.rbtnAssociates.Location = New System.Drawing.Point(362, 233)
        Me.rbtnAssociates.Name = "rbtnAssociates"
        Me.rbtnAssociates.Size = New System.Drawing.Size(76, 17)
        Me.rbtnAssociates.TabIndex = 14
        Me.rbtnAssociates.TabStop = True
        Me.rbtnAssociates.Text = "Associates"
        Me.rbtnAssociates.UseVisualStyleBackColor = True
        '
        'lblInvestmentCOA
        '
        Me.lblInvestmentCOA.AutoSize = True
        Me.lblInvestmentCOA.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestmentCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestmentCOA.Location = New System.Drawing.Point(679, 181)
        Me.lblInvestmentCOA.Name = "lblInvestmentCOA"
        Me.lblInvestmentCOA.Size = New System.Drawing.Size(66, 15)
        Me.lblInvestmentCOA.TabIndex = 16
        Me.lblInvestmentCOA.Text = "Investment"
        Me.lblInvestmentCOA.Visible = False
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(345, 151)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 9
        '
        'lblJournalSelectionTitle
        '
        Me.lblJournalSelectionTitle.AutoSize = True
        Me.lblJournalSelectionTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblJournalSelectionTitle.ForeColor = System.Drawing.Color.Black
        Me.lblJournalSelectionTitle.Location = New System.Drawing.Point(166, 6)
        Me.lblJournalSelectionTitle.Name = "lblJournalSelectionTitle"
        Me.lblJournalSelectionTitle.Size = New System.Drawing.Size(302, 20)
        Me.lblJournalSelectionTitle.TabIndex = 1
        Me.lblJournalSelectionTitle.Text = "Please select or fill in following fields"
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(208, 155)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(68, 13)
        Me.lbldate.TabIndex = 8
        Me.lbldate.Text = "Journal Date"
        '
        'lblInvestmentEntity
        '
        Me.lblInvestmentEntity.AutoSize = True
        Me.lblInvestmentEntity.Location = New System.Drawing.Point(208, 101)
        Me.lblInvestmentEntity.Name = "lblInvestmentEntity"
        Me.lblInvestmentEntity.Size = New System.Drawing.Size(83, 13)
        Me.lblInvestmentEntity.TabIndex = 4
        Me.lblInvestmentEntity.Text = "Investing Entity"
        Me.lblInvestmentEntity.UseWaitCursor = True
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label43)
        Me.BlendPanel6.Controls.Add(Me.Label36)
        Me.BlendPanel6.Controls.Add(Me.Label37)
        Me.BlendPanel6.Controls.Add(Me.Label38)
        Me.BlendPanel6.Controls.Add(Me.Label39)
        Me.BlendPanel6.Controls.Add(Me.Label40)
        Me.BlendPanel6.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(150, 415)
        Me.BlendPanel6.TabIndex = 184
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Location = New System.Drawing.Point(12, 102)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(101, 13)
        Me.Label43.TabIndex = 25
        Me.Label43.Text = "% of Shareholdings"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(12, 76)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(134, 13)
        Me.Label36.TabIndex = 24
        Me.Label36.Text = "Journal Data Selection"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label37.Location = New System.Drawing.Point(12, 154)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(46, 13)
        Me.Label37.TabIndex = 23
        Me.Label37.Text = "Finished"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Location = New System.Drawing.Point(12, 128)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(58, 13)
        Me.Label38.TabIndex = 22
        Me.Label38.Text = "Processing"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(12, 50)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(102, 13)
        Me.Label39.TabIndex = 20
        Me.Label39.Text = "Import Trial Balance"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(12, 24)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(63, 13)
        Me.Label40.TabIndex = 21
        Me.Label40.Text = "Introduction"
        '
        'lblPeriodAss
        '
        Me.lblPeriodAss.AutoSize = True
        Me.lblPeriodAss.Location = New System.Drawing.Point(208, 128)
        Me.lblPeriodAss.Name = "lblPeriodAss"
        Me.lblPeriodAss.Size = New System.Drawing.Size(81, 13)
        Me.lblPeriodAss.TabIndex = 6
        Me.lblPeriodAss.Text = "Financial Period"
        '
        'lblSelectGroupEntity
        '
        Me.lblSelectGroupEntity.AutoSize = True
        Me.lblSelectGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectGroupEntity.Location = New System.Drawing.Point(182, 68)
        Me.lblSelectGroupEntity.Name = "lblSelectGroupEntity"
        Me.lblSelectGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblSelectGroupEntity.TabIndex = 2
        Me.lblSelectGroupEntity.Text = "Select Group/Entity"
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
        Me.cboPeriod.Location = New System.Drawing.Point(345, 124)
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
        Me.cboPeriod.TabIndex = 7
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblSelectGroupEntityLine
        '
        Me.lblSelectGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectGroupEntityLine.Location = New System.Drawing.Point(325, 67)
        Me.lblSelectGroupEntityLine.Name = "lblSelectGroupEntityLine"
        Me.lblSelectGroupEntityLine.Size = New System.Drawing.Size(333, 14)
        Me.lblSelectGroupEntityLine.TabIndex = 3
        Me.lblSelectGroupEntityLine.Text = "______________________________________________________________"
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
        Me.cboGroup.Location = New System.Drawing.Point(345, 97)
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
        Me.cboGroup.TabIndex = 5
        Me.cboGroup.WhereClause = Nothing
        '
        'WizardStep3
        '
        Me.WizardStep3.Controls.Add(Me.BlendPanel5)
        Me.WizardStep3.Controls.Add(Me.Label28)
        Me.WizardStep3.Controls.Add(Me.dgvList)
        Me.WizardStep3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep3.IsFinishPage = False
        Me.WizardStep3.IsValidating = True
        Me.WizardStep3.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep3.Name = "WizardStep3"
        Me.WizardStep3.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep3.TabIndex = 3
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label42)
        Me.BlendPanel5.Controls.Add(Me.Label24)
        Me.BlendPanel5.Controls.Add(Me.Label25)
        Me.BlendPanel5.Controls.Add(Me.Label26)
        Me.BlendPanel5.Controls.Add(Me.Label27)
        Me.BlendPanel5.Controls.Add(Me.Label33)
        Me.BlendPanel5.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(150, 415)
        Me.BlendPanel5.TabIndex = 184
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Location = New System.Drawing.Point(12, 102)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(101, 13)
        Me.Label42.TabIndex = 25
        Me.Label42.Text = "% of Shareholdings"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(12, 76)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(109, 13)
        Me.Label24.TabIndex = 24
        Me.Label24.Text = "Disposal Selection"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label25.Location = New System.Drawing.Point(12, 154)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(46, 13)
        Me.Label25.TabIndex = 23
        Me.Label25.Text = "Finished"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(12, 128)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(58, 13)
        Me.Label26.TabIndex = 22
        Me.Label26.Text = "Processing"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(12, 50)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(102, 13)
        Me.Label27.TabIndex = 20
        Me.Label27.Text = "Import Trial Balance"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(12, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(63, 13)
        Me.Label33.TabIndex = 21
        Me.Label33.Text = "Introduction"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(162, 7)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(572, 33)
        Me.Label28.TabIndex = 182
        Me.Label28.Text = "Select the Disposal to delete" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'dgvList
        '
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.DataGridContextMenu = True
        Me.dgvList.Location = New System.Drawing.Point(168, 43)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvList.Size = New System.Drawing.Size(812, 375)
        Me.dgvList.TabIndex = 1
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Share of Result and Exchange Reserve of Associates/JV(Equity)"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(983, 89)
        Me.Header1.TabIndex = 0
        Me.Header1.Title = ""
        '
        'W_ProcessAssociateDisposal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(983, 581)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_ProcessAssociateDisposal"
        Me.Text = "Process Associate Disposal"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardStep2.ResumeLayout(False)
        Me.WizardStep2.PerformLayout()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.WizardStep1.ResumeLayout(False)
        Me.WizardStep1.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardStep6.ResumeLayout(False)
        Me.WizardStep6.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardStep5.ResumeLayout(False)
        Me.WizardStep5.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardPercentage.ResumeLayout(False)
        Me.WizardPercentage.PerformLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgSubsidiary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardStep4.ResumeLayout(False)
        Me.WizardStep4.PerformLayout()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardStep3.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
