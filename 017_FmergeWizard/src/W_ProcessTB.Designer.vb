Partial Class W_ProcessTB
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_ProcessTB))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.grpIntro = New System.Windows.Forms.GroupBox
        Me.rbtnSubGroup = New System.Windows.Forms.RadioButton
        Me.rbtnTBRawData = New System.Windows.Forms.RadioButton
        Me.rbtnExcelFile = New System.Windows.Forms.RadioButton
        Me.lblTBImportMethod = New System.Windows.Forms.Label
        Me.lblDoNotValidateEffectiveCOA = New System.Windows.Forms.Label
        Me.chkDoNotValidateEffectiveCOA = New System.Windows.Forms.CheckBox
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblImportTBpg1Text = New System.Windows.Forms.Label
        Me.lblImportTBpg1Header = New System.Windows.Forms.Label
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.rbtnEntity = New System.Windows.Forms.RadioButton
        Me.rbtnGroup = New System.Windows.Forms.RadioButton
        Me.btnNextImport = New System.Windows.Forms.Button
        Me.btnBackImport = New System.Windows.Forms.Button
        Me.lblImportTBText = New System.Windows.Forms.Label
        Me.lblImportTBTitle = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.grpImportStep2 = New System.Windows.Forms.GroupBox
        Me.pnlShowExcDiff = New VbPowerPack.BlendPanel
        Me.txtCalculation = New System.Windows.Forms.RichTextBox
        Me.txtFormula = New System.Windows.Forms.RichTextBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.lblExDiffNotes = New System.Windows.Forms.Label
        Me.txtTotalCredit = New DrateTix.FMerge_NumberBox
        Me.txtTotalDebit = New DrateTix.FMerge_NumberBox
        Me.Label59 = New System.Windows.Forms.Label
        Me.txtRoundDiff = New DrateTix.FMerge_NumberBox
        Me.txtExcDiff = New DrateTix.FMerge_NumberBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.dgvImportedTB = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.btnNextImportStep2 = New System.Windows.Forms.Button
        Me.btnBackImportStep2 = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.grpProgress = New System.Windows.Forms.GroupBox
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.btnProgress = New System.Windows.Forms.Button
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblSelectLocationLine = New System.Windows.Forms.Label
        Me.lblSelectLocation = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.grpFinished = New System.Windows.Forms.GroupBox
        Me.btnReport = New VbPowerPack.ImageButton
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.btnFinished = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.grpImportTB = New System.Windows.Forms.GroupBox
        Me.pnlImportLoc = New System.Windows.Forms.Panel
        Me.lblLocation = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtLocation = New DrateTix.FMerge_TextBox
        Me.lblPercentageShareholding = New System.Windows.Forms.Label
        Me.cboPercentageShareholding = New DrateTix.FMerge_LookUp
        Me.lblDefCurrency = New System.Windows.Forms.Label
        Me.lblAvaerageRate = New System.Windows.Forms.Label
        Me.lblClosingRate = New System.Windows.Forms.Label
        Me.lblClosingCurrency = New System.Windows.Forms.Label
        Me.txtPLCurRate = New DrateTix.FMerge_NumberBox
        Me.txtPLCurDesc = New DrateTix.FMerge_TextBox
        Me.txtPLCurCode = New DrateTix.FMerge_TextBox
        Me.txtCurRate = New DrateTix.FMerge_NumberBox
        Me.txtCurDesc = New DrateTix.FMerge_TextBox
        Me.txtCurCode = New DrateTix.FMerge_TextBox
        Me.lblForexLine = New System.Windows.Forms.Label
        Me.lblForex = New System.Windows.Forms.Label
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.lblSelectPeriodLine = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.grpbTBForex = New System.Windows.Forms.GroupBox
        Me.btnExportEquityMov = New System.Windows.Forms.Button
        Me.btnPosting = New System.Windows.Forms.Button
        Me.dgvTBForexImported = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.btnForexTBNext = New System.Windows.Forms.Button
        Me.dgvTBForex = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.btnTBForexBack = New System.Windows.Forms.Button
        Me.grpErrorList = New System.Windows.Forms.GroupBox
        Me.btnExportExcel = New System.Windows.Forms.Button
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.dgvErrorList = New DrateTix.FMerge_DataGridView(Me.components)
        Me.btnErrorList = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label47 = New System.Windows.Forms.Label
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.grpIntro.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.grpImportStep2.SuspendLayout()
        Me.pnlShowExcDiff.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        CType(Me.dgvImportedTB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProgress.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpFinished.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.grpImportTB.SuspendLayout()
        Me.pnlImportLoc.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.grpbTBForex.SuspendLayout()
        CType(Me.dgvTBForexImported, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTBForex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel8.SuspendLayout()
        Me.grpErrorList.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        CType(Me.dgvErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpIntro
        '
        Me.grpIntro.BackColor = System.Drawing.Color.LightSalmon
        Me.grpIntro.Controls.Add(Me.rbtnSubGroup)
        Me.grpIntro.Controls.Add(Me.rbtnTBRawData)
        Me.grpIntro.Controls.Add(Me.rbtnExcelFile)
        Me.grpIntro.Controls.Add(Me.lblTBImportMethod)
        Me.grpIntro.Controls.Add(Me.lblDoNotValidateEffectiveCOA)
        Me.grpIntro.Controls.Add(Me.chkDoNotValidateEffectiveCOA)
        Me.grpIntro.Controls.Add(Me.BlendPanel2)
        Me.grpIntro.Controls.Add(Me.btnNext)
        Me.grpIntro.Controls.Add(Me.btnCancel)
        Me.grpIntro.Controls.Add(Me.lblImportTBpg1Text)
        Me.grpIntro.Controls.Add(Me.lblImportTBpg1Header)
        Me.grpIntro.Location = New System.Drawing.Point(6, 2)
        Me.grpIntro.Name = "grpIntro"
        Me.grpIntro.Size = New System.Drawing.Size(10, 486)
        Me.grpIntro.TabIndex = 0
        Me.grpIntro.TabStop = False
        '
        'rbtnSubGroup
        '
        Me.rbtnSubGroup.AutoSize = True
        Me.rbtnSubGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnSubGroup.Location = New System.Drawing.Point(206, 171)
        Me.rbtnSubGroup.Name = "rbtnSubGroup"
        Me.rbtnSubGroup.Size = New System.Drawing.Size(236, 19)
        Me.rbtnSubGroup.TabIndex = 6
        Me.rbtnSubGroup.TabStop = True
        Me.rbtnSubGroup.Text = "From ObreRix Sub Group Data File"
        Me.rbtnSubGroup.UseVisualStyleBackColor = True
        '
        'rbtnTBRawData
        '
        Me.rbtnTBRawData.AutoSize = True
        Me.rbtnTBRawData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnTBRawData.Location = New System.Drawing.Point(206, 145)
        Me.rbtnTBRawData.Name = "rbtnTBRawData"
        Me.rbtnTBRawData.Size = New System.Drawing.Size(129, 19)
        Me.rbtnTBRawData.TabIndex = 5
        Me.rbtnTBRawData.TabStop = True
        Me.rbtnTBRawData.Text = "From TB Raw Data"
        Me.rbtnTBRawData.UseVisualStyleBackColor = True
        '
        'rbtnExcelFile
        '
        Me.rbtnExcelFile.AutoSize = True
        Me.rbtnExcelFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnExcelFile.Location = New System.Drawing.Point(206, 119)
        Me.rbtnExcelFile.Name = "rbtnExcelFile"
        Me.rbtnExcelFile.Size = New System.Drawing.Size(128, 19)
        Me.rbtnExcelFile.TabIndex = 4
        Me.rbtnExcelFile.TabStop = True
        Me.rbtnExcelFile.Text = "From TB Excel File"
        Me.rbtnExcelFile.UseVisualStyleBackColor = True
        '
        'lblTBImportMethod
        '
        Me.lblTBImportMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBImportMethod.ForeColor = System.Drawing.Color.Black
        Me.lblTBImportMethod.Location = New System.Drawing.Point(158, 95)
        Me.lblTBImportMethod.Name = "lblTBImportMethod"
        Me.lblTBImportMethod.Size = New System.Drawing.Size(572, 24)
        Me.lblTBImportMethod.TabIndex = 3
        Me.lblTBImportMethod.Text = "TB Import Method"
        '
        'lblDoNotValidateEffectiveCOA
        '
        Me.lblDoNotValidateEffectiveCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoNotValidateEffectiveCOA.ForeColor = System.Drawing.Color.Red
        Me.lblDoNotValidateEffectiveCOA.Location = New System.Drawing.Point(176, 254)
        Me.lblDoNotValidateEffectiveCOA.Name = "lblDoNotValidateEffectiveCOA"
        Me.lblDoNotValidateEffectiveCOA.Size = New System.Drawing.Size(473, 32)
        Me.lblDoNotValidateEffectiveCOA.TabIndex = 8
        Me.lblDoNotValidateEffectiveCOA.Text = "(Imported data may contain error if the validation process is disabled)"
        '
        'chkDoNotValidateEffectiveCOA
        '
        Me.chkDoNotValidateEffectiveCOA.AutoSize = True
        Me.chkDoNotValidateEffectiveCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoNotValidateEffectiveCOA.Location = New System.Drawing.Point(158, 231)
        Me.chkDoNotValidateEffectiveCOA.Name = "chkDoNotValidateEffectiveCOA"
        Me.chkDoNotValidateEffectiveCOA.Size = New System.Drawing.Size(338, 19)
        Me.chkDoNotValidateEffectiveCOA.TabIndex = 7
        Me.chkDoNotValidateEffectiveCOA.Text = "Do not validate COA Mapping with Effective COA Mapping"
        Me.chkDoNotValidateEffectiveCOA.UseVisualStyleBackColor = True
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label44)
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Controls.Add(Me.Label42)
        Me.BlendPanel2.Controls.Add(Me.Label45)
        Me.BlendPanel2.Controls.Add(Me.Label46)
        Me.BlendPanel2.Controls.Add(Me.Label50)
        Me.BlendPanel2.Location = New System.Drawing.Point(8, 12)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 468)
        Me.BlendPanel2.TabIndex = 15
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label44.Location = New System.Drawing.Point(12, 78)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(89, 13)
        Me.Label44.TabIndex = 25
        Me.Label44.Text = "Equity Movement"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.Location = New System.Drawing.Point(12, 159)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 13)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Finished"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label42.Location = New System.Drawing.Point(12, 132)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(98, 13)
        Me.Label42.TabIndex = 24
        Me.Label42.Text = "ImportTrial Balance"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 105)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(59, 13)
        Me.Label45.TabIndex = 22
        Me.Label45.Text = "Processing"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(12, 51)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(55, 13)
        Me.Label46.TabIndex = 20
        Me.Label46.Text = "Import File"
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
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(890, 451)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 10
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(809, 451)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblImportTBpg1Text
        '
        Me.lblImportTBpg1Text.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportTBpg1Text.ForeColor = System.Drawing.Color.Black
        Me.lblImportTBpg1Text.Location = New System.Drawing.Point(158, 39)
        Me.lblImportTBpg1Text.Name = "lblImportTBpg1Text"
        Me.lblImportTBpg1Text.Size = New System.Drawing.Size(572, 32)
        Me.lblImportTBpg1Text.TabIndex = 2
        Me.lblImportTBpg1Text.Text = "To continue this Import, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the Import,please click the Cancel bu" & _
            "tton."
        '
        'lblImportTBpg1Header
        '
        Me.lblImportTBpg1Header.AutoSize = True
        Me.lblImportTBpg1Header.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblImportTBpg1Header.ForeColor = System.Drawing.Color.Black
        Me.lblImportTBpg1Header.Location = New System.Drawing.Point(150, 16)
        Me.lblImportTBpg1Header.Name = "lblImportTBpg1Header"
        Me.lblImportTBpg1Header.Size = New System.Drawing.Size(170, 20)
        Me.lblImportTBpg1Header.TabIndex = 1
        Me.lblImportTBpg1Header.Text = "Import Trial Balance"
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(179, 136)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 8
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(194, 111)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 6
        Me.lblPeriod.Text = "Period"
        '
        'rbtnEntity
        '
        Me.rbtnEntity.AutoSize = True
        Me.rbtnEntity.Location = New System.Drawing.Point(197, 446)
        Me.rbtnEntity.Name = "rbtnEntity"
        Me.rbtnEntity.Size = New System.Drawing.Size(51, 17)
        Me.rbtnEntity.TabIndex = 28
        Me.rbtnEntity.Text = "Entity"
        Me.rbtnEntity.UseVisualStyleBackColor = True
        Me.rbtnEntity.Visible = False
        '
        'rbtnGroup
        '
        Me.rbtnGroup.AutoSize = True
        Me.rbtnGroup.Checked = True
        Me.rbtnGroup.Location = New System.Drawing.Point(197, 430)
        Me.rbtnGroup.Name = "rbtnGroup"
        Me.rbtnGroup.Size = New System.Drawing.Size(54, 17)
        Me.rbtnGroup.TabIndex = 27
        Me.rbtnGroup.TabStop = True
        Me.rbtnGroup.Text = "Group"
        Me.rbtnGroup.UseVisualStyleBackColor = True
        Me.rbtnGroup.Visible = False
        '
        'btnNextImport
        '
        Me.btnNextImport.Location = New System.Drawing.Point(887, 454)
        Me.btnNextImport.Name = "btnNextImport"
        Me.btnNextImport.Size = New System.Drawing.Size(75, 23)
        Me.btnNextImport.TabIndex = 31
        Me.btnNextImport.Text = "Next"
        Me.btnNextImport.UseVisualStyleBackColor = True
        '
        'btnBackImport
        '
        Me.btnBackImport.Location = New System.Drawing.Point(810, 454)
        Me.btnBackImport.Name = "btnBackImport"
        Me.btnBackImport.Size = New System.Drawing.Size(75, 23)
        Me.btnBackImport.TabIndex = 30
        Me.btnBackImport.Text = "Back"
        Me.btnBackImport.UseVisualStyleBackColor = True
        '
        'lblImportTBText
        '
        Me.lblImportTBText.AutoSize = True
        Me.lblImportTBText.Location = New System.Drawing.Point(150, 45)
        Me.lblImportTBText.Name = "lblImportTBText"
        Me.lblImportTBText.Size = New System.Drawing.Size(317, 13)
        Me.lblImportTBText.TabIndex = 3
        Me.lblImportTBText.Text = "Select entity and trial balance location, and then click Next button"
        '
        'lblImportTBTitle
        '
        Me.lblImportTBTitle.AutoSize = True
        Me.lblImportTBTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblImportTBTitle.ForeColor = System.Drawing.Color.Black
        Me.lblImportTBTitle.Location = New System.Drawing.Point(150, 16)
        Me.lblImportTBTitle.Name = "lblImportTBTitle"
        Me.lblImportTBTitle.Size = New System.Drawing.Size(277, 20)
        Me.lblImportTBTitle.TabIndex = 2
        Me.lblImportTBTitle.Text = "Select Entity and Import Location"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'grpImportStep2
        '
        Me.grpImportStep2.BackColor = System.Drawing.Color.MediumOrchid
        Me.grpImportStep2.Controls.Add(Me.pnlShowExcDiff)
        Me.grpImportStep2.Controls.Add(Me.lblExDiffNotes)
        Me.grpImportStep2.Controls.Add(Me.txtTotalCredit)
        Me.grpImportStep2.Controls.Add(Me.txtTotalDebit)
        Me.grpImportStep2.Controls.Add(Me.Label59)
        Me.grpImportStep2.Controls.Add(Me.txtRoundDiff)
        Me.grpImportStep2.Controls.Add(Me.txtExcDiff)
        Me.grpImportStep2.Controls.Add(Me.Label58)
        Me.grpImportStep2.Controls.Add(Me.Label57)
        Me.grpImportStep2.Controls.Add(Me.BlendPanel5)
        Me.grpImportStep2.Controls.Add(Me.dgvImportedTB)
        Me.grpImportStep2.Controls.Add(Me.btnNextImportStep2)
        Me.grpImportStep2.Controls.Add(Me.btnBackImportStep2)
        Me.grpImportStep2.Controls.Add(Me.Label8)
        Me.grpImportStep2.Location = New System.Drawing.Point(62, 3)
        Me.grpImportStep2.Name = "grpImportStep2"
        Me.grpImportStep2.Size = New System.Drawing.Size(10, 492)
        Me.grpImportStep2.TabIndex = 4
        Me.grpImportStep2.TabStop = False
        '
        'pnlShowExcDiff
        '
        Me.pnlShowExcDiff.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.pnlShowExcDiff.Controls.Add(Me.txtCalculation)
        Me.pnlShowExcDiff.Controls.Add(Me.txtFormula)
        Me.pnlShowExcDiff.Controls.Add(Me.Label60)
        Me.pnlShowExcDiff.Location = New System.Drawing.Point(375, 140)
        Me.pnlShowExcDiff.Name = "pnlShowExcDiff"
        Me.pnlShowExcDiff.Size = New System.Drawing.Size(397, 257)
        Me.pnlShowExcDiff.TabIndex = 4
        Me.pnlShowExcDiff.Visible = False
        '
        'txtCalculation
        '
        Me.txtCalculation.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCalculation.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalculation.Location = New System.Drawing.Point(3, 143)
        Me.txtCalculation.Name = "txtCalculation"
        Me.txtCalculation.ReadOnly = True
        Me.txtCalculation.Size = New System.Drawing.Size(391, 110)
        Me.txtCalculation.TabIndex = 2
        Me.txtCalculation.Text = ""
        '
        'txtFormula
        '
        Me.txtFormula.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFormula.Location = New System.Drawing.Point(5, 29)
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.ReadOnly = True
        Me.txtFormula.Size = New System.Drawing.Size(389, 108)
        Me.txtFormula.TabIndex = 1
        Me.txtFormula.Text = ""
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Image = My.Resources.Resources.AideSZ
        Me.Label60.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label60.Location = New System.Drawing.Point(2, 3)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(237, 23)
        Me.Label60.TabIndex = 1
        Me.Label60.Text = "         Exchange Difference Formula"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExDiffNotes
        '
        Me.lblExDiffNotes.AutoSize = True
        Me.lblExDiffNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExDiffNotes.Location = New System.Drawing.Point(372, 464)
        Me.lblExDiffNotes.Name = "lblExDiffNotes"
        Me.lblExDiffNotes.Size = New System.Drawing.Size(402, 13)
        Me.lblExDiffNotes.TabIndex = 141
        Me.lblExDiffNotes.Text = "(Please point into EXCHANGE DIFFERENCE field to view the formula)"
        Me.lblExDiffNotes.Visible = False
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalCredit.DecimalPoint = 2
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(864, 403)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(100, 21)
        Me.txtTotalCredit.TabIndex = 3
        Me.txtTotalCredit.Text = "0"
        Me.txtTotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalDebit.DecimalPoint = 2
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(758, 403)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(100, 21)
        Me.txtTotalDebit.TabIndex = 2
        Me.txtTotalDebit.Text = "0"
        Me.txtTotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(155, 411)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(36, 13)
        Me.Label59.TabIndex = 137
        Me.Label59.Text = "Total"
        '
        'txtRoundDiff
        '
        Me.txtRoundDiff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtRoundDiff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtRoundDiff.DecimalPoint = 2
        Me.txtRoundDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRoundDiff.Location = New System.Drawing.Point(266, 432)
        Me.txtRoundDiff.Name = "txtRoundDiff"
        Me.txtRoundDiff.Size = New System.Drawing.Size(100, 21)
        Me.txtRoundDiff.TabIndex = 5
        Me.txtRoundDiff.Text = "0"
        Me.txtRoundDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtExcDiff
        '
        Me.txtExcDiff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtExcDiff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtExcDiff.DecimalPoint = 2
        Me.txtExcDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcDiff.Location = New System.Drawing.Point(266, 459)
        Me.txtExcDiff.Name = "txtExcDiff"
        Me.txtExcDiff.Size = New System.Drawing.Size(100, 21)
        Me.txtExcDiff.TabIndex = 6
        Me.txtExcDiff.Text = "0"
        Me.txtExcDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtExcDiff.Visible = False
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(154, 434)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(105, 13)
        Me.Label58.TabIndex = 126
        Me.Label58.Text = "Rounding Difference"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(153, 463)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(107, 13)
        Me.Label57.TabIndex = 125
        Me.Label57.Text = "Exchange Difference"
        Me.Label57.Visible = False
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label52)
        Me.BlendPanel5.Controls.Add(Me.Label29)
        Me.BlendPanel5.Controls.Add(Me.Label30)
        Me.BlendPanel5.Controls.Add(Me.Label33)
        Me.BlendPanel5.Controls.Add(Me.Label34)
        Me.BlendPanel5.Controls.Add(Me.Label36)
        Me.BlendPanel5.Location = New System.Drawing.Point(4, 11)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(144, 472)
        Me.BlendPanel5.TabIndex = 124
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(12, 78)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(89, 13)
        Me.Label52.TabIndex = 25
        Me.Label52.Text = "Equity Movement"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label29.Location = New System.Drawing.Point(12, 159)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(46, 13)
        Me.Label29.TabIndex = 23
        Me.Label29.Text = "Finished"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label30.Location = New System.Drawing.Point(12, 132)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(121, 13)
        Me.Label30.TabIndex = 24
        Me.Label30.Text = "Import Trial Balance"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(12, 105)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(59, 13)
        Me.Label33.TabIndex = 22
        Me.Label33.Text = "Processing"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(12, 51)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(55, 13)
        Me.Label34.TabIndex = 20
        Me.Label34.Text = "Import File"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(12, 24)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(63, 13)
        Me.Label36.TabIndex = 21
        Me.Label36.Text = "Introduction"
        '
        'dgvImportedTB
        '
        Me.dgvImportedTB.AllowUserToAddRows = False
        Me.dgvImportedTB.AllowUserToDeleteRows = False
        Me.dgvImportedTB.AllowUserToResizeColumns = False
        Me.dgvImportedTB.AllowUserToResizeRows = False
        Me.dgvImportedTB.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvImportedTB.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvImportedTB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvImportedTB.DataGridContextMenu = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvImportedTB.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvImportedTB.Location = New System.Drawing.Point(154, 61)
        Me.dgvImportedTB.MultiSelect = False
        Me.dgvImportedTB.Name = "dgvImportedTB"
        Me.dgvImportedTB.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvImportedTB.Size = New System.Drawing.Size(812, 336)
        Me.dgvImportedTB.TabIndex = 1
        '
        'btnNextImportStep2
        '
        Me.btnNextImportStep2.Location = New System.Drawing.Point(891, 455)
        Me.btnNextImportStep2.Name = "btnNextImportStep2"
        Me.btnNextImportStep2.Size = New System.Drawing.Size(75, 23)
        Me.btnNextImportStep2.TabIndex = 8
        Me.btnNextImportStep2.Text = "Next"
        Me.btnNextImportStep2.UseVisualStyleBackColor = True
        '
        'btnBackImportStep2
        '
        Me.btnBackImportStep2.Location = New System.Drawing.Point(810, 455)
        Me.btnBackImportStep2.Name = "btnBackImportStep2"
        Me.btnBackImportStep2.Size = New System.Drawing.Size(75, 23)
        Me.btnBackImportStep2.TabIndex = 7
        Me.btnBackImportStep2.Text = "Back"
        Me.btnBackImportStep2.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(150, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(170, 20)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Import Trial Balance"
        '
        'grpProgress
        '
        Me.grpProgress.BackColor = System.Drawing.Color.DarkCyan
        Me.grpProgress.Controls.Add(Me.BlendPanel4)
        Me.grpProgress.Controls.Add(Me.btnProgress)
        Me.grpProgress.Controls.Add(Me.ProgressBarCOA)
        Me.grpProgress.Controls.Add(Me.Label5)
        Me.grpProgress.Location = New System.Drawing.Point(48, 2)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Size = New System.Drawing.Size(10, 487)
        Me.grpProgress.TabIndex = 2
        Me.grpProgress.TabStop = False
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label51)
        Me.BlendPanel4.Controls.Add(Me.Label27)
        Me.BlendPanel4.Controls.Add(Me.Label28)
        Me.BlendPanel4.Controls.Add(Me.Label31)
        Me.BlendPanel4.Controls.Add(Me.Label32)
        Me.BlendPanel4.Controls.Add(Me.Label35)
        Me.BlendPanel4.Location = New System.Drawing.Point(5, 11)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 467)
        Me.BlendPanel4.TabIndex = 123
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label51.Location = New System.Drawing.Point(12, 78)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(89, 13)
        Me.Label51.TabIndex = 25
        Me.Label51.Text = "Equity Movement"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label27.Location = New System.Drawing.Point(12, 159)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(46, 13)
        Me.Label27.TabIndex = 23
        Me.Label27.Text = "Finished"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label28.Location = New System.Drawing.Point(12, 132)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(101, 13)
        Me.Label28.TabIndex = 24
        Me.Label28.Text = "Import Trial Balance"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(12, 105)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(69, 13)
        Me.Label31.TabIndex = 22
        Me.Label31.Text = "Processing"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(12, 51)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(55, 13)
        Me.Label32.TabIndex = 20
        Me.Label32.Text = "Import File"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(12, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(63, 13)
        Me.Label35.TabIndex = 21
        Me.Label35.Text = "Introduction"
        '
        'btnProgress
        '
        Me.btnProgress.Location = New System.Drawing.Point(893, 426)
        Me.btnProgress.Name = "btnProgress"
        Me.btnProgress.Size = New System.Drawing.Size(75, 23)
        Me.btnProgress.TabIndex = 1
        Me.btnProgress.Text = "Progress"
        Me.btnProgress.UseVisualStyleBackColor = True
        Me.btnProgress.Visible = False
        '
        'ProgressBarCOA
        '
        Me.ProgressBarCOA.Location = New System.Drawing.Point(155, 455)
        Me.ProgressBarCOA.Name = "ProgressBarCOA"
        Me.ProgressBarCOA.Size = New System.Drawing.Size(813, 23)
        Me.ProgressBarCOA.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(150, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(204, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Import Processing.........."
        '
        'lblSelectLocationLine
        '
        Me.lblSelectLocationLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectLocationLine.Location = New System.Drawing.Point(176, 4)
        Me.lblSelectLocationLine.Name = "lblSelectLocationLine"
        Me.lblSelectLocationLine.Size = New System.Drawing.Size(443, 14)
        Me.lblSelectLocationLine.TabIndex = 2
        Me.lblSelectLocationLine.Text = "__________________________________________________________________________"
        '
        'lblSelectLocation
        '
        Me.lblSelectLocation.AutoSize = True
        Me.lblSelectLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectLocation.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectLocation.Location = New System.Drawing.Point(14, 7)
        Me.lblSelectLocation.Name = "lblSelectLocation"
        Me.lblSelectLocation.Size = New System.Drawing.Size(135, 13)
        Me.lblSelectLocation.TabIndex = 1
        Me.lblSelectLocation.Text = "Trial Balance Location"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(980, 586)
        Me.Panel1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.grpFinished)
        Me.Panel2.Controls.Add(Me.grpImportStep2)
        Me.Panel2.Controls.Add(Me.grpImportTB)
        Me.Panel2.Controls.Add(Me.grpIntro)
        Me.Panel2.Controls.Add(Me.grpbTBForex)
        Me.Panel2.Controls.Add(Me.grpProgress)
        Me.Panel2.Controls.Add(Me.grpErrorList)
        Me.Panel2.Location = New System.Drawing.Point(3, 94)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(974, 492)
        Me.Panel2.TabIndex = 1
        '
        'grpFinished
        '
        Me.grpFinished.BackColor = System.Drawing.Color.Thistle
        Me.grpFinished.Controls.Add(Me.btnReport)
        Me.grpFinished.Controls.Add(Me.BlendPanel6)
        Me.grpFinished.Controls.Add(Me.btnFinished)
        Me.grpFinished.Controls.Add(Me.Label9)
        Me.grpFinished.Location = New System.Drawing.Point(78, 3)
        Me.grpFinished.Name = "grpFinished"
        Me.grpFinished.Size = New System.Drawing.Size(10, 487)
        Me.grpFinished.TabIndex = 5
        Me.grpFinished.TabStop = False
        '
        'btnReport
        '
        Me.btnReport.BackColor = System.Drawing.Color.Transparent
        Me.btnReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnReport.Location = New System.Drawing.Point(164, 364)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.NormalImage = CType(resources.GetObject("btnReport.NormalImage"), System.Drawing.Image)
        Me.btnReport.Size = New System.Drawing.Size(176, 53)
        Me.btnReport.SizeMode = VbPowerPack.ImageButtonSizeMode.Stretch
        Me.btnReport.TabIndex = 2
        Me.btnReport.TabStop = False
        Me.btnReport.Text = "Show OCI Import Report"
        Me.btnReport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnReport.Visible = False
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label53)
        Me.BlendPanel6.Controls.Add(Me.Label17)
        Me.BlendPanel6.Controls.Add(Me.Label18)
        Me.BlendPanel6.Controls.Add(Me.Label21)
        Me.BlendPanel6.Controls.Add(Me.Label22)
        Me.BlendPanel6.Controls.Add(Me.Label37)
        Me.BlendPanel6.Location = New System.Drawing.Point(6, 9)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(144, 466)
        Me.BlendPanel6.TabIndex = 125
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label53.Location = New System.Drawing.Point(12, 78)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(89, 13)
        Me.Label53.TabIndex = 26
        Me.Label53.Text = "Equity Movement"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 159)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(54, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "Finished"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 132)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(101, 13)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Import Trial Balance"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(12, 105)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(59, 13)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "Processing"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(12, 51)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 13)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "Import File"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(12, 24)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(63, 13)
        Me.Label37.TabIndex = 21
        Me.Label37.Text = "Introduction"
        '
        'btnFinished
        '
        Me.btnFinished.Location = New System.Drawing.Point(888, 454)
        Me.btnFinished.Name = "btnFinished"
        Me.btnFinished.Size = New System.Drawing.Size(75, 23)
        Me.btnFinished.TabIndex = 3
        Me.btnFinished.Text = "Finished"
        Me.btnFinished.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(160, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(357, 20)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Import Trial Balance Completed. Thank You"
        '
        'grpImportTB
        '
        Me.grpImportTB.BackColor = System.Drawing.Color.Beige
        Me.grpImportTB.Controls.Add(Me.pnlImportLoc)
        Me.grpImportTB.Controls.Add(Me.lblPercentageShareholding)
        Me.grpImportTB.Controls.Add(Me.cboPercentageShareholding)
        Me.grpImportTB.Controls.Add(Me.lblDefCurrency)
        Me.grpImportTB.Controls.Add(Me.lblAvaerageRate)
        Me.grpImportTB.Controls.Add(Me.lblClosingRate)
        Me.grpImportTB.Controls.Add(Me.lblClosingCurrency)
        Me.grpImportTB.Controls.Add(Me.txtPLCurRate)
        Me.grpImportTB.Controls.Add(Me.txtPLCurDesc)
        Me.grpImportTB.Controls.Add(Me.txtPLCurCode)
        Me.grpImportTB.Controls.Add(Me.txtCurRate)
        Me.grpImportTB.Controls.Add(Me.txtCurDesc)
        Me.grpImportTB.Controls.Add(Me.txtCurCode)
        Me.grpImportTB.Controls.Add(Me.lblForexLine)
        Me.grpImportTB.Controls.Add(Me.lblForex)
        Me.grpImportTB.Controls.Add(Me.BlendPanel3)
        Me.grpImportTB.Controls.Add(Me.lblEntity)
        Me.grpImportTB.Controls.Add(Me.lblSelectPeriodLine)
        Me.grpImportTB.Controls.Add(Me.lblSelectPeriod)
        Me.grpImportTB.Controls.Add(Me.cboPeriod)
        Me.grpImportTB.Controls.Add(Me.lblGroupEntityLine)
        Me.grpImportTB.Controls.Add(Me.lblGroupEntity)
        Me.grpImportTB.Controls.Add(Me.lblPeriod)
        Me.grpImportTB.Controls.Add(Me.rbtnEntity)
        Me.grpImportTB.Controls.Add(Me.rbtnGroup)
        Me.grpImportTB.Controls.Add(Me.btnNextImport)
        Me.grpImportTB.Controls.Add(Me.cboEntity)
        Me.grpImportTB.Controls.Add(Me.btnBackImport)
        Me.grpImportTB.Controls.Add(Me.cboGroup)
        Me.grpImportTB.Controls.Add(Me.lblImportTBText)
        Me.grpImportTB.Controls.Add(Me.lblImportTBTitle)
        Me.grpImportTB.Location = New System.Drawing.Point(18, 0)
        Me.grpImportTB.Name = "grpImportTB"
        Me.grpImportTB.Size = New System.Drawing.Size(10, 487)
        Me.grpImportTB.TabIndex = 1
        Me.grpImportTB.TabStop = False
        '
        'pnlImportLoc
        '
        Me.pnlImportLoc.Controls.Add(Me.btnSetDefaultDir)
        Me.pnlImportLoc.Controls.Add(Me.lblSelectLocation)
        Me.pnlImportLoc.Controls.Add(Me.lblLocation)
        Me.pnlImportLoc.Controls.Add(Me.btnBrowse)
        Me.pnlImportLoc.Controls.Add(Me.txtLocation)
        Me.pnlImportLoc.Controls.Add(Me.lblSelectLocationLine)
        Me.pnlImportLoc.Location = New System.Drawing.Point(165, 187)
        Me.pnlImportLoc.Name = "pnlImportLoc"
        Me.pnlImportLoc.Size = New System.Drawing.Size(696, 53)
        Me.pnlImportLoc.TabIndex = 12
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(29, 26)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblLocation.TabIndex = 3
        Me.lblLocation.Text = "Import Location"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(484, 23)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtLocation
        '
        Me.txtLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtLocation.Location = New System.Drawing.Point(194, 26)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(289, 20)
        Me.txtLocation.TabIndex = 4
        '
        'lblPercentageShareholding
        '
        Me.lblPercentageShareholding.AutoSize = True
        Me.lblPercentageShareholding.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentageShareholding.Location = New System.Drawing.Point(179, 355)
        Me.lblPercentageShareholding.Name = "lblPercentageShareholding"
        Me.lblPercentageShareholding.Size = New System.Drawing.Size(113, 13)
        Me.lblPercentageShareholding.TabIndex = 25
        Me.lblPercentageShareholding.Text = "NCI % of Shareholding"
        Me.lblPercentageShareholding.Visible = False
        '
        'cboPercentageShareholding
        '
        Me.cboPercentageShareholding.AddFormDescription = "Entity"
        Me.cboPercentageShareholding.AddFormName = "M_Entity"
        Me.cboPercentageShareholding.AllowTextValidating = True
        Me.cboPercentageShareholding.assemblyName = "ObreRix"
        Me.cboPercentageShareholding.BackColor = System.Drawing.Color.Transparent
        Me.cboPercentageShareholding.ConnectionString = Nothing
        Me.cboPercentageShareholding.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboPercentageShareholding.DecimalPoint = 0
        Me.cboPercentageShareholding.IncludeField = Nothing
        Me.cboPercentageShareholding.IncludeID = False
        Me.cboPercentageShareholding.Location = New System.Drawing.Point(359, 351)
        Me.cboPercentageShareholding.LookupDataBinding = Nothing
        Me.cboPercentageShareholding.MaxLength = Nothing
        Me.cboPercentageShareholding.Name = "cboPercentageShareholding"
        Me.cboPercentageShareholding.OrderBy = Nothing
        Me.cboPercentageShareholding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPercentageShareholding.ReturnValue = Nothing
        Me.cboPercentageShareholding.RowsPerPage = 0
        Me.cboPercentageShareholding.SetQuerry = Nothing
        Me.cboPercentageShareholding.Size = New System.Drawing.Size(318, 21)
        Me.cboPercentageShareholding.StarRankingField = Nothing
        Me.cboPercentageShareholding.TabIndex = 26
        Me.cboPercentageShareholding.TabStop = False
        Me.cboPercentageShareholding.Visible = False
        Me.cboPercentageShareholding.WhereClause = Nothing
        '
        'lblDefCurrency
        '
        Me.lblDefCurrency.AutoSize = True
        Me.lblDefCurrency.Location = New System.Drawing.Point(179, 301)
        Me.lblDefCurrency.Name = "lblDefCurrency"
        Me.lblDefCurrency.Size = New System.Drawing.Size(52, 13)
        Me.lblDefCurrency.TabIndex = 20
        Me.lblDefCurrency.Text = "Currency "
        '
        'lblAvaerageRate
        '
        Me.lblAvaerageRate.AutoSize = True
        Me.lblAvaerageRate.Location = New System.Drawing.Point(179, 314)
        Me.lblAvaerageRate.Name = "lblAvaerageRate"
        Me.lblAvaerageRate.Size = New System.Drawing.Size(71, 13)
        Me.lblAvaerageRate.TabIndex = 21
        Me.lblAvaerageRate.Text = "(Profit && Loss)"
        '
        'lblClosingRate
        '
        Me.lblClosingRate.AutoSize = True
        Me.lblClosingRate.Location = New System.Drawing.Point(179, 280)
        Me.lblClosingRate.Name = "lblClosingRate"
        Me.lblClosingRate.Size = New System.Drawing.Size(90, 13)
        Me.lblClosingRate.TabIndex = 16
        Me.lblClosingRate.Text = "(Assets && Liability)"
        '
        'lblClosingCurrency
        '
        Me.lblClosingCurrency.AutoSize = True
        Me.lblClosingCurrency.Location = New System.Drawing.Point(179, 267)
        Me.lblClosingCurrency.Name = "lblClosingCurrency"
        Me.lblClosingCurrency.Size = New System.Drawing.Size(49, 13)
        Me.lblClosingCurrency.TabIndex = 15
        Me.lblClosingCurrency.Text = "Currency"
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPLCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPLCurRate.DecimalPoint = 13
        Me.txtPLCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLCurRate.Location = New System.Drawing.Point(577, 309)
        Me.txtPLCurRate.Name = "txtPLCurRate"
        Me.txtPLCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtPLCurRate.TabIndex = 24
        Me.txtPLCurRate.Text = "0"
        Me.txtPLCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPLCurDesc
        '
        Me.txtPLCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurDesc.Enabled = False
        Me.txtPLCurDesc.Location = New System.Drawing.Point(426, 309)
        Me.txtPLCurDesc.Name = "txtPLCurDesc"
        Me.txtPLCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtPLCurDesc.TabIndex = 23
        '
        'txtPLCurCode
        '
        Me.txtPLCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurCode.Enabled = False
        Me.txtPLCurCode.Location = New System.Drawing.Point(359, 309)
        Me.txtPLCurCode.Name = "txtPLCurCode"
        Me.txtPLCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtPLCurCode.TabIndex = 22
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = 13
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(577, 267)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtCurRate.TabIndex = 19
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurDesc.Enabled = False
        Me.txtCurDesc.Location = New System.Drawing.Point(426, 267)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtCurDesc.TabIndex = 18
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurCode.Enabled = False
        Me.txtCurCode.Location = New System.Drawing.Point(359, 267)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtCurCode.TabIndex = 17
        '
        'lblForexLine
        '
        Me.lblForexLine.ForeColor = System.Drawing.Color.Gray
        Me.lblForexLine.Location = New System.Drawing.Point(231, 246)
        Me.lblForexLine.Name = "lblForexLine"
        Me.lblForexLine.Size = New System.Drawing.Size(553, 14)
        Me.lblForexLine.TabIndex = 14
        Me.lblForexLine.Text = "____________________________________________________________________________________________"
        '
        'lblForex
        '
        Me.lblForex.AutoSize = True
        Me.lblForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblForex.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblForex.Location = New System.Drawing.Point(183, 247)
        Me.lblForex.Name = "lblForex"
        Me.lblForex.Size = New System.Drawing.Size(42, 13)
        Me.lblForex.TabIndex = 13
        Me.lblForex.Text = "Forex "
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label49)
        Me.BlendPanel3.Controls.Add(Me.Label20)
        Me.BlendPanel3.Controls.Add(Me.Label23)
        Me.BlendPanel3.Controls.Add(Me.Label24)
        Me.BlendPanel3.Controls.Add(Me.Label25)
        Me.BlendPanel3.Controls.Add(Me.Label26)
        Me.BlendPanel3.Location = New System.Drawing.Point(4, 11)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 466)
        Me.BlendPanel3.TabIndex = 1
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label49.Location = New System.Drawing.Point(12, 78)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(89, 13)
        Me.Label49.TabIndex = 3
        Me.Label49.Text = "Equity Movement"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label20.Location = New System.Drawing.Point(12, 159)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Finished"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.Location = New System.Drawing.Point(12, 132)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(101, 13)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Import Trial Balance"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(12, 105)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(59, 13)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Processing"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(12, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(66, 13)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "Import File"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(14, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 13)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Introduction"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(194, 166)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 10
        Me.lblEntity.Text = "Entity"
        '
        'lblSelectPeriodLine
        '
        Me.lblSelectPeriodLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectPeriodLine.Location = New System.Drawing.Point(322, 81)
        Me.lblSelectPeriodLine.Name = "lblSelectPeriodLine"
        Me.lblSelectPeriodLine.Size = New System.Drawing.Size(462, 16)
        Me.lblSelectPeriodLine.TabIndex = 5
        Me.lblSelectPeriodLine.Text = "_______________________________________________________________________________"
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(179, 84)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(142, 13)
        Me.lblSelectPeriod.TabIndex = 4
        Me.lblSelectPeriod.Text = "Select Financial Period "
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(359, 108)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(318, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 7
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(302, 132)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(482, 14)
        Me.lblGroupEntityLine.TabIndex = 9
        Me.lblGroupEntityLine.Text = "__________________________________________________________________________________"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(359, 161)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 11
        Me.cboEntity.WhereClause = Nothing
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(359, 442)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(318, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 29
        Me.cboGroup.TabStop = False
        Me.cboGroup.Visible = False
        Me.cboGroup.WhereClause = Nothing
        '
        'grpbTBForex
        '
        Me.grpbTBForex.BackColor = System.Drawing.Color.Cornsilk
        Me.grpbTBForex.Controls.Add(Me.btnExportEquityMov)
        Me.grpbTBForex.Controls.Add(Me.btnPosting)
        Me.grpbTBForex.Controls.Add(Me.dgvTBForexImported)
        Me.grpbTBForex.Controls.Add(Me.Label84)
        Me.grpbTBForex.Controls.Add(Me.Label61)
        Me.grpbTBForex.Controls.Add(Me.btnForexTBNext)
        Me.grpbTBForex.Controls.Add(Me.dgvTBForex)
        Me.grpbTBForex.Controls.Add(Me.BlendPanel8)
        Me.grpbTBForex.Controls.Add(Me.btnTBForexBack)
        Me.grpbTBForex.Location = New System.Drawing.Point(34, 0)
        Me.grpbTBForex.Name = "grpbTBForex"
        Me.grpbTBForex.Size = New System.Drawing.Size(10, 482)
        Me.grpbTBForex.TabIndex = 8
        Me.grpbTBForex.TabStop = False
        '
        'btnExportEquityMov
        '
        Me.btnExportEquityMov.Location = New System.Drawing.Point(830, 8)
        Me.btnExportEquityMov.Name = "btnExportEquityMov"
        Me.btnExportEquityMov.Size = New System.Drawing.Size(131, 23)
        Me.btnExportEquityMov.TabIndex = 2
        Me.btnExportEquityMov.Text = "Export Equity Movement"
        Me.btnExportEquityMov.UseVisualStyleBackColor = True
        '
        'btnPosting
        '
        Me.btnPosting.Location = New System.Drawing.Point(887, 211)
        Me.btnPosting.Name = "btnPosting"
        Me.btnPosting.Size = New System.Drawing.Size(75, 23)
        Me.btnPosting.TabIndex = 5
        Me.btnPosting.Text = "Posting"
        Me.btnPosting.UseVisualStyleBackColor = True
        '
        'dgvTBForexImported
        '
        Me.dgvTBForexImported.AllowUserToDeleteRows = False
        Me.dgvTBForexImported.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTBForexImported.BackgroundColor = System.Drawing.Color.White
        Me.dgvTBForexImported.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvTBForexImported.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTBForexImported.DataGridContextMenu = True
        Me.dgvTBForexImported.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTBForexImported.Location = New System.Drawing.Point(153, 237)
        Me.dgvTBForexImported.MultiSelect = False
        Me.dgvTBForexImported.Name = "dgvTBForexImported"
        Me.dgvTBForexImported.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTBForexImported.Size = New System.Drawing.Size(809, 209)
        Me.dgvTBForexImported.TabIndex = 6
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label84.Location = New System.Drawing.Point(150, 221)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(133, 13)
        Me.Label84.TabIndex = 4
        Me.Label84.Text = "Imported Equity Movement"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label61.Location = New System.Drawing.Point(152, 12)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(89, 13)
        Me.Label61.TabIndex = 1
        Me.Label61.Text = "Equity Movement"
        '
        'btnForexTBNext
        '
        Me.btnForexTBNext.Location = New System.Drawing.Point(887, 451)
        Me.btnForexTBNext.Name = "btnForexTBNext"
        Me.btnForexTBNext.Size = New System.Drawing.Size(75, 23)
        Me.btnForexTBNext.TabIndex = 8
        Me.btnForexTBNext.Text = "Next"
        Me.btnForexTBNext.UseVisualStyleBackColor = True
        '
        'dgvTBForex
        '
        Me.dgvTBForex.AllowUserToDeleteRows = False
        Me.dgvTBForex.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTBForex.BackgroundColor = System.Drawing.Color.White
        Me.dgvTBForex.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvTBForex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTBForex.DataGridContextMenu = True
        Me.dgvTBForex.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTBForex.Location = New System.Drawing.Point(153, 33)
        Me.dgvTBForex.MultiSelect = False
        Me.dgvTBForex.Name = "dgvTBForex"
        Me.dgvTBForex.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTBForex.Size = New System.Drawing.Size(809, 175)
        Me.dgvTBForex.TabIndex = 3
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label39)
        Me.BlendPanel8.Controls.Add(Me.Label43)
        Me.BlendPanel8.Controls.Add(Me.Label15)
        Me.BlendPanel8.Controls.Add(Me.Label16)
        Me.BlendPanel8.Controls.Add(Me.Label38)
        Me.BlendPanel8.Controls.Add(Me.Label40)
        Me.BlendPanel8.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(144, 463)
        Me.BlendPanel8.TabIndex = 126
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label39.Location = New System.Drawing.Point(12, 132)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(101, 13)
        Me.Label39.TabIndex = 26
        Me.Label39.Text = "Import Trial Balance"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(12, 51)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(55, 13)
        Me.Label43.TabIndex = 25
        Me.Label43.Text = "Import File"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 159)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(46, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Finished"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 78)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(104, 13)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "Equity Movement"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Location = New System.Drawing.Point(12, 105)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(59, 13)
        Me.Label38.TabIndex = 22
        Me.Label38.Text = "Processing"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Location = New System.Drawing.Point(12, 24)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(63, 13)
        Me.Label40.TabIndex = 21
        Me.Label40.Text = "Introduction"
        '
        'btnTBForexBack
        '
        Me.btnTBForexBack.Location = New System.Drawing.Point(810, 451)
        Me.btnTBForexBack.Name = "btnTBForexBack"
        Me.btnTBForexBack.Size = New System.Drawing.Size(75, 23)
        Me.btnTBForexBack.TabIndex = 7
        Me.btnTBForexBack.Text = "Back"
        Me.btnTBForexBack.UseVisualStyleBackColor = True
        '
        'grpErrorList
        '
        Me.grpErrorList.BackColor = System.Drawing.Color.Khaki
        Me.grpErrorList.Controls.Add(Me.btnExportExcel)
        Me.grpErrorList.Controls.Add(Me.BlendPanel7)
        Me.grpErrorList.Controls.Add(Me.dgvErrorList)
        Me.grpErrorList.Controls.Add(Me.btnErrorList)
        Me.grpErrorList.Controls.Add(Me.Label19)
        Me.grpErrorList.Location = New System.Drawing.Point(94, 4)
        Me.grpErrorList.Name = "grpErrorList"
        Me.grpErrorList.Size = New System.Drawing.Size(10, 489)
        Me.grpErrorList.TabIndex = 6
        Me.grpErrorList.TabStop = False
        '
        'btnExportExcel
        '
        Me.btnExportExcel.Location = New System.Drawing.Point(154, 437)
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.Size = New System.Drawing.Size(100, 23)
        Me.btnExportExcel.TabIndex = 3
        Me.btnExportExcel.Text = "Export to Excel"
        Me.btnExportExcel.UseVisualStyleBackColor = True
        Me.btnExportExcel.Visible = False
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label4)
        Me.BlendPanel7.Controls.Add(Me.Label7)
        Me.BlendPanel7.Controls.Add(Me.Label12)
        Me.BlendPanel7.Controls.Add(Me.Label13)
        Me.BlendPanel7.Controls.Add(Me.Label14)
        Me.BlendPanel7.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel7.TabIndex = 126
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Finished"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 105)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Error List"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(12, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(59, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Processing"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(12, 51)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Import File"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(12, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "Introduction"
        '
        'dgvErrorList
        '
        Me.dgvErrorList.AllowUserToAddRows = False
        Me.dgvErrorList.AllowUserToDeleteRows = False
        Me.dgvErrorList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvErrorList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvErrorList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvErrorList.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvErrorList.Location = New System.Drawing.Point(154, 45)
        Me.dgvErrorList.MultiSelect = False
        Me.dgvErrorList.Name = "dgvErrorList"
        Me.dgvErrorList.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvErrorList.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvErrorList.RowHeadersWidth = 20
        Me.dgvErrorList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvErrorList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvErrorList.Size = New System.Drawing.Size(814, 386)
        Me.dgvErrorList.TabIndex = 1
        '
        'btnErrorList
        '
        Me.btnErrorList.Location = New System.Drawing.Point(893, 460)
        Me.btnErrorList.Name = "btnErrorList"
        Me.btnErrorList.Size = New System.Drawing.Size(75, 23)
        Me.btnErrorList.TabIndex = 2
        Me.btnErrorList.Text = "Back"
        Me.btnErrorList.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(150, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(356, 20)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = "Error List - Which Item You Need to Import."
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label47)
        Me.BlendPanel1.Location = New System.Drawing.Point(2, 5)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(977, 87)
        Me.BlendPanel1.TabIndex = 3
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(5, 31)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(259, 29)
        Me.Label47.TabIndex = 1
        Me.Label47.Text = "Import Trial Balance"
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(523, 23)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 6
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'W_ProcessTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(985, 590)
        Me.Controls.Add(Me.BlendPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_ProcessTB"
        Me.Text = "Import Trial Balance"
        Me.grpIntro.ResumeLayout(False)
        Me.grpIntro.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.grpImportStep2.ResumeLayout(False)
        Me.grpImportStep2.PerformLayout()
        Me.pnlShowExcDiff.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        CType(Me.dgvImportedTB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.grpFinished.ResumeLayout(False)
        Me.grpFinished.PerformLayout()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.grpImportTB.ResumeLayout(False)
        Me.grpImportTB.PerformLayout()
        Me.pnlImportLoc.ResumeLayout(False)
        Me.pnlImportLoc.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.grpbTBForex.ResumeLayout(False)
        Me.grpbTBForex.PerformLayout()
        CType(Me.dgvTBForexImported, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTBForex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.grpErrorList.ResumeLayout(False)
        Me.grpErrorList.PerformLayout()
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        CType(Me.dgvErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
