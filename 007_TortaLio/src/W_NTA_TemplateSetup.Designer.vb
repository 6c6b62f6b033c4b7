Partial Class W_NTA_TemplateSetup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_NTA_TemplateSetup))
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.GridOption = New System.Windows.Forms.ContextMenuStrip(components)
        Me.ToolAddColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSeparatorColumn = New System.Windows.Forms.ToolStripSeparator
        Me.ToolDeleteColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolDeleteAllColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolCopyColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolCopyAllColumn = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSeparatorNewRow = New System.Windows.Forms.ToolStripSeparator
        Me.ToolAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSeparatorRow = New System.Windows.Forms.ToolStripSeparator
        Me.ToolDeleteRow = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolDeleteAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolCopyAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSeparatorPaste = New System.Windows.Forms.ToolStripSeparator
        Me.ToolPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolSeparatorEdit = New System.Windows.Forms.ToolStripSeparator
        Me.ToolEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardPreview = New DrateTix.UI.Wizard.WizardPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.chkAllowPreviousRpt = New System.Windows.Forms.CheckBox
        Me.chkShowHiddenReportRow = New System.Windows.Forms.CheckBox
        Me.chkShowHiddenRow = New System.Windows.Forms.CheckBox
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox
        Me.rptPreview = New Microsoft.Reporting.WinForms.ReportViewer
        Me.lblReviewMain = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.WizardExtraInfor = New DrateTix.UI.Wizard.WizardPage
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.lblCommentTwo = New System.Windows.Forms.Label
        Me.txtCommentTwo = New DrateTix.FMerge_TextBox
        Me.lblExtraInforLine = New System.Windows.Forms.Label
        Me.lblCommentOne = New System.Windows.Forms.Label
        Me.txtCommentOne = New DrateTix.FMerge_TextBox
        Me.lblExtraInforDetail = New System.Windows.Forms.Label
        Me.lblExtraInforTitle = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.WizardCriteria = New DrateTix.UI.Wizard.WizardPage
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.ImgBtnImport = New VbPowerPack.ImageButton
        Me.ImgBtnExport = New VbPowerPack.ImageButton
        Me.dgFormula = New DrateTix.FMerge_DataGridViewEntry(components)
        Me.lblCriteriaText = New System.Windows.Forms.Label
        Me.lblCriteriaMain = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.WizardInformation = New DrateTix.UI.Wizard.WizardPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.pnlInformation = New System.Windows.Forms.Panel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.txtHeader = New DrateTix.FMerge_TextBox
        Me.lblInformationOptionLine = New System.Windows.Forms.Label
        Me.lblReportCode = New System.Windows.Forms.Label
        Me.txtReportCode = New DrateTix.FMerge_TextBox
        Me.lblReportName = New System.Windows.Forms.Label
        Me.txtReportName = New DrateTix.FMerge_TextBox
        Me.lblInformationOption = New System.Windows.Forms.Label
        Me.lblInformationMain = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label6 = New System.Windows.Forms.Label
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
        Me.dgListReport = New DrateTix.FMerge_DataGridViewEntry(components)
        Me.rbtnDelete = New System.Windows.Forms.RadioButton
        Me.rbtnProcess = New System.Windows.Forms.RadioButton
        Me.lblSelectionOption = New System.Windows.Forms.Label
        Me.lblSelectionMain = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.lblIntroText = New System.Windows.Forms.Label
        Me.lblIntroMain = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.WizardFinish = New DrateTix.UI.Wizard.WizardPage
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GridOption.SuspendLayout()
        Me.WizardStep0.SuspendLayout()
        Me.WizardPreview.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.WizardExtraInfor.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel13.SuspendLayout()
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
        Me.pnlEntity.SuspendLayout()
        CType(Me.dgListReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardIntro.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSide.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.WizardFinish.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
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
        'GridOption
        '
        Me.GridOption.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolAddColumn, Me.ToolSeparatorColumn, Me.ToolDeleteColumn, Me.ToolDeleteAllColumn, Me.ToolCopyColumn, Me.ToolCopyAllColumn, Me.ToolSeparatorNewRow, Me.ToolAdd, Me.ToolSeparatorRow, Me.ToolDeleteRow, Me.ToolDeleteAll, Me.ToolCopy, Me.ToolCopyAll, Me.ToolSeparatorPaste, Me.ToolPaste, Me.ToolSeparatorEdit, Me.ToolEdit})
        Me.GridOption.Name = "DeleteRow"
        Me.GridOption.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.GridOption.Size = New System.Drawing.Size(177, 298)
        Me.GridOption.Text = "Grid Option"
        '
        'ToolAddColumn
        '
        Me.ToolAddColumn.Name = "ToolAddColumn"
        Me.ToolAddColumn.Size = New System.Drawing.Size(176, 22)
        Me.ToolAddColumn.Text = "Insert new column"
        '
        'ToolSeparatorColumn
        '
        Me.ToolSeparatorColumn.Name = "ToolSeparatorColumn"
        Me.ToolSeparatorColumn.Size = New System.Drawing.Size(173, 6)
        '
        'ToolDeleteColumn
        '
        Me.ToolDeleteColumn.Name = "ToolDeleteColumn"
        Me.ToolDeleteColumn.Size = New System.Drawing.Size(176, 22)
        Me.ToolDeleteColumn.Text = "Remove column "
        '
        'ToolDeleteAllColumn
        '
        Me.ToolDeleteAllColumn.Name = "ToolDeleteAllColumn"
        Me.ToolDeleteAllColumn.Size = New System.Drawing.Size(176, 22)
        Me.ToolDeleteAllColumn.Text = "Remove all column"
        '
        'ToolCopyColumn
        '
        Me.ToolCopyColumn.Name = "ToolCopyColumn"
        Me.ToolCopyColumn.Size = New System.Drawing.Size(176, 22)
        Me.ToolCopyColumn.Text = "Copy column"
        '
        'ToolCopyAllColumn
        '
        Me.ToolCopyAllColumn.Name = "ToolCopyAllColumn"
        Me.ToolCopyAllColumn.Size = New System.Drawing.Size(176, 22)
        Me.ToolCopyAllColumn.Text = "Copy all column"
        '
        'ToolSeparatorNewRow
        '
        Me.ToolSeparatorNewRow.Name = "ToolSeparatorNewRow"
        Me.ToolSeparatorNewRow.Size = New System.Drawing.Size(173, 6)
        '
        'ToolAdd
        '
        Me.ToolAdd.Name = "ToolAdd"
        Me.ToolAdd.Size = New System.Drawing.Size(176, 22)
        Me.ToolAdd.Text = "Insert new row"
        '
        'ToolSeparatorRow
        '
        Me.ToolSeparatorRow.Name = "ToolSeparatorRow"
        Me.ToolSeparatorRow.Size = New System.Drawing.Size(173, 6)
        '
        'ToolDeleteRow
        '
        Me.ToolDeleteRow.Name = "ToolDeleteRow"
        Me.ToolDeleteRow.Size = New System.Drawing.Size(176, 22)
        Me.ToolDeleteRow.Tag = "DeleteRow"
        Me.ToolDeleteRow.Text = "Remove row"
        '
        'ToolDeleteAll
        '
        Me.ToolDeleteAll.Name = "ToolDeleteAll"
        Me.ToolDeleteAll.Size = New System.Drawing.Size(176, 22)
        Me.ToolDeleteAll.Tag = "DeleteAll"
        Me.ToolDeleteAll.Text = "Remove all row"
        '
        'ToolCopy
        '
        Me.ToolCopy.Name = "ToolCopy"
        Me.ToolCopy.Size = New System.Drawing.Size(176, 22)
        Me.ToolCopy.Tag = "ToolCopy"
        Me.ToolCopy.Text = "Copy row"
        '
        'ToolCopyAll
        '
        Me.ToolCopyAll.Name = "ToolCopyAll"
        Me.ToolCopyAll.Size = New System.Drawing.Size(176, 22)
        Me.ToolCopyAll.Tag = "ToolCopyAll"
        Me.ToolCopyAll.Text = "Copy all row"
        '
        'ToolSeparatorPaste
        '
        Me.ToolSeparatorPaste.Name = "ToolSeparatorPaste"
        Me.ToolSeparatorPaste.Size = New System.Drawing.Size(173, 6)
        '
        'ToolPaste
        '
        Me.ToolPaste.Enabled = False
        Me.ToolPaste.Name = "ToolPaste"
        Me.ToolPaste.Size = New System.Drawing.Size(176, 22)
        Me.ToolPaste.Tag = "ToolPaste"
        Me.ToolPaste.Text = "Paste"
        '
        'ToolSeparatorEdit
        '
        Me.ToolSeparatorEdit.Name = "ToolSeparatorEdit"
        Me.ToolSeparatorEdit.Size = New System.Drawing.Size(173, 6)
        '
        'ToolEdit
        '
        Me.ToolEdit.Name = "ToolEdit"
        Me.ToolEdit.Size = New System.Drawing.Size(176, 22)
        Me.ToolEdit.Text = "Edit"
        '
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardPreview)
        Me.WizardStep0.Controls.Add(Me.WizardExtraInfor)
        Me.WizardStep0.Controls.Add(Me.WizardCriteria)
        Me.WizardStep0.Controls.Add(Me.WizardInformation)
        Me.WizardStep0.Controls.Add(Me.WizardSelection)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardFinish)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSelection, Me.WizardInformation, Me.WizardCriteria, Me.WizardExtraInfor, Me.WizardPreview, Me.WizardFinish})
        Me.WizardStep0.Size = New System.Drawing.Size(978, 495)
        Me.WizardStep0.TabIndex = 193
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
        Me.WizardPreview.Size = New System.Drawing.Size(978, 428)
        Me.WizardPreview.TabIndex = 5
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.chkAllowPreviousRpt)
        Me.Panel7.Controls.Add(Me.chkShowHiddenReportRow)
        Me.Panel7.Controls.Add(Me.chkShowHiddenRow)
        Me.Panel7.Controls.Add(Me.chkRemoveZero)
        Me.Panel7.Controls.Add(Me.rptPreview)
        Me.Panel7.Controls.Add(Me.lblReviewMain)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(778, 428)
        Me.Panel7.TabIndex = 9
        '
        'chkAllowPreviousRpt
        '
        Me.chkAllowPreviousRpt.AutoSize = True
        Me.chkAllowPreviousRpt.Location = New System.Drawing.Point(250, 14)
        Me.chkAllowPreviousRpt.Name = "chkAllowPreviousRpt"
        Me.chkAllowPreviousRpt.Size = New System.Drawing.Size(100, 17)
        Me.chkAllowPreviousRpt.TabIndex = 6
        Me.chkAllowPreviousRpt.Text = "Report Preview"
        Me.chkAllowPreviousRpt.UseVisualStyleBackColor = True
        '
        'chkShowHiddenReportRow
        '
        Me.chkShowHiddenReportRow.AutoSize = True
        Me.chkShowHiddenReportRow.BackColor = System.Drawing.Color.Transparent
        Me.chkShowHiddenReportRow.Checked = True
        Me.chkShowHiddenReportRow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowHiddenReportRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowHiddenReportRow.Location = New System.Drawing.Point(569, 37)
        Me.chkShowHiddenReportRow.Name = "chkShowHiddenReportRow"
        Me.chkShowHiddenReportRow.Size = New System.Drawing.Size(168, 19)
        Me.chkShowHiddenReportRow.TabIndex = 4
        Me.chkShowHiddenReportRow.TabStop = False
        Me.chkShowHiddenReportRow.Text = "Show Hidden Report Row"
        Me.chkShowHiddenReportRow.UseVisualStyleBackColor = False
        '
        'chkShowHiddenRow
        '
        Me.chkShowHiddenRow.AutoSize = True
        Me.chkShowHiddenRow.BackColor = System.Drawing.Color.Transparent
        Me.chkShowHiddenRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowHiddenRow.Location = New System.Drawing.Point(569, 12)
        Me.chkShowHiddenRow.Name = "chkShowHiddenRow"
        Me.chkShowHiddenRow.Size = New System.Drawing.Size(183, 19)
        Me.chkShowHiddenRow.TabIndex = 3
        Me.chkShowHiddenRow.TabStop = False
        Me.chkShowHiddenRow.Text = "Show Hidden Template Row"
        Me.chkShowHiddenRow.UseVisualStyleBackColor = False
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Location = New System.Drawing.Point(433, 14)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(128, 17)
        Me.chkRemoveZero.TabIndex = 2
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = True
        '
        'rptPreview
        '
        Me.rptPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.rptPreview.Location = New System.Drawing.Point(10, 60)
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
        Me.rptPreview.Size = New System.Drawing.Size(752, 358)
        Me.rptPreview.TabIndex = 5
        Me.rptPreview.ZoomPercent = 80
        '
        'lblReviewMain
        '
        Me.lblReviewMain.AutoSize = True
        Me.lblReviewMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReviewMain.ForeColor = System.Drawing.Color.Black
        Me.lblReviewMain.Location = New System.Drawing.Point(6, 10)
        Me.lblReviewMain.Name = "lblReviewMain"
        Me.lblReviewMain.Size = New System.Drawing.Size(192, 20)
        Me.lblReviewMain.TabIndex = 1
        Me.lblReviewMain.Text = "Report Setting preview"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.BlendPanel5)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel9.Size = New System.Drawing.Size(200, 428)
        Me.Panel9.TabIndex = 8
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Controls.Add(Me.Label23)
        Me.BlendPanel5.Controls.Add(Me.Label33)
        Me.BlendPanel5.Controls.Add(Me.Label45)
        Me.BlendPanel5.Controls.Add(Me.Label46)
        Me.BlendPanel5.Controls.Add(Me.Label48)
        Me.BlendPanel5.Controls.Add(Me.Label49)
        Me.BlendPanel5.Controls.Add(Me.Label50)
        Me.BlendPanel5.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel5.TabIndex = 185
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(14, 128)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(128, 13)
        Me.Label23.TabIndex = 28
        Me.Label23.Text = "Report Extra Information"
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
        Me.Label46.Size = New System.Drawing.Size(94, 13)
        Me.Label46.TabIndex = 24
        Me.Label46.Text = "Preview Report"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(14, 102)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(124, 13)
        Me.Label48.TabIndex = 22
        Me.Label48.Text = "Report Template Setting"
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
        'WizardExtraInfor
        '
        Me.WizardExtraInfor.Controls.Add(Me.Panel12)
        Me.WizardExtraInfor.Controls.Add(Me.Panel4)
        Me.WizardExtraInfor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardExtraInfor.IsFinishPage = False
        Me.WizardExtraInfor.IsValidating = True
        Me.WizardExtraInfor.Location = New System.Drawing.Point(0, 0)
        Me.WizardExtraInfor.Name = "WizardExtraInfor"
        Me.WizardExtraInfor.Size = New System.Drawing.Size(978, 428)
        Me.WizardExtraInfor.TabIndex = 7
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Panel13)
        Me.Panel12.Controls.Add(Me.lblExtraInforTitle)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel12.Location = New System.Drawing.Point(200, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(778, 428)
        Me.Panel12.TabIndex = 8
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.lblCommentTwo)
        Me.Panel13.Controls.Add(Me.txtCommentTwo)
        Me.Panel13.Controls.Add(Me.lblExtraInforLine)
        Me.Panel13.Controls.Add(Me.lblCommentOne)
        Me.Panel13.Controls.Add(Me.txtCommentOne)
        Me.Panel13.Controls.Add(Me.lblExtraInforDetail)
        Me.Panel13.Location = New System.Drawing.Point(10, 52)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(748, 366)
        Me.Panel13.TabIndex = 2
        '
        'lblCommentTwo
        '
        Me.lblCommentTwo.AutoSize = True
        Me.lblCommentTwo.Location = New System.Drawing.Point(46, 146)
        Me.lblCommentTwo.Name = "lblCommentTwo"
        Me.lblCommentTwo.Size = New System.Drawing.Size(63, 13)
        Me.lblCommentTwo.TabIndex = 7
        Me.lblCommentTwo.Text = "Comment II"
        '
        'txtCommentTwo
        '
        Me.txtCommentTwo.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCommentTwo.Location = New System.Drawing.Point(158, 146)
        Me.txtCommentTwo.MaxLength = 1000
        Me.txtCommentTwo.Multiline = True
        Me.txtCommentTwo.Name = "txtCommentTwo"
        Me.txtCommentTwo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCommentTwo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCommentTwo.Size = New System.Drawing.Size(509, 100)
        Me.txtCommentTwo.TabIndex = 8
        Me.txtCommentTwo.Tag = ""
        '
        'lblExtraInforLine
        '
        Me.lblExtraInforLine.AutoSize = True
        Me.lblExtraInforLine.BackColor = System.Drawing.Color.Transparent
        Me.lblExtraInforLine.ForeColor = System.Drawing.Color.Silver
        Me.lblExtraInforLine.Location = New System.Drawing.Point(75, 10)
        Me.lblExtraInforLine.Name = "lblExtraInforLine"
        Me.lblExtraInforLine.Size = New System.Drawing.Size(595, 13)
        Me.lblExtraInforLine.TabIndex = 4
        Me.lblExtraInforLine.Text = "________________________________________________________________________________" & _
            "__________________"
        '
        'lblCommentOne
        '
        Me.lblCommentOne.AutoSize = True
        Me.lblCommentOne.Location = New System.Drawing.Point(46, 43)
        Me.lblCommentOne.Name = "lblCommentOne"
        Me.lblCommentOne.Size = New System.Drawing.Size(59, 13)
        Me.lblCommentOne.TabIndex = 5
        Me.lblCommentOne.Text = "Comment I"
        '
        'txtCommentOne
        '
        Me.txtCommentOne.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCommentOne.Location = New System.Drawing.Point(158, 40)
        Me.txtCommentOne.MaxLength = 1000
        Me.txtCommentOne.Multiline = True
        Me.txtCommentOne.Name = "txtCommentOne"
        Me.txtCommentOne.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCommentOne.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCommentOne.Size = New System.Drawing.Size(509, 100)
        Me.txtCommentOne.TabIndex = 6
        Me.txtCommentOne.Tag = ""
        '
        'lblExtraInforDetail
        '
        Me.lblExtraInforDetail.AutoSize = True
        Me.lblExtraInforDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblExtraInforDetail.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblExtraInforDetail.Location = New System.Drawing.Point(14, 11)
        Me.lblExtraInforDetail.Name = "lblExtraInforDetail"
        Me.lblExtraInforDetail.Size = New System.Drawing.Size(40, 13)
        Me.lblExtraInforDetail.TabIndex = 3
        Me.lblExtraInforDetail.Text = "Detail"
        '
        'lblExtraInforTitle
        '
        Me.lblExtraInforTitle.AutoSize = True
        Me.lblExtraInforTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblExtraInforTitle.ForeColor = System.Drawing.Color.Black
        Me.lblExtraInforTitle.Location = New System.Drawing.Point(6, 10)
        Me.lblExtraInforTitle.Name = "lblExtraInforTitle"
        Me.lblExtraInforTitle.Size = New System.Drawing.Size(486, 20)
        Me.lblExtraInforTitle.TabIndex = 1
        Me.lblExtraInforTitle.Text = "Please fill in the header description to be shown in template"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BlendPanel7)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel4.Size = New System.Drawing.Size(200, 428)
        Me.Panel4.TabIndex = 7
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Controls.Add(Me.Label9)
        Me.BlendPanel7.Controls.Add(Me.Label10)
        Me.BlendPanel7.Controls.Add(Me.Label12)
        Me.BlendPanel7.Controls.Add(Me.Label15)
        Me.BlendPanel7.Controls.Add(Me.Label19)
        Me.BlendPanel7.Controls.Add(Me.Label20)
        Me.BlendPanel7.Controls.Add(Me.Label21)
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel7.TabIndex = 185
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(14, 128)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Report Extra Information"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.Location = New System.Drawing.Point(14, 180)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(46, 13)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Finished"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 76)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(99, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Report Information"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(14, 154)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 13)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Preview Report"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(14, 102)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(124, 13)
        Me.Label19.TabIndex = 22
        Me.Label19.Text = "Report Template Setting"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(14, 50)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(86, 13)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "Report Selection"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(14, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(63, 13)
        Me.Label21.TabIndex = 21
        Me.Label21.Text = "Introduction"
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
        Me.WizardCriteria.Size = New System.Drawing.Size(978, 428)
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
        Me.Panel6.Size = New System.Drawing.Size(778, 428)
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
        Me.ImgBtnImport.SizeMode = VbPowerPack.ImageButtonSizeMode.SizeToImage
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
        Me.ImgBtnExport.SizeMode = VbPowerPack.ImageButtonSizeMode.SizeToImage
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
        Me.dgFormula.DataGridContextMenu = True
        Me.dgFormula.ContextMenuStrip = Me.GridOption
        Me.dgFormula.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgFormula.Location = New System.Drawing.Point(4, 66)
        Me.dgFormula.Name = "dgFormula"
        Me.dgFormula.Size = New System.Drawing.Size(769, 352)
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
        Me.lblCriteriaText.Text = "Once finish, please click ""Next"" to proceed to next step"
        '
        'lblCriteriaMain
        '
        Me.lblCriteriaMain.AutoSize = True
        Me.lblCriteriaMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCriteriaMain.ForeColor = System.Drawing.Color.Black
        Me.lblCriteriaMain.Location = New System.Drawing.Point(6, 10)
        Me.lblCriteriaMain.Name = "lblCriteriaMain"
        Me.lblCriteriaMain.Size = New System.Drawing.Size(277, 20)
        Me.lblCriteriaMain.TabIndex = 1
        Me.lblCriteriaMain.Text = "Please define the report template"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.BlendPanel4)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel8.Size = New System.Drawing.Size(200, 428)
        Me.Panel8.TabIndex = 6
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Controls.Add(Me.Label7)
        Me.BlendPanel4.Controls.Add(Me.Label36)
        Me.BlendPanel4.Controls.Add(Me.Label39)
        Me.BlendPanel4.Controls.Add(Me.Label40)
        Me.BlendPanel4.Controls.Add(Me.Label42)
        Me.BlendPanel4.Controls.Add(Me.Label43)
        Me.BlendPanel4.Controls.Add(Me.Label44)
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel4.TabIndex = 185
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(14, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 13)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Report Extra Information"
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
        Me.Label40.Size = New System.Drawing.Size(80, 13)
        Me.Label40.TabIndex = 24
        Me.Label40.Text = "Preview Report"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(14, 102)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(147, 13)
        Me.Label42.TabIndex = 22
        Me.Label42.Text = "Report Template Setting"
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
        Me.WizardInformation.Size = New System.Drawing.Size(978, 428)
        Me.WizardInformation.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.pnlInformation)
        Me.Panel3.Controls.Add(Me.lblInformationMain)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(778, 428)
        Me.Panel3.TabIndex = 5
        '
        'pnlInformation
        '
        Me.pnlInformation.Controls.Add(Me.lblHeader)
        Me.pnlInformation.Controls.Add(Me.txtHeader)
        Me.pnlInformation.Controls.Add(Me.lblInformationOptionLine)
        Me.pnlInformation.Controls.Add(Me.lblReportCode)
        Me.pnlInformation.Controls.Add(Me.txtReportCode)
        Me.pnlInformation.Controls.Add(Me.lblReportName)
        Me.pnlInformation.Controls.Add(Me.txtReportName)
        Me.pnlInformation.Controls.Add(Me.lblInformationOption)
        Me.pnlInformation.Location = New System.Drawing.Point(10, 52)
        Me.pnlInformation.Name = "pnlInformation"
        Me.pnlInformation.Size = New System.Drawing.Size(569, 366)
        Me.pnlInformation.TabIndex = 3
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Location = New System.Drawing.Point(46, 90)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(42, 13)
        Me.lblHeader.TabIndex = 10
        Me.lblHeader.Text = "Header"
        '
        'txtHeader
        '
        Me.txtHeader.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtHeader.Location = New System.Drawing.Point(158, 87)
        Me.txtHeader.MaxLength = 500
        Me.txtHeader.Multiline = True
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHeader.Size = New System.Drawing.Size(394, 100)
        Me.txtHeader.TabIndex = 11
        Me.txtHeader.Tag = ""
        '
        'lblInformationOptionLine
        '
        Me.lblInformationOptionLine.AutoSize = True
        Me.lblInformationOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblInformationOptionLine.ForeColor = System.Drawing.Color.Silver
        Me.lblInformationOptionLine.Location = New System.Drawing.Point(70, 10)
        Me.lblInformationOptionLine.Name = "lblInformationOptionLine"
        Me.lblInformationOptionLine.Size = New System.Drawing.Size(487, 13)
        Me.lblInformationOptionLine.TabIndex = 5
        Me.lblInformationOptionLine.Text = "________________________________________________________________________________"
        '
        'lblReportCode
        '
        Me.lblReportCode.AutoSize = True
        Me.lblReportCode.Location = New System.Drawing.Point(46, 38)
        Me.lblReportCode.Name = "lblReportCode"
        Me.lblReportCode.Size = New System.Drawing.Size(79, 13)
        Me.lblReportCode.TabIndex = 6
        Me.lblReportCode.Text = "Template Code"
        '
        'txtReportCode
        '
        Me.txtReportCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtReportCode.Location = New System.Drawing.Point(158, 35)
        Me.txtReportCode.MaxLength = 100
        Me.txtReportCode.Name = "txtReportCode"
        Me.txtReportCode.Size = New System.Drawing.Size(394, 21)
        Me.txtReportCode.TabIndex = 7
        Me.txtReportCode.Tag = ""
        '
        'lblReportName
        '
        Me.lblReportName.AutoSize = True
        Me.lblReportName.Location = New System.Drawing.Point(46, 64)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Size = New System.Drawing.Size(81, 13)
        Me.lblReportName.TabIndex = 8
        Me.lblReportName.Text = "Template Name"
        '
        'txtReportName
        '
        Me.txtReportName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtReportName.Location = New System.Drawing.Point(158, 61)
        Me.txtReportName.MaxLength = 29
        Me.txtReportName.Multiline = True
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReportName.Size = New System.Drawing.Size(394, 21)
        Me.txtReportName.TabIndex = 9
        Me.txtReportName.Tag = ""
        '
        'lblInformationOption
        '
        Me.lblInformationOption.AutoSize = True
        Me.lblInformationOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInformationOption.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblInformationOption.Location = New System.Drawing.Point(14, 11)
        Me.lblInformationOption.Name = "lblInformationOption"
        Me.lblInformationOption.Size = New System.Drawing.Size(40, 13)
        Me.lblInformationOption.TabIndex = 4
        Me.lblInformationOption.Text = "Detail"
        '
        'lblInformationMain
        '
        Me.lblInformationMain.AutoSize = True
        Me.lblInformationMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInformationMain.ForeColor = System.Drawing.Color.Black
        Me.lblInformationMain.Location = New System.Drawing.Point(6, 10)
        Me.lblInformationMain.Name = "lblInformationMain"
        Me.lblInformationMain.Size = New System.Drawing.Size(515, 20)
        Me.lblInformationMain.TabIndex = 1
        Me.lblInformationMain.Text = "Please fill in all following fields and click Next button to proceed"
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
        Me.BlendPanel3.Controls.Add(Me.Label6)
        Me.BlendPanel3.Controls.Add(Me.Label22)
        Me.BlendPanel3.Controls.Add(Me.Label24)
        Me.BlendPanel3.Controls.Add(Me.Label25)
        Me.BlendPanel3.Controls.Add(Me.Label27)
        Me.BlendPanel3.Controls.Add(Me.Label29)
        Me.BlendPanel3.Controls.Add(Me.Label30)
        Me.BlendPanel3.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel3.TabIndex = 185
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(14, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Report Extra Information"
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
        Me.Label25.Size = New System.Drawing.Size(80, 13)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Preview Report"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(14, 102)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(124, 13)
        Me.Label27.TabIndex = 22
        Me.Label27.Text = "Report Template Setting"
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
        Me.WizardSelection.Size = New System.Drawing.Size(978, 428)
        Me.WizardSelection.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlEntity)
        Me.Panel1.Controls.Add(Me.lblSelectionMain)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(778, 428)
        Me.Panel1.TabIndex = 3
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.lblSelectProcessOptionLine)
        Me.pnlEntity.Controls.Add(Me.dgListReport)
        Me.pnlEntity.Controls.Add(Me.rbtnDelete)
        Me.pnlEntity.Controls.Add(Me.rbtnProcess)
        Me.pnlEntity.Controls.Add(Me.lblSelectionOption)
        Me.pnlEntity.Location = New System.Drawing.Point(10, 52)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(756, 366)
        Me.pnlEntity.TabIndex = 2
        '
        'lblSelectProcessOptionLine
        '
        Me.lblSelectProcessOptionLine.AutoSize = True
        Me.lblSelectProcessOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectProcessOptionLine.ForeColor = System.Drawing.Color.Silver
        Me.lblSelectProcessOptionLine.Location = New System.Drawing.Point(174, 7)
        Me.lblSelectProcessOptionLine.Name = "lblSelectProcessOptionLine"
        Me.lblSelectProcessOptionLine.Size = New System.Drawing.Size(559, 13)
        Me.lblSelectProcessOptionLine.TabIndex = 4
        Me.lblSelectProcessOptionLine.Text = "________________________________________________________________________________" & _
            "____________"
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
        Me.dgListReport.Size = New System.Drawing.Size(696, 315)
        Me.dgListReport.TabIndex = 7
        '
        'rbtnDelete
        '
        Me.rbtnDelete.AutoSize = True
        Me.rbtnDelete.Location = New System.Drawing.Point(329, 25)
        Me.rbtnDelete.Name = "rbtnDelete"
        Me.rbtnDelete.Size = New System.Drawing.Size(244, 17)
        Me.rbtnDelete.TabIndex = 6
        Me.rbtnDelete.Text = "Delete Notes to Financial Statement Template"
        Me.rbtnDelete.UseVisualStyleBackColor = True
        '
        'rbtnProcess
        '
        Me.rbtnProcess.AutoSize = True
        Me.rbtnProcess.Checked = True
        Me.rbtnProcess.Location = New System.Drawing.Point(39, 25)
        Me.rbtnProcess.Name = "rbtnProcess"
        Me.rbtnProcess.Size = New System.Drawing.Size(268, 17)
        Me.rbtnProcess.TabIndex = 5
        Me.rbtnProcess.TabStop = True
        Me.rbtnProcess.Text = "Create/Edit Notes to Financial Statement Template"
        Me.rbtnProcess.UseVisualStyleBackColor = True
        '
        'lblSelectionOption
        '
        Me.lblSelectionOption.AutoSize = True
        Me.lblSelectionOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectionOption.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectionOption.Location = New System.Drawing.Point(3, 10)
        Me.lblSelectionOption.Name = "lblSelectionOption"
        Me.lblSelectionOption.Size = New System.Drawing.Size(150, 13)
        Me.lblSelectionOption.TabIndex = 3
        Me.lblSelectionOption.Text = "Select Processing Option"
        '
        'lblSelectionMain
        '
        Me.lblSelectionMain.AutoSize = True
        Me.lblSelectionMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectionMain.ForeColor = System.Drawing.Color.Black
        Me.lblSelectionMain.Location = New System.Drawing.Point(6, 10)
        Me.lblSelectionMain.Name = "lblSelectionMain"
        Me.lblSelectionMain.Size = New System.Drawing.Size(441, 20)
        Me.lblSelectionMain.TabIndex = 1
        Me.lblSelectionMain.Text = "Please choose your option and click ""Next"" to proceed"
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
        Me.BlendPanel2.Controls.Add(Me.Label2)
        Me.BlendPanel2.Controls.Add(Me.Label11)
        Me.BlendPanel2.Controls.Add(Me.Label13)
        Me.BlendPanel2.Controls.Add(Me.Label14)
        Me.BlendPanel2.Controls.Add(Me.Label16)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label18)
        Me.BlendPanel2.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel2.TabIndex = 185
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(14, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Report Extra Information"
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
        Me.Label14.Size = New System.Drawing.Size(80, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Preview Report"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(14, 102)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(124, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Report Template Setting"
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
        Me.WizardIntro.Size = New System.Drawing.Size(978, 428)
        Me.WizardIntro.TabIndex = 1
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblIntroText)
        Me.pnlMain.Controls.Add(Me.lblIntroMain)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(778, 428)
        Me.pnlMain.TabIndex = 1
        '
        'lblIntroText
        '
        Me.lblIntroText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroText.ForeColor = System.Drawing.Color.Black
        Me.lblIntroText.Location = New System.Drawing.Point(7, 30)
        Me.lblIntroText.Name = "lblIntroText"
        Me.lblIntroText.Size = New System.Drawing.Size(572, 33)
        Me.lblIntroText.TabIndex = 2
        Me.lblIntroText.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the process,pl" & _
            "ease click the Cancel button."
        '
        'lblIntroMain
        '
        Me.lblIntroMain.AutoSize = True
        Me.lblIntroMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroMain.ForeColor = System.Drawing.Color.Black
        Me.lblIntroMain.Location = New System.Drawing.Point(6, 10)
        Me.lblIntroMain.Name = "lblIntroMain"
        Me.lblIntroMain.Size = New System.Drawing.Size(380, 20)
        Me.lblIntroMain.TabIndex = 1
        Me.lblIntroMain.Text = "Define Notes to Financial Statement Template"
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
        Me.BlendPanel1.Controls.Add(Me.Label1)
        Me.BlendPanel1.Controls.Add(Me.Label3)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label28)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel1.TabIndex = 185
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(14, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Report Extra Information"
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
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Preview Report"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 102)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(124, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Report Template Setting"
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
        'WizardFinish
        '
        Me.WizardFinish.Controls.Add(Me.Panel10)
        Me.WizardFinish.Controls.Add(Me.Panel11)
        Me.WizardFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardFinish.IsFinishPage = True
        Me.WizardFinish.IsValidating = True
        Me.WizardFinish.Location = New System.Drawing.Point(0, 0)
        Me.WizardFinish.Name = "WizardFinish"
        Me.WizardFinish.Size = New System.Drawing.Size(978, 428)
        Me.WizardFinish.TabIndex = 6
        '
        'Panel10
        '
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(200, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(778, 428)
        Me.Panel10.TabIndex = 11
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.BlendPanel6)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel11.Location = New System.Drawing.Point(0, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel11.Size = New System.Drawing.Size(200, 428)
        Me.Panel11.TabIndex = 10
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Controls.Add(Me.Label26)
        Me.BlendPanel6.Controls.Add(Me.Label52)
        Me.BlendPanel6.Controls.Add(Me.Label54)
        Me.BlendPanel6.Controls.Add(Me.Label55)
        Me.BlendPanel6.Controls.Add(Me.Label57)
        Me.BlendPanel6.Controls.Add(Me.Label58)
        Me.BlendPanel6.Controls.Add(Me.Label59)
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel6.TabIndex = 185
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(14, 128)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(128, 13)
        Me.Label26.TabIndex = 28
        Me.Label26.Text = "Report Extra Information"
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
        Me.Label55.Size = New System.Drawing.Size(80, 13)
        Me.Label55.TabIndex = 24
        Me.Label55.Text = "Preview Report"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(14, 102)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(124, 13)
        Me.Label57.TabIndex = 22
        Me.Label57.Text = "Report Template Setting"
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
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Notes to Financial Statement Template"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(978, 89)
        Me.Header1.TabIndex = 192
        Me.Header1.Title = ""
        '
        'W_NTA_TemplateSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(978, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.Name = "W_NTA_TemplateSetup"
        Me.Text = "Notes to Financial Statement Template"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GridOption.ResumeLayout(False)
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardPreview.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardExtraInfor.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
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
        Me.WizardFinish.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
