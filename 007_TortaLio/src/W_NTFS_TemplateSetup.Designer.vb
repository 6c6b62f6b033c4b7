Partial Class W_NTFS_TemplateSetup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardPreview = New DrateTix.UI.Wizard.WizardPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.chkShowHideCol = New System.Windows.Forms.CheckBox
        Me.chkTranxAlternateText = New System.Windows.Forms.CheckBox
        Me.chkCategoryAlternateText = New System.Windows.Forms.CheckBox
        Me.chkShowHiddenDesc = New System.Windows.Forms.CheckBox
        Me.chkShowHiddenRow = New System.Windows.Forms.CheckBox
        Me.cboTransaction = New DrateTix.FMerge_LookUp
        Me.lblTransaction = New System.Windows.Forms.Label
        Me.cboCategory = New DrateTix.FMerge_LookUp
        Me.lblLevel = New System.Windows.Forms.Label
        Me.chkAllowPreviousRpt = New System.Windows.Forms.CheckBox
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox
        Me.rptPreview = New Microsoft.Reporting.WinForms.ReportViewer
        Me.lblReviewMain = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label116 = New System.Windows.Forms.Label
        Me.Label117 = New System.Windows.Forms.Label
        Me.Label114 = New System.Windows.Forms.Label
        Me.Label115 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.WizardFinish = New DrateTix.UI.Wizard.WizardPage
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label121 = New System.Windows.Forms.Label
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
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
        Me.Label112 = New System.Windows.Forms.Label
        Me.Label113 = New System.Windows.Forms.Label
        Me.Label111 = New System.Windows.Forms.Label
        Me.Label110 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.WizardCriteria = New DrateTix.UI.Wizard.WizardPage
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.dgFormula = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCriteriaText = New System.Windows.Forms.Label
        Me.lblCriteriaMain = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label108 = New System.Windows.Forms.Label
        Me.Label109 = New System.Windows.Forms.Label
        Me.Label106 = New System.Windows.Forms.Label
        Me.Label107 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.WizardSubTranx = New DrateTix.UI.Wizard.WizardPage
        Me.Panel24 = New System.Windows.Forms.Panel
        Me.chkSunTranxSelectAll = New System.Windows.Forms.CheckBox
        Me.chkSubTranxLockUnselect = New System.Windows.Forms.CheckBox
        Me.dgvSubTranx = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblNTFSSubTranxHeader = New System.Windows.Forms.Label
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.BlendPanel11 = New VbPowerPack.BlendPanel
        Me.Label95 = New System.Windows.Forms.Label
        Me.Label96 = New System.Windows.Forms.Label
        Me.Label97 = New System.Windows.Forms.Label
        Me.Label98 = New System.Windows.Forms.Label
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label101 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.Label104 = New System.Windows.Forms.Label
        Me.Label105 = New System.Windows.Forms.Label
        Me.WizardSection = New DrateTix.UI.Wizard.WizardPage
        Me.Panel22 = New System.Windows.Forms.Panel
        Me.chkSectionSelectAll = New System.Windows.Forms.CheckBox
        Me.chkSectionLockUnselect = New System.Windows.Forms.CheckBox
        Me.dgvSection = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblNTFSSectionHeader = New System.Windows.Forms.Label
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.BlendPanel10 = New VbPowerPack.BlendPanel
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.WizardSubCategory = New DrateTix.UI.Wizard.WizardPage
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.chkSubCatTypeSelectAll = New System.Windows.Forms.CheckBox
        Me.chkSubCatLockUnselect = New System.Windows.Forms.CheckBox
        Me.dgvSubCategory = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblNTFSSubCategoryHeader = New System.Windows.Forms.Label
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.WizardCategory = New DrateTix.UI.Wizard.WizardPage
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.chkCategoryTypeSelectAll = New System.Windows.Forms.CheckBox
        Me.chkCategoryLockUnselect = New System.Windows.Forms.CheckBox
        Me.dgvCategoryType = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCategoryTypeHeader = New System.Windows.Forms.Label
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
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
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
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
        Me.dgListReport = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.rbtnDelete = New System.Windows.Forms.RadioButton
        Me.rbtnProcess = New System.Windows.Forms.RadioButton
        Me.lblSelectionOption = New System.Windows.Forms.Label
        Me.lblSelectionMain = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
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
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardPreview.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.WizardFinish.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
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
        Me.WizardSubTranx.SuspendLayout()
        Me.Panel24.SuspendLayout()
        CType(Me.dgvSubTranx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel17.SuspendLayout()
        Me.BlendPanel11.SuspendLayout()
        Me.WizardSection.SuspendLayout()
        Me.Panel22.SuspendLayout()
        CType(Me.dgvSection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel16.SuspendLayout()
        Me.BlendPanel10.SuspendLayout()
        Me.WizardSubCategory.SuspendLayout()
        Me.Panel20.SuspendLayout()
        CType(Me.dgvSubCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel15.SuspendLayout()
        Me.BlendPanel9.SuspendLayout()
        Me.WizardCategory.SuspendLayout()
        Me.Panel18.SuspendLayout()
        CType(Me.dgvCategoryType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel14.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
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
        Me.WizardStep0.Controls.Add(Me.WizardSelection)
        Me.WizardStep0.Controls.Add(Me.WizardInformation)
        Me.WizardStep0.Controls.Add(Me.WizardCategory)
        Me.WizardStep0.Controls.Add(Me.WizardSubCategory)
        Me.WizardStep0.Controls.Add(Me.WizardSection)
        Me.WizardStep0.Controls.Add(Me.WizardSubTranx)
        Me.WizardStep0.Controls.Add(Me.WizardCriteria)
        Me.WizardStep0.Controls.Add(Me.WizardExtraInfor)
        Me.WizardStep0.Controls.Add(Me.WizardPreview)
        Me.WizardStep0.Controls.Add(Me.WizardFinish)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSelection, Me.WizardInformation, Me.WizardCategory, Me.WizardSubCategory, Me.WizardSection, Me.WizardSubTranx, Me.WizardCriteria, Me.WizardExtraInfor, Me.WizardPreview, Me.WizardFinish})
        Me.WizardStep0.Size = New System.Drawing.Size(978, 458)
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
        Me.WizardPreview.Size = New System.Drawing.Size(978, 391)
        Me.WizardPreview.TabIndex = 10
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.chkShowHideCol)
        Me.Panel7.Controls.Add(Me.chkTranxAlternateText)
        Me.Panel7.Controls.Add(Me.chkCategoryAlternateText)
        Me.Panel7.Controls.Add(Me.chkShowHiddenDesc)
        Me.Panel7.Controls.Add(Me.chkShowHiddenRow)
        Me.Panel7.Controls.Add(Me.cboTransaction)
        Me.Panel7.Controls.Add(Me.lblTransaction)
        Me.Panel7.Controls.Add(Me.cboCategory)
        Me.Panel7.Controls.Add(Me.lblLevel)
        Me.Panel7.Controls.Add(Me.chkAllowPreviousRpt)
        Me.Panel7.Controls.Add(Me.chkRemoveZero)
        Me.Panel7.Controls.Add(Me.rptPreview)
        Me.Panel7.Controls.Add(Me.lblReviewMain)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(778, 391)
        Me.Panel7.TabIndex = 9
        '
        'chkShowHideCol
        '
        Me.chkShowHideCol.AutoSize = True
        Me.chkShowHideCol.BackColor = System.Drawing.Color.Transparent
        Me.chkShowHideCol.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowHideCol.Location = New System.Drawing.Point(567, 30)
        Me.chkShowHideCol.Name = "chkShowHideCol"
        Me.chkShowHideCol.Size = New System.Drawing.Size(142, 19)
        Me.chkShowHideCol.TabIndex = 23
        Me.chkShowHideCol.Text = "Show hidden column"
        Me.chkShowHideCol.UseVisualStyleBackColor = False
        '
        'chkTranxAlternateText
        '
        Me.chkTranxAlternateText.AutoSize = True
        Me.chkTranxAlternateText.BackColor = System.Drawing.Color.Transparent
        Me.chkTranxAlternateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTranxAlternateText.Location = New System.Drawing.Point(375, 78)
        Me.chkTranxAlternateText.Name = "chkTranxAlternateText"
        Me.chkTranxAlternateText.Size = New System.Drawing.Size(176, 19)
        Me.chkTranxAlternateText.TabIndex = 22
        Me.chkTranxAlternateText.Text = "Transaction in alternate text"
        Me.chkTranxAlternateText.UseVisualStyleBackColor = False
        '
        'chkCategoryAlternateText
        '
        Me.chkCategoryAlternateText.AutoSize = True
        Me.chkCategoryAlternateText.BackColor = System.Drawing.Color.Transparent
        Me.chkCategoryAlternateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoryAlternateText.Location = New System.Drawing.Point(375, 53)
        Me.chkCategoryAlternateText.Name = "chkCategoryAlternateText"
        Me.chkCategoryAlternateText.Size = New System.Drawing.Size(160, 19)
        Me.chkCategoryAlternateText.TabIndex = 21
        Me.chkCategoryAlternateText.Text = "Category in alternate text"
        Me.chkCategoryAlternateText.UseVisualStyleBackColor = False
        '
        'chkShowHiddenDesc
        '
        Me.chkShowHiddenDesc.AutoSize = True
        Me.chkShowHiddenDesc.BackColor = System.Drawing.Color.Transparent
        Me.chkShowHiddenDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowHiddenDesc.Location = New System.Drawing.Point(567, 78)
        Me.chkShowHiddenDesc.Name = "chkShowHiddenDesc"
        Me.chkShowHiddenDesc.Size = New System.Drawing.Size(161, 19)
        Me.chkShowHiddenDesc.TabIndex = 25
        Me.chkShowHiddenDesc.Text = "Show hidden description"
        Me.chkShowHiddenDesc.UseVisualStyleBackColor = False
        '
        'chkShowHiddenRow
        '
        Me.chkShowHiddenRow.AutoSize = True
        Me.chkShowHiddenRow.BackColor = System.Drawing.Color.Transparent
        Me.chkShowHiddenRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowHiddenRow.Location = New System.Drawing.Point(567, 53)
        Me.chkShowHiddenRow.Name = "chkShowHiddenRow"
        Me.chkShowHiddenRow.Size = New System.Drawing.Size(121, 19)
        Me.chkShowHiddenRow.TabIndex = 24
        Me.chkShowHiddenRow.Text = "Show hidden row"
        Me.chkShowHiddenRow.UseVisualStyleBackColor = False
        '
        'cboTransaction
        '
        Me.cboTransaction.AddFormDescription = Nothing
        Me.cboTransaction.AddFormName = Nothing
        Me.cboTransaction.AllowTextValidating = True
        Me.cboTransaction.assemblyName = Nothing
        Me.cboTransaction.BackColor = System.Drawing.Color.Transparent
        Me.cboTransaction.ConnectionString = Nothing
        Me.cboTransaction.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTransaction.DecimalPoint = 0
        Me.cboTransaction.IncludeField = Nothing
        Me.cboTransaction.IncludeID = False
        Me.cboTransaction.Location = New System.Drawing.Point(80, 46)
        Me.cboTransaction.LookupDataBinding = Nothing
        Me.cboTransaction.MaxLength = Nothing
        Me.cboTransaction.Name = "cboTransaction"
        Me.cboTransaction.OrderBy = Nothing
        Me.cboTransaction.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTransaction.ReturnValue = Nothing
        Me.cboTransaction.RowsPerPage = 0
        Me.cboTransaction.SetQuerry = Nothing
        Me.cboTransaction.Size = New System.Drawing.Size(212, 21)
        Me.cboTransaction.StarRankingField = Nothing
        Me.cboTransaction.TabIndex = 14
        Me.cboTransaction.WhereClause = Nothing
        '
        'lblTransaction
        '
        Me.lblTransaction.AutoSize = True
        Me.lblTransaction.BackColor = System.Drawing.Color.Transparent
        Me.lblTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransaction.Location = New System.Drawing.Point(8, 49)
        Me.lblTransaction.Name = "lblTransaction"
        Me.lblTransaction.Size = New System.Drawing.Size(71, 15)
        Me.lblTransaction.TabIndex = 13
        Me.lblTransaction.Text = "Transaction"
        '
        'cboCategory
        '
        Me.cboCategory.AddFormDescription = Nothing
        Me.cboCategory.AddFormName = Nothing
        Me.cboCategory.AllowTextValidating = True
        Me.cboCategory.assemblyName = Nothing
        Me.cboCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboCategory.ConnectionString = Nothing
        Me.cboCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCategory.DecimalPoint = 0
        Me.cboCategory.IncludeField = Nothing
        Me.cboCategory.IncludeID = False
        Me.cboCategory.Location = New System.Drawing.Point(79, 74)
        Me.cboCategory.LookupDataBinding = Nothing
        Me.cboCategory.MaxLength = Nothing
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.OrderBy = Nothing
        Me.cboCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCategory.ReturnValue = Nothing
        Me.cboCategory.RowsPerPage = 0
        Me.cboCategory.SetQuerry = Nothing
        Me.cboCategory.Size = New System.Drawing.Size(212, 21)
        Me.cboCategory.StarRankingField = Nothing
        Me.cboCategory.TabIndex = 16
        Me.cboCategory.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(8, 77)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(55, 15)
        Me.lblLevel.TabIndex = 15
        Me.lblLevel.Text = "Category"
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
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Location = New System.Drawing.Point(375, 30)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(128, 17)
        Me.chkRemoveZero.TabIndex = 2
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = True
        '
        'rptPreview
        '
        Me.rptPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.rptPreview.Location = New System.Drawing.Point(10, 103)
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
        Me.rptPreview.Size = New System.Drawing.Size(752, 280)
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
        Me.Panel9.Size = New System.Drawing.Size(200, 391)
        Me.Panel9.TabIndex = 8
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label116)
        Me.BlendPanel5.Controls.Add(Me.Label117)
        Me.BlendPanel5.Controls.Add(Me.Label114)
        Me.BlendPanel5.Controls.Add(Me.Label115)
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
        Me.BlendPanel5.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel5.TabIndex = 185
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.BackColor = System.Drawing.Color.Transparent
        Me.Label116.Location = New System.Drawing.Point(14, 180)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(130, 13)
        Me.Label116.TabIndex = 32
        Me.Label116.Text = "Sub Transaction Selection"
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.BackColor = System.Drawing.Color.Transparent
        Me.Label117.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label117.Location = New System.Drawing.Point(14, 154)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(88, 13)
        Me.Label117.TabIndex = 31
        Me.Label117.Text = "Section Selection"
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.BackColor = System.Drawing.Color.Transparent
        Me.Label114.Location = New System.Drawing.Point(14, 128)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(119, 13)
        Me.Label114.TabIndex = 30
        Me.Label114.Text = "Sub Category Selection"
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.BackColor = System.Drawing.Color.Transparent
        Me.Label115.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label115.Location = New System.Drawing.Point(14, 102)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(125, 13)
        Me.Label115.TabIndex = 29
        Me.Label115.Text = "Category Type Selection"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(14, 232)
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
        Me.Label33.Location = New System.Drawing.Point(14, 284)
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
        Me.Label46.Location = New System.Drawing.Point(14, 258)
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
        Me.Label48.Location = New System.Drawing.Point(14, 206)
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
        Me.WizardFinish.TabIndex = 11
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
        Me.BlendPanel6.Controls.Add(Me.Label121)
        Me.BlendPanel6.Controls.Add(Me.Label118)
        Me.BlendPanel6.Controls.Add(Me.Label119)
        Me.BlendPanel6.Controls.Add(Me.Label120)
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
        Me.BlendPanel6.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel6.TabIndex = 185
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.BackColor = System.Drawing.Color.Transparent
        Me.Label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label121.Location = New System.Drawing.Point(14, 180)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(132, 13)
        Me.Label121.TabIndex = 32
        Me.Label121.Text = "Sub Transaction Selection"
        '
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.BackColor = System.Drawing.Color.Transparent
        Me.Label118.Location = New System.Drawing.Point(14, 128)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(119, 13)
        Me.Label118.TabIndex = 31
        Me.Label118.Text = "Sub Category Selection"
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.BackColor = System.Drawing.Color.Transparent
        Me.Label119.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label119.Location = New System.Drawing.Point(14, 154)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(90, 13)
        Me.Label119.TabIndex = 30
        Me.Label119.Text = "Section Selection"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.BackColor = System.Drawing.Color.Transparent
        Me.Label120.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label120.Location = New System.Drawing.Point(14, 102)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(125, 13)
        Me.Label120.TabIndex = 29
        Me.Label120.Text = "Category Type Selection"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(14, 232)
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
        Me.Label52.Location = New System.Drawing.Point(14, 284)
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
        Me.Label55.Location = New System.Drawing.Point(14, 258)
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
        Me.Label57.Location = New System.Drawing.Point(14, 206)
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
        'WizardExtraInfor
        '
        Me.WizardExtraInfor.Controls.Add(Me.Panel12)
        Me.WizardExtraInfor.Controls.Add(Me.Panel4)
        Me.WizardExtraInfor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardExtraInfor.IsFinishPage = False
        Me.WizardExtraInfor.IsValidating = True
        Me.WizardExtraInfor.Location = New System.Drawing.Point(0, 0)
        Me.WizardExtraInfor.Name = "WizardExtraInfor"
        Me.WizardExtraInfor.Size = New System.Drawing.Size(978, 391)
        Me.WizardExtraInfor.TabIndex = 9
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Panel13)
        Me.Panel12.Controls.Add(Me.lblExtraInforTitle)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel12.Location = New System.Drawing.Point(200, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(778, 391)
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
        Me.Panel13.Size = New System.Drawing.Size(748, 322)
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
        Me.lblExtraInforLine.Text = "__________________________________________________________________________________________________"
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
        Me.Panel4.Size = New System.Drawing.Size(200, 391)
        Me.Panel4.TabIndex = 7
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label112)
        Me.BlendPanel7.Controls.Add(Me.Label113)
        Me.BlendPanel7.Controls.Add(Me.Label111)
        Me.BlendPanel7.Controls.Add(Me.Label110)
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
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel7.TabIndex = 185
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.BackColor = System.Drawing.Color.Transparent
        Me.Label112.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label112.Location = New System.Drawing.Point(14, 180)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(132, 13)
        Me.Label112.TabIndex = 32
        Me.Label112.Text = "Sub Transaction Selection"
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.BackColor = System.Drawing.Color.Transparent
        Me.Label113.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label113.Location = New System.Drawing.Point(14, 154)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(90, 13)
        Me.Label113.TabIndex = 31
        Me.Label113.Text = "Section Selection"
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.BackColor = System.Drawing.Color.Transparent
        Me.Label111.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label111.Location = New System.Drawing.Point(14, 128)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(119, 13)
        Me.Label111.TabIndex = 30
        Me.Label111.Text = "Sub Category Selection"
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.BackColor = System.Drawing.Color.Transparent
        Me.Label110.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label110.Location = New System.Drawing.Point(14, 102)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(125, 13)
        Me.Label110.TabIndex = 29
        Me.Label110.Text = "Category Type Selection"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(14, 232)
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
        Me.Label10.Location = New System.Drawing.Point(14, 284)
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
        Me.Label15.Location = New System.Drawing.Point(14, 258)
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
        Me.Label19.Location = New System.Drawing.Point(14, 206)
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
        Me.WizardCriteria.Size = New System.Drawing.Size(978, 391)
        Me.WizardCriteria.TabIndex = 8
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.dgFormula)
        Me.Panel6.Controls.Add(Me.lblCriteriaText)
        Me.Panel6.Controls.Add(Me.lblCriteriaMain)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(200, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(778, 391)
        Me.Panel6.TabIndex = 7
        '
        'dgFormula
        '
        Me.dgFormula.AllowUserToDeleteRows = False
        Me.dgFormula.BackgroundColor = System.Drawing.Color.White
        Me.dgFormula.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgFormula.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFormula.DataGridContextMenu = True
        Me.dgFormula.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgFormula.Location = New System.Drawing.Point(4, 66)
        Me.dgFormula.Name = "dgFormula"
        Me.dgFormula.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgFormula.Size = New System.Drawing.Size(769, 320)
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
        Me.lblCriteriaMain.Size = New System.Drawing.Size(282, 20)
        Me.lblCriteriaMain.TabIndex = 1
        Me.lblCriteriaMain.Text = "Define NTFS template in data grid"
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
        Me.BlendPanel4.Controls.Add(Me.Label108)
        Me.BlendPanel4.Controls.Add(Me.Label109)
        Me.BlendPanel4.Controls.Add(Me.Label106)
        Me.BlendPanel4.Controls.Add(Me.Label107)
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
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel4.TabIndex = 185
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.BackColor = System.Drawing.Color.Transparent
        Me.Label108.Location = New System.Drawing.Point(14, 154)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(88, 13)
        Me.Label108.TabIndex = 32
        Me.Label108.Text = "Section Selection"
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.BackColor = System.Drawing.Color.Transparent
        Me.Label109.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label109.Location = New System.Drawing.Point(14, 180)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(132, 13)
        Me.Label109.TabIndex = 31
        Me.Label109.Text = "Sub Transaction Selection"
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.BackColor = System.Drawing.Color.Transparent
        Me.Label106.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label106.Location = New System.Drawing.Point(14, 128)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(119, 13)
        Me.Label106.TabIndex = 30
        Me.Label106.Text = "Sub Category Selection"
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.BackColor = System.Drawing.Color.Transparent
        Me.Label107.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label107.Location = New System.Drawing.Point(14, 102)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(125, 13)
        Me.Label107.TabIndex = 29
        Me.Label107.Text = "Category Type Selection"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(14, 232)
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
        Me.Label36.Location = New System.Drawing.Point(14, 284)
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
        Me.Label40.Location = New System.Drawing.Point(14, 258)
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
        Me.Label42.Location = New System.Drawing.Point(14, 206)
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
        'WizardSubTranx
        '
        Me.WizardSubTranx.Controls.Add(Me.Panel24)
        Me.WizardSubTranx.Controls.Add(Me.Panel17)
        Me.WizardSubTranx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSubTranx.IsFinishPage = False
        Me.WizardSubTranx.IsValidating = True
        Me.WizardSubTranx.Location = New System.Drawing.Point(0, 0)
        Me.WizardSubTranx.Name = "WizardSubTranx"
        Me.WizardSubTranx.Size = New System.Drawing.Size(978, 391)
        Me.WizardSubTranx.TabIndex = 7
        '
        'Panel24
        '
        Me.Panel24.Controls.Add(Me.chkSunTranxSelectAll)
        Me.Panel24.Controls.Add(Me.chkSubTranxLockUnselect)
        Me.Panel24.Controls.Add(Me.dgvSubTranx)
        Me.Panel24.Controls.Add(Me.lblNTFSSubTranxHeader)
        Me.Panel24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel24.Location = New System.Drawing.Point(200, 0)
        Me.Panel24.Name = "Panel24"
        Me.Panel24.Size = New System.Drawing.Size(778, 391)
        Me.Panel24.TabIndex = 9
        '
        'chkSunTranxSelectAll
        '
        Me.chkSunTranxSelectAll.AutoSize = True
        Me.chkSunTranxSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSunTranxSelectAll.Location = New System.Drawing.Point(690, 50)
        Me.chkSunTranxSelectAll.Name = "chkSunTranxSelectAll"
        Me.chkSunTranxSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkSunTranxSelectAll.TabIndex = 3
        Me.chkSunTranxSelectAll.TabStop = False
        Me.chkSunTranxSelectAll.Text = "Select All"
        Me.chkSunTranxSelectAll.UseVisualStyleBackColor = True
        '
        'chkSubTranxLockUnselect
        '
        Me.chkSubTranxLockUnselect.AutoSize = True
        Me.chkSubTranxLockUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubTranxLockUnselect.Location = New System.Drawing.Point(496, 50)
        Me.chkSubTranxLockUnselect.Name = "chkSubTranxLockUnselect"
        Me.chkSubTranxLockUnselect.Size = New System.Drawing.Size(172, 19)
        Me.chkSubTranxLockUnselect.TabIndex = 2
        Me.chkSubTranxLockUnselect.TabStop = False
        Me.chkSubTranxLockUnselect.Text = "Sub Transaction Validation"
        Me.chkSubTranxLockUnselect.UseVisualStyleBackColor = True
        '
        'dgvSubTranx
        '
        Me.dgvSubTranx.AllowUserToAddRows = False
        Me.dgvSubTranx.AllowUserToDeleteRows = False
        Me.dgvSubTranx.BackgroundColor = System.Drawing.Color.White
        Me.dgvSubTranx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvSubTranx.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubTranx.DataGridContextMenu = False
        Me.dgvSubTranx.Location = New System.Drawing.Point(6, 75)
        Me.dgvSubTranx.Name = "dgvSubTranx"
        Me.dgvSubTranx.RowHeadersWidth = 30
        Me.dgvSubTranx.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSubTranx.Size = New System.Drawing.Size(755, 310)
        Me.dgvSubTranx.TabIndex = 4
        '
        'lblNTFSSubTranxHeader
        '
        Me.lblNTFSSubTranxHeader.AutoSize = True
        Me.lblNTFSSubTranxHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNTFSSubTranxHeader.ForeColor = System.Drawing.Color.Black
        Me.lblNTFSSubTranxHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblNTFSSubTranxHeader.Name = "lblNTFSSubTranxHeader"
        Me.lblNTFSSubTranxHeader.Size = New System.Drawing.Size(533, 20)
        Me.lblNTFSSubTranxHeader.TabIndex = 1
        Me.lblNTFSSubTranxHeader.Text = "Please choose NTFS Sub Transaction and click ""Next"" to proceed"
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.BlendPanel11)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel17.Location = New System.Drawing.Point(0, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel17.Size = New System.Drawing.Size(200, 391)
        Me.Panel17.TabIndex = 8
        '
        'BlendPanel11
        '
        Me.BlendPanel11.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel11.Controls.Add(Me.Label95)
        Me.BlendPanel11.Controls.Add(Me.Label96)
        Me.BlendPanel11.Controls.Add(Me.Label97)
        Me.BlendPanel11.Controls.Add(Me.Label98)
        Me.BlendPanel11.Controls.Add(Me.Label99)
        Me.BlendPanel11.Controls.Add(Me.Label100)
        Me.BlendPanel11.Controls.Add(Me.Label101)
        Me.BlendPanel11.Controls.Add(Me.Label102)
        Me.BlendPanel11.Controls.Add(Me.Label103)
        Me.BlendPanel11.Controls.Add(Me.Label104)
        Me.BlendPanel11.Controls.Add(Me.Label105)
        Me.BlendPanel11.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel11.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel11.Name = "BlendPanel11"
        Me.BlendPanel11.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel11.TabIndex = 185
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.BackColor = System.Drawing.Color.Transparent
        Me.Label95.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.Location = New System.Drawing.Point(14, 128)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(119, 13)
        Me.Label95.TabIndex = 32
        Me.Label95.Text = "Sub Category Selection"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.BackColor = System.Drawing.Color.Transparent
        Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label96.Location = New System.Drawing.Point(14, 180)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(157, 13)
        Me.Label96.TabIndex = 31
        Me.Label96.Text = "Sub Transaction Selection"
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.BackColor = System.Drawing.Color.Transparent
        Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label97.Location = New System.Drawing.Point(14, 154)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(90, 13)
        Me.Label97.TabIndex = 30
        Me.Label97.Text = "Section Selection"
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.BackColor = System.Drawing.Color.Transparent
        Me.Label98.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label98.Location = New System.Drawing.Point(14, 102)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(125, 13)
        Me.Label98.TabIndex = 29
        Me.Label98.Text = "Category Type Selection"
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.BackColor = System.Drawing.Color.Transparent
        Me.Label99.Location = New System.Drawing.Point(14, 232)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(128, 13)
        Me.Label99.TabIndex = 28
        Me.Label99.Text = "Report Extra Information"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.BackColor = System.Drawing.Color.Transparent
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label100.Location = New System.Drawing.Point(14, 284)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(46, 13)
        Me.Label100.TabIndex = 27
        Me.Label100.Text = "Finished"
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.BackColor = System.Drawing.Color.Transparent
        Me.Label101.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label101.Location = New System.Drawing.Point(14, 76)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(99, 13)
        Me.Label101.TabIndex = 25
        Me.Label101.Text = "Report Information"
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label102.Location = New System.Drawing.Point(14, 258)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(80, 13)
        Me.Label102.TabIndex = 24
        Me.Label102.Text = "Preview Report"
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.BackColor = System.Drawing.Color.Transparent
        Me.Label103.Location = New System.Drawing.Point(14, 206)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(124, 13)
        Me.Label103.TabIndex = 22
        Me.Label103.Text = "Report Template Setting"
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.BackColor = System.Drawing.Color.Transparent
        Me.Label104.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label104.Location = New System.Drawing.Point(14, 50)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(86, 13)
        Me.Label104.TabIndex = 20
        Me.Label104.Text = "Report Selection"
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.BackColor = System.Drawing.Color.Transparent
        Me.Label105.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label105.Location = New System.Drawing.Point(14, 24)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(63, 13)
        Me.Label105.TabIndex = 21
        Me.Label105.Text = "Introduction"
        '
        'WizardSection
        '
        Me.WizardSection.Controls.Add(Me.Panel22)
        Me.WizardSection.Controls.Add(Me.Panel16)
        Me.WizardSection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSection.IsFinishPage = False
        Me.WizardSection.IsValidating = True
        Me.WizardSection.Location = New System.Drawing.Point(0, 0)
        Me.WizardSection.Name = "WizardSection"
        Me.WizardSection.Size = New System.Drawing.Size(978, 391)
        Me.WizardSection.TabIndex = 6
        '
        'Panel22
        '
        Me.Panel22.Controls.Add(Me.chkSectionSelectAll)
        Me.Panel22.Controls.Add(Me.chkSectionLockUnselect)
        Me.Panel22.Controls.Add(Me.dgvSection)
        Me.Panel22.Controls.Add(Me.lblNTFSSectionHeader)
        Me.Panel22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel22.Location = New System.Drawing.Point(200, 0)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Size = New System.Drawing.Size(778, 391)
        Me.Panel22.TabIndex = 8
        '
        'chkSectionSelectAll
        '
        Me.chkSectionSelectAll.AutoSize = True
        Me.chkSectionSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSectionSelectAll.Location = New System.Drawing.Point(690, 10)
        Me.chkSectionSelectAll.Name = "chkSectionSelectAll"
        Me.chkSectionSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkSectionSelectAll.TabIndex = 3
        Me.chkSectionSelectAll.TabStop = False
        Me.chkSectionSelectAll.Text = "Select All"
        Me.chkSectionSelectAll.UseVisualStyleBackColor = True
        Me.chkSectionSelectAll.Visible = False
        '
        'chkSectionLockUnselect
        '
        Me.chkSectionLockUnselect.AutoSize = True
        Me.chkSectionLockUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSectionLockUnselect.Location = New System.Drawing.Point(637, 50)
        Me.chkSectionLockUnselect.Name = "chkSectionLockUnselect"
        Me.chkSectionLockUnselect.Size = New System.Drawing.Size(124, 19)
        Me.chkSectionLockUnselect.TabIndex = 2
        Me.chkSectionLockUnselect.TabStop = False
        Me.chkSectionLockUnselect.Text = "Section Validation"
        Me.chkSectionLockUnselect.UseVisualStyleBackColor = True
        '
        'dgvSection
        '
        Me.dgvSection.AllowUserToAddRows = False
        Me.dgvSection.AllowUserToDeleteRows = False
        Me.dgvSection.BackgroundColor = System.Drawing.Color.White
        Me.dgvSection.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvSection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSection.DataGridContextMenu = False
        Me.dgvSection.Location = New System.Drawing.Point(6, 75)
        Me.dgvSection.Name = "dgvSection"
        Me.dgvSection.RowHeadersWidth = 30
        Me.dgvSection.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSection.Size = New System.Drawing.Size(755, 310)
        Me.dgvSection.TabIndex = 4
        '
        'lblNTFSSectionHeader
        '
        Me.lblNTFSSectionHeader.AutoSize = True
        Me.lblNTFSSectionHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNTFSSectionHeader.ForeColor = System.Drawing.Color.Black
        Me.lblNTFSSectionHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblNTFSSectionHeader.Name = "lblNTFSSectionHeader"
        Me.lblNTFSSectionHeader.Size = New System.Drawing.Size(463, 20)
        Me.lblNTFSSectionHeader.TabIndex = 1
        Me.lblNTFSSectionHeader.Text = "Please choose NTFS Section and click ""Next"" to proceed"
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.BlendPanel10)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel16.Size = New System.Drawing.Size(200, 391)
        Me.Panel16.TabIndex = 7
        '
        'BlendPanel10
        '
        Me.BlendPanel10.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel10.Controls.Add(Me.Label84)
        Me.BlendPanel10.Controls.Add(Me.Label85)
        Me.BlendPanel10.Controls.Add(Me.Label86)
        Me.BlendPanel10.Controls.Add(Me.Label87)
        Me.BlendPanel10.Controls.Add(Me.Label88)
        Me.BlendPanel10.Controls.Add(Me.Label89)
        Me.BlendPanel10.Controls.Add(Me.Label90)
        Me.BlendPanel10.Controls.Add(Me.Label91)
        Me.BlendPanel10.Controls.Add(Me.Label92)
        Me.BlendPanel10.Controls.Add(Me.Label93)
        Me.BlendPanel10.Controls.Add(Me.Label94)
        Me.BlendPanel10.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel10.Name = "BlendPanel10"
        Me.BlendPanel10.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel10.TabIndex = 185
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label84.Location = New System.Drawing.Point(14, 128)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(119, 13)
        Me.Label84.TabIndex = 32
        Me.Label84.Text = "Sub Category Selection"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label85.Location = New System.Drawing.Point(14, 180)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(132, 13)
        Me.Label85.TabIndex = 31
        Me.Label85.Text = "Sub Transaction Selection"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 154)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(107, 13)
        Me.Label86.TabIndex = 30
        Me.Label86.Text = "Section Selection"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label87.Location = New System.Drawing.Point(14, 102)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(125, 13)
        Me.Label87.TabIndex = 29
        Me.Label87.Text = "Category Type Selection"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Location = New System.Drawing.Point(14, 232)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(128, 13)
        Me.Label88.TabIndex = 28
        Me.Label88.Text = "Report Extra Information"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label89.Location = New System.Drawing.Point(14, 284)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(46, 13)
        Me.Label89.TabIndex = 27
        Me.Label89.Text = "Finished"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 76)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(99, 13)
        Me.Label90.TabIndex = 25
        Me.Label90.Text = "Report Information"
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.Color.Transparent
        Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label91.Location = New System.Drawing.Point(14, 258)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(80, 13)
        Me.Label91.TabIndex = 24
        Me.Label91.Text = "Preview Report"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.BackColor = System.Drawing.Color.Transparent
        Me.Label92.Location = New System.Drawing.Point(14, 206)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(124, 13)
        Me.Label92.TabIndex = 22
        Me.Label92.Text = "Report Template Setting"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(14, 50)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(86, 13)
        Me.Label93.TabIndex = 20
        Me.Label93.Text = "Report Selection"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.BackColor = System.Drawing.Color.Transparent
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.Location = New System.Drawing.Point(14, 24)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(63, 13)
        Me.Label94.TabIndex = 21
        Me.Label94.Text = "Introduction"
        '
        'WizardSubCategory
        '
        Me.WizardSubCategory.Controls.Add(Me.Panel20)
        Me.WizardSubCategory.Controls.Add(Me.Panel15)
        Me.WizardSubCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSubCategory.IsFinishPage = False
        Me.WizardSubCategory.IsValidating = True
        Me.WizardSubCategory.Location = New System.Drawing.Point(0, 0)
        Me.WizardSubCategory.Name = "WizardSubCategory"
        Me.WizardSubCategory.Size = New System.Drawing.Size(978, 391)
        Me.WizardSubCategory.TabIndex = 5
        '
        'Panel20
        '
        Me.Panel20.Controls.Add(Me.chkSubCatTypeSelectAll)
        Me.Panel20.Controls.Add(Me.chkSubCatLockUnselect)
        Me.Panel20.Controls.Add(Me.dgvSubCategory)
        Me.Panel20.Controls.Add(Me.lblNTFSSubCategoryHeader)
        Me.Panel20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel20.Location = New System.Drawing.Point(200, 0)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(778, 391)
        Me.Panel20.TabIndex = 7
        '
        'chkSubCatTypeSelectAll
        '
        Me.chkSubCatTypeSelectAll.AutoSize = True
        Me.chkSubCatTypeSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubCatTypeSelectAll.Location = New System.Drawing.Point(690, 50)
        Me.chkSubCatTypeSelectAll.Name = "chkSubCatTypeSelectAll"
        Me.chkSubCatTypeSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkSubCatTypeSelectAll.TabIndex = 3
        Me.chkSubCatTypeSelectAll.TabStop = False
        Me.chkSubCatTypeSelectAll.Text = "Select All"
        Me.chkSubCatTypeSelectAll.UseVisualStyleBackColor = True
        '
        'chkSubCatLockUnselect
        '
        Me.chkSubCatLockUnselect.AutoSize = True
        Me.chkSubCatLockUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubCatLockUnselect.Location = New System.Drawing.Point(496, 50)
        Me.chkSubCatLockUnselect.Name = "chkSubCatLockUnselect"
        Me.chkSubCatLockUnselect.Size = New System.Drawing.Size(156, 19)
        Me.chkSubCatLockUnselect.TabIndex = 2
        Me.chkSubCatLockUnselect.TabStop = False
        Me.chkSubCatLockUnselect.Text = "Sub Category Validation"
        Me.chkSubCatLockUnselect.UseVisualStyleBackColor = True
        '
        'dgvSubCategory
        '
        Me.dgvSubCategory.AllowUserToAddRows = False
        Me.dgvSubCategory.AllowUserToDeleteRows = False
        Me.dgvSubCategory.BackgroundColor = System.Drawing.Color.White
        Me.dgvSubCategory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvSubCategory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubCategory.DataGridContextMenu = False
        Me.dgvSubCategory.Location = New System.Drawing.Point(6, 75)
        Me.dgvSubCategory.Name = "dgvSubCategory"
        Me.dgvSubCategory.RowHeadersWidth = 30
        Me.dgvSubCategory.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSubCategory.Size = New System.Drawing.Size(755, 310)
        Me.dgvSubCategory.TabIndex = 4
        '
        'lblNTFSSubCategoryHeader
        '
        Me.lblNTFSSubCategoryHeader.AutoSize = True
        Me.lblNTFSSubCategoryHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNTFSSubCategoryHeader.ForeColor = System.Drawing.Color.Black
        Me.lblNTFSSubCategoryHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblNTFSSubCategoryHeader.Name = "lblNTFSSubCategoryHeader"
        Me.lblNTFSSubCategoryHeader.Size = New System.Drawing.Size(511, 20)
        Me.lblNTFSSubCategoryHeader.TabIndex = 1
        Me.lblNTFSSubCategoryHeader.Text = "Please choose NTFS Sub Category and click ""Next"" to proceed"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.BlendPanel9)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel15.Location = New System.Drawing.Point(0, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel15.Size = New System.Drawing.Size(200, 391)
        Me.Panel15.TabIndex = 6
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label73)
        Me.BlendPanel9.Controls.Add(Me.Label74)
        Me.BlendPanel9.Controls.Add(Me.Label75)
        Me.BlendPanel9.Controls.Add(Me.Label76)
        Me.BlendPanel9.Controls.Add(Me.Label77)
        Me.BlendPanel9.Controls.Add(Me.Label78)
        Me.BlendPanel9.Controls.Add(Me.Label79)
        Me.BlendPanel9.Controls.Add(Me.Label80)
        Me.BlendPanel9.Controls.Add(Me.Label81)
        Me.BlendPanel9.Controls.Add(Me.Label82)
        Me.BlendPanel9.Controls.Add(Me.Label83)
        Me.BlendPanel9.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel9.TabIndex = 185
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(14, 128)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(138, 13)
        Me.Label73.TabIndex = 32
        Me.Label73.Text = "Sub Category Selection"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label74.Location = New System.Drawing.Point(14, 180)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(132, 13)
        Me.Label74.TabIndex = 31
        Me.Label74.Text = "Sub Transaction Selection"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 154)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(90, 13)
        Me.Label75.TabIndex = 30
        Me.Label75.Text = "Section Selection"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(14, 102)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(125, 13)
        Me.Label76.TabIndex = 29
        Me.Label76.Text = "Category Type Selection"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Location = New System.Drawing.Point(14, 232)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(128, 13)
        Me.Label77.TabIndex = 28
        Me.Label77.Text = "Report Extra Information"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 284)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(46, 13)
        Me.Label78.TabIndex = 27
        Me.Label78.Text = "Finished"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(14, 76)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(99, 13)
        Me.Label79.TabIndex = 25
        Me.Label79.Text = "Report Information"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label80.Location = New System.Drawing.Point(14, 258)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(80, 13)
        Me.Label80.TabIndex = 24
        Me.Label80.Text = "Preview Report"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Location = New System.Drawing.Point(14, 206)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(124, 13)
        Me.Label81.TabIndex = 22
        Me.Label81.Text = "Report Template Setting"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label82.Location = New System.Drawing.Point(14, 50)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(86, 13)
        Me.Label82.TabIndex = 20
        Me.Label82.Text = "Report Selection"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(14, 24)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(63, 13)
        Me.Label83.TabIndex = 21
        Me.Label83.Text = "Introduction"
        '
        'WizardCategory
        '
        Me.WizardCategory.Controls.Add(Me.Panel18)
        Me.WizardCategory.Controls.Add(Me.Panel14)
        Me.WizardCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCategory.IsFinishPage = False
        Me.WizardCategory.IsValidating = True
        Me.WizardCategory.Location = New System.Drawing.Point(0, 0)
        Me.WizardCategory.Name = "WizardCategory"
        Me.WizardCategory.Size = New System.Drawing.Size(978, 391)
        Me.WizardCategory.TabIndex = 4
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.chkCategoryTypeSelectAll)
        Me.Panel18.Controls.Add(Me.chkCategoryLockUnselect)
        Me.Panel18.Controls.Add(Me.dgvCategoryType)
        Me.Panel18.Controls.Add(Me.lblCategoryTypeHeader)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel18.Location = New System.Drawing.Point(200, 0)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(778, 391)
        Me.Panel18.TabIndex = 6
        '
        'chkCategoryTypeSelectAll
        '
        Me.chkCategoryTypeSelectAll.AutoSize = True
        Me.chkCategoryTypeSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoryTypeSelectAll.Location = New System.Drawing.Point(690, 12)
        Me.chkCategoryTypeSelectAll.Name = "chkCategoryTypeSelectAll"
        Me.chkCategoryTypeSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkCategoryTypeSelectAll.TabIndex = 3
        Me.chkCategoryTypeSelectAll.TabStop = False
        Me.chkCategoryTypeSelectAll.Text = "Select All"
        Me.chkCategoryTypeSelectAll.UseVisualStyleBackColor = True
        Me.chkCategoryTypeSelectAll.Visible = False
        '
        'chkCategoryLockUnselect
        '
        Me.chkCategoryLockUnselect.AutoSize = True
        Me.chkCategoryLockUnselect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoryLockUnselect.Location = New System.Drawing.Point(601, 50)
        Me.chkCategoryLockUnselect.Name = "chkCategoryLockUnselect"
        Me.chkCategoryLockUnselect.Size = New System.Drawing.Size(160, 19)
        Me.chkCategoryLockUnselect.TabIndex = 2
        Me.chkCategoryLockUnselect.TabStop = False
        Me.chkCategoryLockUnselect.Text = "Category Type Validation"
        Me.chkCategoryLockUnselect.UseVisualStyleBackColor = True
        '
        'dgvCategoryType
        '
        Me.dgvCategoryType.AllowUserToAddRows = False
        Me.dgvCategoryType.AllowUserToDeleteRows = False
        Me.dgvCategoryType.BackgroundColor = System.Drawing.Color.White
        Me.dgvCategoryType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvCategoryType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCategoryType.DataGridContextMenu = False
        Me.dgvCategoryType.Location = New System.Drawing.Point(6, 75)
        Me.dgvCategoryType.Name = "dgvCategoryType"
        Me.dgvCategoryType.RowHeadersWidth = 30
        Me.dgvCategoryType.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCategoryType.Size = New System.Drawing.Size(755, 310)
        Me.dgvCategoryType.TabIndex = 4
        '
        'lblCategoryTypeHeader
        '
        Me.lblCategoryTypeHeader.AutoSize = True
        Me.lblCategoryTypeHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCategoryTypeHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCategoryTypeHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblCategoryTypeHeader.Name = "lblCategoryTypeHeader"
        Me.lblCategoryTypeHeader.Size = New System.Drawing.Size(510, 20)
        Me.lblCategoryTypeHeader.TabIndex = 1
        Me.lblCategoryTypeHeader.Text = "Please choose NTFS category type and click ""Next"" to proceed"
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.BlendPanel8)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel14.Size = New System.Drawing.Size(200, 391)
        Me.Panel14.TabIndex = 5
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label62)
        Me.BlendPanel8.Controls.Add(Me.Label63)
        Me.BlendPanel8.Controls.Add(Me.Label64)
        Me.BlendPanel8.Controls.Add(Me.Label65)
        Me.BlendPanel8.Controls.Add(Me.Label66)
        Me.BlendPanel8.Controls.Add(Me.Label67)
        Me.BlendPanel8.Controls.Add(Me.Label68)
        Me.BlendPanel8.Controls.Add(Me.Label69)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label71)
        Me.BlendPanel8.Controls.Add(Me.Label72)
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel8.TabIndex = 185
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.Location = New System.Drawing.Point(14, 128)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(119, 13)
        Me.Label62.TabIndex = 32
        Me.Label62.Text = "Sub Category Selection"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label63.Location = New System.Drawing.Point(14, 180)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(132, 13)
        Me.Label63.TabIndex = 31
        Me.Label63.Text = "Sub Transaction Selection"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label64.Location = New System.Drawing.Point(14, 154)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(90, 13)
        Me.Label64.TabIndex = 30
        Me.Label64.Text = "Section Selection"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(14, 102)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(145, 13)
        Me.Label65.TabIndex = 29
        Me.Label65.Text = "Category Type Selection"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.Location = New System.Drawing.Point(14, 232)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(128, 13)
        Me.Label66.TabIndex = 28
        Me.Label66.Text = "Report Extra Information"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label67.Location = New System.Drawing.Point(14, 284)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(46, 13)
        Me.Label67.TabIndex = 27
        Me.Label67.Text = "Finished"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.Location = New System.Drawing.Point(14, 76)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(99, 13)
        Me.Label68.TabIndex = 25
        Me.Label68.Text = "Report Information"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label69.Location = New System.Drawing.Point(14, 258)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(80, 13)
        Me.Label69.TabIndex = 24
        Me.Label69.Text = "Preview Report"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Location = New System.Drawing.Point(14, 206)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(124, 13)
        Me.Label70.TabIndex = 22
        Me.Label70.Text = "Report Template Setting"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.Location = New System.Drawing.Point(14, 50)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(86, 13)
        Me.Label71.TabIndex = 20
        Me.Label71.Text = "Report Selection"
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
        Me.Panel3.Controls.Add(Me.lblInformationMain)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(778, 391)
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
        Me.pnlInformation.Size = New System.Drawing.Size(569, 293)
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
        Me.txtReportCode.MaxLength = 8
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
        Me.Panel5.Size = New System.Drawing.Size(200, 391)
        Me.Panel5.TabIndex = 4
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label53)
        Me.BlendPanel3.Controls.Add(Me.Label56)
        Me.BlendPanel3.Controls.Add(Me.Label60)
        Me.BlendPanel3.Controls.Add(Me.Label61)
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
        Me.BlendPanel3.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel3.TabIndex = 185
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Location = New System.Drawing.Point(14, 128)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(119, 13)
        Me.Label53.TabIndex = 32
        Me.Label53.Text = "Sub Category Selection"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label56.Location = New System.Drawing.Point(14, 180)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(132, 13)
        Me.Label56.TabIndex = 31
        Me.Label56.Text = "Sub Transaction Selection"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label60.Location = New System.Drawing.Point(14, 154)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(90, 13)
        Me.Label60.TabIndex = 30
        Me.Label60.Text = "Section Selection"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Location = New System.Drawing.Point(14, 102)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(125, 13)
        Me.Label61.TabIndex = 29
        Me.Label61.Text = "Category Type Selection"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(14, 232)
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
        Me.Label22.Location = New System.Drawing.Point(14, 284)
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
        Me.Label25.Location = New System.Drawing.Point(14, 258)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 13)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "Preview Report"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(14, 206)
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
        Me.WizardSelection.Size = New System.Drawing.Size(978, 391)
        Me.WizardSelection.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlEntity)
        Me.Panel1.Controls.Add(Me.lblSelectionMain)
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
        Me.pnlEntity.Controls.Add(Me.lblSelectionOption)
        Me.pnlEntity.Location = New System.Drawing.Point(10, 44)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(756, 340)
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
        Me.lblSelectProcessOptionLine.Text = "____________________________________________________________________________________________"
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
        Me.dgListReport.Size = New System.Drawing.Size(696, 285)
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
        Me.Panel2.Size = New System.Drawing.Size(200, 391)
        Me.Panel2.TabIndex = 2
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label37)
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Controls.Add(Me.Label47)
        Me.BlendPanel2.Controls.Add(Me.Label51)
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
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel2.TabIndex = 185
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(14, 128)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(119, 13)
        Me.Label37.TabIndex = 32
        Me.Label37.Text = "Sub Category Selection"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.Location = New System.Drawing.Point(14, 180)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(132, 13)
        Me.Label41.TabIndex = 31
        Me.Label41.Text = "Sub Transaction Selection"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label47.Location = New System.Drawing.Point(14, 154)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(90, 13)
        Me.Label47.TabIndex = 30
        Me.Label47.Text = "Section Selection"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Location = New System.Drawing.Point(14, 102)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(125, 13)
        Me.Label51.TabIndex = 29
        Me.Label51.Text = "Category Type Selection"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(14, 232)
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
        Me.Label11.Location = New System.Drawing.Point(14, 284)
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
        Me.Label14.Location = New System.Drawing.Point(14, 258)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Preview Report"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(14, 206)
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
        Me.WizardIntro.Size = New System.Drawing.Size(978, 391)
        Me.WizardIntro.TabIndex = 1
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblIntroText)
        Me.pnlMain.Controls.Add(Me.lblIntroMain)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(778, 391)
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
        Me.lblIntroText.Text = "To continue this process, click Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave this" & _
            " process,please click Cancel button."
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
        Me.pnlSide.Size = New System.Drawing.Size(200, 391)
        Me.pnlSide.TabIndex = 0
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label34)
        Me.BlendPanel1.Controls.Add(Me.Label35)
        Me.BlendPanel1.Controls.Add(Me.Label31)
        Me.BlendPanel1.Controls.Add(Me.Label32)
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
        Me.BlendPanel1.Size = New System.Drawing.Size(180, 375)
        Me.BlendPanel1.TabIndex = 185
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(14, 180)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(130, 13)
        Me.Label34.TabIndex = 32
        Me.Label34.Text = "Sub Transaction Selection"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 154)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(88, 13)
        Me.Label35.TabIndex = 31
        Me.Label35.Text = "Section Selection"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 128)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(119, 13)
        Me.Label31.TabIndex = 30
        Me.Label31.Text = "Sub Category Selection"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(14, 102)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(125, 13)
        Me.Label32.TabIndex = 29
        Me.Label32.Text = "Category Type Selection"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(14, 232)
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
        Me.Label3.Location = New System.Drawing.Point(14, 284)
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
        Me.Label5.Location = New System.Drawing.Point(14, 258)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Preview Report"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 206)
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
        'W_NTFS_TemplateSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(978, 547)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.Name = "W_NTFS_TemplateSetup"
        Me.Text = "Notes to Financial Statement Template"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardPreview.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardFinish.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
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
        Me.WizardSubTranx.ResumeLayout(False)
        Me.Panel24.ResumeLayout(False)
        Me.Panel24.PerformLayout()
        CType(Me.dgvSubTranx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel17.ResumeLayout(False)
        Me.BlendPanel11.ResumeLayout(False)
        Me.BlendPanel11.PerformLayout()
        Me.WizardSection.ResumeLayout(False)
        Me.Panel22.ResumeLayout(False)
        Me.Panel22.PerformLayout()
        CType(Me.dgvSection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel16.ResumeLayout(False)
        Me.BlendPanel10.ResumeLayout(False)
        Me.BlendPanel10.PerformLayout()
        Me.WizardSubCategory.ResumeLayout(False)
        Me.Panel20.ResumeLayout(False)
        Me.Panel20.PerformLayout()
        CType(Me.dgvSubCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel15.ResumeLayout(False)
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.WizardCategory.ResumeLayout(False)
        Me.Panel18.ResumeLayout(False)
        Me.Panel18.PerformLayout()
        CType(Me.dgvCategoryType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel14.ResumeLayout(False)
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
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
        Me.ResumeLayout(False)

    End Sub

End Class
