Partial Class W_BudgetProcessTB
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grpIntro = New System.Windows.Forms.GroupBox()
        Me.BlendPanel2 = New VbPowerPack.BlendPanel()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblGroupEntity = New System.Windows.Forms.Label()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.btnNextImport = New System.Windows.Forms.Button()
        Me.btnBackImport = New System.Windows.Forms.Button()
        Me.lblSelectionText = New System.Windows.Forms.Label()
        Me.lblSelectionHeader = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.grpImportStep2 = New System.Windows.Forms.GroupBox()
        Me.pnlShowExcDiff = New VbPowerPack.BlendPanel()
        Me.txtCalculation = New System.Windows.Forms.RichTextBox()
        Me.txtFormula = New System.Windows.Forms.RichTextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.lblExDiffNotes = New System.Windows.Forms.Label()
        Me.txtTotalCredit = New DrateTix.FMerge_NumberBox()
        Me.txtTotalDebit = New DrateTix.FMerge_NumberBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtRoundDiff = New DrateTix.FMerge_NumberBox()
        Me.txtExcDiff = New DrateTix.FMerge_NumberBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.BlendPanel5 = New VbPowerPack.BlendPanel()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.dgvImportedTB = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.btnNextImportStep2 = New System.Windows.Forms.Button()
        Me.btnBackImportStep2 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grpProgress = New System.Windows.Forms.GroupBox()
        Me.BlendPanel4 = New VbPowerPack.BlendPanel()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.btnProgress = New System.Windows.Forms.Button()
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblLocationHeaderLine = New System.Windows.Forms.Label()
        Me.lblLocationHeader = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grpImportTB = New System.Windows.Forms.GroupBox()
        Me.lblAllPeriodText = New System.Windows.Forms.Label()
        Me.lblPLLine = New System.Windows.Forms.Label()
        Me.lblPL = New System.Windows.Forms.Label()
        Me.pnlPL = New System.Windows.Forms.Panel()
        Me.rbtnCM = New System.Windows.Forms.RadioButton()
        Me.rbtnYTD = New System.Windows.Forms.RadioButton()
        Me.rbtnExport = New System.Windows.Forms.RadioButton()
        Me.rbtnImport = New System.Windows.Forms.RadioButton()
        Me.chkMultiplePeriod = New System.Windows.Forms.CheckBox()
        Me.cboPlan = New DrateTix.FMerge_LookUp()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblDefCurrency = New System.Windows.Forms.Label()
        Me.lblAverage2 = New System.Windows.Forms.Label()
        Me.lblClosing2 = New System.Windows.Forms.Label()
        Me.lblClosing1 = New System.Windows.Forms.Label()
        Me.txtPLCurRate = New DrateTix.FMerge_NumberBox()
        Me.txtPLCurDesc = New DrateTix.FMerge_TextBox()
        Me.txtPLCurCode = New DrateTix.FMerge_TextBox()
        Me.txtCurRate = New DrateTix.FMerge_NumberBox()
        Me.txtCurDesc = New DrateTix.FMerge_TextBox()
        Me.txtCurCode = New DrateTix.FMerge_TextBox()
        Me.lblForexLine = New System.Windows.Forms.Label()
        Me.lblForex = New System.Windows.Forms.Label()
        Me.BlendPanel3 = New VbPowerPack.BlendPanel()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.txtLocation = New DrateTix.FMerge_TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.lblSelectPeriodLine = New System.Windows.Forms.Label()
        Me.lblSelectPeriod = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lblGroupEntityLine = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.grpFinished = New System.Windows.Forms.GroupBox()
        Me.BlendPanel6 = New VbPowerPack.BlendPanel()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.btnFinished = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.grpErrorList = New System.Windows.Forms.GroupBox()
        Me.btnExportExcel = New System.Windows.Forms.Button()
        Me.BlendPanel7 = New VbPowerPack.BlendPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.dgvErrorList = New DrateTix.FMerge_DataGridView(Me.components)
        Me.btnErrorList = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.btnSetDefaultDir = New System.Windows.Forms.Button()
        Me.grpIntro.SuspendLayout
        Me.BlendPanel2.SuspendLayout
        Me.grpImportStep2.SuspendLayout
        Me.pnlShowExcDiff.SuspendLayout
        Me.BlendPanel5.SuspendLayout
        CType(Me.dgvImportedTB,System.ComponentModel.ISupportInitialize).BeginInit
        Me.grpProgress.SuspendLayout
        Me.BlendPanel4.SuspendLayout
        Me.Panel1.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.grpImportTB.SuspendLayout
        Me.pnlPL.SuspendLayout
        Me.BlendPanel3.SuspendLayout
        Me.grpFinished.SuspendLayout
        Me.BlendPanel6.SuspendLayout
        Me.grpErrorList.SuspendLayout
        Me.BlendPanel7.SuspendLayout
        CType(Me.dgvErrorList,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.ErrorProvider,System.ComponentModel.ISupportInitialize).BeginInit
        Me.BlendPanel1.SuspendLayout
        Me.SuspendLayout
        '
        'grpIntro
        '
        Me.grpIntro.BackColor = System.Drawing.Color.Red
        Me.grpIntro.Controls.Add(Me.BlendPanel2)
        Me.grpIntro.Controls.Add(Me.btnNext)
        Me.grpIntro.Controls.Add(Me.btnCancel)
        Me.grpIntro.Controls.Add(Me.Label6)
        Me.grpIntro.Controls.Add(Me.Label1)
        Me.grpIntro.Location = New System.Drawing.Point(6, 2)
        Me.grpIntro.Name = "grpIntro"
        Me.grpIntro.Size = New System.Drawing.Size(10, 486)
        Me.grpIntro.TabIndex = 0
        Me.grpIntro.TabStop = false
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label44)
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
        Me.Label44.AutoSize = true
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label44.Location = New System.Drawing.Point(12, 78)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(48, 13)
        Me.Label44.TabIndex = 25
        Me.Label44.Text = "Progress"
        '
        'Label42
        '
        Me.Label42.AutoSize = true
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label42.Location = New System.Drawing.Point(12, 132)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(46, 13)
        Me.Label42.TabIndex = 24
        Me.Label42.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = true
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 105)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(113, 13)
        Me.Label45.TabIndex = 22
        Me.Label45.Text = "Import Monthly Budget"
        '
        'Label46
        '
        Me.Label46.AutoSize = true
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(12, 51)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(55, 13)
        Me.Label46.TabIndex = 20
        Me.Label46.Text = "Import File"
        '
        'Label50
        '
        Me.Label50.AutoSize = true
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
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
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = true
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(809, 451)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(158, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 32)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "To continue this Import, please click the Next button."&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"To leave the Import,please click the Cancel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(150, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(191, 20)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Import Monthly Budget"
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = true
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(179, 164)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(79, 13)
        Me.lblGroupEntity.TabIndex = 12
        Me.lblGroupEntity.Text = "Select Entity"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = true
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(194, 140)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 9
        Me.lblPeriod.Text = "Period"
        '
        'btnNextImport
        '
        Me.btnNextImport.Location = New System.Drawing.Point(887, 454)
        Me.btnNextImport.Name = "btnNextImport"
        Me.btnNextImport.Size = New System.Drawing.Size(75, 23)
        Me.btnNextImport.TabIndex = 41
        Me.btnNextImport.Text = "Next"
        Me.btnNextImport.UseVisualStyleBackColor = true
        '
        'btnBackImport
        '
        Me.btnBackImport.Location = New System.Drawing.Point(810, 454)
        Me.btnBackImport.Name = "btnBackImport"
        Me.btnBackImport.Size = New System.Drawing.Size(75, 23)
        Me.btnBackImport.TabIndex = 40
        Me.btnBackImport.Text = "Back"
        Me.btnBackImport.UseVisualStyleBackColor = true
        '
        'lblSelectionText
        '
        Me.lblSelectionText.AutoSize = true
        Me.lblSelectionText.Location = New System.Drawing.Point(150, 45)
        Me.lblSelectionText.Name = "lblSelectionText"
        Me.lblSelectionText.Size = New System.Drawing.Size(396, 13)
        Me.lblSelectionText.TabIndex = 3
        Me.lblSelectionText.Text = "Select Import Location, define all the mandotory fields , and then click Next But"& _ 
    "ton."
        '
        'lblSelectionHeader
        '
        Me.lblSelectionHeader.AutoSize = true
        Me.lblSelectionHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblSelectionHeader.ForeColor = System.Drawing.Color.Black
        Me.lblSelectionHeader.Location = New System.Drawing.Point(150, 16)
        Me.lblSelectionHeader.Name = "lblSelectionHeader"
        Me.lblSelectionHeader.Size = New System.Drawing.Size(227, 20)
        Me.lblSelectionHeader.TabIndex = 2
        Me.lblSelectionHeader.Text = "Select the Import Location "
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
        Me.grpImportStep2.Location = New System.Drawing.Point(53, 1)
        Me.grpImportStep2.Name = "grpImportStep2"
        Me.grpImportStep2.Size = New System.Drawing.Size(10, 492)
        Me.grpImportStep2.TabIndex = 4
        Me.grpImportStep2.TabStop = false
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
        Me.pnlShowExcDiff.Visible = false
        '
        'txtCalculation
        '
        Me.txtCalculation.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCalculation.Font = New System.Drawing.Font("Microsoft Sans Serif", 10!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtCalculation.Location = New System.Drawing.Point(3, 143)
        Me.txtCalculation.Name = "txtCalculation"
        Me.txtCalculation.ReadOnly = true
        Me.txtCalculation.Size = New System.Drawing.Size(391, 110)
        Me.txtCalculation.TabIndex = 2
        Me.txtCalculation.Text = ""
        '
        'txtFormula
        '
        Me.txtFormula.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 10!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtFormula.Location = New System.Drawing.Point(5, 29)
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.ReadOnly = true
        Me.txtFormula.Size = New System.Drawing.Size(389, 108)
        Me.txtFormula.TabIndex = 1
        Me.txtFormula.Text = ""
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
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
        Me.lblExDiffNotes.AutoSize = true
        Me.lblExDiffNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblExDiffNotes.Location = New System.Drawing.Point(372, 464)
        Me.lblExDiffNotes.Name = "lblExDiffNotes"
        Me.lblExDiffNotes.Size = New System.Drawing.Size(402, 13)
        Me.lblExDiffNotes.TabIndex = 141
        Me.lblExDiffNotes.Text = "(Please point into EXCHANGE DIFFERENCE field to view the formula)"
        Me.lblExDiffNotes.Visible = false
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalCredit.DecimalPoint = 2
        Me.txtTotalCredit.Enabled = false
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(674, 403)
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
        Me.txtTotalDebit.Enabled = false
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(568, 403)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(100, 21)
        Me.txtTotalDebit.TabIndex = 2
        Me.txtTotalDebit.Text = "0"
        Me.txtTotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label59
        '
        Me.Label59.AutoSize = true
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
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
        Me.txtRoundDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtRoundDiff.Location = New System.Drawing.Point(266, 432)
        Me.txtRoundDiff.Name = "txtRoundDiff"
        Me.txtRoundDiff.Size = New System.Drawing.Size(100, 21)
        Me.txtRoundDiff.TabIndex = 5
        Me.txtRoundDiff.Text = "0"
        Me.txtRoundDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRoundDiff.Visible = false
        '
        'txtExcDiff
        '
        Me.txtExcDiff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtExcDiff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtExcDiff.DecimalPoint = 2
        Me.txtExcDiff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtExcDiff.Location = New System.Drawing.Point(266, 459)
        Me.txtExcDiff.Name = "txtExcDiff"
        Me.txtExcDiff.Size = New System.Drawing.Size(100, 21)
        Me.txtExcDiff.TabIndex = 6
        Me.txtExcDiff.Text = "0"
        Me.txtExcDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtExcDiff.Visible = false
        '
        'Label58
        '
        Me.Label58.AutoSize = true
        Me.Label58.Location = New System.Drawing.Point(154, 434)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(105, 13)
        Me.Label58.TabIndex = 126
        Me.Label58.Text = "Rounding Difference"
        Me.Label58.Visible = false
        '
        'Label57
        '
        Me.Label57.AutoSize = true
        Me.Label57.Location = New System.Drawing.Point(153, 463)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(107, 13)
        Me.Label57.TabIndex = 125
        Me.Label57.Text = "Exchange Difference"
        Me.Label57.Visible = false
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label52)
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
        Me.Label52.AutoSize = true
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label52.Location = New System.Drawing.Point(12, 78)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(48, 13)
        Me.Label52.TabIndex = 25
        Me.Label52.Text = "Progress"
        '
        'Label30
        '
        Me.Label30.AutoSize = true
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label30.Location = New System.Drawing.Point(12, 132)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(46, 13)
        Me.Label30.TabIndex = 24
        Me.Label30.Text = "Finished"
        '
        'Label33
        '
        Me.Label33.AutoSize = true
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label33.Location = New System.Drawing.Point(12, 105)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(134, 13)
        Me.Label33.TabIndex = 22
        Me.Label33.Text = "Import Monthly Budget"
        '
        'Label34
        '
        Me.Label34.AutoSize = true
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(12, 51)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(55, 13)
        Me.Label34.TabIndex = 20
        Me.Label34.Text = "Import File"
        '
        'Label36
        '
        Me.Label36.AutoSize = true
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(12, 24)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(63, 13)
        Me.Label36.TabIndex = 21
        Me.Label36.Text = "Introduction"
        '
        'dgvImportedTB
        '
        Me.dgvImportedTB.AllowUserToAddRows = false
        Me.dgvImportedTB.AllowUserToDeleteRows = false
        Me.dgvImportedTB.AllowUserToResizeColumns = false
        Me.dgvImportedTB.AllowUserToResizeRows = false
        Me.dgvImportedTB.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvImportedTB.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvImportedTB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvImportedTB.DataGridContextMenu = false
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvImportedTB.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgvImportedTB.Location = New System.Drawing.Point(154, 61)
        Me.dgvImportedTB.MultiSelect = false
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
        Me.btnNextImportStep2.UseVisualStyleBackColor = true
        '
        'btnBackImportStep2
        '
        Me.btnBackImportStep2.Location = New System.Drawing.Point(810, 455)
        Me.btnBackImportStep2.Name = "btnBackImportStep2"
        Me.btnBackImportStep2.Size = New System.Drawing.Size(75, 23)
        Me.btnBackImportStep2.TabIndex = 7
        Me.btnBackImportStep2.Text = "Back"
        Me.btnBackImportStep2.UseVisualStyleBackColor = true
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(150, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(200, 20)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Imports Monthly Budget"
        '
        'grpProgress
        '
        Me.grpProgress.BackColor = System.Drawing.Color.DarkCyan
        Me.grpProgress.Controls.Add(Me.BlendPanel4)
        Me.grpProgress.Controls.Add(Me.btnProgress)
        Me.grpProgress.Controls.Add(Me.ProgressBarCOA)
        Me.grpProgress.Controls.Add(Me.Label5)
        Me.grpProgress.Location = New System.Drawing.Point(37, 2)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Size = New System.Drawing.Size(10, 487)
        Me.grpProgress.TabIndex = 2
        Me.grpProgress.TabStop = false
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label51)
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
        Me.Label51.AutoSize = true
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label51.Location = New System.Drawing.Point(12, 78)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(56, 13)
        Me.Label51.TabIndex = 25
        Me.Label51.Text = "Progress"
        '
        'Label28
        '
        Me.Label28.AutoSize = true
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label28.Location = New System.Drawing.Point(12, 132)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(46, 13)
        Me.Label28.TabIndex = 24
        Me.Label28.Text = "Finished"
        '
        'Label31
        '
        Me.Label31.AutoSize = true
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label31.Location = New System.Drawing.Point(12, 105)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(113, 13)
        Me.Label31.TabIndex = 22
        Me.Label31.Text = "Import Monthly Budget"
        '
        'Label32
        '
        Me.Label32.AutoSize = true
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(12, 51)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(55, 13)
        Me.Label32.TabIndex = 20
        Me.Label32.Text = "Import File"
        '
        'Label35
        '
        Me.Label35.AutoSize = true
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
        Me.btnProgress.UseVisualStyleBackColor = true
        Me.btnProgress.Visible = false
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
        Me.Label5.AutoSize = true
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(150, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(187, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Import Progress.........."
        '
        'lblLocationHeaderLine
        '
        Me.lblLocationHeaderLine.ForeColor = System.Drawing.Color.Gray
        Me.lblLocationHeaderLine.Location = New System.Drawing.Point(341, 279)
        Me.lblLocationHeaderLine.Name = "lblLocationHeaderLine"
        Me.lblLocationHeaderLine.Size = New System.Drawing.Size(294, 14)
        Me.lblLocationHeaderLine.TabIndex = 22
        Me.lblLocationHeaderLine.Text = "____________________________________________________"
        '
        'lblLocationHeader
        '
        Me.lblLocationHeader.AutoSize = true
        Me.lblLocationHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblLocationHeader.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblLocationHeader.Location = New System.Drawing.Point(179, 282)
        Me.lblLocationHeader.Name = "lblLocationHeader"
        Me.lblLocationHeader.Size = New System.Drawing.Size(135, 13)
        Me.lblLocationHeader.TabIndex = 21
        Me.lblLocationHeader.Text = "Trial Balance Location"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _ 
            Or System.Windows.Forms.AnchorStyles.Bottom)  _ 
            Or System.Windows.Forms.AnchorStyles.Left)  _ 
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(979, 586)
        Me.Panel1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.grpImportStep2)
        Me.Panel2.Controls.Add(Me.grpProgress)
        Me.Panel2.Controls.Add(Me.grpIntro)
        Me.Panel2.Controls.Add(Me.grpImportTB)
        Me.Panel2.Controls.Add(Me.grpFinished)
        Me.Panel2.Controls.Add(Me.grpErrorList)
        Me.Panel2.Location = New System.Drawing.Point(3, 94)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(974, 492)
        Me.Panel2.TabIndex = 1
        '
        'grpImportTB
        '
        Me.grpImportTB.BackColor = System.Drawing.Color.YellowGreen
        Me.grpImportTB.Controls.Add(Me.btnSetDefaultDir)
        Me.grpImportTB.Controls.Add(Me.lblAllPeriodText)
        Me.grpImportTB.Controls.Add(Me.lblPLLine)
        Me.grpImportTB.Controls.Add(Me.lblPL)
        Me.grpImportTB.Controls.Add(Me.pnlPL)
        Me.grpImportTB.Controls.Add(Me.rbtnExport)
        Me.grpImportTB.Controls.Add(Me.rbtnImport)
        Me.grpImportTB.Controls.Add(Me.chkMultiplePeriod)
        Me.grpImportTB.Controls.Add(Me.cboPlan)
        Me.grpImportTB.Controls.Add(Me.Label20)
        Me.grpImportTB.Controls.Add(Me.lblDefCurrency)
        Me.grpImportTB.Controls.Add(Me.lblAverage2)
        Me.grpImportTB.Controls.Add(Me.lblClosing2)
        Me.grpImportTB.Controls.Add(Me.lblClosing1)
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
        Me.grpImportTB.Controls.Add(Me.lblLocationHeaderLine)
        Me.grpImportTB.Controls.Add(Me.lblLocationHeader)
        Me.grpImportTB.Controls.Add(Me.txtLocation)
        Me.grpImportTB.Controls.Add(Me.btnBrowse)
        Me.grpImportTB.Controls.Add(Me.lblLocation)
        Me.grpImportTB.Controls.Add(Me.lblSelectPeriodLine)
        Me.grpImportTB.Controls.Add(Me.lblSelectPeriod)
        Me.grpImportTB.Controls.Add(Me.cboPeriod)
        Me.grpImportTB.Controls.Add(Me.lblGroupEntityLine)
        Me.grpImportTB.Controls.Add(Me.lblGroupEntity)
        Me.grpImportTB.Controls.Add(Me.lblPeriod)
        Me.grpImportTB.Controls.Add(Me.btnNextImport)
        Me.grpImportTB.Controls.Add(Me.cboEntity)
        Me.grpImportTB.Controls.Add(Me.btnBackImport)
        Me.grpImportTB.Controls.Add(Me.cboGroup)
        Me.grpImportTB.Controls.Add(Me.lblSelectionText)
        Me.grpImportTB.Controls.Add(Me.lblSelectionHeader)
        Me.grpImportTB.Location = New System.Drawing.Point(22, 1)
        Me.grpImportTB.Name = "grpImportTB"
        Me.grpImportTB.Size = New System.Drawing.Size(10, 487)
        Me.grpImportTB.TabIndex = 1
        Me.grpImportTB.TabStop = false
        '
        'lblAllPeriodText
        '
        Me.lblAllPeriodText.AutoSize = true
        Me.lblAllPeriodText.Location = New System.Drawing.Point(383, 91)
        Me.lblAllPeriodText.Name = "lblAllPeriodText"
        Me.lblAllPeriodText.Size = New System.Drawing.Size(359, 13)
        Me.lblAllPeriodText.TabIndex = 6
        Me.lblAllPeriodText.Text = """All Period"" should be checked if you wants to generate all period template"
        '
        'lblPLLine
        '
        Me.lblPLLine.ForeColor = System.Drawing.Color.Gray
        Me.lblPLLine.Location = New System.Drawing.Point(266, 229)
        Me.lblPLLine.Name = "lblPLLine"
        Me.lblPLLine.Size = New System.Drawing.Size(364, 14)
        Me.lblPLLine.TabIndex = 19
        Me.lblPLLine.Text = "_______________________________________________________________________"
        '
        'lblPL
        '
        Me.lblPL.AutoSize = true
        Me.lblPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblPL.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblPL.Location = New System.Drawing.Point(182, 230)
        Me.lblPL.Name = "lblPL"
        Me.lblPL.Size = New System.Drawing.Size(78, 13)
        Me.lblPL.TabIndex = 18
        Me.lblPL.Text = "Profit && Loss"
        '
        'pnlPL
        '
        Me.pnlPL.Controls.Add(Me.rbtnCM)
        Me.pnlPL.Controls.Add(Me.rbtnYTD)
        Me.pnlPL.Location = New System.Drawing.Point(305, 252)
        Me.pnlPL.Name = "pnlPL"
        Me.pnlPL.Size = New System.Drawing.Size(320, 24)
        Me.pnlPL.TabIndex = 20
        '
        'rbtnCM
        '
        Me.rbtnCM.AutoSize = true
        Me.rbtnCM.Location = New System.Drawing.Point(172, 4)
        Me.rbtnCM.Name = "rbtnCM"
        Me.rbtnCM.Size = New System.Drawing.Size(131, 17)
        Me.rbtnCM.TabIndex = 1
        Me.rbtnCM.TabStop = true
        Me.rbtnCM.Text = "Import as monthly data"
        Me.rbtnCM.UseVisualStyleBackColor = true
        '
        'rbtnYTD
        '
        Me.rbtnYTD.AutoSize = true
        Me.rbtnYTD.Checked = true
        Me.rbtnYTD.Location = New System.Drawing.Point(10, 4)
        Me.rbtnYTD.Name = "rbtnYTD"
        Me.rbtnYTD.Size = New System.Drawing.Size(117, 17)
        Me.rbtnYTD.TabIndex = 0
        Me.rbtnYTD.TabStop = true
        Me.rbtnYTD.Text = "Import as YTD data"
        Me.rbtnYTD.UseVisualStyleBackColor = true
        '
        'rbtnExport
        '
        Me.rbtnExport.AutoSize = true
        Me.rbtnExport.Location = New System.Drawing.Point(367, 68)
        Me.rbtnExport.Name = "rbtnExport"
        Me.rbtnExport.Size = New System.Drawing.Size(119, 17)
        Me.rbtnExport.TabIndex = 5
        Me.rbtnExport.Text = "Export TB Template"
        Me.rbtnExport.UseVisualStyleBackColor = true
        '
        'rbtnImport
        '
        Me.rbtnImport.AutoSize = true
        Me.rbtnImport.Checked = true
        Me.rbtnImport.Location = New System.Drawing.Point(197, 68)
        Me.rbtnImport.Name = "rbtnImport"
        Me.rbtnImport.Size = New System.Drawing.Size(71, 17)
        Me.rbtnImport.TabIndex = 4
        Me.rbtnImport.TabStop = true
        Me.rbtnImport.Text = "Import TB"
        Me.rbtnImport.UseVisualStyleBackColor = true
        '
        'chkMultiplePeriod
        '
        Me.chkMultiplePeriod.AutoSize = true
        Me.chkMultiplePeriod.Location = New System.Drawing.Point(648, 140)
        Me.chkMultiplePeriod.Name = "chkMultiplePeriod"
        Me.chkMultiplePeriod.Size = New System.Drawing.Size(70, 17)
        Me.chkMultiplePeriod.TabIndex = 11
        Me.chkMultiplePeriod.Text = "All Period"
        Me.chkMultiplePeriod.UseVisualStyleBackColor = true
        '
        'cboPlan
        '
        Me.cboPlan.AddFormDescription = "Plan"
        Me.cboPlan.AddFormName = "M_BudgetPlanSetup"
        Me.cboPlan.AllowTextValidating = true
        Me.cboPlan.assemblyName = "LorbeFen"
        Me.cboPlan.BackColor = System.Drawing.Color.Transparent
        Me.cboPlan.ConnectionString = Nothing
        Me.cboPlan.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPlan.DecimalPoint = 0
        Me.cboPlan.IncludeField = Nothing
        Me.cboPlan.IncludeID = false
        Me.cboPlan.Location = New System.Drawing.Point(305, 208)
        Me.cboPlan.LookupDataBinding = Nothing
        Me.cboPlan.MaxLength = Nothing
        Me.cboPlan.Name = "cboPlan"
        Me.cboPlan.OrderBy = Nothing
        Me.cboPlan.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboPlan.ReturnValue = Nothing
        Me.cboPlan.RowsPerPage = 0
        Me.cboPlan.SetQuerry = Nothing
        Me.cboPlan.Size = New System.Drawing.Size(318, 21)
        Me.cboPlan.StarRankingField = Nothing
        Me.cboPlan.TabIndex = 17
        Me.cboPlan.WhereClause = Nothing
        '
        'Label20
        '
        Me.Label20.AutoSize = true
        Me.Label20.Location = New System.Drawing.Point(195, 208)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(28, 13)
        Me.Label20.TabIndex = 16
        Me.Label20.Text = "Plan"
        '
        'lblDefCurrency
        '
        Me.lblDefCurrency.AutoSize = true
        Me.lblDefCurrency.Location = New System.Drawing.Point(179, 384)
        Me.lblDefCurrency.Name = "lblDefCurrency"
        Me.lblDefCurrency.Size = New System.Drawing.Size(52, 13)
        Me.lblDefCurrency.TabIndex = 34
        Me.lblDefCurrency.Text = "Currency "
        '
        'lblAverage2
        '
        Me.lblAverage2.AutoSize = true
        Me.lblAverage2.Location = New System.Drawing.Point(179, 397)
        Me.lblAverage2.Name = "lblAverage2"
        Me.lblAverage2.Size = New System.Drawing.Size(71, 13)
        Me.lblAverage2.TabIndex = 35
        Me.lblAverage2.Text = "(Profit && Loss)"
        '
        'lblClosing2
        '
        Me.lblClosing2.AutoSize = true
        Me.lblClosing2.Location = New System.Drawing.Point(179, 363)
        Me.lblClosing2.Name = "lblClosing2"
        Me.lblClosing2.Size = New System.Drawing.Size(90, 13)
        Me.lblClosing2.TabIndex = 30
        Me.lblClosing2.Text = "(Assets && Liability)"
        '
        'lblClosing1
        '
        Me.lblClosing1.AutoSize = true
        Me.lblClosing1.Location = New System.Drawing.Point(179, 350)
        Me.lblClosing1.Name = "lblClosing1"
        Me.lblClosing1.Size = New System.Drawing.Size(49, 13)
        Me.lblClosing1.TabIndex = 29
        Me.lblClosing1.Text = "Currency"
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPLCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPLCurRate.DecimalPoint = 13
        Me.txtPLCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtPLCurRate.Location = New System.Drawing.Point(523, 392)
        Me.txtPLCurRate.Name = "txtPLCurRate"
        Me.txtPLCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtPLCurRate.TabIndex = 38
        Me.txtPLCurRate.Text = "0"
        Me.txtPLCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPLCurDesc
        '
        Me.txtPLCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurDesc.Enabled = false
        Me.txtPLCurDesc.Location = New System.Drawing.Point(372, 392)
        Me.txtPLCurDesc.Name = "txtPLCurDesc"
        Me.txtPLCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtPLCurDesc.TabIndex = 37
        '
        'txtPLCurCode
        '
        Me.txtPLCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurCode.Enabled = false
        Me.txtPLCurCode.Location = New System.Drawing.Point(305, 392)
        Me.txtPLCurCode.Name = "txtPLCurCode"
        Me.txtPLCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtPLCurCode.TabIndex = 36
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = 13
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(523, 350)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtCurRate.TabIndex = 33
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurDesc.Enabled = false
        Me.txtCurDesc.Location = New System.Drawing.Point(372, 350)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtCurDesc.TabIndex = 32
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurCode.Enabled = false
        Me.txtCurCode.Location = New System.Drawing.Point(305, 350)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtCurCode.TabIndex = 31
        '
        'lblForexLine
        '
        Me.lblForexLine.ForeColor = System.Drawing.Color.Gray
        Me.lblForexLine.Location = New System.Drawing.Point(231, 329)
        Me.lblForexLine.Name = "lblForexLine"
        Me.lblForexLine.Size = New System.Drawing.Size(404, 14)
        Me.lblForexLine.TabIndex = 28
        Me.lblForexLine.Text = "___________________________________________________________________________"
        '
        'lblForex
        '
        Me.lblForex.AutoSize = true
        Me.lblForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblForex.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblForex.Location = New System.Drawing.Point(183, 330)
        Me.lblForex.Name = "lblForex"
        Me.lblForex.Size = New System.Drawing.Size(42, 13)
        Me.lblForex.TabIndex = 27
        Me.lblForex.Text = "Forex "
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label49)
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
        Me.Label49.AutoSize = true
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label49.Location = New System.Drawing.Point(12, 78)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(48, 13)
        Me.Label49.TabIndex = 3
        Me.Label49.Text = "Progress"
        '
        'Label23
        '
        Me.Label23.AutoSize = true
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label23.Location = New System.Drawing.Point(12, 132)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(46, 13)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Finished"
        '
        'Label24
        '
        Me.Label24.AutoSize = true
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(12, 105)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(113, 13)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Import Monthly Budget"
        '
        'Label25
        '
        Me.Label25.AutoSize = true
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label25.Location = New System.Drawing.Point(12, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(66, 13)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "Import File"
        '
        'Label26
        '
        Me.Label26.AutoSize = true
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(14, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 13)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Introduction"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = true
        Me.lblEntity.Location = New System.Drawing.Point(194, 186)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 14
        Me.lblEntity.Text = "Entity"
        '
        'txtLocation
        '
        Me.txtLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtLocation.Location = New System.Drawing.Point(305, 301)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(289, 20)
        Me.txtLocation.TabIndex = 24
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(595, 300)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 25
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = true
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = true
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblLocation.Location = New System.Drawing.Point(194, 301)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblLocation.TabIndex = 23
        Me.lblLocation.Text = "Import Location"
        '
        'lblSelectPeriodLine
        '
        Me.lblSelectPeriodLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectPeriodLine.Location = New System.Drawing.Point(322, 111)
        Me.lblSelectPeriodLine.Name = "lblSelectPeriodLine"
        Me.lblSelectPeriodLine.Size = New System.Drawing.Size(313, 16)
        Me.lblSelectPeriodLine.TabIndex = 8
        Me.lblSelectPeriodLine.Text = "______________________________________________________________"
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = true
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(179, 114)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(142, 13)
        Me.lblSelectPeriod.TabIndex = 7
        Me.lblSelectPeriod.Text = "Select Financial Period "
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = true
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = false
        Me.cboPeriod.Location = New System.Drawing.Point(305, 137)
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
        Me.cboPeriod.TabIndex = 10
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(302, 159)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(333, 14)
        Me.lblGroupEntityLine.TabIndex = 13
        Me.lblGroupEntityLine.Text = "______________________________________________________________"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = true
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = false
        Me.cboEntity.Location = New System.Drawing.Point(305, 181)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 15
        Me.cboEntity.WhereClause = Nothing
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = true
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = false
        Me.cboGroup.Location = New System.Drawing.Point(305, 424)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(318, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 39
        Me.cboGroup.Visible = false
        Me.cboGroup.WhereClause = Nothing
        '
        'grpFinished
        '
        Me.grpFinished.BackColor = System.Drawing.Color.Magenta
        Me.grpFinished.Controls.Add(Me.BlendPanel6)
        Me.grpFinished.Controls.Add(Me.btnFinished)
        Me.grpFinished.Controls.Add(Me.Label9)
        Me.grpFinished.Location = New System.Drawing.Point(67, 2)
        Me.grpFinished.Name = "grpFinished"
        Me.grpFinished.Size = New System.Drawing.Size(10, 487)
        Me.grpFinished.TabIndex = 5
        Me.grpFinished.TabStop = false
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label53)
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
        Me.Label53.AutoSize = true
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label53.Location = New System.Drawing.Point(12, 78)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(48, 13)
        Me.Label53.TabIndex = 26
        Me.Label53.Text = "Progress"
        '
        'Label18
        '
        Me.Label18.AutoSize = true
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 132)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(54, 13)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Finished"
        '
        'Label21
        '
        Me.Label21.AutoSize = true
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(12, 105)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(113, 13)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "Import Monthly Budget"
        '
        'Label22
        '
        Me.Label22.AutoSize = true
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(12, 51)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 13)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "Import File"
        '
        'Label37
        '
        Me.Label37.AutoSize = true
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
        Me.btnFinished.TabIndex = 1
        Me.btnFinished.Text = "Finished"
        Me.btnFinished.UseVisualStyleBackColor = true
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(160, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(357, 20)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Import Trial Balance Completed. Thank You"
        '
        'grpErrorList
        '
        Me.grpErrorList.BackColor = System.Drawing.Color.Khaki
        Me.grpErrorList.Controls.Add(Me.btnExportExcel)
        Me.grpErrorList.Controls.Add(Me.BlendPanel7)
        Me.grpErrorList.Controls.Add(Me.dgvErrorList)
        Me.grpErrorList.Controls.Add(Me.btnErrorList)
        Me.grpErrorList.Controls.Add(Me.Label19)
        Me.grpErrorList.Location = New System.Drawing.Point(84, 4)
        Me.grpErrorList.Name = "grpErrorList"
        Me.grpErrorList.Size = New System.Drawing.Size(10, 489)
        Me.grpErrorList.TabIndex = 6
        Me.grpErrorList.TabStop = false
        '
        'btnExportExcel
        '
        Me.btnExportExcel.Location = New System.Drawing.Point(154, 437)
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.Size = New System.Drawing.Size(100, 23)
        Me.btnExportExcel.TabIndex = 127
        Me.btnExportExcel.Text = "Export to Excel"
        Me.btnExportExcel.UseVisualStyleBackColor = true
        Me.btnExportExcel.Visible = false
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
        Me.Label4.AutoSize = true
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Finished"
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 105)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Error List"
        '
        'Label12
        '
        Me.Label12.AutoSize = true
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(12, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Progress"
        '
        'Label13
        '
        Me.Label13.AutoSize = true
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(12, 51)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Import File"
        '
        'Label14
        '
        Me.Label14.AutoSize = true
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(12, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "Introduction"
        '
        'dgvErrorList
        '
        Me.dgvErrorList.AllowUserToAddRows = false
        Me.dgvErrorList.AllowUserToDeleteRows = false
        Me.dgvErrorList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvErrorList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvErrorList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvErrorList.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvErrorList.Location = New System.Drawing.Point(154, 45)
        Me.dgvErrorList.MultiSelect = false
        Me.dgvErrorList.Name = "dgvErrorList"
        Me.dgvErrorList.ReadOnly = true
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvErrorList.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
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
        Me.btnErrorList.UseVisualStyleBackColor = true
        '
        'Label19
        '
        Me.Label19.AutoSize = true
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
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
        Me.Label47.AutoSize = true
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(5, 31)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(288, 29)
        Me.Label47.TabIndex = 1
        Me.Label47.Text = "Import Monthly Budget"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = true
        Me.RadioButton2.Location = New System.Drawing.Point(172, 11)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = true
        Me.RadioButton2.Text = "RadioButton2"
        Me.RadioButton2.UseVisualStyleBackColor = true
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(629, 301)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 26
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = true
        '
        'W_BudgetProcessTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(984, 590)
        Me.Controls.Add(Me.BlendPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_BudgetProcessTB"
        Me.Text = "Import Monthly Budget"
        Me.grpIntro.ResumeLayout(false)
        Me.grpIntro.PerformLayout
        Me.BlendPanel2.ResumeLayout(false)
        Me.BlendPanel2.PerformLayout
        Me.grpImportStep2.ResumeLayout(false)
        Me.grpImportStep2.PerformLayout
        Me.pnlShowExcDiff.ResumeLayout(false)
        Me.BlendPanel5.ResumeLayout(false)
        Me.BlendPanel5.PerformLayout
        CType(Me.dgvImportedTB,System.ComponentModel.ISupportInitialize).EndInit
        Me.grpProgress.ResumeLayout(false)
        Me.grpProgress.PerformLayout
        Me.BlendPanel4.ResumeLayout(false)
        Me.BlendPanel4.PerformLayout
        Me.Panel1.ResumeLayout(false)
        Me.Panel2.ResumeLayout(false)
        Me.grpImportTB.ResumeLayout(false)
        Me.grpImportTB.PerformLayout
        Me.pnlPL.ResumeLayout(false)
        Me.pnlPL.PerformLayout
        Me.BlendPanel3.ResumeLayout(false)
        Me.BlendPanel3.PerformLayout
        Me.grpFinished.ResumeLayout(false)
        Me.grpFinished.PerformLayout
        Me.BlendPanel6.ResumeLayout(false)
        Me.BlendPanel6.PerformLayout
        Me.grpErrorList.ResumeLayout(false)
        Me.grpErrorList.PerformLayout
        Me.BlendPanel7.ResumeLayout(false)
        Me.BlendPanel7.PerformLayout
        CType(Me.dgvErrorList,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ErrorProvider,System.ComponentModel.ISupportInitialize).EndInit
        Me.BlendPanel1.ResumeLayout(false)
        Me.BlendPanel1.PerformLayout
        Me.ResumeLayout(false)

End Sub
End Class
