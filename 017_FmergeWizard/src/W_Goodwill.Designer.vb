Partial Class W_Goodwill
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard()
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlSide = New System.Windows.Forms.Panel()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.WizardSubsi = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSelectionHeader = New System.Windows.Forms.Label()
        Me.lblSelectionText = New System.Windows.Forms.Label()
        Me.lblPrcoessType = New System.Windows.Forms.Label()
        Me.lblPrcoessTypeLine = New System.Windows.Forms.Label()
        Me.rbtnProcess = New System.Windows.Forms.RadioButton()
        Me.rbtnDelete = New System.Windows.Forms.RadioButton()
        Me.lblGroupEntity = New System.Windows.Forms.Label()
        Me.lblGroupEntityLine = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lbldate = New System.Windows.Forms.Label()
        Me.dtpDate = New FMergeControl.FMerge_DatePicker()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BlendPanel2 = New VbPowerPack.BlendPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.WizardCOA = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.cboGoodwill = New DrateTix.FMerge_LookUp()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.cboExchangeReserve = New DrateTix.FMerge_LookUp()
        Me.lblCurrentClosingRate = New System.Windows.Forms.Label()
        Me.numCurrentClosingCode = New DrateTix.FMerge_TextBox()
        Me.numCurrentClosingDesc = New DrateTix.FMerge_TextBox()
        Me.numCurrentClosingRate = New DrateTix.FMerge_NumberBox()
        Me.lblPreviousClosingRate = New System.Windows.Forms.Label()
        Me.numPreviousClosingCode = New DrateTix.FMerge_TextBox()
        Me.numPreviousClosingDesc = New DrateTix.FMerge_TextBox()
        Me.numPreviousClosingRate = New DrateTix.FMerge_NumberBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtOpeningBalance = New System.Windows.Forms.Label()
        Me.txtOpening = New DrateTix.FMerge_NumberBox()
        Me.lblPreviousGoodwill = New System.Windows.Forms.Label()
        Me.txtPreviousGoodwill = New DrateTix.FMerge_NumberBox()
        Me.lblGoodwillAmortised = New System.Windows.Forms.Label()
        Me.chkAmortised = New System.Windows.Forms.CheckBox()
        Me.txtGoodwillAmortised = New DrateTix.FMerge_NumberBox()
        Me.lblGoodwillWrittenOff = New System.Windows.Forms.Label()
        Me.chkWrittenOff = New System.Windows.Forms.CheckBox()
        Me.txtGoodwillWrittenOff = New DrateTix.FMerge_NumberBox()
        Me.lblReserveConsolidation = New System.Windows.Forms.Label()
        Me.chkReserve = New System.Windows.Forms.CheckBox()
        Me.txtReserveConsolidation = New DrateTix.FMerge_NumberBox()
        Me.lblTotalCurrentGoodwill = New System.Windows.Forms.Label()
        Me.txtTotalGoodwill = New DrateTix.FMerge_NumberBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.BlendPanel7 = New VbPowerPack.BlendPanel()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.WizardGoodwill = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblAcqTitle = New System.Windows.Forms.Label()
        Me.chkAcqBalance = New System.Windows.Forms.CheckBox()
        Me.chkAcqCompute = New System.Windows.Forms.CheckBox()
        Me.dgAcquisition = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblDispTitle = New System.Windows.Forms.Label()
        Me.chkDisBalance = New System.Windows.Forms.CheckBox()
        Me.chkDisCompute = New System.Windows.Forms.CheckBox()
        Me.dgDisposal = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkAcqDisposal = New System.Windows.Forms.CheckBox()
        Me.txtAcqDebit = New DrateTix.FMerge_NumberBox()
        Me.txtAcqCredit = New DrateTix.FMerge_NumberBox()
        Me.txtAcqBalance = New DrateTix.FMerge_NumberBox()
        Me.txtAcqCompute = New DrateTix.FMerge_NumberBox()
        Me.txtDispDebit = New DrateTix.FMerge_NumberBox()
        Me.txtDispCredit = New DrateTix.FMerge_NumberBox()
        Me.txtDispBalance = New DrateTix.FMerge_NumberBox()
        Me.txtDispCompute = New DrateTix.FMerge_NumberBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.BlendPanel6 = New VbPowerPack.BlendPanel()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.WizardProgress = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.lblResultOpeningBalance = New System.Windows.Forms.Label()
        Me.txtResultOpening = New DrateTix.FMerge_NumberBox()
        Me.lblResultPreviousGoodwill = New System.Windows.Forms.Label()
        Me.txtResultPreviousGoodwill = New DrateTix.FMerge_NumberBox()
        Me.lblResultAmortised = New System.Windows.Forms.Label()
        Me.txtResultAmortised = New DrateTix.FMerge_NumberBox()
        Me.lblResultWrittenOff = New System.Windows.Forms.Label()
        Me.txtResultWrittenOff = New DrateTix.FMerge_NumberBox()
        Me.lblTotalAcqBalance = New System.Windows.Forms.Label()
        Me.txtTotalAcqBalance = New DrateTix.FMerge_NumberBox()
        Me.lblTotalDispBalance = New System.Windows.Forms.Label()
        Me.txtTotalDispBalance = New DrateTix.FMerge_NumberBox()
        Me.dgCalculate = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblResultGoodwill = New System.Windows.Forms.Label()
        Me.txtResultGoodwill = New DrateTix.FMerge_NumberBox()
        Me.lblResultTotalGoodwill = New System.Windows.Forms.Label()
        Me.txtResultTotalGoodwill = New DrateTix.FMerge_NumberBox()
        Me.txtGoodwillBeforeCompute = New DrateTix.FMerge_NumberBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox()
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.BlendPanel8 = New VbPowerPack.BlendPanel()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Header1 = New DrateTix.UI.Wizard.Header()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardIntro.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSide.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.WizardSubsi.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardCOA.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardGoodwill.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.dgAcquisition, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgDisposal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel10.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.WizardProgress.SuspendLayout()
        Me.Panel14.SuspendLayout()
        CType(Me.dgCalculate, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardCOA)
        Me.WizardStep0.Controls.Add(Me.WizardGoodwill)
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardCOA, Me.WizardGoodwill, Me.WizardProgress})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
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
        Me.WizardIntro.TabIndex = 1
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.Label6)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(780, 428)
        Me.pnlMain.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(7, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 33)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the process,please click the Can" & _
            "cel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(264, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Process Goodwill Exchange Reserve"
        '
        'pnlSide
        '
        Me.pnlSide.Controls.Add(Me.BlendPanel1)
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSide.Location = New System.Drawing.Point(0, 0)
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlSide.Size = New System.Drawing.Size(200, 428)
        Me.pnlSide.TabIndex = 1
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Controls.Add(Me.Label3)
        Me.BlendPanel1.Controls.Add(Me.Label2)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label28)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 159)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Finished"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Proccesing"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Goodwill Details"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Account Code"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label28.Location = New System.Drawing.Point(14, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(96, 13)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "Entity Selection"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label38.Location = New System.Drawing.Point(14, 24)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(72, 13)
        Me.Label38.TabIndex = 5
        Me.Label38.Text = "Introduction"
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
        Me.WizardSubsi.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblSelectionHeader)
        Me.Panel1.Controls.Add(Me.lblSelectionText)
        Me.Panel1.Controls.Add(Me.lblPrcoessType)
        Me.Panel1.Controls.Add(Me.lblPrcoessTypeLine)
        Me.Panel1.Controls.Add(Me.rbtnProcess)
        Me.Panel1.Controls.Add(Me.rbtnDelete)
        Me.Panel1.Controls.Add(Me.lblGroupEntity)
        Me.Panel1.Controls.Add(Me.lblGroupEntityLine)
        Me.Panel1.Controls.Add(Me.lblEntity)
        Me.Panel1.Controls.Add(Me.cboEntity)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.cboGroup)
        Me.Panel1.Controls.Add(Me.lblPeriod)
        Me.Panel1.Controls.Add(Me.cboPeriod)
        Me.Panel1.Controls.Add(Me.lbldate)
        Me.Panel1.Controls.Add(Me.dtpDate)
        Me.Panel1.Controls.Add(Me.lblDescription)
        Me.Panel1.Controls.Add(Me.txtDescription)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 428)
        Me.Panel1.TabIndex = 0
        '
        'lblSelectionHeader
        '
        Me.lblSelectionHeader.AutoSize = True
        Me.lblSelectionHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectionHeader.ForeColor = System.Drawing.Color.Black
        Me.lblSelectionHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblSelectionHeader.Name = "lblSelectionHeader"
        Me.lblSelectionHeader.Size = New System.Drawing.Size(360, 20)
        Me.lblSelectionHeader.TabIndex = 0
        Me.lblSelectionHeader.Text = "Please select or fill in the following fields"
        '
        'lblSelectionText
        '
        Me.lblSelectionText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectionText.ForeColor = System.Drawing.Color.Black
        Me.lblSelectionText.Location = New System.Drawing.Point(7, 32)
        Me.lblSelectionText.Name = "lblSelectionText"
        Me.lblSelectionText.Size = New System.Drawing.Size(572, 20)
        Me.lblSelectionText.TabIndex = 1
        Me.lblSelectionText.Text = "Fill in the mandatory field and then click Next button"
        '
        'lblPrcoessType
        '
        Me.lblPrcoessType.AutoSize = True
        Me.lblPrcoessType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPrcoessType.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblPrcoessType.Location = New System.Drawing.Point(7, 61)
        Me.lblPrcoessType.Name = "lblPrcoessType"
        Me.lblPrcoessType.Size = New System.Drawing.Size(154, 13)
        Me.lblPrcoessType.TabIndex = 2
        Me.lblPrcoessType.Text = "Select Processing Type"
        '
        'lblPrcoessTypeLine
        '
        Me.lblPrcoessTypeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblPrcoessTypeLine.Location = New System.Drawing.Point(150, 60)
        Me.lblPrcoessTypeLine.Name = "lblPrcoessTypeLine"
        Me.lblPrcoessTypeLine.Size = New System.Drawing.Size(333, 14)
        Me.lblPrcoessTypeLine.TabIndex = 3
        Me.lblPrcoessTypeLine.Text = "______________________________________________________________"
        '
        'rbtnProcess
        '
        Me.rbtnProcess.AutoSize = True
        Me.rbtnProcess.Location = New System.Drawing.Point(45, 84)
        Me.rbtnProcess.Name = "rbtnProcess"
        Me.rbtnProcess.Size = New System.Drawing.Size(212, 17)
        Me.rbtnProcess.TabIndex = 4
        Me.rbtnProcess.Text = "Goodwill Exchange Reserve Wizard"
        Me.rbtnProcess.UseVisualStyleBackColor = True
        '
        'rbtnDelete
        '
        Me.rbtnDelete.AutoSize = True
        Me.rbtnDelete.Location = New System.Drawing.Point(45, 107)
        Me.rbtnDelete.Name = "rbtnDelete"
        Me.rbtnDelete.Size = New System.Drawing.Size(260, 17)
        Me.rbtnDelete.TabIndex = 5
        Me.rbtnDelete.Text = "Delete Goodwill Exchange Reserve Process"
        Me.rbtnDelete.UseVisualStyleBackColor = True
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(7, 137)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(133, 13)
        Me.lblGroupEntity.TabIndex = 6
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(150, 136)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(333, 14)
        Me.lblGroupEntityLine.TabIndex = 7
        Me.lblGroupEntityLine.Text = "______________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(45, 164)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 13)
        Me.lblEntity.TabIndex = 8
        Me.lblEntity.Text = "Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(196, 160)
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
        Me.cboEntity.TabIndex = 9
        Me.cboEntity.WhereClause = Nothing
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(45, 191)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(102, 13)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Investing Company"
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
        Me.cboGroup.Location = New System.Drawing.Point(196, 187)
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
        Me.cboGroup.TabIndex = 11
        Me.cboGroup.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(45, 218)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(36, 13)
        Me.lblPeriod.TabIndex = 12
        Me.lblPeriod.Text = "Period"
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
        Me.cboPeriod.Location = New System.Drawing.Point(196, 214)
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
        Me.cboPeriod.TabIndex = 13
        Me.cboPeriod.WhereClause = Nothing
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(45, 245)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(96, 13)
        Me.lbldate.TabIndex = 14
        Me.lbldate.Text = "Transaction Date"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(196, 241)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 15
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(45, 272)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(96, 13)
        Me.lblDescription.TabIndex = 16
        Me.lblDescription.Text = "Aggregate Code 2"
        '
        'txtDescription
        '
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(196, 268)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(222, 21)
        Me.txtDescription.TabIndex = 17
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BlendPanel2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel2.Size = New System.Drawing.Size(200, 428)
        Me.Panel2.TabIndex = 1
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Controls.Add(Me.Label11)
        Me.BlendPanel2.Controls.Add(Me.Label12)
        Me.BlendPanel2.Controls.Add(Me.Label14)
        Me.BlendPanel2.Controls.Add(Me.Label15)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label18)
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel2.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 159)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Finished"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 132)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Proccesing"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.Location = New System.Drawing.Point(14, 105)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Goodwill Details"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(14, 78)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(72, 13)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Account Code"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label17.Location = New System.Drawing.Point(14, 51)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Entity Selection"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(72, 13)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Introduction"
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
        Me.WizardCOA.TabIndex = 3
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.Label76)
        Me.Panel11.Controls.Add(Me.Label60)
        Me.Panel11.Controls.Add(Me.cboGoodwill)
        Me.Panel11.Controls.Add(Me.Label61)
        Me.Panel11.Controls.Add(Me.cboExchangeReserve)
        Me.Panel11.Controls.Add(Me.lblCurrentClosingRate)
        Me.Panel11.Controls.Add(Me.numCurrentClosingCode)
        Me.Panel11.Controls.Add(Me.numCurrentClosingDesc)
        Me.Panel11.Controls.Add(Me.numCurrentClosingRate)
        Me.Panel11.Controls.Add(Me.lblPreviousClosingRate)
        Me.Panel11.Controls.Add(Me.numPreviousClosingCode)
        Me.Panel11.Controls.Add(Me.numPreviousClosingDesc)
        Me.Panel11.Controls.Add(Me.numPreviousClosingRate)
        Me.Panel11.Controls.Add(Me.Label4)
        Me.Panel11.Controls.Add(Me.txtOpeningBalance)
        Me.Panel11.Controls.Add(Me.txtOpening)
        Me.Panel11.Controls.Add(Me.lblPreviousGoodwill)
        Me.Panel11.Controls.Add(Me.txtPreviousGoodwill)
        Me.Panel11.Controls.Add(Me.lblGoodwillAmortised)
        Me.Panel11.Controls.Add(Me.chkAmortised)
        Me.Panel11.Controls.Add(Me.txtGoodwillAmortised)
        Me.Panel11.Controls.Add(Me.lblGoodwillWrittenOff)
        Me.Panel11.Controls.Add(Me.chkWrittenOff)
        Me.Panel11.Controls.Add(Me.txtGoodwillWrittenOff)
        Me.Panel11.Controls.Add(Me.lblReserveConsolidation)
        Me.Panel11.Controls.Add(Me.chkReserve)
        Me.Panel11.Controls.Add(Me.txtReserveConsolidation)
        Me.Panel11.Controls.Add(Me.lblTotalCurrentGoodwill)
        Me.Panel11.Controls.Add(Me.txtTotalGoodwill)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(780, 428)
        Me.Panel11.TabIndex = 0
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(6, 10)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(640, 20)
        Me.Label76.TabIndex = 0
        Me.Label76.Text = "Please specify account code for the following items for generating journal entry"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(40, 50)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(48, 13)
        Me.Label60.TabIndex = 1
        Me.Label60.Text = "Goodwill"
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
        Me.cboGoodwill.Location = New System.Drawing.Point(200, 46)
        Me.cboGoodwill.LookupDataBinding = Nothing
        Me.cboGoodwill.MaxLength = Nothing
        Me.cboGoodwill.Name = "cboGoodwill"
        Me.cboGoodwill.OrderBy = Nothing
        Me.cboGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGoodwill.ReturnValue = Nothing
        Me.cboGoodwill.RowsPerPage = 0
        Me.cboGoodwill.SetQuerry = Nothing
        Me.cboGoodwill.Size = New System.Drawing.Size(222, 21)
        Me.cboGoodwill.StarRankingField = Nothing
        Me.cboGoodwill.TabIndex = 2
        Me.cboGoodwill.WhereClause = Nothing
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(40, 77)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(96, 13)
        Me.Label61.TabIndex = 3
        Me.Label61.Text = "Exchange Reserve"
        '
        'cboExchangeReserve
        '
        Me.cboExchangeReserve.AddFormDescription = "Chart Of Account"
        Me.cboExchangeReserve.AddFormName = "M_COA_LevelFour"
        Me.cboExchangeReserve.AllowTextValidating = True
        Me.cboExchangeReserve.assemblyName = "ObreRix"
        Me.cboExchangeReserve.BackColor = System.Drawing.Color.Transparent
        Me.cboExchangeReserve.ConnectionString = Nothing
        Me.cboExchangeReserve.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboExchangeReserve.DecimalPoint = 0
        Me.cboExchangeReserve.IncludeField = Nothing
        Me.cboExchangeReserve.IncludeID = False
        Me.cboExchangeReserve.Location = New System.Drawing.Point(200, 73)
        Me.cboExchangeReserve.LookupDataBinding = Nothing
        Me.cboExchangeReserve.MaxLength = Nothing
        Me.cboExchangeReserve.Name = "cboExchangeReserve"
        Me.cboExchangeReserve.OrderBy = Nothing
        Me.cboExchangeReserve.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboExchangeReserve.ReturnValue = Nothing
        Me.cboExchangeReserve.RowsPerPage = 0
        Me.cboExchangeReserve.SetQuerry = Nothing
        Me.cboExchangeReserve.Size = New System.Drawing.Size(222, 21)
        Me.cboExchangeReserve.StarRankingField = Nothing
        Me.cboExchangeReserve.TabIndex = 4
        Me.cboExchangeReserve.WhereClause = Nothing
        '
        'lblCurrentClosingRate
        '
        Me.lblCurrentClosingRate.AutoSize = True
        Me.lblCurrentClosingRate.Location = New System.Drawing.Point(40, 104)
        Me.lblCurrentClosingRate.Name = "lblCurrentClosingRate"
        Me.lblCurrentClosingRate.Size = New System.Drawing.Size(120, 13)
        Me.lblCurrentClosingRate.TabIndex = 5
        Me.lblCurrentClosingRate.Text = "Current Closing Rate"
        '
        'numCurrentClosingCode
        '
        Me.numCurrentClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numCurrentClosingCode.Enabled = False
        Me.numCurrentClosingCode.Location = New System.Drawing.Point(200, 100)
        Me.numCurrentClosingCode.Name = "numCurrentClosingCode"
        Me.numCurrentClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.numCurrentClosingCode.TabIndex = 6
        Me.numCurrentClosingCode.TabStop = False
        '
        'numCurrentClosingDesc
        '
        Me.numCurrentClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numCurrentClosingDesc.Enabled = False
        Me.numCurrentClosingDesc.Location = New System.Drawing.Point(267, 100)
        Me.numCurrentClosingDesc.Name = "numCurrentClosingDesc"
        Me.numCurrentClosingDesc.Size = New System.Drawing.Size(167, 21)
        Me.numCurrentClosingDesc.TabIndex = 7
        Me.numCurrentClosingDesc.TabStop = False
        '
        'numCurrentClosingRate
        '
        Me.numCurrentClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numCurrentClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCurrentClosingRate.DecimalPoint = 13
        Me.numCurrentClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCurrentClosingRate.Location = New System.Drawing.Point(440, 100)
        Me.numCurrentClosingRate.Name = "numCurrentClosingRate"
        Me.numCurrentClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numCurrentClosingRate.TabIndex = 8
        Me.numCurrentClosingRate.Text = "0"
        Me.numCurrentClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPreviousClosingRate
        '
        Me.lblPreviousClosingRate.AutoSize = True
        Me.lblPreviousClosingRate.Location = New System.Drawing.Point(40, 131)
        Me.lblPreviousClosingRate.Name = "lblPreviousClosingRate"
        Me.lblPreviousClosingRate.Size = New System.Drawing.Size(126, 13)
        Me.lblPreviousClosingRate.TabIndex = 9
        Me.lblPreviousClosingRate.Text = "Previous Closing Rate"
        '
        'numPreviousClosingCode
        '
        Me.numPreviousClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numPreviousClosingCode.Enabled = False
        Me.numPreviousClosingCode.Location = New System.Drawing.Point(200, 127)
        Me.numPreviousClosingCode.Name = "numPreviousClosingCode"
        Me.numPreviousClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.numPreviousClosingCode.TabIndex = 10
        Me.numPreviousClosingCode.TabStop = False
        '
        'numPreviousClosingDesc
        '
        Me.numPreviousClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numPreviousClosingDesc.Enabled = False
        Me.numPreviousClosingDesc.Location = New System.Drawing.Point(267, 127)
        Me.numPreviousClosingDesc.Name = "numPreviousClosingDesc"
        Me.numPreviousClosingDesc.Size = New System.Drawing.Size(167, 21)
        Me.numPreviousClosingDesc.TabIndex = 11
        Me.numPreviousClosingDesc.TabStop = False
        '
        'numPreviousClosingRate
        '
        Me.numPreviousClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numPreviousClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numPreviousClosingRate.DecimalPoint = 13
        Me.numPreviousClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPreviousClosingRate.Location = New System.Drawing.Point(440, 127)
        Me.numPreviousClosingRate.Name = "numPreviousClosingRate"
        Me.numPreviousClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numPreviousClosingRate.TabIndex = 12
        Me.numPreviousClosingRate.Text = "0"
        Me.numPreviousClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label4.Location = New System.Drawing.Point(7, 163)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(217, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Detail of current year Goodwill"
        '
        'txtOpeningBalance
        '
        Me.txtOpeningBalance.AutoSize = True
        Me.txtOpeningBalance.Location = New System.Drawing.Point(40, 190)
        Me.txtOpeningBalance.Name = "txtOpeningBalance"
        Me.txtOpeningBalance.Size = New System.Drawing.Size(144, 13)
        Me.txtOpeningBalance.TabIndex = 14
        Me.txtOpeningBalance.Text = "Opening Goodwill Balance"
        '
        'txtOpening
        '
        Me.txtOpening.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtOpening.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOpening.DecimalPoint = 0
        Me.txtOpening.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpening.Location = New System.Drawing.Point(440, 186)
        Me.txtOpening.Name = "txtOpening"
        Me.txtOpening.Size = New System.Drawing.Size(222, 21)
        Me.txtOpening.TabIndex = 15
        Me.txtOpening.Text = "0"
        Me.txtOpening.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPreviousGoodwill
        '
        Me.lblPreviousGoodwill.AutoSize = True
        Me.lblPreviousGoodwill.Location = New System.Drawing.Point(40, 217)
        Me.lblPreviousGoodwill.Name = "lblPreviousGoodwill"
        Me.lblPreviousGoodwill.Size = New System.Drawing.Size(66, 13)
        Me.lblPreviousGoodwill.TabIndex = 16
        Me.lblPreviousGoodwill.Text = "Balance b/f"
        '
        'txtPreviousGoodwill
        '
        Me.txtPreviousGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPreviousGoodwill.BackColor = System.Drawing.Color.White
        Me.txtPreviousGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPreviousGoodwill.DecimalPoint = 7
        Me.txtPreviousGoodwill.Enabled = False
        Me.txtPreviousGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreviousGoodwill.Location = New System.Drawing.Point(440, 213)
        Me.txtPreviousGoodwill.Name = "txtPreviousGoodwill"
        Me.txtPreviousGoodwill.ReadOnly = True
        Me.txtPreviousGoodwill.Size = New System.Drawing.Size(222, 21)
        Me.txtPreviousGoodwill.TabIndex = 17
        Me.txtPreviousGoodwill.Text = "0"
        Me.txtPreviousGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGoodwillAmortised
        '
        Me.lblGoodwillAmortised.AutoSize = True
        Me.lblGoodwillAmortised.Location = New System.Drawing.Point(40, 244)
        Me.lblGoodwillAmortised.Name = "lblGoodwillAmortised"
        Me.lblGoodwillAmortised.Size = New System.Drawing.Size(108, 13)
        Me.lblGoodwillAmortised.TabIndex = 18
        Me.lblGoodwillAmortised.Text = "Goodwill Amortised"
        '
        'chkAmortised
        '
        Me.chkAmortised.AutoSize = True
        Me.chkAmortised.Location = New System.Drawing.Point(200, 243)
        Me.chkAmortised.Name = "chkAmortised"
        Me.chkAmortised.Size = New System.Drawing.Size(272, 17)
        Me.chkAmortised.TabIndex = 19
        Me.chkAmortised.Text = "Tick for compute forex exchange difference"
        Me.chkAmortised.UseVisualStyleBackColor = True
        '
        'txtGoodwillAmortised
        '
        Me.txtGoodwillAmortised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtGoodwillAmortised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillAmortised.DecimalPoint = 0
        Me.txtGoodwillAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillAmortised.Location = New System.Drawing.Point(440, 240)
        Me.txtGoodwillAmortised.Name = "txtGoodwillAmortised"
        Me.txtGoodwillAmortised.Size = New System.Drawing.Size(222, 21)
        Me.txtGoodwillAmortised.TabIndex = 20
        Me.txtGoodwillAmortised.Text = "0"
        Me.txtGoodwillAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGoodwillWrittenOff
        '
        Me.lblGoodwillWrittenOff.AutoSize = True
        Me.lblGoodwillWrittenOff.Location = New System.Drawing.Point(40, 271)
        Me.lblGoodwillWrittenOff.Name = "lblGoodwillWrittenOff"
        Me.lblGoodwillWrittenOff.Size = New System.Drawing.Size(192, 13)
        Me.lblGoodwillWrittenOff.TabIndex = 21
        Me.lblGoodwillWrittenOff.Text = "Goodwill Additions/(Written Off)"
        '
        'chkWrittenOff
        '
        Me.chkWrittenOff.AutoSize = True
        Me.chkWrittenOff.Location = New System.Drawing.Point(200, 270)
        Me.chkWrittenOff.Name = "chkWrittenOff"
        Me.chkWrittenOff.Size = New System.Drawing.Size(272, 17)
        Me.chkWrittenOff.TabIndex = 22
        Me.chkWrittenOff.Text = "Tick for compute forex exchange difference"
        Me.chkWrittenOff.UseVisualStyleBackColor = True
        '
        'txtGoodwillWrittenOff
        '
        Me.txtGoodwillWrittenOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtGoodwillWrittenOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillWrittenOff.DecimalPoint = 0
        Me.txtGoodwillWrittenOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillWrittenOff.Location = New System.Drawing.Point(440, 267)
        Me.txtGoodwillWrittenOff.Name = "txtGoodwillWrittenOff"
        Me.txtGoodwillWrittenOff.Size = New System.Drawing.Size(222, 21)
        Me.txtGoodwillWrittenOff.TabIndex = 23
        Me.txtGoodwillWrittenOff.Text = "0"
        Me.txtGoodwillWrittenOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblReserveConsolidation
        '
        Me.lblReserveConsolidation.AutoSize = True
        Me.lblReserveConsolidation.Location = New System.Drawing.Point(40, 298)
        Me.lblReserveConsolidation.Name = "lblReserveConsolidation"
        Me.lblReserveConsolidation.Size = New System.Drawing.Size(144, 13)
        Me.lblReserveConsolidation.TabIndex = 24
        Me.lblReserveConsolidation.Text = "Reserve on consolidation"
        '
        'chkReserve
        '
        Me.chkReserve.AutoSize = True
        Me.chkReserve.Location = New System.Drawing.Point(200, 297)
        Me.chkReserve.Name = "chkReserve"
        Me.chkReserve.Size = New System.Drawing.Size(272, 17)
        Me.chkReserve.TabIndex = 25
        Me.chkReserve.Text = "Tick for compute forex exchange difference"
        Me.chkReserve.UseVisualStyleBackColor = True
        '
        'txtReserveConsolidation
        '
        Me.txtReserveConsolidation.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtReserveConsolidation.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtReserveConsolidation.DecimalPoint = 0
        Me.txtReserveConsolidation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReserveConsolidation.Location = New System.Drawing.Point(440, 294)
        Me.txtReserveConsolidation.Name = "txtReserveConsolidation"
        Me.txtReserveConsolidation.Size = New System.Drawing.Size(222, 21)
        Me.txtReserveConsolidation.TabIndex = 26
        Me.txtReserveConsolidation.Text = "0"
        Me.txtReserveConsolidation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalCurrentGoodwill
        '
        Me.lblTotalCurrentGoodwill.AutoSize = True
        Me.lblTotalCurrentGoodwill.Location = New System.Drawing.Point(40, 325)
        Me.lblTotalCurrentGoodwill.Name = "lblTotalCurrentGoodwill"
        Me.lblTotalCurrentGoodwill.Size = New System.Drawing.Size(66, 13)
        Me.lblTotalCurrentGoodwill.TabIndex = 27
        Me.lblTotalCurrentGoodwill.Text = "Balance c/f"
        '
        'txtTotalGoodwill
        '
        Me.txtTotalGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalGoodwill.BackColor = System.Drawing.Color.White
        Me.txtTotalGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalGoodwill.DecimalPoint = 0
        Me.txtTotalGoodwill.Enabled = False
        Me.txtTotalGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalGoodwill.Location = New System.Drawing.Point(440, 321)
        Me.txtTotalGoodwill.Name = "txtTotalGoodwill"
        Me.txtTotalGoodwill.ReadOnly = True
        Me.txtTotalGoodwill.Size = New System.Drawing.Size(222, 21)
        Me.txtTotalGoodwill.TabIndex = 28
        Me.txtTotalGoodwill.TabStop = False
        Me.txtTotalGoodwill.Text = "0"
        Me.txtTotalGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.BlendPanel7)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel13.Location = New System.Drawing.Point(0, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel13.Size = New System.Drawing.Size(200, 428)
        Me.Panel13.TabIndex = 1
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Controls.Add(Me.Label77)
        Me.BlendPanel7.Controls.Add(Me.Label78)
        Me.BlendPanel7.Controls.Add(Me.Label80)
        Me.BlendPanel7.Controls.Add(Me.Label81)
        Me.BlendPanel7.Controls.Add(Me.Label84)
        Me.BlendPanel7.Controls.Add(Me.Label85)
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel7.TabIndex = 0
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label77.Location = New System.Drawing.Point(14, 159)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(48, 13)
        Me.Label77.TabIndex = 0
        Me.Label77.Text = "Finished"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 132)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(60, 13)
        Me.Label78.TabIndex = 1
        Me.Label78.Text = "Proccesing"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label80.Location = New System.Drawing.Point(14, 105)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(96, 13)
        Me.Label80.TabIndex = 2
        Me.Label80.Text = "Goodwill Details"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label81.Location = New System.Drawing.Point(14, 78)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(72, 13)
        Me.Label81.TabIndex = 3
        Me.Label81.Text = "Account Code"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label84.Location = New System.Drawing.Point(14, 51)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(96, 13)
        Me.Label84.TabIndex = 4
        Me.Label84.Text = "Entity Selection"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label85.Location = New System.Drawing.Point(14, 24)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(72, 13)
        Me.Label85.TabIndex = 5
        Me.Label85.Text = "Introduction"
        '
        'WizardGoodwill
        '
        Me.WizardGoodwill.Controls.Add(Me.Panel9)
        Me.WizardGoodwill.Controls.Add(Me.Panel10)
        Me.WizardGoodwill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardGoodwill.IsFinishPage = False
        Me.WizardGoodwill.IsValidating = True
        Me.WizardGoodwill.Location = New System.Drawing.Point(0, 0)
        Me.WizardGoodwill.Name = "WizardGoodwill"
        Me.WizardGoodwill.Size = New System.Drawing.Size(980, 428)
        Me.WizardGoodwill.TabIndex = 4
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label32)
        Me.Panel9.Controls.Add(Me.lblAcqTitle)
        Me.Panel9.Controls.Add(Me.chkAcqBalance)
        Me.Panel9.Controls.Add(Me.chkAcqCompute)
        Me.Panel9.Controls.Add(Me.dgAcquisition)
        Me.Panel9.Controls.Add(Me.lblDispTitle)
        Me.Panel9.Controls.Add(Me.chkDisBalance)
        Me.Panel9.Controls.Add(Me.chkDisCompute)
        Me.Panel9.Controls.Add(Me.dgDisposal)
        Me.Panel9.Controls.Add(Me.chkAcqDisposal)
        Me.Panel9.Controls.Add(Me.txtAcqDebit)
        Me.Panel9.Controls.Add(Me.txtAcqCredit)
        Me.Panel9.Controls.Add(Me.txtAcqBalance)
        Me.Panel9.Controls.Add(Me.txtAcqCompute)
        Me.Panel9.Controls.Add(Me.txtDispDebit)
        Me.Panel9.Controls.Add(Me.txtDispCredit)
        Me.Panel9.Controls.Add(Me.txtDispBalance)
        Me.Panel9.Controls.Add(Me.txtDispCompute)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(200, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(780, 428)
        Me.Panel9.TabIndex = 0
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(6, 10)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(0, 20)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = ""
        '
        'lblAcqTitle
        '
        Me.lblAcqTitle.AutoSize = True
        Me.lblAcqTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAcqTitle.ForeColor = System.Drawing.Color.Black
        Me.lblAcqTitle.Location = New System.Drawing.Point(6, 34)
        Me.lblAcqTitle.Name = "lblAcqTitle"
        Me.lblAcqTitle.Size = New System.Drawing.Size(304, 20)
        Me.lblAcqTitle.TabIndex = 1
        Me.lblAcqTitle.Text = "Details of Goodwill Acquisition Result"
        '
        'chkAcqBalance
        '
        Me.chkAcqBalance.AutoSize = True
        Me.chkAcqBalance.Location = New System.Drawing.Point(10, 60)
        Me.chkAcqBalance.Name = "chkAcqBalance"
        Me.chkAcqBalance.Size = New System.Drawing.Size(212, 17)
        Me.chkAcqBalance.TabIndex = 2
        Me.chkAcqBalance.Text = "Tick for add on goodwill balance"
        Me.chkAcqBalance.UseVisualStyleBackColor = True
        '
        'chkAcqCompute
        '
        Me.chkAcqCompute.AutoSize = True
        Me.chkAcqCompute.Location = New System.Drawing.Point(250, 60)
        Me.chkAcqCompute.Name = "chkAcqCompute"
        Me.chkAcqCompute.Size = New System.Drawing.Size(278, 17)
        Me.chkAcqCompute.TabIndex = 3
        Me.chkAcqCompute.Text = "Tick for compute on goodwill forex exchange"
        Me.chkAcqCompute.UseVisualStyleBackColor = True
        '
        'dgAcquisition
        '
        Me.dgAcquisition.AllowUserToAddRows = False
        Me.dgAcquisition.AllowUserToDeleteRows = False
        Me.dgAcquisition.AllowUserToResizeColumns = False
        Me.dgAcquisition.AllowUserToResizeRows = False
        Me.dgAcquisition.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisition.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisition.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisition.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisition.DataGridContextMenu = False
        Me.dgAcquisition.Location = New System.Drawing.Point(10, 82)
        Me.dgAcquisition.MultiSelect = False
        Me.dgAcquisition.Name = "dgAcquisition"
        Me.dgAcquisition.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisition.Size = New System.Drawing.Size(760, 125)
        Me.dgAcquisition.TabIndex = 4
        '
        'lblDispTitle
        '
        Me.lblDispTitle.AutoSize = True
        Me.lblDispTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDispTitle.ForeColor = System.Drawing.Color.Black
        Me.lblDispTitle.Location = New System.Drawing.Point(6, 217)
        Me.lblDispTitle.Name = "lblDispTitle"
        Me.lblDispTitle.Size = New System.Drawing.Size(280, 20)
        Me.lblDispTitle.TabIndex = 5
        Me.lblDispTitle.Text = "Details of Goodwill Disposal Result"
        '
        'chkDisBalance
        '
        Me.chkDisBalance.AutoSize = True
        Me.chkDisBalance.Location = New System.Drawing.Point(10, 243)
        Me.chkDisBalance.Name = "chkDisBalance"
        Me.chkDisBalance.Size = New System.Drawing.Size(212, 17)
        Me.chkDisBalance.TabIndex = 6
        Me.chkDisBalance.Text = "Tick for add on goodwill balance"
        Me.chkDisBalance.UseVisualStyleBackColor = True
        '
        'chkDisCompute
        '
        Me.chkDisCompute.AutoSize = True
        Me.chkDisCompute.Location = New System.Drawing.Point(250, 243)
        Me.chkDisCompute.Name = "chkDisCompute"
        Me.chkDisCompute.Size = New System.Drawing.Size(278, 17)
        Me.chkDisCompute.TabIndex = 7
        Me.chkDisCompute.Text = "Tick for compute on goodwill forex exchange"
        Me.chkDisCompute.UseVisualStyleBackColor = True
        '
        'dgDisposal
        '
        Me.dgDisposal.AllowUserToDeleteRows = False
        Me.dgDisposal.AllowUserToResizeColumns = False
        Me.dgDisposal.AllowUserToResizeRows = False
        Me.dgDisposal.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDisposal.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgDisposal.BackgroundColor = System.Drawing.Color.White
        Me.dgDisposal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDisposal.DataGridContextMenu = True
        Me.dgDisposal.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgDisposal.Location = New System.Drawing.Point(10, 265)
        Me.dgDisposal.MultiSelect = False
        Me.dgDisposal.Name = "dgDisposal"
        Me.dgDisposal.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDisposal.Size = New System.Drawing.Size(760, 125)
        Me.dgDisposal.TabIndex = 8
        '
        'chkAcqDisposal
        '
        Me.chkAcqDisposal.AutoSize = True
        Me.chkAcqDisposal.Location = New System.Drawing.Point(10, 402)
        Me.chkAcqDisposal.Name = "chkAcqDisposal"
        Me.chkAcqDisposal.Size = New System.Drawing.Size(21, 17)
        Me.chkAcqDisposal.TabIndex = 9
        Me.chkAcqDisposal.Text = ""
        Me.chkAcqDisposal.UseVisualStyleBackColor = True
        Me.chkAcqDisposal.Visible = False
        '
        'txtAcqDebit
        '
        Me.txtAcqDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAcqDebit.BackColor = System.Drawing.Color.White
        Me.txtAcqDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcqDebit.DecimalPoint = 0
        Me.txtAcqDebit.Enabled = False
        Me.txtAcqDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcqDebit.Location = New System.Drawing.Point(320, 400)
        Me.txtAcqDebit.Name = "txtAcqDebit"
        Me.txtAcqDebit.ReadOnly = True
        Me.txtAcqDebit.Size = New System.Drawing.Size(135, 21)
        Me.txtAcqDebit.TabIndex = 10
        Me.txtAcqDebit.TabStop = False
        Me.txtAcqDebit.Text = "0"
        Me.txtAcqDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAcqDebit.Visible = False
        '
        'txtAcqCredit
        '
        Me.txtAcqCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAcqCredit.BackColor = System.Drawing.Color.White
        Me.txtAcqCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcqCredit.DecimalPoint = 0
        Me.txtAcqCredit.Enabled = False
        Me.txtAcqCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcqCredit.Location = New System.Drawing.Point(461, 400)
        Me.txtAcqCredit.Name = "txtAcqCredit"
        Me.txtAcqCredit.ReadOnly = True
        Me.txtAcqCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtAcqCredit.TabIndex = 11
        Me.txtAcqCredit.TabStop = False
        Me.txtAcqCredit.Text = "0"
        Me.txtAcqCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAcqCredit.Visible = False
        '
        'txtAcqBalance
        '
        Me.txtAcqBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAcqBalance.BackColor = System.Drawing.Color.White
        Me.txtAcqBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcqBalance.DecimalPoint = 0
        Me.txtAcqBalance.Enabled = False
        Me.txtAcqBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcqBalance.Location = New System.Drawing.Point(599, 400)
        Me.txtAcqBalance.Name = "txtAcqBalance"
        Me.txtAcqBalance.ReadOnly = True
        Me.txtAcqBalance.Size = New System.Drawing.Size(80, 21)
        Me.txtAcqBalance.TabIndex = 12
        Me.txtAcqBalance.TabStop = False
        Me.txtAcqBalance.Text = "0"
        Me.txtAcqBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAcqBalance.Visible = False
        '
        'txtAcqCompute
        '
        Me.txtAcqCompute.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAcqCompute.BackColor = System.Drawing.Color.White
        Me.txtAcqCompute.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcqCompute.DecimalPoint = 0
        Me.txtAcqCompute.Enabled = False
        Me.txtAcqCompute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcqCompute.Location = New System.Drawing.Point(685, 400)
        Me.txtAcqCompute.Name = "txtAcqCompute"
        Me.txtAcqCompute.ReadOnly = True
        Me.txtAcqCompute.Size = New System.Drawing.Size(80, 21)
        Me.txtAcqCompute.TabIndex = 13
        Me.txtAcqCompute.TabStop = False
        Me.txtAcqCompute.Text = "0"
        Me.txtAcqCompute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAcqCompute.Visible = False
        '
        'txtDispDebit
        '
        Me.txtDispDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDispDebit.BackColor = System.Drawing.Color.White
        Me.txtDispDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDispDebit.DecimalPoint = 0
        Me.txtDispDebit.Enabled = False
        Me.txtDispDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispDebit.Location = New System.Drawing.Point(320, 400)
        Me.txtDispDebit.Name = "txtDispDebit"
        Me.txtDispDebit.ReadOnly = True
        Me.txtDispDebit.Size = New System.Drawing.Size(135, 21)
        Me.txtDispDebit.TabIndex = 14
        Me.txtDispDebit.TabStop = False
        Me.txtDispDebit.Text = "0"
        Me.txtDispDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDispDebit.Visible = False
        '
        'txtDispCredit
        '
        Me.txtDispCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDispCredit.BackColor = System.Drawing.Color.White
        Me.txtDispCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDispCredit.DecimalPoint = 0
        Me.txtDispCredit.Enabled = False
        Me.txtDispCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispCredit.Location = New System.Drawing.Point(461, 400)
        Me.txtDispCredit.Name = "txtDispCredit"
        Me.txtDispCredit.ReadOnly = True
        Me.txtDispCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtDispCredit.TabIndex = 15
        Me.txtDispCredit.TabStop = False
        Me.txtDispCredit.Text = "0"
        Me.txtDispCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDispCredit.Visible = False
        '
        'txtDispBalance
        '
        Me.txtDispBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDispBalance.BackColor = System.Drawing.Color.White
        Me.txtDispBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDispBalance.DecimalPoint = 0
        Me.txtDispBalance.Enabled = False
        Me.txtDispBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispBalance.Location = New System.Drawing.Point(599, 400)
        Me.txtDispBalance.Name = "txtDispBalance"
        Me.txtDispBalance.ReadOnly = True
        Me.txtDispBalance.Size = New System.Drawing.Size(80, 21)
        Me.txtDispBalance.TabIndex = 16
        Me.txtDispBalance.TabStop = False
        Me.txtDispBalance.Text = "0"
        Me.txtDispBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDispBalance.Visible = False
        '
        'txtDispCompute
        '
        Me.txtDispCompute.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDispCompute.BackColor = System.Drawing.Color.White
        Me.txtDispCompute.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDispCompute.DecimalPoint = 0
        Me.txtDispCompute.Enabled = False
        Me.txtDispCompute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispCompute.Location = New System.Drawing.Point(685, 400)
        Me.txtDispCompute.Name = "txtDispCompute"
        Me.txtDispCompute.ReadOnly = True
        Me.txtDispCompute.Size = New System.Drawing.Size(80, 21)
        Me.txtDispCompute.TabIndex = 17
        Me.txtDispCompute.TabStop = False
        Me.txtDispCompute.Text = "0"
        Me.txtDispCompute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDispCompute.Visible = False
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.BlendPanel6)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel10.Size = New System.Drawing.Size(200, 428)
        Me.Panel10.TabIndex = 1
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Controls.Add(Me.Label52)
        Me.BlendPanel6.Controls.Add(Me.Label53)
        Me.BlendPanel6.Controls.Add(Me.Label55)
        Me.BlendPanel6.Controls.Add(Me.Label56)
        Me.BlendPanel6.Controls.Add(Me.Label58)
        Me.BlendPanel6.Controls.Add(Me.Label59)
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel6.TabIndex = 0
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 159)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(48, 13)
        Me.Label52.TabIndex = 0
        Me.Label52.Text = "Finished"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label53.Location = New System.Drawing.Point(14, 132)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(60, 13)
        Me.Label53.TabIndex = 1
        Me.Label53.Text = "Proccesing"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label55.Location = New System.Drawing.Point(14, 105)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(96, 13)
        Me.Label55.TabIndex = 2
        Me.Label55.Text = "Goodwill Details"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label56.Location = New System.Drawing.Point(14, 78)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(72, 13)
        Me.Label56.TabIndex = 3
        Me.Label56.Text = "Account Code"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label58.Location = New System.Drawing.Point(14, 51)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(96, 13)
        Me.Label58.TabIndex = 4
        Me.Label58.Text = "Entity Selection"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label59.Location = New System.Drawing.Point(14, 24)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(72, 13)
        Me.Label59.TabIndex = 5
        Me.Label59.Text = "Introduction"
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
        Me.WizardProgress.TabIndex = 5
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.lblResultOpeningBalance)
        Me.Panel14.Controls.Add(Me.txtResultOpening)
        Me.Panel14.Controls.Add(Me.lblResultPreviousGoodwill)
        Me.Panel14.Controls.Add(Me.txtResultPreviousGoodwill)
        Me.Panel14.Controls.Add(Me.lblResultAmortised)
        Me.Panel14.Controls.Add(Me.txtResultAmortised)
        Me.Panel14.Controls.Add(Me.lblResultWrittenOff)
        Me.Panel14.Controls.Add(Me.txtResultWrittenOff)
        Me.Panel14.Controls.Add(Me.lblTotalAcqBalance)
        Me.Panel14.Controls.Add(Me.txtTotalAcqBalance)
        Me.Panel14.Controls.Add(Me.lblTotalDispBalance)
        Me.Panel14.Controls.Add(Me.txtTotalDispBalance)
        Me.Panel14.Controls.Add(Me.dgCalculate)
        Me.Panel14.Controls.Add(Me.lblResultGoodwill)
        Me.Panel14.Controls.Add(Me.txtResultGoodwill)
        Me.Panel14.Controls.Add(Me.lblResultTotalGoodwill)
        Me.Panel14.Controls.Add(Me.txtResultTotalGoodwill)
        Me.Panel14.Controls.Add(Me.txtGoodwillBeforeCompute)
        Me.Panel14.Controls.Add(Me.Label64)
        Me.Panel14.Controls.Add(Me.dgResult)
        Me.Panel14.Controls.Add(Me.lblTotal)
        Me.Panel14.Controls.Add(Me.txtTotalDebit)
        Me.Panel14.Controls.Add(Me.txtTotalCredit)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Location = New System.Drawing.Point(200, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(780, 428)
        Me.Panel14.TabIndex = 0
        '
        'lblResultOpeningBalance
        '
        Me.lblResultOpeningBalance.AutoSize = True
        Me.lblResultOpeningBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultOpeningBalance.Location = New System.Drawing.Point(19, 18)
        Me.lblResultOpeningBalance.Name = "lblResultOpeningBalance"
        Me.lblResultOpeningBalance.Size = New System.Drawing.Size(144, 13)
        Me.lblResultOpeningBalance.TabIndex = 0
        Me.lblResultOpeningBalance.Text = "Opening Goodwill Balance"
        '
        'txtResultOpening
        '
        Me.txtResultOpening.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtResultOpening.BackColor = System.Drawing.Color.White
        Me.txtResultOpening.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResultOpening.DecimalPoint = 0
        Me.txtResultOpening.Enabled = False
        Me.txtResultOpening.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultOpening.Location = New System.Drawing.Point(456, 15)
        Me.txtResultOpening.Name = "txtResultOpening"
        Me.txtResultOpening.ReadOnly = True
        Me.txtResultOpening.Size = New System.Drawing.Size(312, 21)
        Me.txtResultOpening.TabIndex = 1
        Me.txtResultOpening.TabStop = False
        Me.txtResultOpening.Text = "0"
        Me.txtResultOpening.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResultPreviousGoodwill
        '
        Me.lblResultPreviousGoodwill.AutoSize = True
        Me.lblResultPreviousGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultPreviousGoodwill.Location = New System.Drawing.Point(19, 45)
        Me.lblResultPreviousGoodwill.Name = "lblResultPreviousGoodwill"
        Me.lblResultPreviousGoodwill.Size = New System.Drawing.Size(66, 13)
        Me.lblResultPreviousGoodwill.TabIndex = 2
        Me.lblResultPreviousGoodwill.Text = "Balance b/f"
        '
        'txtResultPreviousGoodwill
        '
        Me.txtResultPreviousGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtResultPreviousGoodwill.BackColor = System.Drawing.Color.White
        Me.txtResultPreviousGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResultPreviousGoodwill.DecimalPoint = 0
        Me.txtResultPreviousGoodwill.Enabled = False
        Me.txtResultPreviousGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultPreviousGoodwill.Location = New System.Drawing.Point(456, 42)
        Me.txtResultPreviousGoodwill.Name = "txtResultPreviousGoodwill"
        Me.txtResultPreviousGoodwill.ReadOnly = True
        Me.txtResultPreviousGoodwill.Size = New System.Drawing.Size(312, 21)
        Me.txtResultPreviousGoodwill.TabIndex = 3
        Me.txtResultPreviousGoodwill.TabStop = False
        Me.txtResultPreviousGoodwill.Text = "0"
        Me.txtResultPreviousGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResultAmortised
        '
        Me.lblResultAmortised.AutoSize = True
        Me.lblResultAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultAmortised.Location = New System.Drawing.Point(19, 72)
        Me.lblResultAmortised.Name = "lblResultAmortised"
        Me.lblResultAmortised.Size = New System.Drawing.Size(108, 13)
        Me.lblResultAmortised.TabIndex = 4
        Me.lblResultAmortised.Text = "Goodwill Amortised"
        '
        'txtResultAmortised
        '
        Me.txtResultAmortised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtResultAmortised.BackColor = System.Drawing.Color.White
        Me.txtResultAmortised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResultAmortised.DecimalPoint = 0
        Me.txtResultAmortised.Enabled = False
        Me.txtResultAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultAmortised.Location = New System.Drawing.Point(456, 69)
        Me.txtResultAmortised.Name = "txtResultAmortised"
        Me.txtResultAmortised.ReadOnly = True
        Me.txtResultAmortised.Size = New System.Drawing.Size(312, 21)
        Me.txtResultAmortised.TabIndex = 5
        Me.txtResultAmortised.TabStop = False
        Me.txtResultAmortised.Text = "0"
        Me.txtResultAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResultWrittenOff
        '
        Me.lblResultWrittenOff.AutoSize = True
        Me.lblResultWrittenOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultWrittenOff.Location = New System.Drawing.Point(19, 99)
        Me.lblResultWrittenOff.Name = "lblResultWrittenOff"
        Me.lblResultWrittenOff.Size = New System.Drawing.Size(192, 13)
        Me.lblResultWrittenOff.TabIndex = 6
        Me.lblResultWrittenOff.Text = "Goodwill Additions/(Written Off)"
        '
        'txtResultWrittenOff
        '
        Me.txtResultWrittenOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtResultWrittenOff.BackColor = System.Drawing.Color.White
        Me.txtResultWrittenOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResultWrittenOff.DecimalPoint = 0
        Me.txtResultWrittenOff.Enabled = False
        Me.txtResultWrittenOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultWrittenOff.Location = New System.Drawing.Point(456, 96)
        Me.txtResultWrittenOff.Name = "txtResultWrittenOff"
        Me.txtResultWrittenOff.ReadOnly = True
        Me.txtResultWrittenOff.Size = New System.Drawing.Size(312, 21)
        Me.txtResultWrittenOff.TabIndex = 7
        Me.txtResultWrittenOff.TabStop = False
        Me.txtResultWrittenOff.Text = "0"
        Me.txtResultWrittenOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalAcqBalance
        '
        Me.lblTotalAcqBalance.AutoSize = True
        Me.lblTotalAcqBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalAcqBalance.Location = New System.Drawing.Point(19, 126)
        Me.lblTotalAcqBalance.Name = "lblTotalAcqBalance"
        Me.lblTotalAcqBalance.Size = New System.Drawing.Size(198, 13)
        Me.lblTotalAcqBalance.TabIndex = 8
        Me.lblTotalAcqBalance.Text = "Goodwill Arising From Acquisition"
        '
        'txtTotalAcqBalance
        '
        Me.txtTotalAcqBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalAcqBalance.BackColor = System.Drawing.Color.White
        Me.txtTotalAcqBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalAcqBalance.DecimalPoint = 0
        Me.txtTotalAcqBalance.Enabled = False
        Me.txtTotalAcqBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAcqBalance.Location = New System.Drawing.Point(456, 123)
        Me.txtTotalAcqBalance.Name = "txtTotalAcqBalance"
        Me.txtTotalAcqBalance.ReadOnly = True
        Me.txtTotalAcqBalance.Size = New System.Drawing.Size(312, 21)
        Me.txtTotalAcqBalance.TabIndex = 9
        Me.txtTotalAcqBalance.TabStop = False
        Me.txtTotalAcqBalance.Text = "0"
        Me.txtTotalAcqBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalDispBalance
        '
        Me.lblTotalDispBalance.AutoSize = True
        Me.lblTotalDispBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalDispBalance.Location = New System.Drawing.Point(19, 153)
        Me.lblTotalDispBalance.Name = "lblTotalDispBalance"
        Me.lblTotalDispBalance.Size = New System.Drawing.Size(222, 13)
        Me.lblTotalDispBalance.TabIndex = 10
        Me.lblTotalDispBalance.Text = "Reduction In Goodwill Due To Disposal"
        '
        'txtTotalDispBalance
        '
        Me.txtTotalDispBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalDispBalance.BackColor = System.Drawing.Color.White
        Me.txtTotalDispBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalDispBalance.DecimalPoint = 0
        Me.txtTotalDispBalance.Enabled = False
        Me.txtTotalDispBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDispBalance.Location = New System.Drawing.Point(456, 150)
        Me.txtTotalDispBalance.Name = "txtTotalDispBalance"
        Me.txtTotalDispBalance.ReadOnly = True
        Me.txtTotalDispBalance.Size = New System.Drawing.Size(312, 21)
        Me.txtTotalDispBalance.TabIndex = 11
        Me.txtTotalDispBalance.TabStop = False
        Me.txtTotalDispBalance.Text = "0"
        Me.txtTotalDispBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgCalculate
        '
        Me.dgCalculate.AllowUserToAddRows = False
        Me.dgCalculate.AllowUserToDeleteRows = False
        Me.dgCalculate.AllowUserToResizeColumns = False
        Me.dgCalculate.AllowUserToResizeRows = False
        Me.dgCalculate.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCalculate.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCalculate.BackgroundColor = System.Drawing.Color.White
        Me.dgCalculate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCalculate.DataGridContextMenu = False
        Me.dgCalculate.Location = New System.Drawing.Point(22, 180)
        Me.dgCalculate.MultiSelect = False
        Me.dgCalculate.Name = "dgCalculate"
        Me.dgCalculate.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCalculate.Size = New System.Drawing.Size(746, 120)
        Me.dgCalculate.TabIndex = 12
        '
        'lblResultGoodwill
        '
        Me.lblResultGoodwill.AutoSize = True
        Me.lblResultGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultGoodwill.Location = New System.Drawing.Point(19, 313)
        Me.lblResultGoodwill.Name = "lblResultGoodwill"
        Me.lblResultGoodwill.Size = New System.Drawing.Size(174, 13)
        Me.lblResultGoodwill.TabIndex = 13
        Me.lblResultGoodwill.Text = "Net Foreign Exchange Movement"
        '
        'txtResultGoodwill
        '
        Me.txtResultGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtResultGoodwill.BackColor = System.Drawing.Color.White
        Me.txtResultGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResultGoodwill.DecimalPoint = 0
        Me.txtResultGoodwill.Enabled = False
        Me.txtResultGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultGoodwill.Location = New System.Drawing.Point(456, 310)
        Me.txtResultGoodwill.Name = "txtResultGoodwill"
        Me.txtResultGoodwill.ReadOnly = True
        Me.txtResultGoodwill.Size = New System.Drawing.Size(312, 21)
        Me.txtResultGoodwill.TabIndex = 14
        Me.txtResultGoodwill.TabStop = False
        Me.txtResultGoodwill.Text = "0"
        Me.txtResultGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResultTotalGoodwill
        '
        Me.lblResultTotalGoodwill.AutoSize = True
        Me.lblResultTotalGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultTotalGoodwill.Location = New System.Drawing.Point(19, 340)
        Me.lblResultTotalGoodwill.Name = "lblResultTotalGoodwill"
        Me.lblResultTotalGoodwill.Size = New System.Drawing.Size(66, 13)
        Me.lblResultTotalGoodwill.TabIndex = 15
        Me.lblResultTotalGoodwill.Text = "Balance c/f"
        '
        'txtResultTotalGoodwill
        '
        Me.txtResultTotalGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtResultTotalGoodwill.BackColor = System.Drawing.Color.White
        Me.txtResultTotalGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResultTotalGoodwill.DecimalPoint = 0
        Me.txtResultTotalGoodwill.Enabled = False
        Me.txtResultTotalGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultTotalGoodwill.Location = New System.Drawing.Point(456, 337)
        Me.txtResultTotalGoodwill.Name = "txtResultTotalGoodwill"
        Me.txtResultTotalGoodwill.ReadOnly = True
        Me.txtResultTotalGoodwill.Size = New System.Drawing.Size(312, 21)
        Me.txtResultTotalGoodwill.TabIndex = 16
        Me.txtResultTotalGoodwill.TabStop = False
        Me.txtResultTotalGoodwill.Text = "0"
        Me.txtResultTotalGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGoodwillBeforeCompute
        '
        Me.txtGoodwillBeforeCompute.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtGoodwillBeforeCompute.BackColor = System.Drawing.Color.White
        Me.txtGoodwillBeforeCompute.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillBeforeCompute.DecimalPoint = 0
        Me.txtGoodwillBeforeCompute.Enabled = False
        Me.txtGoodwillBeforeCompute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillBeforeCompute.Location = New System.Drawing.Point(22, 394)
        Me.txtGoodwillBeforeCompute.Name = "txtGoodwillBeforeCompute"
        Me.txtGoodwillBeforeCompute.ReadOnly = True
        Me.txtGoodwillBeforeCompute.Size = New System.Drawing.Size(180, 21)
        Me.txtGoodwillBeforeCompute.TabIndex = 17
        Me.txtGoodwillBeforeCompute.TabStop = False
        Me.txtGoodwillBeforeCompute.Text = "0"
        Me.txtGoodwillBeforeCompute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtGoodwillBeforeCompute.Visible = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(6, 389)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(176, 20)
        Me.Label64.TabIndex = 18
        Me.Label64.Text = "Display process result"
        Me.Label64.Visible = False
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
        Me.dgResult.Location = New System.Drawing.Point(224, 394)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(181, 29)
        Me.dgResult.TabIndex = 19
        Me.dgResult.TabStop = False
        Me.dgResult.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(453, 394)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(30, 13)
        Me.lblTotal.TabIndex = 20
        Me.lblTotal.Text = "Total"
        Me.lblTotal.Visible = False
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(493, 394)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 21
        Me.txtTotalDebit.TabStop = False
        Me.txtTotalDebit.Visible = False
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(636, 394)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 22
        Me.txtTotalCredit.TabStop = False
        Me.txtTotalCredit.Visible = False
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.BlendPanel8)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel16.Size = New System.Drawing.Size(200, 428)
        Me.Panel16.TabIndex = 1
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Controls.Add(Me.Label65)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label86)
        Me.BlendPanel8.Controls.Add(Me.Label87)
        Me.BlendPanel8.Controls.Add(Me.Label89)
        Me.BlendPanel8.Controls.Add(Me.Label90)
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel8.TabIndex = 0
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.Location = New System.Drawing.Point(14, 159)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(48, 13)
        Me.Label65.TabIndex = 0
        Me.Label65.Text = "Finished"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 132)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(60, 13)
        Me.Label70.TabIndex = 1
        Me.Label70.Text = "Proccesing"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 105)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(96, 13)
        Me.Label86.TabIndex = 2
        Me.Label86.Text = "Goodwill Details"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label87.Location = New System.Drawing.Point(14, 78)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(72, 13)
        Me.Label87.TabIndex = 3
        Me.Label87.Text = "Account Code"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label89.Location = New System.Drawing.Point(14, 51)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(96, 13)
        Me.Label89.TabIndex = 4
        Me.Label89.Text = "Entity Selection"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 24)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(72, 13)
        Me.Label90.TabIndex = 5
        Me.Label90.Text = "Introduction"
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Goodwill Exchange Reserve Wizard"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        '
        'W_Goodwill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_Goodwill"
        Me.Text = "Goodwill Exchange Reserve - Goodwill Wizard"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardIntro.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlSide.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.WizardSubsi.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardCOA.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardGoodwill.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.dgAcquisition, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgDisposal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardProgress.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        CType(Me.dgCalculate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel16.ResumeLayout(False)
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents WizardStep0 As DrateTix.UI.Wizard.Wizard
    Friend WithEvents WizardIntro As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Header1 As DrateTix.UI.Wizard.Header
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlSide As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label

    Friend WithEvents WizardSubsi As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSelectionText As System.Windows.Forms.Label
    Friend WithEvents lblSelectionHeader As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lbldate As System.Windows.Forms.Label 
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents rbtnDelete As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnProcess As System.Windows.Forms.RadioButton
    Friend WithEvents lblPrcoessType As System.Windows.Forms.Label
    Friend WithEvents lblPrcoessTypeLine As System.Windows.Forms.Label
    Friend WithEvents WizardGoodwill As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents lblAcqTitle As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents WizardCOA As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents WizardProgress As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
End Class
