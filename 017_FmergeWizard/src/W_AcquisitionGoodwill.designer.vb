Partial Class W_AcquisitionGoodwill
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.lblInvestmentCost = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard()
        Me.WizardProgress = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.txtInvestment = New DrateTix.FMerge_NumberBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtGoodwill = New DrateTix.FMerge_TextBox()
        Me.lblProcessGoodwill = New System.Windows.Forms.Label()
        Me.dgCalculation = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblInvestment = New System.Windows.Forms.Label()
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox()
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.BlendPanel8 = New VbPowerPack.BlendPanel()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.WizardCOA = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.lblAccountInvSubsi = New System.Windows.Forms.Label()
        Me.cboInvestment = New DrateTix.FMerge_LookUp()
        Me.lblGoodwill = New System.Windows.Forms.Label()
        Me.cboGoodwill = New DrateTix.FMerge_LookUp()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.BlendPanel7 = New VbPowerPack.BlendPanel()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.WizardAcquisitionII = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox()
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox()
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.numAcqRate = New DrateTix.FMerge_NumberBox()
        Me.numAcqDesc = New DrateTix.FMerge_TextBox()
        Me.numAcqCode = New DrateTix.FMerge_TextBox()
        Me.dgAcquisitionII = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.BlendPanel6 = New VbPowerPack.BlendPanel()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.WizardAcquisitionI = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lblAcq1Text = New System.Windows.Forms.Label()
        Me.dgAcquisitionI = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblAcq1Main = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BlendPanel5 = New VbPowerPack.BlendPanel()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.WizardShareIssue = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.chkShareCheck = New System.Windows.Forms.CheckBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.numShareholding = New DrateTix.FMerge_NumberBox()
        Me.dgShareholding = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.BlendPanel4 = New VbPowerPack.BlendPanel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.WizardInvestment = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblControllingStakePremium = New System.Windows.Forms.Label()
        Me.lblNetConsideration = New System.Windows.Forms.Label()
        Me.numNetConsideration = New DrateTix.FMerge_NumberBox()
        Me.numControllingStakePremium = New DrateTix.FMerge_NumberBox()
        Me.lblInvCost = New System.Windows.Forms.Label()
        Me.numCost = New DrateTix.FMerge_NumberBox()
        Me.chkCostCheck = New System.Windows.Forms.CheckBox()
        Me.lblSharesPurchased = New System.Windows.Forms.Label()
        Me.numSharePurchase = New DrateTix.FMerge_NumberBox()
        Me.lblTotalCOI = New System.Windows.Forms.Label()
        Me.numInvestmentCost = New DrateTix.FMerge_NumberBox()
        Me.dgInvestment = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCOISelectionMain = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BlendPanel3 = New VbPowerPack.BlendPanel()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.WizardSubsi = New DrateTix.UI.Wizard.WizardPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblAggregateCode2 = New System.Windows.Forms.Label()
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.dtpDate = New FMergeControl.FMerge_DatePicker()
        Me.lbldate = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroupEntity = New System.Windows.Forms.Label()
        Me.lblGroupEntityLine = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BlendPanel2 = New VbPowerPack.BlendPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblIntroMain = New System.Windows.Forms.Label()
        Me.pnlSide = New System.Windows.Forms.Panel()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Header1 = New DrateTix.UI.Wizard.Header()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardProgress.SuspendLayout()
        Me.Panel14.SuspendLayout()
        CType(Me.dgCalculation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.WizardCOA.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardAcquisitionII.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.dgAcquisitionII, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel10.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.WizardAcquisitionI.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.dgAcquisitionI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.WizardShareIssue.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardInvestment.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardSubsi.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardIntro.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSide.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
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
        'lblInvestmentCost
        '
        Me.lblInvestmentCost.AutoSize = True
        Me.lblInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestmentCost.Location = New System.Drawing.Point(19, 34)
        Me.lblInvestmentCost.Name = "lblInvestmentCost"
        Me.lblInvestmentCost.Size = New System.Drawing.Size(34, 15)
        Me.lblInvestmentCost.TabIndex = 1
        Me.lblInvestmentCost.Text = "Investment "
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(19, 323)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(34, 15)
        Me.Label69.TabIndex = 191
        Me.Label69.Text = "Total"
        '
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardSubsi)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardInvestment)
        Me.WizardStep0.Controls.Add(Me.WizardShareIssue)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionI)
        Me.WizardStep0.Controls.Add(Me.WizardAcquisitionII)
        Me.WizardStep0.Controls.Add(Me.WizardCOA)
        Me.WizardStep0.Controls.Add(Me.WizardProgress)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSubsi, Me.WizardInvestment, Me.WizardShareIssue, Me.WizardAcquisitionI, Me.WizardAcquisitionII, Me.WizardCOA, Me.WizardProgress})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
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
        Me.WizardProgress.TabIndex = 8
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.txtInvestment)
        Me.Panel14.Controls.Add(Me.Label63)
        Me.Panel14.Controls.Add(Me.txtGoodwill)
        Me.Panel14.Controls.Add(Me.lblProcessGoodwill)
        Me.Panel14.Controls.Add(Me.dgCalculation)
        Me.Panel14.Controls.Add(Me.lblInvestment)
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
        'txtInvestment
        '
        Me.txtInvestment.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtInvestment.BackColor = System.Drawing.Color.White
        Me.txtInvestment.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtInvestment.DecimalPoint = 0
        Me.txtInvestment.Enabled = False
        Me.txtInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInvestment.Location = New System.Drawing.Point(456, 45)
        Me.txtInvestment.Name = "txtInvestment"
        Me.txtInvestment.ReadOnly = True
        Me.txtInvestment.Size = New System.Drawing.Size(312, 21)
        Me.txtInvestment.TabIndex = 1
        Me.txtInvestment.Text = "0"
        Me.txtInvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label63.ForeColor = System.Drawing.Color.Black
        Me.Label63.Location = New System.Drawing.Point(18, 15)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(134, 20)
        Me.Label63.TabIndex = 188
        Me.Label63.Text = "Goodwill Result"
        '
        'txtGoodwill
        '
        Me.txtGoodwill.BackColor = System.Drawing.Color.White
        Me.txtGoodwill.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtGoodwill.Enabled = False
        Me.txtGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwill.Location = New System.Drawing.Point(456, 353)
        Me.txtGoodwill.Name = "txtGoodwill"
        Me.txtGoodwill.ReadOnly = True
        Me.txtGoodwill.Size = New System.Drawing.Size(312, 21)
        Me.txtGoodwill.TabIndex = 3
        Me.txtGoodwill.TabStop = False
        '
        'lblProcessGoodwill
        '
        Me.lblProcessGoodwill.AutoSize = True
        Me.lblProcessGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessGoodwill.Location = New System.Drawing.Point(19, 353)
        Me.lblProcessGoodwill.Name = "lblProcessGoodwill"
        Me.lblProcessGoodwill.Size = New System.Drawing.Size(167, 15)
        Me.lblProcessGoodwill.TabIndex = 4
        Me.lblProcessGoodwill.Text = "Goodwill/ (Bargain Purchase)"
        '
        'dgCalculation
        '
        Me.dgCalculation.AllowUserToAddRows = False
        Me.dgCalculation.AllowUserToDeleteRows = False
        Me.dgCalculation.AllowUserToResizeColumns = False
        Me.dgCalculation.AllowUserToResizeRows = False
        Me.dgCalculation.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCalculation.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCalculation.BackgroundColor = System.Drawing.Color.White
        Me.dgCalculation.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCalculation.DataGridContextMenu = False
        Me.dgCalculation.Location = New System.Drawing.Point(22, 72)
        Me.dgCalculation.MultiSelect = False
        Me.dgCalculation.Name = "dgCalculation"
        Me.dgCalculation.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCalculation.Size = New System.Drawing.Size(746, 275)
        Me.dgCalculation.TabIndex = 2
        '
        'lblInvestment
        '
        Me.lblInvestment.AutoSize = True
        Me.lblInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestment.Location = New System.Drawing.Point(19, 47)
        Me.lblInvestment.Name = "lblInvestment"
        Me.lblInvestment.Size = New System.Drawing.Size(179, 15)
        Me.lblInvestment.TabIndex = 1
        Me.lblInvestment.Text = "Cost of Investment in Subsidiary"
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(636, 394)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 6
        Me.txtTotalCredit.TabStop = False
        Me.txtTotalCredit.Visible = False
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(493, 394)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 5
        Me.txtTotalDebit.TabStop = False
        Me.txtTotalDebit.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(453, 394)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 185
        Me.lblTotal.Text = "Total"
        Me.lblTotal.Visible = False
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
        Me.dgResult.TabIndex = 4
        Me.dgResult.TabStop = False
        Me.dgResult.Visible = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(6, 389)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(185, 20)
        Me.Label64.TabIndex = 182
        Me.Label64.Text = "Display process result"
        Me.Label64.Visible = False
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
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label65)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label75)
        Me.BlendPanel8.Controls.Add(Me.Label86)
        Me.BlendPanel8.Controls.Add(Me.Label87)
        Me.BlendPanel8.Controls.Add(Me.Label88)
        Me.BlendPanel8.Controls.Add(Me.Label89)
        Me.BlendPanel8.Controls.Add(Me.Label90)
        Me.BlendPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel8.TabIndex = 185
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.Location = New System.Drawing.Point(14, 213)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(46, 13)
        Me.Label65.TabIndex = 27
        Me.Label65.Text = "Finished"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 186)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(70, 13)
        Me.Label70.TabIndex = 26
        Me.Label70.Text = "Proccesing"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 78)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(100, 13)
        Me.Label75.TabIndex = 25
        Me.Label75.Text = "Cost of Investment"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 132)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(123, 13)
        Me.Label86.TabIndex = 24
        Me.Label86.Text = "Acquisition Trial Balance"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label87.Location = New System.Drawing.Point(14, 159)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(75, 13)
        Me.Label87.TabIndex = 23
        Me.Label87.Text = "Account Code"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Location = New System.Drawing.Point(14, 105)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(102, 13)
        Me.Label88.TabIndex = 22
        Me.Label88.Text = "Total Shares Issued"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.Location = New System.Drawing.Point(14, 51)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(81, 13)
        Me.Label89.TabIndex = 20
        Me.Label89.Text = "Entity Selection"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 24)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(63, 13)
        Me.Label90.TabIndex = 21
        Me.Label90.Text = "Introduction"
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
        Me.WizardCOA.TabIndex = 7
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.lblAccountInvSubsi)
        Me.Panel11.Controls.Add(Me.cboInvestment)
        Me.Panel11.Controls.Add(Me.lblGoodwill)
        Me.Panel11.Controls.Add(Me.cboGoodwill)
        Me.Panel11.Controls.Add(Me.Label76)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(780, 428)
        Me.Panel11.TabIndex = 5
        '
        'lblAccountInvSubsi
        '
        Me.lblAccountInvSubsi.AutoSize = True
        Me.lblAccountInvSubsi.Location = New System.Drawing.Point(40, 92)
        Me.lblAccountInvSubsi.Name = "lblAccountInvSubsi"
        Me.lblAccountInvSubsi.Size = New System.Drawing.Size(125, 13)
        Me.lblAccountInvSubsi.TabIndex = 4
        Me.lblAccountInvSubsi.Text = "Investment in Subsidiary"
        '
        'cboInvestment
        '
        Me.cboInvestment.AddFormDescription = "Chart Of Account"
        Me.cboInvestment.AddFormName = "M_COA_LevelFour"
        Me.cboInvestment.AllowTextValidating = True
        Me.cboInvestment.assemblyName = "ObreRix"
        Me.cboInvestment.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestment.ConnectionString = Nothing
        Me.cboInvestment.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestment.DecimalPoint = 0
        Me.cboInvestment.IncludeField = Nothing
        Me.cboInvestment.IncludeID = False
        Me.cboInvestment.Location = New System.Drawing.Point(200, 88)
        Me.cboInvestment.LookupDataBinding = Nothing
        Me.cboInvestment.MaxLength = Nothing
        Me.cboInvestment.Name = "cboInvestment"
        Me.cboInvestment.OrderBy = Nothing
        Me.cboInvestment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestment.ReturnValue = Nothing
        Me.cboInvestment.RowsPerPage = 0
        Me.cboInvestment.SetQuerry = Nothing
        Me.cboInvestment.Size = New System.Drawing.Size(222, 21)
        Me.cboInvestment.StarRankingField = Nothing
        Me.cboInvestment.TabIndex = 5
        Me.cboInvestment.WhereClause = Nothing
        '
        'lblGoodwill
        '
        Me.lblGoodwill.AutoSize = True
        Me.lblGoodwill.Location = New System.Drawing.Point(40, 66)
        Me.lblGoodwill.Name = "lblGoodwill"
        Me.lblGoodwill.Size = New System.Drawing.Size(144, 13)
        Me.lblGoodwill.TabIndex = 2
        Me.lblGoodwill.Text = "Goodwill/ (Bargain Purchase)"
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
        Me.cboGoodwill.Location = New System.Drawing.Point(200, 61)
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
        Me.cboGoodwill.TabIndex = 3
        Me.cboGoodwill.WhereClause = Nothing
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
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label77)
        Me.BlendPanel7.Controls.Add(Me.Label78)
        Me.BlendPanel7.Controls.Add(Me.Label79)
        Me.BlendPanel7.Controls.Add(Me.Label80)
        Me.BlendPanel7.Controls.Add(Me.Label81)
        Me.BlendPanel7.Controls.Add(Me.Label82)
        Me.BlendPanel7.Controls.Add(Me.Label84)
        Me.BlendPanel7.Controls.Add(Me.Label85)
        Me.BlendPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel7.TabIndex = 185
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label77.Location = New System.Drawing.Point(14, 213)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(46, 13)
        Me.Label77.TabIndex = 27
        Me.Label77.Text = "Finished"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 186)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(60, 13)
        Me.Label78.TabIndex = 26
        Me.Label78.Text = "Proccesing"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(14, 78)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(100, 13)
        Me.Label79.TabIndex = 25
        Me.Label79.Text = "Cost of Investment"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label80.Location = New System.Drawing.Point(14, 132)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(123, 13)
        Me.Label80.TabIndex = 24
        Me.Label80.Text = "Acquisition Trial Balance"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label81.Location = New System.Drawing.Point(14, 159)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(87, 13)
        Me.Label81.TabIndex = 23
        Me.Label81.Text = "Account Code"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Location = New System.Drawing.Point(14, 105)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(102, 13)
        Me.Label82.TabIndex = 22
        Me.Label82.Text = "Total Shares Issued"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label84.Location = New System.Drawing.Point(14, 51)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(81, 13)
        Me.Label84.TabIndex = 20
        Me.Label84.Text = "Entity Selection"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.Location = New System.Drawing.Point(14, 24)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(63, 13)
        Me.Label85.TabIndex = 21
        Me.Label85.Text = "Introduction"
        '
        'WizardAcquisitionII
        '
        Me.WizardAcquisitionII.Controls.Add(Me.Panel9)
        Me.WizardAcquisitionII.Controls.Add(Me.Panel10)
        Me.WizardAcquisitionII.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardAcquisitionII.IsFinishPage = False
        Me.WizardAcquisitionII.IsValidating = True
        Me.WizardAcquisitionII.Location = New System.Drawing.Point(0, 0)
        Me.WizardAcquisitionII.Name = "WizardAcquisitionII"
        Me.WizardAcquisitionII.Size = New System.Drawing.Size(980, 428)
        Me.WizardAcquisitionII.TabIndex = 6
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.numAddAvrRate)
        Me.Panel9.Controls.Add(Me.numAddAvrDesc)
        Me.Panel9.Controls.Add(Me.numAddAvrCode)
        Me.Panel9.Controls.Add(Me.Label92)
        Me.Panel9.Controls.Add(Me.Label91)
        Me.Panel9.Controls.Add(Me.numAcqRate)
        Me.Panel9.Controls.Add(Me.numAcqDesc)
        Me.Panel9.Controls.Add(Me.numAcqCode)
        Me.Panel9.Controls.Add(Me.dgAcquisitionII)
        Me.Panel9.Controls.Add(Me.Label32)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(200, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(780, 428)
        Me.Panel9.TabIndex = 11
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = 13
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(401, 58)
        Me.numAddAvrRate.Name = "numAddAvrRate"
        Me.numAddAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numAddAvrRate.TabIndex = 6
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAddAvrDesc
        '
        Me.numAddAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrDesc.Enabled = False
        Me.numAddAvrDesc.Location = New System.Drawing.Point(250, 58)
        Me.numAddAvrDesc.Name = "numAddAvrDesc"
        Me.numAddAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numAddAvrDesc.TabIndex = 5
        Me.numAddAvrDesc.TabStop = False
        '
        'numAddAvrCode
        '
        Me.numAddAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrCode.Enabled = False
        Me.numAddAvrCode.Location = New System.Drawing.Point(183, 58)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numAddAvrCode.TabIndex = 4
        Me.numAddAvrCode.TabStop = False
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(11, 63)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(151, 13)
        Me.Label92.TabIndex = 205
        Me.Label92.Text = "Exchange Rate (Profit && Loss)"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(11, 39)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(80, 13)
        Me.Label91.TabIndex = 201
        Me.Label91.Text = "Exchange Rate"
        '
        'numAcqRate
        '
        Me.numAcqRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAcqRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAcqRate.DecimalPoint = 13
        Me.numAcqRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAcqRate.Location = New System.Drawing.Point(401, 34)
        Me.numAcqRate.Name = "numAcqRate"
        Me.numAcqRate.Size = New System.Drawing.Size(100, 21)
        Me.numAcqRate.TabIndex = 3
        Me.numAcqRate.Text = "0"
        Me.numAcqRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAcqDesc
        '
        Me.numAcqDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqDesc.Enabled = False
        Me.numAcqDesc.Location = New System.Drawing.Point(250, 34)
        Me.numAcqDesc.Name = "numAcqDesc"
        Me.numAcqDesc.Size = New System.Drawing.Size(145, 21)
        Me.numAcqDesc.TabIndex = 2
        Me.numAcqDesc.TabStop = False
        '
        'numAcqCode
        '
        Me.numAcqCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqCode.Enabled = False
        Me.numAcqCode.Location = New System.Drawing.Point(183, 34)
        Me.numAcqCode.Name = "numAcqCode"
        Me.numAcqCode.Size = New System.Drawing.Size(61, 21)
        Me.numAcqCode.TabIndex = 1
        Me.numAcqCode.TabStop = False
        '
        'dgAcquisitionII
        '
        Me.dgAcquisitionII.AllowUserToAddRows = False
        Me.dgAcquisitionII.AllowUserToDeleteRows = False
        Me.dgAcquisitionII.AllowUserToResizeColumns = False
        Me.dgAcquisitionII.AllowUserToResizeRows = False
        Me.dgAcquisitionII.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisitionII.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisitionII.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisitionII.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisitionII.DataGridContextMenu = False
        Me.dgAcquisitionII.Location = New System.Drawing.Point(10, 82)
        Me.dgAcquisitionII.MultiSelect = False
        Me.dgAcquisitionII.Name = "dgAcquisitionII"
        Me.dgAcquisitionII.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisitionII.Size = New System.Drawing.Size(758, 343)
        Me.dgAcquisitionII.TabIndex = 7
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(6, 10)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(271, 20)
        Me.Label32.TabIndex = 182
        Me.Label32.Text = "Detail of acquisition trial balance"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.BlendPanel6)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel10.Size = New System.Drawing.Size(200, 428)
        Me.Panel10.TabIndex = 10
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label52)
        Me.BlendPanel6.Controls.Add(Me.Label53)
        Me.BlendPanel6.Controls.Add(Me.Label54)
        Me.BlendPanel6.Controls.Add(Me.Label55)
        Me.BlendPanel6.Controls.Add(Me.Label56)
        Me.BlendPanel6.Controls.Add(Me.Label57)
        Me.BlendPanel6.Controls.Add(Me.Label58)
        Me.BlendPanel6.Controls.Add(Me.Label59)
        Me.BlendPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel6.TabIndex = 185
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 213)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(46, 13)
        Me.Label52.TabIndex = 27
        Me.Label52.Text = "Finished"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label53.Location = New System.Drawing.Point(14, 186)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(60, 13)
        Me.Label53.TabIndex = 26
        Me.Label53.Text = "Proccesing"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(14, 78)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(100, 13)
        Me.Label54.TabIndex = 25
        Me.Label54.Text = "Cost of Investment"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label55.Location = New System.Drawing.Point(14, 132)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(148, 13)
        Me.Label55.TabIndex = 24
        Me.Label55.Text = "Acquisition Trial Balance"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label56.Location = New System.Drawing.Point(14, 159)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(75, 13)
        Me.Label56.TabIndex = 23
        Me.Label56.Text = "Account Code"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(14, 105)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(102, 13)
        Me.Label57.TabIndex = 22
        Me.Label57.Text = "Total Shares Issued"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(14, 51)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(81, 13)
        Me.Label58.TabIndex = 20
        Me.Label58.Text = "Entity Selection"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(14, 24)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(63, 13)
        Me.Label59.TabIndex = 21
        Me.Label59.Text = "Introduction"
        '
        'WizardAcquisitionI
        '
        Me.WizardAcquisitionI.Controls.Add(Me.Panel7)
        Me.WizardAcquisitionI.Controls.Add(Me.Panel8)
        Me.WizardAcquisitionI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardAcquisitionI.IsFinishPage = False
        Me.WizardAcquisitionI.IsValidating = True
        Me.WizardAcquisitionI.Location = New System.Drawing.Point(0, 0)
        Me.WizardAcquisitionI.Name = "WizardAcquisitionI"
        Me.WizardAcquisitionI.Size = New System.Drawing.Size(980, 428)
        Me.WizardAcquisitionI.TabIndex = 5
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.lblAcq1Text)
        Me.Panel7.Controls.Add(Me.dgAcquisitionI)
        Me.Panel7.Controls.Add(Me.lblAcq1Main)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(780, 428)
        Me.Panel7.TabIndex = 9
        '
        'lblAcq1Text
        '
        Me.lblAcq1Text.AutoSize = True
        Me.lblAcq1Text.Location = New System.Drawing.Point(6, 34)
        Me.lblAcq1Text.Name = "lblAcq1Text"
        Me.lblAcq1Text.Size = New System.Drawing.Size(266, 13)
        Me.lblAcq1Text.TabIndex = 2
        Me.lblAcq1Text.Text = "Select acquisition trial balance from the following table"
        '
        'dgAcquisitionI
        '
        Me.dgAcquisitionI.AllowUserToAddRows = False
        Me.dgAcquisitionI.AllowUserToDeleteRows = False
        Me.dgAcquisitionI.AllowUserToResizeColumns = False
        Me.dgAcquisitionI.AllowUserToResizeRows = False
        Me.dgAcquisitionI.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisitionI.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisitionI.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisitionI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisitionI.DataGridContextMenu = False
        Me.dgAcquisitionI.Location = New System.Drawing.Point(10, 50)
        Me.dgAcquisitionI.MultiSelect = False
        Me.dgAcquisitionI.Name = "dgAcquisitionI"
        Me.dgAcquisitionI.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisitionI.Size = New System.Drawing.Size(758, 368)
        Me.dgAcquisitionI.TabIndex = 1
        '
        'lblAcq1Main
        '
        Me.lblAcq1Main.AutoSize = True
        Me.lblAcq1Main.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAcq1Main.ForeColor = System.Drawing.Color.Black
        Me.lblAcq1Main.Location = New System.Drawing.Point(6, 10)
        Me.lblAcq1Main.Name = "lblAcq1Main"
        Me.lblAcq1Main.Size = New System.Drawing.Size(163, 20)
        Me.lblAcq1Main.TabIndex = 1
        Me.lblAcq1Main.Text = "Select trial balance"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.BlendPanel5)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel8.Size = New System.Drawing.Size(200, 428)
        Me.Panel8.TabIndex = 8
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label44)
        Me.BlendPanel5.Controls.Add(Me.Label45)
        Me.BlendPanel5.Controls.Add(Me.Label46)
        Me.BlendPanel5.Controls.Add(Me.Label47)
        Me.BlendPanel5.Controls.Add(Me.Label48)
        Me.BlendPanel5.Controls.Add(Me.Label49)
        Me.BlendPanel5.Controls.Add(Me.Label50)
        Me.BlendPanel5.Controls.Add(Me.Label51)
        Me.BlendPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel5.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel5.TabIndex = 185
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label44.Location = New System.Drawing.Point(14, 213)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(46, 13)
        Me.Label44.TabIndex = 27
        Me.Label44.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label45.Location = New System.Drawing.Point(14, 186)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(60, 13)
        Me.Label45.TabIndex = 26
        Me.Label45.Text = "Proccesing"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(14, 78)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(100, 13)
        Me.Label46.TabIndex = 25
        Me.Label46.Text = "Cost of Investment"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label47.Location = New System.Drawing.Point(14, 132)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(148, 13)
        Me.Label47.TabIndex = 24
        Me.Label47.Text = "Acquisition Trial Balance"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label48.Location = New System.Drawing.Point(14, 159)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(75, 13)
        Me.Label48.TabIndex = 23
        Me.Label48.Text = "Account Code"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(14, 105)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(102, 13)
        Me.Label49.TabIndex = 22
        Me.Label49.Text = "Total Shares Issued"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(14, 51)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(81, 13)
        Me.Label50.TabIndex = 20
        Me.Label50.Text = "Entity Selection"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(14, 24)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(63, 13)
        Me.Label51.TabIndex = 21
        Me.Label51.Text = "Introduction"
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
        Me.WizardShareIssue.TabIndex = 4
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
        Me.chkShareCheck.Location = New System.Drawing.Point(639, 14)
        Me.chkShareCheck.Name = "chkShareCheck"
        Me.chkShareCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkShareCheck.TabIndex = 1
        Me.chkShareCheck.Text = "Tick all/Clear all check"
        Me.chkShareCheck.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(507, 405)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(155, 13)
        Me.Label20.TabIndex = 199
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
        Me.numShareholding.Location = New System.Drawing.Point(668, 400)
        Me.numShareholding.Name = "numShareholding"
        Me.numShareholding.ReadOnly = True
        Me.numShareholding.Size = New System.Drawing.Size(100, 21)
        Me.numShareholding.TabIndex = 3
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
        Me.dgShareholding.Location = New System.Drawing.Point(10, 37)
        Me.dgShareholding.MultiSelect = False
        Me.dgShareholding.Name = "dgShareholding"
        Me.dgShareholding.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgShareholding.Size = New System.Drawing.Size(758, 357)
        Me.dgShareholding.TabIndex = 2
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(6, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(346, 20)
        Me.Label21.TabIndex = 182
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
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label23)
        Me.BlendPanel4.Controls.Add(Me.Label24)
        Me.BlendPanel4.Controls.Add(Me.Label25)
        Me.BlendPanel4.Controls.Add(Me.Label26)
        Me.BlendPanel4.Controls.Add(Me.Label27)
        Me.BlendPanel4.Controls.Add(Me.Label29)
        Me.BlendPanel4.Controls.Add(Me.Label30)
        Me.BlendPanel4.Controls.Add(Me.Label31)
        Me.BlendPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel4.TabIndex = 185
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.Location = New System.Drawing.Point(14, 213)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(46, 13)
        Me.Label23.TabIndex = 27
        Me.Label23.Text = "Finished"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 186)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(60, 13)
        Me.Label24.TabIndex = 26
        Me.Label24.Text = "Proccesing"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 78)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(100, 13)
        Me.Label25.TabIndex = 25
        Me.Label25.Text = "Cost of Investment"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label26.Location = New System.Drawing.Point(14, 132)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(123, 13)
        Me.Label26.TabIndex = 24
        Me.Label26.Text = "Acquisition Trial Balance"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label27.Location = New System.Drawing.Point(14, 159)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(75, 13)
        Me.Label27.TabIndex = 23
        Me.Label27.Text = "Account Code"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 105)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(119, 13)
        Me.Label29.TabIndex = 22
        Me.Label29.Text = "Total Shares Issued"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(14, 51)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(81, 13)
        Me.Label30.TabIndex = 20
        Me.Label30.Text = "Entity Selection"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(63, 13)
        Me.Label31.TabIndex = 21
        Me.Label31.Text = "Introduction"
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
        Me.WizardInvestment.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblControllingStakePremium)
        Me.Panel3.Controls.Add(Me.lblNetConsideration)
        Me.Panel3.Controls.Add(Me.numNetConsideration)
        Me.Panel3.Controls.Add(Me.numControllingStakePremium)
        Me.Panel3.Controls.Add(Me.lblInvCost)
        Me.Panel3.Controls.Add(Me.numCost)
        Me.Panel3.Controls.Add(Me.chkCostCheck)
        Me.Panel3.Controls.Add(Me.lblSharesPurchased)
        Me.Panel3.Controls.Add(Me.numSharePurchase)
        Me.Panel3.Controls.Add(Me.lblTotalCOI)
        Me.Panel3.Controls.Add(Me.numInvestmentCost)
        Me.Panel3.Controls.Add(Me.dgInvestment)
        Me.Panel3.Controls.Add(Me.lblCOISelectionMain)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(780, 428)
        Me.Panel3.TabIndex = 5
        '
        'lblControllingStakePremium
        '
        Me.lblControllingStakePremium.AutoSize = True
        Me.lblControllingStakePremium.Location = New System.Drawing.Point(7, 383)
        Me.lblControllingStakePremium.Name = "lblControllingStakePremium"
        Me.lblControllingStakePremium.Size = New System.Drawing.Size(159, 13)
        Me.lblControllingStakePremium.TabIndex = 10
        Me.lblControllingStakePremium.Text = "Less: Controlling Stake Premium"
        '
        'lblNetConsideration
        '
        Me.lblNetConsideration.AutoSize = True
        Me.lblNetConsideration.Location = New System.Drawing.Point(7, 406)
        Me.lblNetConsideration.Name = "lblNetConsideration"
        Me.lblNetConsideration.Size = New System.Drawing.Size(93, 13)
        Me.lblNetConsideration.TabIndex = 12
        Me.lblNetConsideration.Text = "Net Consideration"
        '
        'numNetConsideration
        '
        Me.numNetConsideration.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numNetConsideration.BackColor = System.Drawing.Color.White
        Me.numNetConsideration.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numNetConsideration.DecimalPoint = 7
        Me.numNetConsideration.Enabled = False
        Me.numNetConsideration.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numNetConsideration.Location = New System.Drawing.Point(177, 402)
        Me.numNetConsideration.Name = "numNetConsideration"
        Me.numNetConsideration.ReadOnly = True
        Me.numNetConsideration.Size = New System.Drawing.Size(120, 21)
        Me.numNetConsideration.TabIndex = 13
        Me.numNetConsideration.Text = "0"
        Me.numNetConsideration.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numControllingStakePremium
        '
        Me.numControllingStakePremium.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numControllingStakePremium.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numControllingStakePremium.DecimalPoint = 7
        Me.numControllingStakePremium.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numControllingStakePremium.Location = New System.Drawing.Point(177, 379)
        Me.numControllingStakePremium.Name = "numControllingStakePremium"
        Me.numControllingStakePremium.Size = New System.Drawing.Size(120, 21)
        Me.numControllingStakePremium.TabIndex = 11
        Me.numControllingStakePremium.Text = "0"
        Me.numControllingStakePremium.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblInvCost
        '
        Me.lblInvCost.AutoSize = True
        Me.lblInvCost.Location = New System.Drawing.Point(7, 338)
        Me.lblInvCost.Name = "lblInvCost"
        Me.lblInvCost.Size = New System.Drawing.Size(87, 13)
        Me.lblInvCost.TabIndex = 6
        Me.lblInvCost.Text = "Investment Cost"
        '
        'numCost
        '
        Me.numCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numCost.BackColor = System.Drawing.Color.White
        Me.numCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCost.DecimalPoint = 13
        Me.numCost.Enabled = False
        Me.numCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCost.Location = New System.Drawing.Point(177, 333)
        Me.numCost.Name = "numCost"
        Me.numCost.ReadOnly = True
        Me.numCost.Size = New System.Drawing.Size(120, 21)
        Me.numCost.TabIndex = 7
        Me.numCost.Text = "0"
        Me.numCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkCostCheck
        '
        Me.chkCostCheck.AutoSize = True
        Me.chkCostCheck.Location = New System.Drawing.Point(639, 13)
        Me.chkCostCheck.Name = "chkCostCheck"
        Me.chkCostCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkCostCheck.TabIndex = 2
        Me.chkCostCheck.Text = "Tick all/Clear all check"
        Me.chkCostCheck.UseVisualStyleBackColor = True
        '
        'lblSharesPurchased
        '
        Me.lblSharesPurchased.AutoSize = True
        Me.lblSharesPurchased.Location = New System.Drawing.Point(7, 315)
        Me.lblSharesPurchased.Name = "lblSharesPurchased"
        Me.lblSharesPurchased.Size = New System.Drawing.Size(149, 13)
        Me.lblSharesPurchased.TabIndex = 4
        Me.lblSharesPurchased.Text = "Total No of Shares Purchased"
        '
        'numSharePurchase
        '
        Me.numSharePurchase.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numSharePurchase.BackColor = System.Drawing.Color.White
        Me.numSharePurchase.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numSharePurchase.DecimalPoint = 7
        Me.numSharePurchase.Enabled = False
        Me.numSharePurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSharePurchase.Location = New System.Drawing.Point(177, 310)
        Me.numSharePurchase.Name = "numSharePurchase"
        Me.numSharePurchase.ReadOnly = True
        Me.numSharePurchase.Size = New System.Drawing.Size(120, 21)
        Me.numSharePurchase.TabIndex = 5
        Me.numSharePurchase.Text = "0"
        Me.numSharePurchase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalCOI
        '
        Me.lblTotalCOI.AutoSize = True
        Me.lblTotalCOI.Location = New System.Drawing.Point(7, 361)
        Me.lblTotalCOI.Name = "lblTotalCOI"
        Me.lblTotalCOI.Size = New System.Drawing.Size(135, 13)
        Me.lblTotalCOI.TabIndex = 8
        Me.lblTotalCOI.Text = "Total COI (Local Currency)"
        '
        'numInvestmentCost
        '
        Me.numInvestmentCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numInvestmentCost.BackColor = System.Drawing.Color.White
        Me.numInvestmentCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numInvestmentCost.DecimalPoint = 7
        Me.numInvestmentCost.Enabled = False
        Me.numInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numInvestmentCost.Location = New System.Drawing.Point(177, 356)
        Me.numInvestmentCost.Name = "numInvestmentCost"
        Me.numInvestmentCost.ReadOnly = True
        Me.numInvestmentCost.Size = New System.Drawing.Size(120, 21)
        Me.numInvestmentCost.TabIndex = 9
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
        Me.dgInvestment.Size = New System.Drawing.Size(758, 271)
        Me.dgInvestment.TabIndex = 3
        '
        'lblCOISelectionMain
        '
        Me.lblCOISelectionMain.AutoSize = True
        Me.lblCOISelectionMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCOISelectionMain.ForeColor = System.Drawing.Color.Black
        Me.lblCOISelectionMain.Location = New System.Drawing.Point(6, 10)
        Me.lblCOISelectionMain.Name = "lblCOISelectionMain"
        Me.lblCOISelectionMain.Size = New System.Drawing.Size(373, 20)
        Me.lblCOISelectionMain.TabIndex = 1
        Me.lblCOISelectionMain.Text = "Select investment for computation of goodwill"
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
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label34)
        Me.BlendPanel3.Controls.Add(Me.Label35)
        Me.BlendPanel3.Controls.Add(Me.Label36)
        Me.BlendPanel3.Controls.Add(Me.Label37)
        Me.BlendPanel3.Controls.Add(Me.Label39)
        Me.BlendPanel3.Controls.Add(Me.Label40)
        Me.BlendPanel3.Controls.Add(Me.Label41)
        Me.BlendPanel3.Controls.Add(Me.Label42)
        Me.BlendPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel3.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel3.TabIndex = 185
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label34.Location = New System.Drawing.Point(14, 213)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(46, 13)
        Me.Label34.TabIndex = 27
        Me.Label34.Text = "Finished"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 186)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(60, 13)
        Me.Label35.TabIndex = 26
        Me.Label35.Text = "Proccesing"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 78)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(116, 13)
        Me.Label36.TabIndex = 25
        Me.Label36.Text = "Cost of Investment"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label37.Location = New System.Drawing.Point(14, 132)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(123, 13)
        Me.Label37.TabIndex = 24
        Me.Label37.Text = "Acquisition Trial Balance"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label39.Location = New System.Drawing.Point(14, 159)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(75, 13)
        Me.Label39.TabIndex = 23
        Me.Label39.Text = "Account Code"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Location = New System.Drawing.Point(14, 105)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(102, 13)
        Me.Label40.TabIndex = 22
        Me.Label40.Text = "Total Shares Issued"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(14, 51)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(81, 13)
        Me.Label41.TabIndex = 20
        Me.Label41.Text = "Entity Selection"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(14, 24)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(63, 13)
        Me.Label42.TabIndex = 21
        Me.Label42.Text = "Introduction"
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
        Me.Panel1.Controls.Add(Me.lblAggregateCode2)
        Me.Panel1.Controls.Add(Me.txtAggregateCode2)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.cboEntity)
        Me.Panel1.Controls.Add(Me.lblGroupEntity)
        Me.Panel1.Controls.Add(Me.lblPeriod)
        Me.Panel1.Controls.Add(Me.lblEntity)
        Me.Panel1.Controls.Add(Me.dtpDate)
        Me.Panel1.Controls.Add(Me.lblGroupEntityLine)
        Me.Panel1.Controls.Add(Me.lbldate)
        Me.Panel1.Controls.Add(Me.cboGroup)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.cboPeriod)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 428)
        Me.Panel1.TabIndex = 3
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Location = New System.Drawing.Point(45, 197)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(95, 13)
        Me.lblAggregateCode2.TabIndex = 15
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'txtAggregateCode2
        '
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode2.Location = New System.Drawing.Point(196, 194)
        Me.txtAggregateCode2.MaxLength = 100
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(222, 21)
        Me.txtAggregateCode2.TabIndex = 16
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
        Me.cboEntity.Location = New System.Drawing.Point(196, 86)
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
        Me.cboEntity.TabIndex = 6
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(45, 142)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 9
        Me.lblPeriod.Text = "Period"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(196, 167)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 12
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(45, 171)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 11
        Me.lbldate.Text = "Transaction Date"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(45, 117)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 13)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Investing Company"
        Me.Label22.UseWaitCursor = True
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
        Me.cboPeriod.Location = New System.Drawing.Point(196, 140)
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
        Me.cboPeriod.TabIndex = 10
        Me.cboPeriod.WhereClause = Nothing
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
        Me.cboGroup.Location = New System.Drawing.Point(196, 113)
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
        Me.cboGroup.TabIndex = 8
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(7, 61)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 3
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(150, 60)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(333, 14)
        Me.lblGroupEntityLine.TabIndex = 4
        Me.lblGroupEntityLine.Text = "______________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(45, 90)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(6, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(333, 20)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Please select or fill in the following fields"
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
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label11)
        Me.BlendPanel2.Controls.Add(Me.Label12)
        Me.BlendPanel2.Controls.Add(Me.Label13)
        Me.BlendPanel2.Controls.Add(Me.Label14)
        Me.BlendPanel2.Controls.Add(Me.Label15)
        Me.BlendPanel2.Controls.Add(Me.Label16)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label18)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel2.TabIndex = 185
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 213)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Finished"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 186)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Proccesing"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Cost of Investment"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.Location = New System.Drawing.Point(14, 132)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(123, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Acquisition Trial Balance"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(14, 159)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(75, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Account Code"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(14, 105)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(102, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Total Shares Issued"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(14, 51)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(95, 13)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Entity Selection"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(63, 13)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "Introduction"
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
        Me.pnlMain.Controls.Add(Me.lblIntroMain)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(780, 428)
        Me.pnlMain.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(7, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 33)
        Me.Label6.TabIndex = 183
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the process,please click the Can" & _
            "cel button."
        '
        'lblIntroMain
        '
        Me.lblIntroMain.AutoSize = True
        Me.lblIntroMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroMain.ForeColor = System.Drawing.Color.Black
        Me.lblIntroMain.Location = New System.Drawing.Point(6, 10)
        Me.lblIntroMain.Name = "lblIntroMain"
        Me.lblIntroMain.Size = New System.Drawing.Size(490, 20)
        Me.lblIntroMain.TabIndex = 1
        Me.lblIntroMain.Text = "Process Computation of Goodwill for Newly Acquired Shares"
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
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label3)
        Me.BlendPanel1.Controls.Add(Me.Label2)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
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
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 213)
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
        Me.Label2.Location = New System.Drawing.Point(14, 186)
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
        Me.Label4.Location = New System.Drawing.Point(14, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Cost of Investment"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Acquisition Trial Balance"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 159)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Account Code"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 105)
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
        Me.Label28.Location = New System.Drawing.Point(14, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(81, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Entity Selection"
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
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Goodwill Wizard for Newly Acquired Shares"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        '
        'W_AcquisitionGoodwill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_AcquisitionGoodwill"
        Me.Text = "Acquisition of New Subsidiary - Goodwill Wizard"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardProgress.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        CType(Me.dgCalculation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel16.ResumeLayout(False)
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.WizardCOA.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardAcquisitionII.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.dgAcquisitionII, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardAcquisitionI.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.dgAcquisitionI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardShareIssue.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardInvestment.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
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
        Me.ResumeLayout(False)

    End Sub
End Class
