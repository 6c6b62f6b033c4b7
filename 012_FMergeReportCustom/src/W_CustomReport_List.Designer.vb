Partial Class W_CustomReport_List
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CustomReport_List))
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardFinish = New DrateTix.UI.Wizard.WizardPage
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.WizardPreview = New DrateTix.UI.Wizard.WizardPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox
        Me.rptPreview = New Microsoft.Reporting.WinForms.ReportViewer
        Me.Label32 = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.WizardCriteria = New DrateTix.UI.Wizard.WizardPage
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.ImgBtnImport = New VbPowerPack.ImageButton
        Me.ImgBtnExport = New VbPowerPack.ImageButton
        Me.dgFormula = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.WizardInformation = New DrateTix.UI.Wizard.WizardPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lblSelectReportGrpLine = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtReportCode = New DrateTix.FMerge_TextBox
        Me.cboReportType = New DrateTix.FMerge_LookUp
        Me.lblType = New System.Windows.Forms.Label
        Me.lblReportName = New System.Windows.Forms.Label
        Me.txtReportName = New DrateTix.FMerge_TextBox
        Me.cboReportGroup = New DrateTix.FMerge_LookUp
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblReportGroup = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.WizardSelection = New DrateTix.UI.Wizard.WizardPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlEntity = New System.Windows.Forms.Panel
        Me.lblSelectProcessOptionLine = New System.Windows.Forms.Label
        Me.dgListReport = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.rbtnDelete = New System.Windows.Forms.RadioButton
        Me.rbtnProcess = New System.Windows.Forms.RadioButton
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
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
        Me.Panel9.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.WizardCriteria.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.dgFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardInformation.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardSelection.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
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
        Me.WizardStep0.Controls.Add(Me.WizardCriteria)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSelection, Me.WizardInformation, Me.WizardCriteria, Me.WizardPreview, Me.WizardFinish})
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
        Me.WizardFinish.TabIndex = 6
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
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 164)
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
        Me.Label54.Location = New System.Drawing.Point(14, 80)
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
        Me.Label55.Location = New System.Drawing.Point(14, 136)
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
        Me.Label57.Location = New System.Drawing.Point(14, 108)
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
        Me.Label58.Location = New System.Drawing.Point(14, 52)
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
        Me.WizardPreview.TabIndex = 5
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.chkRemoveZero)
        Me.Panel7.Controls.Add(Me.rptPreview)
        Me.Panel7.Controls.Add(Me.Label32)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(778, 391)
        Me.Panel7.TabIndex = 9
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Location = New System.Drawing.Point(637, 12)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(128, 17)
        Me.chkRemoveZero.TabIndex = 186
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = True
        '
        'rptPreview
        '
        Me.rptPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.rptPreview.Location = New System.Drawing.Point(10, 34)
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
        Me.rptPreview.Size = New System.Drawing.Size(752, 350)
        Me.rptPreview.TabIndex = 1
        Me.rptPreview.ZoomPercent = 80
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(6, 10)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(192, 20)
        Me.Label32.TabIndex = 185
        Me.Label32.Text = "Report Setting preview"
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
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.Location = New System.Drawing.Point(14, 164)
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
        Me.Label45.Location = New System.Drawing.Point(14, 80)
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
        Me.Label46.Location = New System.Drawing.Point(14, 136)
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
        Me.Label48.Location = New System.Drawing.Point(14, 108)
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
        Me.Label49.Location = New System.Drawing.Point(14, 52)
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
        Me.Panel6.Controls.Add(Me.Label19)
        Me.Panel6.Controls.Add(Me.Label35)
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
        Me.ImgBtnImport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.ImgBtnImport.TabIndex = 188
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
        Me.ImgBtnExport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.ImgBtnExport.TabIndex = 187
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
        Me.dgFormula.TabIndex = 1
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(7, 30)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(572, 33)
        Me.Label19.TabIndex = 186
        Me.Label19.Text = "Fill in the mandatory field and then click Next button"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(6, 10)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(294, 20)
        Me.Label35.TabIndex = 185
        Me.Label35.Text = "Please define your selection criteria"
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
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 159)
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
        Me.Label39.Location = New System.Drawing.Point(14, 78)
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
        Me.Label40.Location = New System.Drawing.Point(14, 132)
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
        Me.Label42.Location = New System.Drawing.Point(14, 105)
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
        Me.Label43.Location = New System.Drawing.Point(14, 51)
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
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(778, 391)
        Me.Panel3.TabIndex = 5
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.lblSelectReportGrpLine)
        Me.Panel4.Controls.Add(Me.Label31)
        Me.Panel4.Controls.Add(Me.txtReportCode)
        Me.Panel4.Controls.Add(Me.cboReportType)
        Me.Panel4.Controls.Add(Me.lblType)
        Me.Panel4.Controls.Add(Me.lblReportName)
        Me.Panel4.Controls.Add(Me.txtReportName)
        Me.Panel4.Controls.Add(Me.cboReportGroup)
        Me.Panel4.Controls.Add(Me.lblGroupEntity)
        Me.Panel4.Controls.Add(Me.lblReportGroup)
        Me.Panel4.Location = New System.Drawing.Point(10, 52)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(569, 333)
        Me.Panel4.TabIndex = 0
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
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(46, 62)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(68, 13)
        Me.Label31.TabIndex = 211
        Me.Label31.Text = "Report Code"
        '
        'txtReportCode
        '
        Me.txtReportCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtReportCode.Location = New System.Drawing.Point(158, 62)
        Me.txtReportCode.MaxLength = 8
        Me.txtReportCode.Name = "txtReportCode"
        Me.txtReportCode.Size = New System.Drawing.Size(394, 21)
        Me.txtReportCode.TabIndex = 2
        Me.txtReportCode.Tag = "Custom_Rpt_Code"
        '
        'cboReportType
        '
        Me.cboReportType.AddFormDescription = ""
        Me.cboReportType.AddFormName = ""
        Me.cboReportType.AllowTextValidating = True
        Me.cboReportType.assemblyName = "ObreRix"
        Me.cboReportType.BackColor = System.Drawing.Color.Transparent
        Me.cboReportType.ConnectionString = Nothing
        Me.cboReportType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReportType.DecimalPoint = 0
        Me.cboReportType.IncludeField = Nothing
        Me.cboReportType.IncludeID = False
        Me.cboReportType.Location = New System.Drawing.Point(158, 36)
        Me.cboReportType.LookupDataBinding = Nothing
        Me.cboReportType.MaxLength = Nothing
        Me.cboReportType.Name = "cboReportType"
        Me.cboReportType.OrderBy = Nothing
        Me.cboReportType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReportType.ReturnValue = Nothing
        Me.cboReportType.RowsPerPage = 0
        Me.cboReportType.SetQuerry = Nothing
        Me.cboReportType.Size = New System.Drawing.Size(222, 21)
        Me.cboReportType.StarRankingField = Nothing
        Me.cboReportType.TabIndex = 1
        Me.cboReportType.WhereClause = Nothing
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(46, 36)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(31, 13)
        Me.lblType.TabIndex = 209
        Me.lblType.Text = "Type"
        '
        'lblReportName
        '
        Me.lblReportName.AutoSize = True
        Me.lblReportName.Location = New System.Drawing.Point(46, 88)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Size = New System.Drawing.Size(70, 13)
        Me.lblReportName.TabIndex = 208
        Me.lblReportName.Text = "Report Name"
        '
        'txtReportName
        '
        Me.txtReportName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtReportName.Location = New System.Drawing.Point(158, 88)
        Me.txtReportName.MaxLength = 100
        Me.txtReportName.Multiline = True
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReportName.Size = New System.Drawing.Size(394, 47)
        Me.txtReportName.TabIndex = 3
        Me.txtReportName.Tag = "Custom_Rpt_Description"
        '
        'cboReportGroup
        '
        Me.cboReportGroup.AddFormDescription = ""
        Me.cboReportGroup.AddFormName = ""
        Me.cboReportGroup.AllowTextValidating = True
        Me.cboReportGroup.assemblyName = "ObreRix"
        Me.cboReportGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboReportGroup.ConnectionString = Nothing
        Me.cboReportGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReportGroup.DecimalPoint = 0
        Me.cboReportGroup.IncludeField = Nothing
        Me.cboReportGroup.IncludeID = False
        Me.cboReportGroup.Location = New System.Drawing.Point(158, 144)
        Me.cboReportGroup.LookupDataBinding = Nothing
        Me.cboReportGroup.MaxLength = Nothing
        Me.cboReportGroup.Name = "cboReportGroup"
        Me.cboReportGroup.OrderBy = Nothing
        Me.cboReportGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReportGroup.ReturnValue = Nothing
        Me.cboReportGroup.RowsPerPage = 0
        Me.cboReportGroup.SetQuerry = Nothing
        Me.cboReportGroup.Size = New System.Drawing.Size(222, 21)
        Me.cboReportGroup.StarRankingField = Nothing
        Me.cboReportGroup.TabIndex = 4
        Me.cboReportGroup.Visible = False
        Me.cboReportGroup.WhereClause = Nothing
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(14, 11)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(123, 13)
        Me.lblGroupEntity.TabIndex = 204
        Me.lblGroupEntity.Text = "Select Report Group"
        '
        'lblReportGroup
        '
        Me.lblReportGroup.AutoSize = True
        Me.lblReportGroup.Location = New System.Drawing.Point(46, 144)
        Me.lblReportGroup.Name = "lblReportGroup"
        Me.lblReportGroup.Size = New System.Drawing.Size(72, 13)
        Me.lblReportGroup.TabIndex = 205
        Me.lblReportGroup.Text = "Report Group"
        Me.lblReportGroup.Visible = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(7, 30)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(572, 33)
        Me.Label20.TabIndex = 186
        Me.Label20.Text = "Fill in the mandatory field and then click Next button"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(6, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(488, 20)
        Me.Label21.TabIndex = 185
        Me.Label21.Text = "Please choose your option and fill in all the mandatory fields"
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
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label22.Location = New System.Drawing.Point(14, 164)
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
        Me.Label24.Location = New System.Drawing.Point(14, 80)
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
        Me.Label25.Location = New System.Drawing.Point(14, 136)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(116, 13)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Preview Report Setting"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(14, 108)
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
        Me.Label29.Location = New System.Drawing.Point(14, 52)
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
        Me.Panel1.Controls.Add(Me.pnlEntity)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(778, 391)
        Me.Panel1.TabIndex = 3
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.lblSelectProcessOptionLine)
        Me.pnlEntity.Controls.Add(Me.dgListReport)
        Me.pnlEntity.Controls.Add(Me.rbtnDelete)
        Me.pnlEntity.Controls.Add(Me.rbtnProcess)
        Me.pnlEntity.Controls.Add(Me.Label73)
        Me.pnlEntity.Location = New System.Drawing.Point(10, 52)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(756, 330)
        Me.pnlEntity.TabIndex = 184
        '
        'lblSelectProcessOptionLine
        '
        Me.lblSelectProcessOptionLine.AutoSize = True
        Me.lblSelectProcessOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectProcessOptionLine.ForeColor = System.Drawing.Color.Silver
        Me.lblSelectProcessOptionLine.Location = New System.Drawing.Point(174, 7)
        Me.lblSelectProcessOptionLine.Name = "lblSelectProcessOptionLine"
        Me.lblSelectProcessOptionLine.Size = New System.Drawing.Size(559, 13)
        Me.lblSelectProcessOptionLine.TabIndex = 2
        Me.lblSelectProcessOptionLine.Text = "____________________________________________________________________________________________"
        '
        'dgListReport
        '
        Me.dgListReport.AllowUserToDeleteRows = False
        Me.dgListReport.BackgroundColor = System.Drawing.Color.White
        Me.dgListReport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgListReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgListReport.DataGridContextMenu = True
        Me.dgListReport.Location = New System.Drawing.Point(39, 48)
        Me.dgListReport.Name = "dgListReport"
        Me.dgListReport.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgListReport.Size = New System.Drawing.Size(696, 275)
        Me.dgListReport.TabIndex = 4
        '
        'rbtnDelete
        '
        Me.rbtnDelete.AutoSize = True
        Me.rbtnDelete.Location = New System.Drawing.Point(211, 25)
        Me.rbtnDelete.Name = "rbtnDelete"
        Me.rbtnDelete.Size = New System.Drawing.Size(131, 17)
        Me.rbtnDelete.TabIndex = 3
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
        Me.rbtnProcess.TabIndex = 2
        Me.rbtnProcess.TabStop = True
        Me.rbtnProcess.Text = "Create/Edit Custom Report"
        Me.rbtnProcess.UseVisualStyleBackColor = True
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label73.Location = New System.Drawing.Point(3, 10)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(150, 13)
        Me.Label73.TabIndex = 200
        Me.Label73.Text = "Select Processing Option"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(7, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(572, 33)
        Me.Label9.TabIndex = 186
        Me.Label9.Text = "Fill in the mandatory field and then click Next button"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(6, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(488, 20)
        Me.Label10.TabIndex = 185
        Me.Label10.Text = "Please choose your option and fill in all the mandatory fields"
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
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 169)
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
        Me.Label13.Location = New System.Drawing.Point(14, 82)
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
        Me.Label14.Location = New System.Drawing.Point(14, 140)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Preview Report Setting"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(14, 111)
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
        Me.Label17.Location = New System.Drawing.Point(14, 53)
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
        Me.pnlMain.Controls.Add(Me.Label6)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(778, 391)
        Me.pnlMain.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(7, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 33)
        Me.Label6.TabIndex = 183
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the process,please click the Cancel button." & _
            ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 20)
        Me.Label1.TabIndex = 182
        Me.Label1.Text = "Define custom financial report"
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
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 154)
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
        Me.Label5.Location = New System.Drawing.Point(14, 128)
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
        Me.Header1.Description = "Custom Financial Report Wizard"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold)
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(978, 89)
        Me.Header1.TabIndex = 192
        Me.Header1.Title = ""
        '
        'W_CustomReport_List
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(978, 547)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.Name = "W_CustomReport_List"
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
        Me.Panel9.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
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
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardSelection.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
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
