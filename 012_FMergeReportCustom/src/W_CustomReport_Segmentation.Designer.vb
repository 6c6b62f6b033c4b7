Partial Class W_CustomReport_Segmentation
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CustomReport_Segmentation))
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardFinish = New DrateTix.UI.Wizard.WizardPage
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.WizardPreview = New DrateTix.UI.Wizard.WizardPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.GrpType = New System.Windows.Forms.GroupBox
        Me.rdAssets = New System.Windows.Forms.RadioButton
        Me.rdLocation = New System.Windows.Forms.RadioButton
        Me.rdIndustries = New System.Windows.Forms.RadioButton
        Me.lblFilterType = New System.Windows.Forms.Label
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox
        Me.rptPreview = New Microsoft.Reporting.WinForms.ReportViewer
        Me.lblReportPreviewMain = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.WizardCapitalExpenditure = New DrateTix.UI.Wizard.WizardPage
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.chkCapitalExpenditure = New System.Windows.Forms.CheckBox
        Me.dgCapitalExpenditure = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCapitalExpenditureText = New System.Windows.Forms.Label
        Me.lblCapitalExpenditureMain = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.WizardCriteria = New DrateTix.UI.Wizard.WizardPage
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.ImgBtnImport = New VbPowerPack.ImageButton
        Me.ImgBtnExport = New VbPowerPack.ImageButton
        Me.dgFormula = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCriteriaText = New System.Windows.Forms.Label
        Me.lblCriteriaMain = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.WizardInformation = New DrateTix.UI.Wizard.WizardPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.pnlInformation = New System.Windows.Forms.Panel
        Me.lblSelectReportGrpLine = New System.Windows.Forms.Label
        Me.lblReportCode = New System.Windows.Forms.Label
        Me.txtReportCode = New DrateTix.FMerge_TextBox
        Me.lblReportName = New System.Windows.Forms.Label
        Me.txtReportName = New DrateTix.FMerge_TextBox
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblInformationText = New System.Windows.Forms.Label
        Me.lblInformationMain = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.WizardSelection = New DrateTix.UI.Wizard.WizardPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlSelection = New System.Windows.Forms.Panel
        Me.lblSelectProcessOptionLine = New System.Windows.Forms.Label
        Me.dgListReport = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.rbtnDelete = New System.Windows.Forms.RadioButton
        Me.rbtnProcess = New System.Windows.Forms.RadioButton
        Me.lblSelectProcessOption = New System.Windows.Forms.Label
        Me.lblSelectionText = New System.Windows.Forms.Label
        Me.lblSelectionMain = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.lblMainText = New System.Windows.Forms.Label
        Me.lblMainHeader = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardFinish.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.WizardPreview.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.GrpType.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.WizardCapitalExpenditure.SuspendLayout()
        Me.Panel13.SuspendLayout()
        CType(Me.dgCapitalExpenditure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardCriteria.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.dgFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardInformation.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlInformation.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardSelection.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlSelection.SuspendLayout()
        CType(Me.dgListReport, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardInformation)
        Me.WizardStep0.Controls.Add(Me.WizardSelection)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardFinish)
        Me.WizardStep0.Controls.Add(Me.WizardPreview)
        Me.WizardStep0.Controls.Add(Me.WizardCapitalExpenditure)
        Me.WizardStep0.Controls.Add(Me.WizardCriteria)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSelection, Me.WizardInformation, Me.WizardCriteria, Me.WizardCapitalExpenditure, Me.WizardPreview, Me.WizardFinish})
        Me.WizardStep0.Size = New System.Drawing.Size(978, 458)
        Me.WizardStep0.TabIndex = 193
        '
        'WizardFinish
        '
        Me.WizardFinish.Controls.Add(Me.Panel10)
        Me.WizardFinish.Controls.Add(Me.Panel11)
        Me.WizardFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardFinish.IsFinishPage = True
        Me.WizardFinish.IsValidating = True
        Me.WizardFinish.Location = New System.Drawing.Point(0, 0)
        Me.WizardFinish.Name = "WizardFinish"
        Me.WizardFinish.Size = New System.Drawing.Size(978, 391)
        Me.WizardFinish.TabIndex = 7
        '
        'Panel10
        '
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(200, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(778, 391)
        Me.Panel10.TabIndex = 11
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.BlendPanel6)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel11.Location = New System.Drawing.Point(0, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel11.Size = New System.Drawing.Size(200, 391)
        Me.Panel11.TabIndex = 10
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label67)
        Me.BlendPanel6.Controls.Add(Me.Label52)
        Me.BlendPanel6.Controls.Add(Me.Label54)
        Me.BlendPanel6.Controls.Add(Me.Label55)
        Me.BlendPanel6.Controls.Add(Me.Label57)
        Me.BlendPanel6.Controls.Add(Me.Label58)
        Me.BlendPanel6.Controls.Add(Me.Label59)
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel6.TabIndex = 185
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Location = New System.Drawing.Point(14, 128)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(90, 13)
        Me.Label67.TabIndex = 29
        Me.Label67.Text = "Report Additional"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 180)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(54, 13)
        Me.Label52.TabIndex = 27
        Me.Label52.Text = "Finished"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(14, 76)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(99, 13)
        Me.Label54.TabIndex = 25
        Me.Label54.Text = "Report Information"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label55.Location = New System.Drawing.Point(14, 154)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(116, 13)
        Me.Label55.TabIndex = 24
        Me.Label55.Text = "Preview Report Setting"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(14, 102)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(81, 13)
        Me.Label57.TabIndex = 22
        Me.Label57.Text = "Report Criteria "
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(14, 50)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(86, 13)
        Me.Label58.TabIndex = 20
        Me.Label58.Text = "Report Selection"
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
        'WizardPreview
        '
        Me.WizardPreview.Controls.Add(Me.Panel7)
        Me.WizardPreview.Controls.Add(Me.Panel9)
        Me.WizardPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardPreview.IsFinishPage = False
        Me.WizardPreview.IsValidating = True
        Me.WizardPreview.Location = New System.Drawing.Point(0, 0)
        Me.WizardPreview.Name = "WizardPreview"
        Me.WizardPreview.Size = New System.Drawing.Size(978, 391)
        Me.WizardPreview.TabIndex = 6
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.GrpType)
        Me.Panel7.Controls.Add(Me.lblFilterType)
        Me.Panel7.Controls.Add(Me.chkRemoveZero)
        Me.Panel7.Controls.Add(Me.rptPreview)
        Me.Panel7.Controls.Add(Me.lblReportPreviewMain)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(778, 391)
        Me.Panel7.TabIndex = 9
        '
        'GrpType
        '
        Me.GrpType.BackColor = System.Drawing.Color.Transparent
        Me.GrpType.Controls.Add(Me.rdAssets)
        Me.GrpType.Controls.Add(Me.rdLocation)
        Me.GrpType.Controls.Add(Me.rdIndustries)
        Me.GrpType.ForeColor = System.Drawing.Color.Black
        Me.GrpType.Location = New System.Drawing.Point(134, 33)
        Me.GrpType.Name = "GrpType"
        Me.GrpType.Size = New System.Drawing.Size(406, 36)
        Me.GrpType.TabIndex = 4
        Me.GrpType.TabStop = False
        '
        'rdAssets
        '
        Me.rdAssets.AutoSize = True
        Me.rdAssets.BackColor = System.Drawing.Color.Transparent
        Me.rdAssets.Location = New System.Drawing.Point(285, 10)
        Me.rdAssets.Name = "rdAssets"
        Me.rdAssets.Size = New System.Drawing.Size(115, 17)
        Me.rdAssets.TabIndex = 3
        Me.rdAssets.Text = "By Assets Location"
        Me.rdAssets.UseVisualStyleBackColor = False
        '
        'rdLocation
        '
        Me.rdLocation.AutoSize = True
        Me.rdLocation.BackColor = System.Drawing.Color.Transparent
        Me.rdLocation.Location = New System.Drawing.Point(151, 10)
        Me.rdLocation.Name = "rdLocation"
        Me.rdLocation.Size = New System.Drawing.Size(129, 17)
        Me.rdLocation.TabIndex = 2
        Me.rdLocation.Text = "By Customer Location"
        Me.rdLocation.UseVisualStyleBackColor = False
        '
        'rdIndustries
        '
        Me.rdIndustries.AutoSize = True
        Me.rdIndustries.BackColor = System.Drawing.Color.Transparent
        Me.rdIndustries.Checked = True
        Me.rdIndustries.Location = New System.Drawing.Point(6, 10)
        Me.rdIndustries.Name = "rdIndustries"
        Me.rdIndustries.Size = New System.Drawing.Size(131, 17)
        Me.rdIndustries.TabIndex = 1
        Me.rdIndustries.TabStop = True
        Me.rdIndustries.Text = "By Business Segments"
        Me.rdIndustries.UseVisualStyleBackColor = False
        '
        'lblFilterType
        '
        Me.lblFilterType.AutoSize = True
        Me.lblFilterType.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterType.ForeColor = System.Drawing.Color.Black
        Me.lblFilterType.Location = New System.Drawing.Point(10, 43)
        Me.lblFilterType.Name = "lblFilterType"
        Me.lblFilterType.Size = New System.Drawing.Size(94, 15)
        Me.lblFilterType.TabIndex = 3
        Me.lblFilterType.Text = "Filtering Type"
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Location = New System.Drawing.Point(637, 12)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(128, 17)
        Me.chkRemoveZero.TabIndex = 2
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = True
        '
        'rptPreview
        '
        Me.rptPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.rptPreview.Location = New System.Drawing.Point(13, 75)
        Me.rptPreview.Name = "rptPreview"
        Me.rptPreview.ShowBackButton = False
        Me.rptPreview.ShowContextMenu = False
        Me.rptPreview.ShowCredentialPrompts = False
        Me.rptPreview.ShowDocumentMapButton = False
        Me.rptPreview.ShowExportButton = False
        Me.rptPreview.ShowFindControls = False
        Me.rptPreview.ShowParameterPrompts = False
        Me.rptPreview.ShowPromptAreaButton = False
        Me.rptPreview.ShowRefreshButton = False
        Me.rptPreview.ShowStopButton = False
        Me.rptPreview.Size = New System.Drawing.Size(752, 310)
        Me.rptPreview.TabIndex = 5
        Me.rptPreview.ZoomPercent = 80
        '
        'lblReportPreviewMain
        '
        Me.lblReportPreviewMain.AutoSize = True
        Me.lblReportPreviewMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportPreviewMain.ForeColor = System.Drawing.Color.Black
        Me.lblReportPreviewMain.Location = New System.Drawing.Point(6, 10)
        Me.lblReportPreviewMain.Name = "lblReportPreviewMain"
        Me.lblReportPreviewMain.Size = New System.Drawing.Size(192, 20)
        Me.lblReportPreviewMain.TabIndex = 1
        Me.lblReportPreviewMain.Text = "Report Setting preview"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.BlendPanel5)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel9.Size = New System.Drawing.Size(200, 391)
        Me.Panel9.TabIndex = 8
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label65)
        Me.BlendPanel5.Controls.Add(Me.Label33)
        Me.BlendPanel5.Controls.Add(Me.Label45)
        Me.BlendPanel5.Controls.Add(Me.Label46)
        Me.BlendPanel5.Controls.Add(Me.Label48)
        Me.BlendPanel5.Controls.Add(Me.Label49)
        Me.BlendPanel5.Controls.Add(Me.Label50)
        Me.BlendPanel5.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel5.TabIndex = 185
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Location = New System.Drawing.Point(14, 128)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(90, 13)
        Me.Label65.TabIndex = 29
        Me.Label65.Text = "Report Additional"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.Location = New System.Drawing.Point(14, 180)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(46, 13)
        Me.Label33.TabIndex = 27
        Me.Label33.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(14, 76)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(99, 13)
        Me.Label45.TabIndex = 25
        Me.Label45.Text = "Report Information"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label46.Location = New System.Drawing.Point(14, 154)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(138, 13)
        Me.Label46.TabIndex = 24
        Me.Label46.Text = "Preview Report Setting"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(14, 102)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(81, 13)
        Me.Label48.TabIndex = 22
        Me.Label48.Text = "Report Criteria "
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(14, 50)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(86, 13)
        Me.Label49.TabIndex = 20
        Me.Label49.Text = "Report Selection"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(14, 24)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(63, 13)
        Me.Label50.TabIndex = 21
        Me.Label50.Text = "Introduction"
        '
        'WizardCapitalExpenditure
        '
        Me.WizardCapitalExpenditure.Controls.Add(Me.Panel13)
        Me.WizardCapitalExpenditure.Controls.Add(Me.Panel4)
        Me.WizardCapitalExpenditure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCapitalExpenditure.IsFinishPage = False
        Me.WizardCapitalExpenditure.IsValidating = True
        Me.WizardCapitalExpenditure.Location = New System.Drawing.Point(0, 0)
        Me.WizardCapitalExpenditure.Name = "WizardCapitalExpenditure"
        Me.WizardCapitalExpenditure.Size = New System.Drawing.Size(978, 391)
        Me.WizardCapitalExpenditure.TabIndex = 5
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.chkCapitalExpenditure)
        Me.Panel13.Controls.Add(Me.dgCapitalExpenditure)
        Me.Panel13.Controls.Add(Me.lblCapitalExpenditureText)
        Me.Panel13.Controls.Add(Me.lblCapitalExpenditureMain)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel13.Location = New System.Drawing.Point(200, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(778, 391)
        Me.Panel13.TabIndex = 10
        '
        'chkCapitalExpenditure
        '
        Me.chkCapitalExpenditure.AutoSize = True
        Me.chkCapitalExpenditure.Location = New System.Drawing.Point(665, 46)
        Me.chkCapitalExpenditure.Name = "chkCapitalExpenditure"
        Me.chkCapitalExpenditure.Size = New System.Drawing.Size(101, 17)
        Me.chkCapitalExpenditure.TabIndex = 3
        Me.chkCapitalExpenditure.Text = "Tick to select all"
        Me.chkCapitalExpenditure.UseVisualStyleBackColor = True
        '
        'dgCapitalExpenditure
        '
        Me.dgCapitalExpenditure.AllowUserToDeleteRows = False
        Me.dgCapitalExpenditure.BackgroundColor = System.Drawing.Color.White
        Me.dgCapitalExpenditure.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgCapitalExpenditure.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCapitalExpenditure.DataGridContextMenu = False
        Me.dgCapitalExpenditure.Location = New System.Drawing.Point(10, 69)
        Me.dgCapitalExpenditure.Name = "dgCapitalExpenditure"
        Me.dgCapitalExpenditure.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCapitalExpenditure.Size = New System.Drawing.Size(756, 315)
        Me.dgCapitalExpenditure.TabIndex = 4
        '
        'lblCapitalExpenditureText
        '
        Me.lblCapitalExpenditureText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCapitalExpenditureText.ForeColor = System.Drawing.Color.Black
        Me.lblCapitalExpenditureText.Location = New System.Drawing.Point(7, 33)
        Me.lblCapitalExpenditureText.Name = "lblCapitalExpenditureText"
        Me.lblCapitalExpenditureText.Size = New System.Drawing.Size(572, 33)
        Me.lblCapitalExpenditureText.TabIndex = 2
        Me.lblCapitalExpenditureText.Text = "You may or may not select any capital expenditure item that need to include on c" & _
            "ustom financial segmentation report."
        '
        'lblCapitalExpenditureMain
        '
        Me.lblCapitalExpenditureMain.AutoSize = True
        Me.lblCapitalExpenditureMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCapitalExpenditureMain.ForeColor = System.Drawing.Color.Black
        Me.lblCapitalExpenditureMain.Location = New System.Drawing.Point(6, 10)
        Me.lblCapitalExpenditureMain.Name = "lblCapitalExpenditureMain"
        Me.lblCapitalExpenditureMain.Size = New System.Drawing.Size(393, 20)
        Me.lblCapitalExpenditureMain.TabIndex = 1
        Me.lblCapitalExpenditureMain.Text = "Please choose your option and click Next button"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BlendPanel7)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel4.Size = New System.Drawing.Size(200, 391)
        Me.Panel4.TabIndex = 7
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label61)
        Me.BlendPanel7.Controls.Add(Me.Label1)
        Me.BlendPanel7.Controls.Add(Me.Label2)
        Me.BlendPanel7.Controls.Add(Me.Label6)
        Me.BlendPanel7.Controls.Add(Me.Label7)
        Me.BlendPanel7.Controls.Add(Me.Label9)
        Me.BlendPanel7.Controls.Add(Me.Label10)
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel7.TabIndex = 185
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(14, 128)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(106, 13)
        Me.Label61.TabIndex = 29
        Me.Label61.Text = "Report Additional"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 180)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Finished"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Report Information"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.Location = New System.Drawing.Point(14, 154)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Preview Report Setting"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 102)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Report Criteria "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(14, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(86, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Report Selection"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(14, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Introduction"
        '
        'WizardCriteria
        '
        Me.WizardCriteria.Controls.Add(Me.Panel6)
        Me.WizardCriteria.Controls.Add(Me.Panel8)
        Me.WizardCriteria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCriteria.IsFinishPage = False
        Me.WizardCriteria.IsValidating = True
        Me.WizardCriteria.Location = New System.Drawing.Point(0, 0)
        Me.WizardCriteria.Name = "WizardCriteria"
        Me.WizardCriteria.Size = New System.Drawing.Size(978, 391)
        Me.WizardCriteria.TabIndex = 4
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.ImgBtnImport)
        Me.Panel6.Controls.Add(Me.ImgBtnExport)
        Me.Panel6.Controls.Add(Me.dgFormula)
        Me.Panel6.Controls.Add(Me.lblCriteriaText)
        Me.Panel6.Controls.Add(Me.lblCriteriaMain)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(200, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(778, 391)
        Me.Panel6.TabIndex = 7
        '
        'ImgBtnImport
        '
        Me.ImgBtnImport.BackColor = System.Drawing.Color.Transparent
        Me.ImgBtnImport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ImgBtnImport.Location = New System.Drawing.Point(718, 3)
        Me.ImgBtnImport.Name = "ImgBtnImport"
        Me.ImgBtnImport.NormalImage = CType(resources.GetObject("ImgBtnImport.NormalImage"), System.Drawing.Image)
        Me.ImgBtnImport.Size = New System.Drawing.Size(48, 63)
        Me.ImgBtnImport.SizeMode = VbPowerPack.ImageButtonSizeMode.Zoom
        Me.ImgBtnImport.TabIndex = 4
        Me.ImgBtnImport.Text = "Import"
        Me.ImgBtnImport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'ImgBtnExport
        '
        Me.ImgBtnExport.BackColor = System.Drawing.Color.Transparent
        Me.ImgBtnExport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ImgBtnExport.Location = New System.Drawing.Point(664, 3)
        Me.ImgBtnExport.Name = "ImgBtnExport"
        Me.ImgBtnExport.NormalImage = CType(resources.GetObject("ImgBtnExport.NormalImage"), System.Drawing.Image)
        Me.ImgBtnExport.Size = New System.Drawing.Size(48, 63)
        Me.ImgBtnExport.SizeMode = VbPowerPack.ImageButtonSizeMode.Zoom
        Me.ImgBtnExport.TabIndex = 3
        Me.ImgBtnExport.Text = "Export"
        Me.ImgBtnExport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'dgFormula
        '
        Me.dgFormula.AllowUserToDeleteRows = False
        Me.dgFormula.BackgroundColor = System.Drawing.Color.White
        Me.dgFormula.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgFormula.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFormula.DataGridContextMenu = False
        Me.dgFormula.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgFormula.Location = New System.Drawing.Point(19, 66)
        Me.dgFormula.Name = "dgFormula"
        Me.dgFormula.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgFormula.Size = New System.Drawing.Size(747, 320)
        Me.dgFormula.TabIndex = 5
        '
        'lblCriteriaText
        '
        Me.lblCriteriaText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCriteriaText.ForeColor = System.Drawing.Color.Black
        Me.lblCriteriaText.Location = New System.Drawing.Point(7, 30)
        Me.lblCriteriaText.Name = "lblCriteriaText"
        Me.lblCriteriaText.Size = New System.Drawing.Size(572, 33)
        Me.lblCriteriaText.TabIndex = 2
        Me.lblCriteriaText.Text = "Fill in the mandatory field and then click Next button"
        '
        'lblCriteriaMain
        '
        Me.lblCriteriaMain.AutoSize = True
        Me.lblCriteriaMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCriteriaMain.ForeColor = System.Drawing.Color.Black
        Me.lblCriteriaMain.Location = New System.Drawing.Point(6, 10)
        Me.lblCriteriaMain.Name = "lblCriteriaMain"
        Me.lblCriteriaMain.Size = New System.Drawing.Size(294, 20)
        Me.lblCriteriaMain.TabIndex = 1
        Me.lblCriteriaMain.Text = "Please define your selection criteria"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.BlendPanel4)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel8.Size = New System.Drawing.Size(200, 391)
        Me.Panel8.TabIndex = 6
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label56)
        Me.BlendPanel4.Controls.Add(Me.Label36)
        Me.BlendPanel4.Controls.Add(Me.Label39)
        Me.BlendPanel4.Controls.Add(Me.Label40)
        Me.BlendPanel4.Controls.Add(Me.Label42)
        Me.BlendPanel4.Controls.Add(Me.Label43)
        Me.BlendPanel4.Controls.Add(Me.Label44)
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel4.TabIndex = 185
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Location = New System.Drawing.Point(14, 128)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(90, 13)
        Me.Label56.TabIndex = 29
        Me.Label56.Text = "Report Additional"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 180)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(46, 13)
        Me.Label36.TabIndex = 27
        Me.Label36.Text = "Finished"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(14, 76)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(99, 13)
        Me.Label39.TabIndex = 25
        Me.Label39.Text = "Report Information"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.Location = New System.Drawing.Point(14, 154)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(116, 13)
        Me.Label40.TabIndex = 24
        Me.Label40.Text = "Preview Report Setting"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(14, 102)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(94, 13)
        Me.Label42.TabIndex = 22
        Me.Label42.Text = "Report Criteria "
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(14, 50)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(86, 13)
        Me.Label43.TabIndex = 20
        Me.Label43.Text = "Report Selection"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(14, 24)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(63, 13)
        Me.Label44.TabIndex = 21
        Me.Label44.Text = "Introduction"
        '
        'WizardInformation
        '
        Me.WizardInformation.Controls.Add(Me.Panel3)
        Me.WizardInformation.Controls.Add(Me.Panel5)
        Me.WizardInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardInformation.IsFinishPage = False
        Me.WizardInformation.IsValidating = True
        Me.WizardInformation.Location = New System.Drawing.Point(0, 0)
        Me.WizardInformation.Name = "WizardInformation"
        Me.WizardInformation.Size = New System.Drawing.Size(978, 391)
        Me.WizardInformation.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.pnlInformation)
        Me.Panel3.Controls.Add(Me.lblInformationText)
        Me.Panel3.Controls.Add(Me.lblInformationMain)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(778, 391)
        Me.Panel3.TabIndex = 5
        '
        'pnlInformation
        '
        Me.pnlInformation.Controls.Add(Me.lblSelectReportGrpLine)
        Me.pnlInformation.Controls.Add(Me.lblReportCode)
        Me.pnlInformation.Controls.Add(Me.txtReportCode)
        Me.pnlInformation.Controls.Add(Me.lblReportName)
        Me.pnlInformation.Controls.Add(Me.txtReportName)
        Me.pnlInformation.Controls.Add(Me.lblGroupEntity)
        Me.pnlInformation.Location = New System.Drawing.Point(10, 52)
        Me.pnlInformation.Name = "pnlInformation"
        Me.pnlInformation.Size = New System.Drawing.Size(569, 330)
        Me.pnlInformation.TabIndex = 3
        '
        'lblSelectReportGrpLine
        '
        Me.lblSelectReportGrpLine.AutoSize = True
        Me.lblSelectReportGrpLine.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectReportGrpLine.ForeColor = System.Drawing.Color.Silver
        Me.lblSelectReportGrpLine.Location = New System.Drawing.Point(148, 8)
        Me.lblSelectReportGrpLine.Name = "lblSelectReportGrpLine"
        Me.lblSelectReportGrpLine.Size = New System.Drawing.Size(409, 13)
        Me.lblSelectReportGrpLine.TabIndex = 2
        Me.lblSelectReportGrpLine.Text = "___________________________________________________________________"
        '
        'lblReportCode
        '
        Me.lblReportCode.AutoSize = True
        Me.lblReportCode.Location = New System.Drawing.Point(46, 37)
        Me.lblReportCode.Name = "lblReportCode"
        Me.lblReportCode.Size = New System.Drawing.Size(68, 13)
        Me.lblReportCode.TabIndex = 3
        Me.lblReportCode.Text = "Report Code"
        '
        'txtReportCode
        '
        Me.txtReportCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtReportCode.Location = New System.Drawing.Point(158, 37)
        Me.txtReportCode.MaxLength = 8
        Me.txtReportCode.Name = "txtReportCode"
        Me.txtReportCode.Size = New System.Drawing.Size(394, 21)
        Me.txtReportCode.TabIndex = 4
        Me.txtReportCode.Tag = "Custom_Rpt_Code"
        '
        'lblReportName
        '
        Me.lblReportName.AutoSize = True
        Me.lblReportName.Location = New System.Drawing.Point(46, 63)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Size = New System.Drawing.Size(70, 13)
        Me.lblReportName.TabIndex = 5
        Me.lblReportName.Text = "Report Name"
        '
        'txtReportName
        '
        Me.txtReportName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtReportName.Location = New System.Drawing.Point(158, 63)
        Me.txtReportName.MaxLength = 100
        Me.txtReportName.Multiline = True
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReportName.Size = New System.Drawing.Size(394, 47)
        Me.txtReportName.TabIndex = 6
        Me.txtReportName.Tag = "Custom_Rpt_Description"
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(14, 11)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(123, 13)
        Me.lblGroupEntity.TabIndex = 1
        Me.lblGroupEntity.Text = "Select Report Group"
        '
        'lblInformationText
        '
        Me.lblInformationText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInformationText.ForeColor = System.Drawing.Color.Black
        Me.lblInformationText.Location = New System.Drawing.Point(7, 30)
        Me.lblInformationText.Name = "lblInformationText"
        Me.lblInformationText.Size = New System.Drawing.Size(572, 33)
        Me.lblInformationText.TabIndex = 2
        Me.lblInformationText.Text = "Fill in the mandatory field and then click Next button"
        '
        'lblInformationMain
        '
        Me.lblInformationMain.AutoSize = True
        Me.lblInformationMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInformationMain.ForeColor = System.Drawing.Color.Black
        Me.lblInformationMain.Location = New System.Drawing.Point(6, 10)
        Me.lblInformationMain.Name = "lblInformationMain"
        Me.lblInformationMain.Size = New System.Drawing.Size(296, 20)
        Me.lblInformationMain.TabIndex = 1
        Me.lblInformationMain.Text = "Please fill in all the mandatory fields"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BlendPanel3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel5.Size = New System.Drawing.Size(200, 391)
        Me.Panel5.TabIndex = 4
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label51)
        Me.BlendPanel3.Controls.Add(Me.Label22)
        Me.BlendPanel3.Controls.Add(Me.Label24)
        Me.BlendPanel3.Controls.Add(Me.Label25)
        Me.BlendPanel3.Controls.Add(Me.Label27)
        Me.BlendPanel3.Controls.Add(Me.Label29)
        Me.BlendPanel3.Controls.Add(Me.Label30)
        Me.BlendPanel3.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel3.TabIndex = 185
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Location = New System.Drawing.Point(14, 128)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(90, 13)
        Me.Label51.TabIndex = 29
        Me.Label51.Text = "Report Additional"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label22.Location = New System.Drawing.Point(14, 180)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(46, 13)
        Me.Label22.TabIndex = 27
        Me.Label22.Text = "Finished"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 76)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(117, 13)
        Me.Label24.TabIndex = 25
        Me.Label24.Text = "Report Information"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 154)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(116, 13)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Preview Report Setting"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(14, 102)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(81, 13)
        Me.Label27.TabIndex = 22
        Me.Label27.Text = "Report Criteria "
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 50)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(86, 13)
        Me.Label29.TabIndex = 20
        Me.Label29.Text = "Report Selection"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(14, 24)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(63, 13)
        Me.Label30.TabIndex = 21
        Me.Label30.Text = "Introduction"
        '
        'WizardSelection
        '
        Me.WizardSelection.Controls.Add(Me.Panel1)
        Me.WizardSelection.Controls.Add(Me.Panel2)
        Me.WizardSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSelection.IsFinishPage = False
        Me.WizardSelection.IsValidating = True
        Me.WizardSelection.Location = New System.Drawing.Point(0, 0)
        Me.WizardSelection.Name = "WizardSelection"
        Me.WizardSelection.Size = New System.Drawing.Size(978, 391)
        Me.WizardSelection.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlSelection)
        Me.Panel1.Controls.Add(Me.lblSelectionText)
        Me.Panel1.Controls.Add(Me.lblSelectionMain)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(778, 391)
        Me.Panel1.TabIndex = 3
        '
        'pnlSelection
        '
        Me.pnlSelection.Controls.Add(Me.lblSelectProcessOptionLine)
        Me.pnlSelection.Controls.Add(Me.dgListReport)
        Me.pnlSelection.Controls.Add(Me.rbtnDelete)
        Me.pnlSelection.Controls.Add(Me.rbtnProcess)
        Me.pnlSelection.Controls.Add(Me.lblSelectProcessOption)
        Me.pnlSelection.Location = New System.Drawing.Point(10, 52)
        Me.pnlSelection.Name = "pnlSelection"
        Me.pnlSelection.Size = New System.Drawing.Size(756, 334)
        Me.pnlSelection.TabIndex = 3
        '
        'lblSelectProcessOptionLine
        '
        Me.lblSelectProcessOptionLine.AutoSize = True
        Me.lblSelectProcessOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectProcessOptionLine.ForeColor = System.Drawing.Color.Silver
        Me.lblSelectProcessOptionLine.Location = New System.Drawing.Point(159, 7)
        Me.lblSelectProcessOptionLine.Name = "lblSelectProcessOptionLine"
        Me.lblSelectProcessOptionLine.Size = New System.Drawing.Size(577, 13)
        Me.lblSelectProcessOptionLine.TabIndex = 2
        Me.lblSelectProcessOptionLine.Text = "_______________________________________________________________________________________________"
        '
        'dgListReport
        '
        Me.dgListReport.AllowUserToDeleteRows = False
        Me.dgListReport.BackgroundColor = System.Drawing.Color.White
        Me.dgListReport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgListReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgListReport.DataGridContextMenu = False
        Me.dgListReport.Location = New System.Drawing.Point(39, 48)
        Me.dgListReport.Name = "dgListReport"
        Me.dgListReport.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgListReport.Size = New System.Drawing.Size(696, 280)
        Me.dgListReport.TabIndex = 5
        '
        'rbtnDelete
        '
        Me.rbtnDelete.AutoSize = True
        Me.rbtnDelete.Location = New System.Drawing.Point(211, 25)
        Me.rbtnDelete.Name = "rbtnDelete"
        Me.rbtnDelete.Size = New System.Drawing.Size(131, 17)
        Me.rbtnDelete.TabIndex = 4
        Me.rbtnDelete.Text = "Delete Custom Report"
        Me.rbtnDelete.UseVisualStyleBackColor = True
        '
        'rbtnProcess
        '
        Me.rbtnProcess.AutoSize = True
        Me.rbtnProcess.Checked = True
        Me.rbtnProcess.Location = New System.Drawing.Point(39, 25)
        Me.rbtnProcess.Name = "rbtnProcess"
        Me.rbtnProcess.Size = New System.Drawing.Size(155, 17)
        Me.rbtnProcess.TabIndex = 3
        Me.rbtnProcess.TabStop = True
        Me.rbtnProcess.Text = "Create/Edit Custom Report"
        Me.rbtnProcess.UseVisualStyleBackColor = True
        '
        'lblSelectProcessOption
        '
        Me.lblSelectProcessOption.AutoSize = True
        Me.lblSelectProcessOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectProcessOption.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectProcessOption.Location = New System.Drawing.Point(3, 10)
        Me.lblSelectProcessOption.Name = "lblSelectProcessOption"
        Me.lblSelectProcessOption.Size = New System.Drawing.Size(150, 13)
        Me.lblSelectProcessOption.TabIndex = 1
        Me.lblSelectProcessOption.Text = "Select Processing Option"
        '
        'lblSelectionText
        '
        Me.lblSelectionText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectionText.ForeColor = System.Drawing.Color.Black
        Me.lblSelectionText.Location = New System.Drawing.Point(7, 30)
        Me.lblSelectionText.Name = "lblSelectionText"
        Me.lblSelectionText.Size = New System.Drawing.Size(572, 33)
        Me.lblSelectionText.TabIndex = 2
        Me.lblSelectionText.Text = "Fill in the mandatory field and then click Next button"
        '
        'lblSelectionMain
        '
        Me.lblSelectionMain.AutoSize = True
        Me.lblSelectionMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectionMain.ForeColor = System.Drawing.Color.Black
        Me.lblSelectionMain.Location = New System.Drawing.Point(6, 10)
        Me.lblSelectionMain.Name = "lblSelectionMain"
        Me.lblSelectionMain.Size = New System.Drawing.Size(220, 20)
        Me.lblSelectionMain.TabIndex = 1
        Me.lblSelectionMain.Text = "Please choose your option"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BlendPanel2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel2.Size = New System.Drawing.Size(200, 391)
        Me.Panel2.TabIndex = 2
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label37)
        Me.BlendPanel2.Controls.Add(Me.Label11)
        Me.BlendPanel2.Controls.Add(Me.Label13)
        Me.BlendPanel2.Controls.Add(Me.Label14)
        Me.BlendPanel2.Controls.Add(Me.Label16)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label18)
        Me.BlendPanel2.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel2.TabIndex = 185
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(14, 128)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(90, 13)
        Me.Label37.TabIndex = 28
        Me.Label37.Text = "Report Additional"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 180)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Finished"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 76)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Report Information"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.Location = New System.Drawing.Point(14, 154)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Preview Report Setting"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(14, 102)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(81, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Report Criteria "
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(14, 50)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(101, 13)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Report Selection"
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
        Me.WizardIntro.Size = New System.Drawing.Size(978, 391)
        Me.WizardIntro.TabIndex = 1
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblMainText)
        Me.pnlMain.Controls.Add(Me.lblMainHeader)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(778, 391)
        Me.pnlMain.TabIndex = 1
        '
        'lblMainText
        '
        Me.lblMainText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainText.ForeColor = System.Drawing.Color.Black
        Me.lblMainText.Location = New System.Drawing.Point(7, 30)
        Me.lblMainText.Name = "lblMainText"
        Me.lblMainText.Size = New System.Drawing.Size(572, 33)
        Me.lblMainText.TabIndex = 2
        Me.lblMainText.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the process,please click the Cancel bu" & _
            "tton."
        '
        'lblMainHeader
        '
        Me.lblMainHeader.AutoSize = True
        Me.lblMainHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainHeader.ForeColor = System.Drawing.Color.Black
        Me.lblMainHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblMainHeader.Name = "lblMainHeader"
        Me.lblMainHeader.Size = New System.Drawing.Size(364, 20)
        Me.lblMainHeader.TabIndex = 1
        Me.lblMainHeader.Text = "Define custom financial segmentation report"
        '
        'pnlSide
        '
        Me.pnlSide.Controls.Add(Me.BlendPanel1)
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSide.Location = New System.Drawing.Point(0, 0)
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlSide.Size = New System.Drawing.Size(200, 391)
        Me.pnlSide.TabIndex = 0
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label34)
        Me.BlendPanel1.Controls.Add(Me.Label3)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label28)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel1.TabIndex = 185
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(14, 128)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(90, 13)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "Report Additional"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Finished"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Report Information"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Preview Report Setting"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 102)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Report Criteria "
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(14, 50)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(86, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Report Selection"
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
        Me.Header1.Description = "Custom Financial Segmentation Report Wizard"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(978, 89)
        Me.Header1.TabIndex = 192
        Me.Header1.Title = ""
        '
        'W_CustomReport_Segmentation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(978, 547)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.Name = "W_CustomReport_Segmentation"
        Me.Text = "Custom Financial Report "
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardFinish.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardPreview.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.GrpType.ResumeLayout(False)
        Me.GrpType.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardCapitalExpenditure.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        CType(Me.dgCapitalExpenditure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardCriteria.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.dgFormula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardInformation.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlInformation.ResumeLayout(False)
        Me.pnlInformation.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardSelection.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlSelection.ResumeLayout(False)
        Me.pnlSelection.PerformLayout()
        CType(Me.dgListReport, System.ComponentModel.ISupportInitialize).EndInit()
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
