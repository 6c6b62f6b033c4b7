Partial Class W_ProcessCOA
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label47 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.grpIntro = New System.Windows.Forms.GroupBox
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.grpImportTB = New System.Windows.Forms.GroupBox
        Me.Label91 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.txtPLCurRate = New DrateTix.FMerge_NumberBox
        Me.txtPLCurDesc = New DrateTix.FMerge_TextBox
        Me.txtPLCurCode = New DrateTix.FMerge_TextBox
        Me.Label89 = New System.Windows.Forms.Label
        Me.txtCurRate = New DrateTix.FMerge_NumberBox
        Me.txtCurDesc = New DrateTix.FMerge_TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtCurCode = New DrateTix.FMerge_TextBox
        Me.lblDefCurrency = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.rbtnLow = New System.Windows.Forms.RadioButton
        Me.rbtnMedium = New System.Windows.Forms.RadioButton
        Me.rbtnHigh = New System.Windows.Forms.RadioButton
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtCOALocation = New DrateTix.FMerge_TextBox
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.rbtnEntity = New System.Windows.Forms.RadioButton
        Me.rbtnGroup = New System.Windows.Forms.RadioButton
        Me.btnNextImport = New System.Windows.Forms.Button
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.btnImportBack = New System.Windows.Forms.Button
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.grpProgress = New System.Windows.Forms.GroupBox
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.btnProgress = New System.Windows.Forms.Button
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.grpMapFormula = New System.Windows.Forms.GroupBox
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.dgvMapFormula = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.btnFormulaMap = New System.Windows.Forms.Button
        Me.Label55 = New System.Windows.Forms.Label
        Me.grbMapProgress = New System.Windows.Forms.GroupBox
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.ProgressBarCOAMap = New System.Windows.Forms.ProgressBar
        Me.Label72 = New System.Windows.Forms.Label
        Me.grpImportStep1 = New System.Windows.Forms.GroupBox
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.dgvMapResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.btnCOAMapBack = New System.Windows.Forms.Button
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.btnNextImportStep1 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.grpUpdateCOA = New System.Windows.Forms.GroupBox
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.ProgressBarCOAUpdate = New System.Windows.Forms.ProgressBar
        Me.Label57 = New System.Windows.Forms.Label
        Me.grpFinished = New System.Windows.Forms.GroupBox
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.btnFinished = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.BlendPanel10 = New VbPowerPack.BlendPanel
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpIntro.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.grpImportTB.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.grpProgress.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.grpMapFormula.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        CType(Me.dgvMapFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbMapProgress.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.grpImportStep1.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        CType(Me.dgvMapResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpUpdateCOA.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.grpFinished.SuspendLayout()
        Me.BlendPanel9.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.BlendPanel10.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.BlendPanel1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(977, 590)
        Me.Panel1.TabIndex = 0
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Controls.Add(Me.Label47)
        Me.BlendPanel1.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(971, 88)
        Me.BlendPanel1.TabIndex = 3
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(7, 45)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(316, 29)
        Me.Label47.TabIndex = 0
        Me.Label47.Text = "Import Chart of Accounts"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.grpIntro)
        Me.Panel2.Controls.Add(Me.grpImportTB)
        Me.Panel2.Controls.Add(Me.grpProgress)
        Me.Panel2.Controls.Add(Me.grpMapFormula)
        Me.Panel2.Controls.Add(Me.grbMapProgress)
        Me.Panel2.Controls.Add(Me.grpImportStep1)
        Me.Panel2.Controls.Add(Me.grpUpdateCOA)
        Me.Panel2.Controls.Add(Me.grpFinished)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Location = New System.Drawing.Point(3, 94)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(971, 493)
        Me.Panel2.TabIndex = 1
        '
        'grpIntro
        '
        Me.grpIntro.BackColor = System.Drawing.Color.Red
        Me.grpIntro.Controls.Add(Me.BlendPanel2)
        Me.grpIntro.Controls.Add(Me.btnNext)
        Me.grpIntro.Controls.Add(Me.btnCancel)
        Me.grpIntro.Controls.Add(Me.Label6)
        Me.grpIntro.Controls.Add(Me.Label1)
        Me.grpIntro.Location = New System.Drawing.Point(3, 3)
        Me.grpIntro.Name = "grpIntro"
        Me.grpIntro.Size = New System.Drawing.Size(10, 490)
        Me.grpIntro.TabIndex = 0
        Me.grpIntro.TabStop = False
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Controls.Add(Me.Label77)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Controls.Add(Me.Label43)
        Me.BlendPanel2.Controls.Add(Me.Label44)
        Me.BlendPanel2.Controls.Add(Me.Label45)
        Me.BlendPanel2.Controls.Add(Me.Label46)
        Me.BlendPanel2.Controls.Add(Me.Label50)
        Me.BlendPanel2.Location = New System.Drawing.Point(9, 14)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel2.TabIndex = 15
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.Location = New System.Drawing.Point(14, 200)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(119, 13)
        Me.Label77.TabIndex = 32
        Me.Label77.Text = "Updating COA Progress"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(13, 142)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(92, 13)
        Me.Label17.TabIndex = 31
        Me.Label17.Text = "Mapping Progress"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.Location = New System.Drawing.Point(15, 229)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 13)
        Me.Label41.TabIndex = 29
        Me.Label41.Text = "Finished"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label43.Location = New System.Drawing.Point(14, 170)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(124, 13)
        Me.Label43.TabIndex = 30
        Me.Label43.Text = "Accounts Code Mapping"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label44.Location = New System.Drawing.Point(13, 112)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(88, 13)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Mapping Formula"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 84)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(48, 13)
        Me.Label45.TabIndex = 25
        Me.Label45.Text = "Progress"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(12, 55)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(55, 13)
        Me.Label46.TabIndex = 26
        Me.Label46.Text = "Import File"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(12, 27)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(75, 13)
        Me.Label50.TabIndex = 27
        Me.Label50.Text = "Introduction"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(867, 453)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(786, 453)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(189, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(320, 32)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "To continue this Import, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the Import,pleas" & _
            "e click the Cancel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(156, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(214, 20)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Import Chart Of Accounts"
        '
        'grpImportTB
        '
        Me.grpImportTB.BackColor = System.Drawing.Color.GreenYellow
        Me.grpImportTB.Controls.Add(Me.Label91)
        Me.grpImportTB.Controls.Add(Me.Label90)
        Me.grpImportTB.Controls.Add(Me.txtPLCurRate)
        Me.grpImportTB.Controls.Add(Me.txtPLCurDesc)
        Me.grpImportTB.Controls.Add(Me.txtPLCurCode)
        Me.grpImportTB.Controls.Add(Me.Label89)
        Me.grpImportTB.Controls.Add(Me.txtCurRate)
        Me.grpImportTB.Controls.Add(Me.txtCurDesc)
        Me.grpImportTB.Controls.Add(Me.Label24)
        Me.grpImportTB.Controls.Add(Me.txtCurCode)
        Me.grpImportTB.Controls.Add(Me.lblDefCurrency)
        Me.grpImportTB.Controls.Add(Me.Label88)
        Me.grpImportTB.Controls.Add(Me.rbtnLow)
        Me.grpImportTB.Controls.Add(Me.rbtnMedium)
        Me.grpImportTB.Controls.Add(Me.rbtnHigh)
        Me.grpImportTB.Controls.Add(Me.Label21)
        Me.grpImportTB.Controls.Add(Me.Label22)
        Me.grpImportTB.Controls.Add(Me.BlendPanel3)
        Me.grpImportTB.Controls.Add(Me.lblEntity)
        Me.grpImportTB.Controls.Add(Me.btnBrowse)
        Me.grpImportTB.Controls.Add(Me.txtCOALocation)
        Me.grpImportTB.Controls.Add(Me.lblGroupEntityLine)
        Me.grpImportTB.Controls.Add(Me.lblGroupEntity)
        Me.grpImportTB.Controls.Add(Me.rbtnEntity)
        Me.grpImportTB.Controls.Add(Me.rbtnGroup)
        Me.grpImportTB.Controls.Add(Me.btnNextImport)
        Me.grpImportTB.Controls.Add(Me.cboEntity)
        Me.grpImportTB.Controls.Add(Me.btnImportBack)
        Me.grpImportTB.Controls.Add(Me.cboGroup)
        Me.grpImportTB.Controls.Add(Me.Label13)
        Me.grpImportTB.Controls.Add(Me.Label4)
        Me.grpImportTB.Controls.Add(Me.Label2)
        Me.grpImportTB.Controls.Add(Me.lblLocation)
        Me.grpImportTB.Controls.Add(Me.Label3)
        Me.grpImportTB.Location = New System.Drawing.Point(19, 3)
        Me.grpImportTB.Name = "grpImportTB"
        Me.grpImportTB.Size = New System.Drawing.Size(10, 490)
        Me.grpImportTB.TabIndex = 1
        Me.grpImportTB.TabStop = False
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(226, 325)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(71, 13)
        Me.Label91.TabIndex = 141
        Me.Label91.Text = "(Profit && Loss)"
        Me.Label91.Visible = False
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(226, 293)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(90, 13)
        Me.Label90.TabIndex = 140
        Me.Label90.Text = "(Assets && Liability)"
        Me.Label90.Visible = False
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPLCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPLCurRate.DecimalPoint = 7
        Me.txtPLCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLCurRate.Location = New System.Drawing.Point(550, 318)
        Me.txtPLCurRate.Name = "txtPLCurRate"
        Me.txtPLCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtPLCurRate.TabIndex = 12
        Me.txtPLCurRate.Text = "0"
        Me.txtPLCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPLCurRate.Visible = False
        '
        'txtPLCurDesc
        '
        Me.txtPLCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurDesc.Enabled = False
        Me.txtPLCurDesc.Location = New System.Drawing.Point(399, 318)
        Me.txtPLCurDesc.Name = "txtPLCurDesc"
        Me.txtPLCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtPLCurDesc.TabIndex = 11
        Me.txtPLCurDesc.TabStop = False
        Me.txtPLCurDesc.Visible = False
        '
        'txtPLCurCode
        '
        Me.txtPLCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurCode.Enabled = False
        Me.txtPLCurCode.Location = New System.Drawing.Point(332, 318)
        Me.txtPLCurCode.Name = "txtPLCurCode"
        Me.txtPLCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtPLCurCode.TabIndex = 10
        Me.txtPLCurCode.TabStop = False
        Me.txtPLCurCode.Visible = False
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(226, 312)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(49, 13)
        Me.Label89.TabIndex = 136
        Me.Label89.Text = "Currency"
        Me.Label89.Visible = False
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = 7
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(550, 286)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtCurRate.TabIndex = 9
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCurRate.Visible = False
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurDesc.Enabled = False
        Me.txtCurDesc.Location = New System.Drawing.Point(399, 286)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtCurDesc.TabIndex = 8
        Me.txtCurDesc.TabStop = False
        Me.txtCurDesc.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label24.Location = New System.Drawing.Point(212, 255)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(42, 13)
        Me.Label24.TabIndex = 130
        Me.Label24.Text = "Forex "
        Me.Label24.Visible = False
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurCode.Enabled = False
        Me.txtCurCode.Location = New System.Drawing.Point(332, 286)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtCurCode.TabIndex = 7
        Me.txtCurCode.TabStop = False
        Me.txtCurCode.Visible = False
        '
        'lblDefCurrency
        '
        Me.lblDefCurrency.AutoSize = True
        Me.lblDefCurrency.Location = New System.Drawing.Point(226, 280)
        Me.lblDefCurrency.Name = "lblDefCurrency"
        Me.lblDefCurrency.Size = New System.Drawing.Size(49, 13)
        Me.lblDefCurrency.TabIndex = 132
        Me.lblDefCurrency.Text = "Currency"
        Me.lblDefCurrency.Visible = False
        '
        'Label88
        '
        Me.Label88.ForeColor = System.Drawing.Color.DarkGray
        Me.Label88.Location = New System.Drawing.Point(260, 254)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(404, 14)
        Me.Label88.TabIndex = 131
        Me.Label88.Text = "___________________________________________________________________________"
        Me.Label88.Visible = False
        '
        'rbtnLow
        '
        Me.rbtnLow.AutoSize = True
        Me.rbtnLow.Checked = True
        Me.rbtnLow.Location = New System.Drawing.Point(349, 226)
        Me.rbtnLow.Name = "rbtnLow"
        Me.rbtnLow.Size = New System.Drawing.Size(45, 17)
        Me.rbtnLow.TabIndex = 6
        Me.rbtnLow.TabStop = True
        Me.rbtnLow.Text = "Low"
        Me.rbtnLow.UseVisualStyleBackColor = True
        '
        'rbtnMedium
        '
        Me.rbtnMedium.AutoSize = True
        Me.rbtnMedium.Location = New System.Drawing.Point(279, 227)
        Me.rbtnMedium.Name = "rbtnMedium"
        Me.rbtnMedium.Size = New System.Drawing.Size(62, 17)
        Me.rbtnMedium.TabIndex = 5
        Me.rbtnMedium.Text = "Medium"
        Me.rbtnMedium.UseVisualStyleBackColor = True
        '
        'rbtnHigh
        '
        Me.rbtnHigh.AutoSize = True
        Me.rbtnHigh.Location = New System.Drawing.Point(226, 226)
        Me.rbtnHigh.Name = "rbtnHigh"
        Me.rbtnHigh.Size = New System.Drawing.Size(47, 17)
        Me.rbtnHigh.TabIndex = 4
        Me.rbtnHigh.Text = "High"
        Me.rbtnHigh.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.DarkGray
        Me.Label21.Location = New System.Drawing.Point(378, 203)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(294, 14)
        Me.Label21.TabIndex = 122
        Me.Label21.Text = "__________________________________________________"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label22.Location = New System.Drawing.Point(209, 205)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(166, 13)
        Me.Label22.TabIndex = 121
        Me.Label22.Text = "Chart of Account Map Level"
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Controls.Add(Me.Label76)
        Me.BlendPanel3.Controls.Add(Me.Label18)
        Me.BlendPanel3.Controls.Add(Me.Label35)
        Me.BlendPanel3.Controls.Add(Me.Label37)
        Me.BlendPanel3.Controls.Add(Me.Label38)
        Me.BlendPanel3.Controls.Add(Me.Label39)
        Me.BlendPanel3.Controls.Add(Me.Label40)
        Me.BlendPanel3.Controls.Add(Me.Label51)
        Me.BlendPanel3.Location = New System.Drawing.Point(6, 14)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel3.TabIndex = 120
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(10, 210)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(119, 13)
        Me.Label76.TabIndex = 32
        Me.Label76.Text = "Updating COA Progress"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(9, 150)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(92, 13)
        Me.Label18.TabIndex = 31
        Me.Label18.Text = "Mapping Progress"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.Location = New System.Drawing.Point(9, 241)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(46, 13)
        Me.Label35.TabIndex = 29
        Me.Label35.Text = "Finished"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label37.Location = New System.Drawing.Point(10, 183)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(124, 13)
        Me.Label37.TabIndex = 30
        Me.Label37.Text = "Accounts Code Mapping"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label38.Location = New System.Drawing.Point(9, 117)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(88, 13)
        Me.Label38.TabIndex = 28
        Me.Label38.Text = "Mapping Formula"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Location = New System.Drawing.Point(9, 89)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(48, 13)
        Me.Label39.TabIndex = 25
        Me.Label39.Text = "Progress"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(9, 60)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(66, 13)
        Me.Label40.TabIndex = 26
        Me.Label40.Text = "Import File"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Location = New System.Drawing.Point(9, 32)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(63, 13)
        Me.Label51.TabIndex = 27
        Me.Label51.Text = "Introduction"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(225, 108)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 119
        Me.lblEntity.Text = "Entity"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(624, 155)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 3
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtCOALocation
        '
        Me.txtCOALocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCOALocation.Location = New System.Drawing.Point(335, 156)
        Me.txtCOALocation.Name = "txtCOALocation"
        Me.txtCOALocation.Size = New System.Drawing.Size(289, 20)
        Me.txtCOALocation.TabIndex = 2
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(332, 77)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(333, 14)
        Me.lblGroupEntityLine.TabIndex = 111
        Me.lblGroupEntityLine.Text = "______________________________________________________________"
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(209, 81)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 110
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'rbtnEntity
        '
        Me.rbtnEntity.AutoSize = True
        Me.rbtnEntity.Location = New System.Drawing.Point(216, 439)
        Me.rbtnEntity.Name = "rbtnEntity"
        Me.rbtnEntity.Size = New System.Drawing.Size(51, 17)
        Me.rbtnEntity.TabIndex = 14
        Me.rbtnEntity.Text = "Entity"
        Me.rbtnEntity.UseVisualStyleBackColor = True
        Me.rbtnEntity.Visible = False
        '
        'rbtnGroup
        '
        Me.rbtnGroup.AutoSize = True
        Me.rbtnGroup.Location = New System.Drawing.Point(216, 407)
        Me.rbtnGroup.Name = "rbtnGroup"
        Me.rbtnGroup.Size = New System.Drawing.Size(54, 17)
        Me.rbtnGroup.TabIndex = 13
        Me.rbtnGroup.Text = "Group"
        Me.rbtnGroup.UseVisualStyleBackColor = True
        Me.rbtnGroup.Visible = False
        '
        'btnNextImport
        '
        Me.btnNextImport.Location = New System.Drawing.Point(867, 453)
        Me.btnNextImport.Name = "btnNextImport"
        Me.btnNextImport.Size = New System.Drawing.Size(75, 23)
        Me.btnNextImport.TabIndex = 17
        Me.btnNextImport.Text = "Next"
        Me.btnNextImport.UseVisualStyleBackColor = True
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
        Me.cboEntity.Location = New System.Drawing.Point(335, 102)
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'btnImportBack
        '
        Me.btnImportBack.Location = New System.Drawing.Point(786, 453)
        Me.btnImportBack.Name = "btnImportBack"
        Me.btnImportBack.Size = New System.Drawing.Size(75, 23)
        Me.btnImportBack.TabIndex = 16
        Me.btnImportBack.Text = "Back"
        Me.btnImportBack.UseVisualStyleBackColor = True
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
        Me.cboGroup.Location = New System.Drawing.Point(324, 406)
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(318, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 15
        Me.cboGroup.Visible = False
        Me.cboGroup.WhereClause = Nothing
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.Color.DarkGray
        Me.Label13.Location = New System.Drawing.Point(371, 135)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(294, 14)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "____________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label4.Location = New System.Drawing.Point(209, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(156, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Chart of Account Location"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(192, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(248, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Select Import Location, and then click Next Button."
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(224, 156)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblLocation.TabIndex = 11
        Me.lblLocation.Text = "Import Location"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(150, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(227, 20)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Select the Import Location "
        '
        'grpProgress
        '
        Me.grpProgress.BackColor = System.Drawing.Color.DarkCyan
        Me.grpProgress.Controls.Add(Me.BlendPanel4)
        Me.grpProgress.Controls.Add(Me.btnProgress)
        Me.grpProgress.Controls.Add(Me.ProgressBarCOA)
        Me.grpProgress.Controls.Add(Me.Label5)
        Me.grpProgress.Location = New System.Drawing.Point(33, 3)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Size = New System.Drawing.Size(10, 491)
        Me.grpProgress.TabIndex = 2
        Me.grpProgress.TabStop = False
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Controls.Add(Me.Label78)
        Me.BlendPanel4.Controls.Add(Me.Label79)
        Me.BlendPanel4.Controls.Add(Me.Label80)
        Me.BlendPanel4.Controls.Add(Me.Label81)
        Me.BlendPanel4.Controls.Add(Me.Label82)
        Me.BlendPanel4.Controls.Add(Me.Label83)
        Me.BlendPanel4.Controls.Add(Me.Label84)
        Me.BlendPanel4.Controls.Add(Me.Label85)
        Me.BlendPanel4.Location = New System.Drawing.Point(6, 14)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel4.TabIndex = 121
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.Location = New System.Drawing.Point(13, 205)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(119, 13)
        Me.Label78.TabIndex = 32
        Me.Label78.Text = "Updating COA Progress"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(13, 147)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(92, 13)
        Me.Label79.TabIndex = 31
        Me.Label79.Text = "Mapping Progress"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label80.Location = New System.Drawing.Point(12, 234)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(46, 13)
        Me.Label80.TabIndex = 29
        Me.Label80.Text = "Finished"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label81.Location = New System.Drawing.Point(12, 175)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(124, 13)
        Me.Label81.TabIndex = 30
        Me.Label81.Text = "Accounts Code Mapping"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label82.Location = New System.Drawing.Point(13, 115)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(88, 13)
        Me.Label82.TabIndex = 28
        Me.Label82.Text = "Mapping Formula"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(12, 87)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(56, 13)
        Me.Label83.TabIndex = 25
        Me.Label83.Text = "Progress"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Location = New System.Drawing.Point(12, 58)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(55, 13)
        Me.Label84.TabIndex = 26
        Me.Label84.Text = "Import File"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Location = New System.Drawing.Point(12, 30)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(63, 13)
        Me.Label85.TabIndex = 27
        Me.Label85.Text = "Introduction"
        '
        'btnProgress
        '
        Me.btnProgress.Location = New System.Drawing.Point(805, 424)
        Me.btnProgress.Name = "btnProgress"
        Me.btnProgress.Size = New System.Drawing.Size(75, 23)
        Me.btnProgress.TabIndex = 1
        Me.btnProgress.Text = "Progress"
        Me.btnProgress.UseVisualStyleBackColor = True
        Me.btnProgress.Visible = False
        '
        'ProgressBarCOA
        '
        Me.ProgressBarCOA.Location = New System.Drawing.Point(154, 453)
        Me.ProgressBarCOA.Name = "ProgressBarCOA"
        Me.ProgressBarCOA.Size = New System.Drawing.Size(809, 23)
        Me.ProgressBarCOA.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(160, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(187, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Import Progress.........."
        '
        'grpMapFormula
        '
        Me.grpMapFormula.BackColor = System.Drawing.Color.DarkSlateBlue
        Me.grpMapFormula.Controls.Add(Me.BlendPanel5)
        Me.grpMapFormula.Controls.Add(Me.dgvMapFormula)
        Me.grpMapFormula.Controls.Add(Me.btnFormulaMap)
        Me.grpMapFormula.Controls.Add(Me.Label55)
        Me.grpMapFormula.Location = New System.Drawing.Point(46, 3)
        Me.grpMapFormula.Name = "grpMapFormula"
        Me.grpMapFormula.Size = New System.Drawing.Size(10, 491)
        Me.grpMapFormula.TabIndex = 7
        Me.grpMapFormula.TabStop = False
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Controls.Add(Me.Label19)
        Me.BlendPanel5.Controls.Add(Me.Label29)
        Me.BlendPanel5.Controls.Add(Me.Label31)
        Me.BlendPanel5.Controls.Add(Me.Label32)
        Me.BlendPanel5.Controls.Add(Me.Label33)
        Me.BlendPanel5.Controls.Add(Me.Label34)
        Me.BlendPanel5.Controls.Add(Me.Label59)
        Me.BlendPanel5.Controls.Add(Me.Label75)
        Me.BlendPanel5.Location = New System.Drawing.Point(5, 14)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel5.TabIndex = 122
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(11, 203)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(119, 13)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "Updating COA Progress"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(10, 144)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(92, 13)
        Me.Label29.TabIndex = 31
        Me.Label29.Text = "Mapping Progress"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label31.Location = New System.Drawing.Point(10, 235)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(46, 13)
        Me.Label31.TabIndex = 29
        Me.Label31.Text = "Finished"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label32.Location = New System.Drawing.Point(10, 172)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(124, 13)
        Me.Label32.TabIndex = 30
        Me.Label32.Text = "Accounts Code Mapping"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.Location = New System.Drawing.Point(11, 113)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(103, 13)
        Me.Label33.TabIndex = 28
        Me.Label33.Text = "Mapping Formula"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(10, 85)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(48, 13)
        Me.Label34.TabIndex = 25
        Me.Label34.Text = "Progress"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Location = New System.Drawing.Point(10, 56)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(55, 13)
        Me.Label59.TabIndex = 26
        Me.Label59.Text = "Import File"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Location = New System.Drawing.Point(10, 28)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(63, 13)
        Me.Label75.TabIndex = 27
        Me.Label75.Text = "Introduction"
        '
        'dgvMapFormula
        '
        Me.dgvMapFormula.AllowUserToDeleteRows = False
        Me.dgvMapFormula.AllowUserToResizeColumns = False
        Me.dgvMapFormula.AllowUserToResizeRows = False
        Me.dgvMapFormula.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMapFormula.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvMapFormula.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvMapFormula.DataGridContextMenu = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMapFormula.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMapFormula.Location = New System.Drawing.Point(161, 42)
        Me.dgvMapFormula.MultiSelect = False
        Me.dgvMapFormula.Name = "dgvMapFormula"
        Me.dgvMapFormula.Size = New System.Drawing.Size(780, 405)
        Me.dgvMapFormula.TabIndex = 1
        '
        'btnFormulaMap
        '
        Me.btnFormulaMap.Location = New System.Drawing.Point(867, 453)
        Me.btnFormulaMap.Name = "btnFormulaMap"
        Me.btnFormulaMap.Size = New System.Drawing.Size(75, 23)
        Me.btnFormulaMap.TabIndex = 2
        Me.btnFormulaMap.Text = "Next"
        Me.btnFormulaMap.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label55.ForeColor = System.Drawing.Color.Black
        Me.Label55.Location = New System.Drawing.Point(159, 16)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(147, 20)
        Me.Label55.TabIndex = 8
        Me.Label55.Text = "Mapping Formula"
        '
        'grbMapProgress
        '
        Me.grbMapProgress.BackColor = System.Drawing.Color.DarkBlue
        Me.grbMapProgress.Controls.Add(Me.BlendPanel6)
        Me.grbMapProgress.Controls.Add(Me.Button2)
        Me.grbMapProgress.Controls.Add(Me.ProgressBarCOAMap)
        Me.grbMapProgress.Controls.Add(Me.Label72)
        Me.grbMapProgress.Location = New System.Drawing.Point(59, 4)
        Me.grbMapProgress.Name = "grbMapProgress"
        Me.grbMapProgress.Size = New System.Drawing.Size(10, 490)
        Me.grbMapProgress.TabIndex = 8
        Me.grbMapProgress.TabStop = False
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Controls.Add(Me.Label66)
        Me.BlendPanel6.Controls.Add(Me.Label73)
        Me.BlendPanel6.Controls.Add(Me.Label65)
        Me.BlendPanel6.Controls.Add(Me.Label67)
        Me.BlendPanel6.Controls.Add(Me.Label68)
        Me.BlendPanel6.Controls.Add(Me.Label69)
        Me.BlendPanel6.Controls.Add(Me.Label70)
        Me.BlendPanel6.Controls.Add(Me.Label71)
        Me.BlendPanel6.Location = New System.Drawing.Point(7, 14)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel6.TabIndex = 123
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.Location = New System.Drawing.Point(9, 200)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(119, 13)
        Me.Label66.TabIndex = 32
        Me.Label66.Text = "Updating COA Progress"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(8, 144)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(108, 13)
        Me.Label73.TabIndex = 31
        Me.Label73.Text = "Mapping Progress"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.Location = New System.Drawing.Point(8, 232)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(46, 13)
        Me.Label65.TabIndex = 29
        Me.Label65.Text = "Finished"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label67.Location = New System.Drawing.Point(8, 171)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(116, 13)
        Me.Label67.TabIndex = 30
        Me.Label67.Text = "Map Chart of Accounts"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label68.Location = New System.Drawing.Point(8, 118)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(88, 13)
        Me.Label68.TabIndex = 28
        Me.Label68.Text = "Mapping Formula"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(8, 90)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(136, 13)
        Me.Label69.TabIndex = 25
        Me.Label69.Text = "Chart of Accounts Progress"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Location = New System.Drawing.Point(8, 61)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(55, 13)
        Me.Label70.TabIndex = 26
        Me.Label70.Text = "Import File"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Location = New System.Drawing.Point(8, 33)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(63, 13)
        Me.Label71.TabIndex = 27
        Me.Label71.Text = "Introduction"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(805, 424)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Progress"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'ProgressBarCOAMap
        '
        Me.ProgressBarCOAMap.Location = New System.Drawing.Point(157, 453)
        Me.ProgressBarCOAMap.Name = "ProgressBarCOAMap"
        Me.ProgressBarCOAMap.Size = New System.Drawing.Size(809, 23)
        Me.ProgressBarCOAMap.TabIndex = 2
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label72.ForeColor = System.Drawing.Color.Black
        Me.Label72.Location = New System.Drawing.Point(164, 16)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(353, 20)
        Me.Label72.TabIndex = 8
        Me.Label72.Text = "Chart of Accounts Mapping Progress.........."
        '
        'grpImportStep1
        '
        Me.grpImportStep1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.grpImportStep1.Controls.Add(Me.BlendPanel7)
        Me.grpImportStep1.Controls.Add(Me.dgvMapResult)
        Me.grpImportStep1.Controls.Add(Me.btnCOAMapBack)
        Me.grpImportStep1.Controls.Add(Me.chkShowAll)
        Me.grpImportStep1.Controls.Add(Me.btnNextImportStep1)
        Me.grpImportStep1.Controls.Add(Me.Label7)
        Me.grpImportStep1.Location = New System.Drawing.Point(73, 3)
        Me.grpImportStep1.Name = "grpImportStep1"
        Me.grpImportStep1.Size = New System.Drawing.Size(10, 490)
        Me.grpImportStep1.TabIndex = 3
        Me.grpImportStep1.TabStop = False
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Controls.Add(Me.Label20)
        Me.BlendPanel7.Controls.Add(Me.Label49)
        Me.BlendPanel7.Controls.Add(Me.Label52)
        Me.BlendPanel7.Controls.Add(Me.Label53)
        Me.BlendPanel7.Controls.Add(Me.Label54)
        Me.BlendPanel7.Controls.Add(Me.Label56)
        Me.BlendPanel7.Controls.Add(Me.Label58)
        Me.BlendPanel7.Controls.Add(Me.Label74)
        Me.BlendPanel7.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel7.TabIndex = 124
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(3, 199)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(119, 13)
        Me.Label20.TabIndex = 32
        Me.Label20.Text = "Updating COA Progress"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(5, 141)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(92, 13)
        Me.Label49.TabIndex = 31
        Me.Label49.Text = "Mapping Progress"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(5, 227)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(46, 13)
        Me.Label52.TabIndex = 29
        Me.Label52.Text = "Finished"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label53.Location = New System.Drawing.Point(5, 167)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(145, 13)
        Me.Label53.TabIndex = 30
        Me.Label53.Text = "Accounts Code Mapping"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label54.Location = New System.Drawing.Point(4, 112)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(88, 13)
        Me.Label54.TabIndex = 28
        Me.Label54.Text = "Mapping Formula"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Location = New System.Drawing.Point(3, 84)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(48, 13)
        Me.Label56.TabIndex = 25
        Me.Label56.Text = "Progress"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Location = New System.Drawing.Point(3, 55)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(55, 13)
        Me.Label58.TabIndex = 26
        Me.Label58.Text = "Import File"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Location = New System.Drawing.Point(3, 27)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(63, 13)
        Me.Label74.TabIndex = 27
        Me.Label74.Text = "Introduction"
        '
        'dgvMapResult
        '
        Me.dgvMapResult.AllowUserToAddRows = False
        Me.dgvMapResult.AllowUserToDeleteRows = False
        Me.dgvMapResult.AllowUserToResizeColumns = False
        Me.dgvMapResult.AllowUserToResizeRows = False
        Me.dgvMapResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMapResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvMapResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMapResult.DataGridContextMenu = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMapResult.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvMapResult.Location = New System.Drawing.Point(158, 62)
        Me.dgvMapResult.MultiSelect = False
        Me.dgvMapResult.Name = "dgvMapResult"
        Me.dgvMapResult.Size = New System.Drawing.Size(784, 385)
        Me.dgvMapResult.TabIndex = 1
        '
        'btnCOAMapBack
        '
        Me.btnCOAMapBack.Location = New System.Drawing.Point(786, 453)
        Me.btnCOAMapBack.Name = "btnCOAMapBack"
        Me.btnCOAMapBack.Size = New System.Drawing.Size(75, 23)
        Me.btnCOAMapBack.TabIndex = 3
        Me.btnCOAMapBack.Text = "Back"
        Me.btnCOAMapBack.UseVisualStyleBackColor = True
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.Location = New System.Drawing.Point(154, 453)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(161, 17)
        Me.chkShowAll.TabIndex = 2
        Me.chkShowAll.TabStop = False
        Me.chkShowAll.Text = "Hide Mapped Account Code"
        Me.chkShowAll.UseVisualStyleBackColor = True
        '
        'btnNextImportStep1
        '
        Me.btnNextImportStep1.Location = New System.Drawing.Point(867, 453)
        Me.btnNextImportStep1.Name = "btnNextImportStep1"
        Me.btnNextImportStep1.Size = New System.Drawing.Size(75, 23)
        Me.btnNextImportStep1.TabIndex = 4
        Me.btnNextImportStep1.Text = "Next"
        Me.btnNextImportStep1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(155, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(262, 40)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Imports Trial Balance/Journal -" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Step 1 Accounts Code Mapping"
        '
        'grpUpdateCOA
        '
        Me.grpUpdateCOA.BackColor = System.Drawing.Color.Purple
        Me.grpUpdateCOA.Controls.Add(Me.BlendPanel8)
        Me.grpUpdateCOA.Controls.Add(Me.Button3)
        Me.grpUpdateCOA.Controls.Add(Me.ProgressBarCOAUpdate)
        Me.grpUpdateCOA.Controls.Add(Me.Label57)
        Me.grpUpdateCOA.Location = New System.Drawing.Point(88, 3)
        Me.grpUpdateCOA.Name = "grpUpdateCOA"
        Me.grpUpdateCOA.Size = New System.Drawing.Size(10, 490)
        Me.grpUpdateCOA.TabIndex = 9
        Me.grpUpdateCOA.TabStop = False
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Controls.Add(Me.Label8)
        Me.BlendPanel8.Controls.Add(Me.Label23)
        Me.BlendPanel8.Controls.Add(Me.Label25)
        Me.BlendPanel8.Controls.Add(Me.Label26)
        Me.BlendPanel8.Controls.Add(Me.Label27)
        Me.BlendPanel8.Controls.Add(Me.Label28)
        Me.BlendPanel8.Controls.Add(Me.Label60)
        Me.BlendPanel8.Controls.Add(Me.Label64)
        Me.BlendPanel8.Location = New System.Drawing.Point(6, 11)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel8.TabIndex = 125
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 193)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(140, 13)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Updating COA Progress"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(3, 139)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(92, 13)
        Me.Label23.TabIndex = 29
        Me.Label23.Text = "Mapping Progress"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label25.Location = New System.Drawing.Point(5, 221)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(46, 13)
        Me.Label25.TabIndex = 27
        Me.Label25.Text = "Finished"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label26.Location = New System.Drawing.Point(3, 166)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(116, 13)
        Me.Label26.TabIndex = 28
        Me.Label26.Text = "Map Chart of Accounts"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label27.Location = New System.Drawing.Point(3, 113)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(88, 13)
        Me.Label27.TabIndex = 26
        Me.Label27.Text = "Mapping Formula"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(3, 85)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(136, 13)
        Me.Label28.TabIndex = 23
        Me.Label28.Text = "Chart of Accounts Progress"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Location = New System.Drawing.Point(3, 56)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(55, 13)
        Me.Label60.TabIndex = 24
        Me.Label60.Text = "Import File"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.Location = New System.Drawing.Point(3, 28)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(63, 13)
        Me.Label64.TabIndex = 25
        Me.Label64.Text = "Introduction"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(805, 424)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Progress"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'ProgressBarCOAUpdate
        '
        Me.ProgressBarCOAUpdate.Location = New System.Drawing.Point(157, 453)
        Me.ProgressBarCOAUpdate.Name = "ProgressBarCOAUpdate"
        Me.ProgressBarCOAUpdate.Size = New System.Drawing.Size(809, 23)
        Me.ProgressBarCOAUpdate.TabIndex = 2
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label57.ForeColor = System.Drawing.Color.Black
        Me.Label57.Location = New System.Drawing.Point(155, 16)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(417, 20)
        Me.Label57.TabIndex = 8
        Me.Label57.Text = "Update Chart of Accounts Mapping Progress.........."
        '
        'grpFinished
        '
        Me.grpFinished.BackColor = System.Drawing.Color.Magenta
        Me.grpFinished.Controls.Add(Me.BlendPanel9)
        Me.grpFinished.Controls.Add(Me.btnFinished)
        Me.grpFinished.Controls.Add(Me.Label9)
        Me.grpFinished.Location = New System.Drawing.Point(101, 4)
        Me.grpFinished.Name = "grpFinished"
        Me.grpFinished.Size = New System.Drawing.Size(10, 490)
        Me.grpFinished.TabIndex = 5
        Me.grpFinished.TabStop = False
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Controls.Add(Me.Label63)
        Me.BlendPanel9.Controls.Add(Me.Label11)
        Me.BlendPanel9.Controls.Add(Me.Label10)
        Me.BlendPanel9.Controls.Add(Me.Label12)
        Me.BlendPanel9.Controls.Add(Me.Label14)
        Me.BlendPanel9.Controls.Add(Me.Label15)
        Me.BlendPanel9.Controls.Add(Me.Label16)
        Me.BlendPanel9.Controls.Add(Me.Label62)
        Me.BlendPanel9.Location = New System.Drawing.Point(5, 11)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel9.TabIndex = 126
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(10, 210)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(119, 13)
        Me.Label63.TabIndex = 31
        Me.Label63.Text = "Updating COA Progress"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(10, 151)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(92, 13)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Mapping Progress"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.Location = New System.Drawing.Point(10, 239)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "Finished"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(10, 181)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(124, 13)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "Accounts Code Mapping"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.Location = New System.Drawing.Point(11, 120)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 13)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "Mapping Formula"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(10, 92)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 13)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Progress"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(10, 63)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(55, 13)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "Import File"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.Location = New System.Drawing.Point(10, 35)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(63, 13)
        Me.Label62.TabIndex = 26
        Me.Label62.Text = "Introduction"
        '
        'btnFinished
        '
        Me.btnFinished.Location = New System.Drawing.Point(867, 453)
        Me.btnFinished.Name = "btnFinished"
        Me.btnFinished.Size = New System.Drawing.Size(75, 23)
        Me.btnFinished.TabIndex = 1
        Me.btnFinished.Text = "Finished"
        Me.btnFinished.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(165, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(398, 20)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Import Chart of Accounts Completed. Thank You"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Red
        Me.GroupBox1.Controls.Add(Me.BlendPanel10)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Label86)
        Me.GroupBox1.Controls.Add(Me.Label87)
        Me.GroupBox1.Location = New System.Drawing.Point(116, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(10, 490)
        Me.GroupBox1.TabIndex = 129
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Visible = False
        '
        'BlendPanel10
        '
        Me.BlendPanel10.Controls.Add(Me.Label30)
        Me.BlendPanel10.Controls.Add(Me.Label42)
        Me.BlendPanel10.Controls.Add(Me.Label36)
        Me.BlendPanel10.Controls.Add(Me.Label48)
        Me.BlendPanel10.Controls.Add(Me.Label61)
        Me.BlendPanel10.Location = New System.Drawing.Point(8, 12)
        Me.BlendPanel10.Name = "BlendPanel10"
        Me.BlendPanel10.Size = New System.Drawing.Size(144, 380)
        Me.BlendPanel10.TabIndex = 15
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label30.Location = New System.Drawing.Point(12, 144)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(46, 13)
        Me.Label30.TabIndex = 23
        Me.Label30.Text = "Finished"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label42.Location = New System.Drawing.Point(12, 110)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(101, 13)
        Me.Label42.TabIndex = 24
        Me.Label42.Text = "Import Trial Balance"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(12, 81)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(48, 13)
        Me.Label36.TabIndex = 22
        Me.Label36.Text = "Progress"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Location = New System.Drawing.Point(12, 52)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(55, 13)
        Me.Label48.TabIndex = 20
        Me.Label48.Text = "Import File"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(12, 24)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(75, 13)
        Me.Label61.TabIndex = 21
        Me.Label61.Text = "Introduction"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(701, 369)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Next"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(620, 369)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 1
        Me.Button4.Text = "Cancel"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label86
        '
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label86.ForeColor = System.Drawing.Color.Black
        Me.Label86.Location = New System.Drawing.Point(158, 39)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(572, 32)
        Me.Label86.TabIndex = 6
        Me.Label86.Text = "To continue this Import, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the Import,pleas" & _
            "e click the Cancel button."
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label87.ForeColor = System.Drawing.Color.Black
        Me.Label87.Location = New System.Drawing.Point(150, 16)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(170, 20)
        Me.Label87.TabIndex = 5
        Me.Label87.Text = "Import Trial Balance"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'W_ProcessCOA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(982, 594)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_ProcessCOA"
        Me.Text = "Import Chart of Account"
        Me.Panel1.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.grpIntro.ResumeLayout(False)
        Me.grpIntro.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.grpImportTB.ResumeLayout(False)
        Me.grpImportTB.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.grpMapFormula.ResumeLayout(False)
        Me.grpMapFormula.PerformLayout()
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        CType(Me.dgvMapFormula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbMapProgress.ResumeLayout(False)
        Me.grbMapProgress.PerformLayout()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.grpImportStep1.ResumeLayout(False)
        Me.grpImportStep1.PerformLayout()
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        CType(Me.dgvMapResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpUpdateCOA.ResumeLayout(False)
        Me.grpUpdateCOA.PerformLayout()
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.grpFinished.ResumeLayout(False)
        Me.grpFinished.PerformLayout()
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.BlendPanel10.ResumeLayout(False)
        Me.BlendPanel10.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents grpIntro As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpImportTB As System.Windows.Forms.GroupBox
    Friend WithEvents txtPLCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblDefCurrency As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents rbtnLow As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnMedium As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnHigh As System.Windows.Forms.RadioButton
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtCOALocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents rbtnEntity As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnGroup As System.Windows.Forms.RadioButton
    Friend WithEvents btnNextImport As System.Windows.Forms.Button
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents btnImportBack As System.Windows.Forms.Button
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpProgress As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents btnProgress As System.Windows.Forms.Button
    Friend WithEvents ProgressBarCOA As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents grpMapFormula As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents dgvMapFormula As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnFormulaMap As System.Windows.Forms.Button
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents grbMapProgress As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ProgressBarCOAMap As System.Windows.Forms.ProgressBar
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents grpImportStep1 As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents dgvMapResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnCOAMapBack As System.Windows.Forms.Button
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnNextImportStep1 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents grpUpdateCOA As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel8 As VbPowerPack.BlendPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ProgressBarCOAUpdate As System.Windows.Forms.ProgressBar
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents grpFinished As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents btnFinished As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel10 As VbPowerPack.BlendPanel
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
End Class
