Partial Class W_SegmentDiscontinue
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_SegmentDiscontinue))
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardSelection = New DrateTix.UI.Wizard.WizardPage
        Me.pnlDescription = New System.Windows.Forms.Panel
        Me.cboDescription = New DrateTix.FMerge_LookUp
        Me.lblDescription = New System.Windows.Forms.Label
        Me.pnllocation = New System.Windows.Forms.Panel
        Me.lblLocationLine = New System.Windows.Forms.Label
        Me.lblSelectLocation = New System.Windows.Forms.Label
        Me.lblImportLocation = New System.Windows.Forms.Label
        Me.txtLocation = New DrateTix.FMerge_TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.pnlForex = New System.Windows.Forms.Panel
        Me.Fmerge_DropDownPanel = New DrateTix.Fmerge_DropDownPanel
        Me.dgvForex = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblAverageRate = New System.Windows.Forms.Label
        Me.lblAverageRateDetail = New System.Windows.Forms.Label
        Me.lblClosingRateDetail = New System.Windows.Forms.Label
        Me.lblClosingRate = New System.Windows.Forms.Label
        Me.txtPLCurRate = New DrateTix.FMerge_NumberBox
        Me.txtPLCurDesc = New DrateTix.FMerge_TextBox
        Me.txtPLCurCode = New DrateTix.FMerge_TextBox
        Me.txtCurRate = New DrateTix.FMerge_NumberBox
        Me.txtCurDesc = New DrateTix.FMerge_TextBox
        Me.txtCurCode = New DrateTix.FMerge_TextBox
        Me.lblForexLine = New System.Windows.Forms.Label
        Me.lblForex = New System.Windows.Forms.Label
        Me.pnlSelectSeg = New System.Windows.Forms.Panel
        Me.rbtnExport = New System.Windows.Forms.RadioButton
        Me.rbtnDeleteSegDisC = New System.Windows.Forms.RadioButton
        Me.rbtnSegDisC = New System.Windows.Forms.RadioButton
        Me.Label73 = New System.Windows.Forms.Label
        Me.lblProcessTypeLine = New System.Windows.Forms.Label
        Me.pnlSegment = New System.Windows.Forms.Panel
        Me.rbtnAssets = New System.Windows.Forms.RadioButton
        Me.rbtnCustomer = New System.Windows.Forms.RadioButton
        Me.rbtnBusiness = New System.Windows.Forms.RadioButton
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.pnlEntity = New System.Windows.Forms.Panel
        Me.chkMultiple = New System.Windows.Forms.CheckBox
        Me.lblPeriodAss = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.lblSegmentSelectionText = New System.Windows.Forms.Label
        Me.lblSegmentSelectTitle = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.WizardFinished = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.WizardShowBalance = New DrateTix.UI.Wizard.WizardPage
        Me.lblBalanceText = New System.Windows.Forms.Label
        Me.btnReport = New VbPowerPack.ImageButton
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.WizardProgress1 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar
        Me.Label14 = New System.Windows.Forms.Label
        Me.WizardErrorList = New DrateTix.UI.Wizard.WizardPage
        Me.dgvErrorList = New DrateTix.FMerge_DataGridView(Me.components)
        Me.Label61 = New System.Windows.Forms.Label
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.WizardStepDelete = New DrateTix.UI.Wizard.WizardPage
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.dgvSegmentExist = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.WizardShowImport = New DrateTix.UI.Wizard.WizardPage
        Me.dgvSegmentImport = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.WizardProgress0 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.ProgressBarImport = New System.Windows.Forms.ProgressBar
        Me.Label76 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.FMerge_LookUp2 = New DrateTix.FMerge_LookUp
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.Label3 = New System.Windows.Forms.Label
        Me.FMerge_LookUp1 = New DrateTix.FMerge_LookUp
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardSelection.SuspendLayout()
        Me.pnlDescription.SuspendLayout()
        Me.pnllocation.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.pnlForex.SuspendLayout()
        Me.Fmerge_DropDownPanel.SuspendLayout()
        CType(Me.dgvForex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSelectSeg.SuspendLayout()
        Me.pnlSegment.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.WizardIntro.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.WizardFinished.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardShowBalance.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardProgress1.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardErrorList.SuspendLayout()
        CType(Me.dgvErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel6.SuspendLayout()
        Me.WizardStepDelete.SuspendLayout()
        CType(Me.dgvSegmentExist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel5.SuspendLayout()
        Me.WizardShowImport.SuspendLayout()
        CType(Me.dgvSegmentImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel7.SuspendLayout()
        Me.WizardProgress0.SuspendLayout()
        Me.BlendPanel9.SuspendLayout()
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
        Me.WizardStep0.Controls.Add(Me.WizardSelection)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardFinished)
        Me.WizardStep0.Controls.Add(Me.WizardShowBalance)
        Me.WizardStep0.Controls.Add(Me.WizardProgress1)
        Me.WizardStep0.Controls.Add(Me.WizardErrorList)
        Me.WizardStep0.Controls.Add(Me.WizardStepDelete)
        Me.WizardStep0.Controls.Add(Me.WizardShowImport)
        Me.WizardStep0.Controls.Add(Me.WizardProgress0)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardSelection, Me.WizardProgress0, Me.WizardShowImport, Me.WizardStepDelete, Me.WizardErrorList, Me.WizardProgress1, Me.WizardShowBalance, Me.WizardFinished})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
        '
        'WizardSelection
        '
        Me.WizardSelection.Controls.Add(Me.pnlDescription)
        Me.WizardSelection.Controls.Add(Me.pnllocation)
        Me.WizardSelection.Controls.Add(Me.BlendPanel8)
        Me.WizardSelection.Controls.Add(Me.pnlForex)
        Me.WizardSelection.Controls.Add(Me.pnlSelectSeg)
        Me.WizardSelection.Controls.Add(Me.pnlSegment)
        Me.WizardSelection.Controls.Add(Me.lblPeriod)
        Me.WizardSelection.Controls.Add(Me.pnlEntity)
        Me.WizardSelection.Controls.Add(Me.lblSegmentSelectionText)
        Me.WizardSelection.Controls.Add(Me.lblSegmentSelectTitle)
        Me.WizardSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSelection.IsFinishPage = False
        Me.WizardSelection.IsValidating = True
        Me.WizardSelection.Location = New System.Drawing.Point(0, 0)
        Me.WizardSelection.Name = "WizardSelection"
        Me.WizardSelection.Size = New System.Drawing.Size(980, 428)
        Me.WizardSelection.TabIndex = 2
        '
        'pnlDescription
        '
        Me.pnlDescription.Controls.Add(Me.cboDescription)
        Me.pnlDescription.Controls.Add(Me.lblDescription)
        Me.pnlDescription.Location = New System.Drawing.Point(178, 150)
        Me.pnlDescription.Name = "pnlDescription"
        Me.pnlDescription.Size = New System.Drawing.Size(756, 31)
        Me.pnlDescription.TabIndex = 17
        Me.pnlDescription.Visible = False
        '
        'cboDescription
        '
        Me.cboDescription.AddFormDescription = ""
        Me.cboDescription.AddFormName = ""
        Me.cboDescription.AllowTextValidating = False
        Me.cboDescription.assemblyName = ""
        Me.cboDescription.BackColor = System.Drawing.Color.Transparent
        Me.cboDescription.ConnectionString = Nothing
        Me.cboDescription.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDescription.DecimalPoint = 0
        Me.cboDescription.IncludeField = Nothing
        Me.cboDescription.IncludeID = False
        Me.cboDescription.Location = New System.Drawing.Point(179, 4)
        Me.cboDescription.MaxLength = Nothing
        Me.cboDescription.Name = "cboDescription"
        Me.cboDescription.OrderBy = Nothing
        Me.cboDescription.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDescription.ReturnValue = Nothing
        Me.cboDescription.RowsPerPage = 0
        Me.cboDescription.SetQuerry = Nothing
        Me.cboDescription.Size = New System.Drawing.Size(340, 21)
        Me.cboDescription.StarRankingField = Nothing
        Me.cboDescription.TabIndex = 15
        Me.cboDescription.WhereClause = Nothing
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(42, 6)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 18
        Me.lblDescription.Text = "Description"
        '
        'pnllocation
        '
        Me.pnllocation.Controls.Add(Me.lblLocationLine)
        Me.pnllocation.Controls.Add(Me.lblSelectLocation)
        Me.pnllocation.Controls.Add(Me.lblImportLocation)
        Me.pnllocation.Controls.Add(Me.txtLocation)
        Me.pnllocation.Controls.Add(Me.btnBrowse)
        Me.pnllocation.Location = New System.Drawing.Point(178, 186)
        Me.pnllocation.Name = "pnllocation"
        Me.pnllocation.Size = New System.Drawing.Size(756, 50)
        Me.pnllocation.TabIndex = 20
        Me.pnllocation.Visible = False
        '
        'lblLocationLine
        '
        Me.lblLocationLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblLocationLine.Location = New System.Drawing.Point(146, 0)
        Me.lblLocationLine.Name = "lblLocationLine"
        Me.lblLocationLine.Size = New System.Drawing.Size(492, 13)
        Me.lblLocationLine.TabIndex = 22
        Me.lblLocationLine.Text = "_____________________________________________________________________________________________________"
        '
        'lblSelectLocation
        '
        Me.lblSelectLocation.AutoSize = True
        Me.lblSelectLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectLocation.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectLocation.Location = New System.Drawing.Point(3, 4)
        Me.lblSelectLocation.Name = "lblSelectLocation"
        Me.lblSelectLocation.Size = New System.Drawing.Size(96, 13)
        Me.lblSelectLocation.TabIndex = 21
        Me.lblSelectLocation.Text = "Select Location"
        '
        'lblImportLocation
        '
        Me.lblImportLocation.AutoSize = True
        Me.lblImportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportLocation.Location = New System.Drawing.Point(20, 26)
        Me.lblImportLocation.Name = "lblImportLocation"
        Me.lblImportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblImportLocation.TabIndex = 23
        Me.lblImportLocation.Text = "Import Location"
        '
        'txtLocation
        '
        Me.txtLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtLocation.Location = New System.Drawing.Point(179, 24)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(340, 21)
        Me.txtLocation.TabIndex = 24
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(518, 23)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 25
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.RightToLeft, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label49)
        Me.BlendPanel8.Controls.Add(Me.Label51)
        Me.BlendPanel8.Controls.Add(Me.Label52)
        Me.BlendPanel8.Controls.Add(Me.Label53)
        Me.BlendPanel8.Controls.Add(Me.Label54)
        Me.BlendPanel8.Controls.Add(Me.Label55)
        Me.BlendPanel8.Location = New System.Drawing.Point(12, 4)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel8.TabIndex = 180
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(12, 80)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(108, 13)
        Me.Label49.TabIndex = 25
        Me.Label49.Text = "Segmentation Import"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label51.Location = New System.Drawing.Point(12, 134)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(46, 13)
        Me.Label51.TabIndex = 24
        Me.Label51.Text = "Balance"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(12, 163)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(46, 13)
        Me.Label52.TabIndex = 23
        Me.Label52.Text = "Finished"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Location = New System.Drawing.Point(12, 105)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(49, 13)
        Me.Label53.TabIndex = 22
        Me.Label53.Text = "Progress"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(12, 53)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(113, 13)
        Me.Label54.TabIndex = 20
        Me.Label54.Text = "Segment Selection"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(12, 24)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(63, 13)
        Me.Label55.TabIndex = 21
        Me.Label55.Text = "Introduction"
        '
        'pnlForex
        '
        Me.pnlForex.Controls.Add(Me.Fmerge_DropDownPanel)
        Me.pnlForex.Controls.Add(Me.lblAverageRate)
        Me.pnlForex.Controls.Add(Me.lblAverageRateDetail)
        Me.pnlForex.Controls.Add(Me.lblClosingRateDetail)
        Me.pnlForex.Controls.Add(Me.lblClosingRate)
        Me.pnlForex.Controls.Add(Me.txtPLCurRate)
        Me.pnlForex.Controls.Add(Me.txtPLCurDesc)
        Me.pnlForex.Controls.Add(Me.txtPLCurCode)
        Me.pnlForex.Controls.Add(Me.txtCurRate)
        Me.pnlForex.Controls.Add(Me.txtCurDesc)
        Me.pnlForex.Controls.Add(Me.txtCurCode)
        Me.pnlForex.Controls.Add(Me.lblForexLine)
        Me.pnlForex.Controls.Add(Me.lblForex)
        Me.pnlForex.Location = New System.Drawing.Point(178, 241)
        Me.pnlForex.Name = "pnlForex"
        Me.pnlForex.Size = New System.Drawing.Size(756, 158)
        Me.pnlForex.TabIndex = 26
        Me.pnlForex.Visible = False
        '
        'Fmerge_DropDownPanel
        '
        Me.Fmerge_DropDownPanel.AutoControlMargin = 5
        Me.Fmerge_DropDownPanel.BackColor = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.BackgroundImage = False
        Me.Fmerge_DropDownPanel.BackgroundImageLayout = False
        Me.Fmerge_DropDownPanel.BorderStyle = False
        Me.Fmerge_DropDownPanel.ButtonShape = DrateTix.Fmerge_DropDownPanel.eButtonShape.Square
        Me.Fmerge_DropDownPanel.Controls.Add(Me.dgvForex)
        Me.Fmerge_DropDownPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fmerge_DropDownPanel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Fmerge_DropDownPanel.GraphicAutoWidth = False
        Me.Fmerge_DropDownPanel.GraphicBorderColor = System.Drawing.Color.Gray
        Me.Fmerge_DropDownPanel.GraphicImage = Nothing
        Me.Fmerge_DropDownPanel.GraphicWidth = 30
        Me.Fmerge_DropDownPanel.HeaderWidth = 211
        Me.Fmerge_DropDownPanel.IsOpen = True
        Me.Fmerge_DropDownPanel.Location = New System.Drawing.Point(45, 27)
        Me.Fmerge_DropDownPanel.Name = "Fmerge_DropDownPanel"
        Me.Fmerge_DropDownPanel.PanelBackColorA = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.PanelBackColorB = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.PanelBorderColor = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.PanelGradientType = DrateTix.Fmerge_DropDownPanel.eGradientType.LeftToRight
        Me.Fmerge_DropDownPanel.PanelSize = New System.Drawing.Size(525, 105)
        Me.Fmerge_DropDownPanel.PushPinState = DrateTix.Fmerge_DropDownPanel.ePushPinState.UnPin
        Me.Fmerge_DropDownPanel.ShowPushPin = False
        Me.Fmerge_DropDownPanel.Size = New System.Drawing.Size(525, 126)
        Me.Fmerge_DropDownPanel.StartUpState = DrateTix.Fmerge_DropDownPanel.eStartUpState.Expanded
        Me.Fmerge_DropDownPanel.TabIndex = 29
        Me.Fmerge_DropDownPanel.Text = "Please enter forex rate"
        Me.Fmerge_DropDownPanel.TextBoxBackColorA = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.TextBoxBackColorB = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.TextBoxBorderColor = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.TextBoxGradientType = DrateTix.Fmerge_DropDownPanel.eGradientType.LeftToRight
        Me.Fmerge_DropDownPanel.Visible = False
        '
        'dgvForex
        '
        Me.dgvForex.AllowUserToDeleteRows = False
        Me.dgvForex.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvForex.BackgroundColor = System.Drawing.Color.White
        Me.dgvForex.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvForex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvForex.DataGridContextMenu = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.HotTrack
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvForex.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvForex.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvForex.Location = New System.Drawing.Point(5, 29)
        Me.dgvForex.MultiSelect = False
        Me.dgvForex.Name = "dgvForex"
        Me.dgvForex.Size = New System.Drawing.Size(498, 91)
        Me.dgvForex.TabIndex = 1
        '
        'lblAverageRate
        '
        Me.lblAverageRate.AutoSize = True
        Me.lblAverageRate.Location = New System.Drawing.Point(20, 62)
        Me.lblAverageRate.Name = "lblAverageRate"
        Me.lblAverageRate.Size = New System.Drawing.Size(54, 13)
        Me.lblAverageRate.TabIndex = 35
        Me.lblAverageRate.Text = "Currency "
        '
        'lblAverageRateDetail
        '
        Me.lblAverageRateDetail.AutoSize = True
        Me.lblAverageRateDetail.Location = New System.Drawing.Point(20, 75)
        Me.lblAverageRateDetail.Name = "lblAverageRateDetail"
        Me.lblAverageRateDetail.Size = New System.Drawing.Size(75, 13)
        Me.lblAverageRateDetail.TabIndex = 36
        Me.lblAverageRateDetail.Text = "(Profit && Loss)"
        '
        'lblClosingRateDetail
        '
        Me.lblClosingRateDetail.AutoSize = True
        Me.lblClosingRateDetail.Location = New System.Drawing.Point(20, 40)
        Me.lblClosingRateDetail.Name = "lblClosingRateDetail"
        Me.lblClosingRateDetail.Size = New System.Drawing.Size(95, 13)
        Me.lblClosingRateDetail.TabIndex = 31
        Me.lblClosingRateDetail.Text = "(Assets && Liability)"
        '
        'lblClosingRate
        '
        Me.lblClosingRate.AutoSize = True
        Me.lblClosingRate.Location = New System.Drawing.Point(20, 27)
        Me.lblClosingRate.Name = "lblClosingRate"
        Me.lblClosingRate.Size = New System.Drawing.Size(51, 13)
        Me.lblClosingRate.TabIndex = 30
        Me.lblClosingRate.Text = "Currency"
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPLCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPLCurRate.DecimalPoint = 13
        Me.txtPLCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLCurRate.Location = New System.Drawing.Point(375, 67)
        Me.txtPLCurRate.Name = "txtPLCurRate"
        Me.txtPLCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtPLCurRate.TabIndex = 39
        Me.txtPLCurRate.Text = "0"
        Me.txtPLCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPLCurDesc
        '
        Me.txtPLCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurDesc.Enabled = False
        Me.txtPLCurDesc.Location = New System.Drawing.Point(224, 68)
        Me.txtPLCurDesc.Name = "txtPLCurDesc"
        Me.txtPLCurDesc.Size = New System.Drawing.Size(145, 21)
        Me.txtPLCurDesc.TabIndex = 38
        Me.txtPLCurDesc.TabStop = False
        '
        'txtPLCurCode
        '
        Me.txtPLCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurCode.Enabled = False
        Me.txtPLCurCode.Location = New System.Drawing.Point(157, 68)
        Me.txtPLCurCode.Name = "txtPLCurCode"
        Me.txtPLCurCode.Size = New System.Drawing.Size(61, 21)
        Me.txtPLCurCode.TabIndex = 37
        Me.txtPLCurCode.TabStop = False
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = 13
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(375, 33)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtCurRate.TabIndex = 34
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurDesc.Enabled = False
        Me.txtCurDesc.Location = New System.Drawing.Point(224, 33)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(145, 21)
        Me.txtCurDesc.TabIndex = 33
        Me.txtCurDesc.TabStop = False
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurCode.Enabled = False
        Me.txtCurCode.Location = New System.Drawing.Point(157, 33)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(61, 21)
        Me.txtCurCode.TabIndex = 32
        Me.txtCurCode.TabStop = False
        '
        'lblForexLine
        '
        Me.lblForexLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblForexLine.Location = New System.Drawing.Point(76, 3)
        Me.lblForexLine.Name = "lblForexLine"
        Me.lblForexLine.Size = New System.Drawing.Size(562, 14)
        Me.lblForexLine.TabIndex = 28
        Me.lblForexLine.Text = "__________________________________________________________________________________________________________________________"
        '
        'lblForex
        '
        Me.lblForex.AutoSize = True
        Me.lblForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblForex.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblForex.Location = New System.Drawing.Point(5, 6)
        Me.lblForex.Name = "lblForex"
        Me.lblForex.Size = New System.Drawing.Size(42, 13)
        Me.lblForex.TabIndex = 27
        Me.lblForex.Text = "Forex "
        '
        'pnlSelectSeg
        '
        Me.pnlSelectSeg.Controls.Add(Me.rbtnExport)
        Me.pnlSelectSeg.Controls.Add(Me.rbtnDeleteSegDisC)
        Me.pnlSelectSeg.Controls.Add(Me.rbtnSegDisC)
        Me.pnlSelectSeg.Controls.Add(Me.Label73)
        Me.pnlSelectSeg.Controls.Add(Me.lblProcessTypeLine)
        Me.pnlSelectSeg.Location = New System.Drawing.Point(178, 41)
        Me.pnlSelectSeg.Name = "pnlSelectSeg"
        Me.pnlSelectSeg.Size = New System.Drawing.Size(756, 40)
        Me.pnlSelectSeg.TabIndex = 3
        '
        'rbtnExport
        '
        Me.rbtnExport.AutoSize = True
        Me.rbtnExport.Location = New System.Drawing.Point(374, 22)
        Me.rbtnExport.Name = "rbtnExport"
        Me.rbtnExport.Size = New System.Drawing.Size(119, 17)
        Me.rbtnExport.TabIndex = 8
        Me.rbtnExport.TabStop = True
        Me.rbtnExport.Text = "Export Template TB"
        Me.rbtnExport.UseVisualStyleBackColor = True
        '
        'rbtnDeleteSegDisC
        '
        Me.rbtnDeleteSegDisC.AutoSize = True
        Me.rbtnDeleteSegDisC.Location = New System.Drawing.Point(195, 22)
        Me.rbtnDeleteSegDisC.Name = "rbtnDeleteSegDisC"
        Me.rbtnDeleteSegDisC.Size = New System.Drawing.Size(165, 17)
        Me.rbtnDeleteSegDisC.TabIndex = 7
        Me.rbtnDeleteSegDisC.TabStop = True
        Me.rbtnDeleteSegDisC.Text = "Delete Discontinued Segment"
        Me.rbtnDeleteSegDisC.UseVisualStyleBackColor = True
        '
        'rbtnSegDisC
        '
        Me.rbtnSegDisC.AutoSize = True
        Me.rbtnSegDisC.Location = New System.Drawing.Point(39, 22)
        Me.rbtnSegDisC.Name = "rbtnSegDisC"
        Me.rbtnSegDisC.Size = New System.Drawing.Size(131, 17)
        Me.rbtnSegDisC.TabIndex = 6
        Me.rbtnSegDisC.TabStop = True
        Me.rbtnSegDisC.Text = "Discontinued Segment"
        Me.rbtnSegDisC.UseVisualStyleBackColor = True
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label73.Location = New System.Drawing.Point(3, 6)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(141, 13)
        Me.Label73.TabIndex = 4
        Me.Label73.Text = "Select Processing Type"
        '
        'lblProcessTypeLine
        '
        Me.lblProcessTypeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblProcessTypeLine.Location = New System.Drawing.Point(150, 1)
        Me.lblProcessTypeLine.Name = "lblProcessTypeLine"
        Me.lblProcessTypeLine.Size = New System.Drawing.Size(488, 14)
        Me.lblProcessTypeLine.TabIndex = 5
        Me.lblProcessTypeLine.Text = "____________________________________________________________________________________________________"
        '
        'pnlSegment
        '
        Me.pnlSegment.Controls.Add(Me.rbtnAssets)
        Me.pnlSegment.Controls.Add(Me.rbtnCustomer)
        Me.pnlSegment.Controls.Add(Me.rbtnBusiness)
        Me.pnlSegment.Location = New System.Drawing.Point(178, 402)
        Me.pnlSegment.Name = "pnlSegment"
        Me.pnlSegment.Size = New System.Drawing.Size(756, 22)
        Me.pnlSegment.TabIndex = 40
        Me.pnlSegment.Visible = False
        '
        'rbtnAssets
        '
        Me.rbtnAssets.AutoSize = True
        Me.rbtnAssets.Location = New System.Drawing.Point(332, 4)
        Me.rbtnAssets.Name = "rbtnAssets"
        Me.rbtnAssets.Size = New System.Drawing.Size(115, 17)
        Me.rbtnAssets.TabIndex = 43
        Me.rbtnAssets.Text = "By Assets Location"
        Me.rbtnAssets.UseVisualStyleBackColor = True
        '
        'rbtnCustomer
        '
        Me.rbtnCustomer.AutoSize = True
        Me.rbtnCustomer.Location = New System.Drawing.Point(179, 4)
        Me.rbtnCustomer.Name = "rbtnCustomer"
        Me.rbtnCustomer.Size = New System.Drawing.Size(129, 17)
        Me.rbtnCustomer.TabIndex = 42
        Me.rbtnCustomer.Text = "By Customer Location"
        Me.rbtnCustomer.UseVisualStyleBackColor = True
        '
        'rbtnBusiness
        '
        Me.rbtnBusiness.AutoSize = True
        Me.rbtnBusiness.Location = New System.Drawing.Point(24, 4)
        Me.rbtnBusiness.Name = "rbtnBusiness"
        Me.rbtnBusiness.Size = New System.Drawing.Size(126, 17)
        Me.rbtnBusiness.TabIndex = 41
        Me.rbtnBusiness.Text = "By Business Segment"
        Me.rbtnBusiness.UseVisualStyleBackColor = True
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(207, 425)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 177
        Me.lblPeriod.Text = "Period"
        Me.lblPeriod.Visible = False
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.chkMultiple)
        Me.pnlEntity.Controls.Add(Me.lblPeriodAss)
        Me.pnlEntity.Controls.Add(Me.cboPeriod)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntity)
        Me.pnlEntity.Controls.Add(Me.cboEntity)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntityLine)
        Me.pnlEntity.Controls.Add(Me.lblEntity)
        Me.pnlEntity.Location = New System.Drawing.Point(178, 82)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(756, 65)
        Me.pnlEntity.TabIndex = 9
        Me.pnlEntity.Visible = False
        '
        'chkMultiple
        '
        Me.chkMultiple.AutoSize = True
        Me.chkMultiple.Location = New System.Drawing.Point(408, 42)
        Me.chkMultiple.Name = "chkMultiple"
        Me.chkMultiple.Size = New System.Drawing.Size(95, 17)
        Me.chkMultiple.TabIndex = 16
        Me.chkMultiple.Text = "Multiple Period"
        Me.chkMultiple.UseVisualStyleBackColor = True
        '
        'lblPeriodAss
        '
        Me.lblPeriodAss.AutoSize = True
        Me.lblPeriodAss.Location = New System.Drawing.Point(42, 40)
        Me.lblPeriodAss.Name = "lblPeriodAss"
        Me.lblPeriodAss.Size = New System.Drawing.Size(37, 13)
        Me.lblPeriodAss.TabIndex = 14
        Me.lblPeriodAss.Text = "Period"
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
        Me.cboPeriod.Location = New System.Drawing.Point(179, 40)
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 15
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(3, 1)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(79, 13)
        Me.lblGroupEntity.TabIndex = 10
        Me.lblGroupEntity.Text = "Select Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(179, 16)
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 13
        Me.cboEntity.WhereClause = Nothing
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(146, -4)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(492, 14)
        Me.lblGroupEntityLine.TabIndex = 11
        Me.lblGroupEntityLine.Text = "_______________________________________________________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(42, 18)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 12
        Me.lblEntity.Text = "Entity"
        '
        'lblSegmentSelectionText
        '
        Me.lblSegmentSelectionText.AutoSize = True
        Me.lblSegmentSelectionText.Location = New System.Drawing.Point(164, 26)
        Me.lblSegmentSelectionText.Name = "lblSegmentSelectionText"
        Me.lblSegmentSelectionText.Size = New System.Drawing.Size(264, 13)
        Me.lblSegmentSelectionText.TabIndex = 2
        Me.lblSegmentSelectionText.Text = "Fill in the mandatory field, and then click Next Button."
        '
        'lblSegmentSelectTitle
        '
        Me.lblSegmentSelectTitle.AutoSize = True
        Me.lblSegmentSelectTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSegmentSelectTitle.ForeColor = System.Drawing.Color.Black
        Me.lblSegmentSelectTitle.Location = New System.Drawing.Point(162, 2)
        Me.lblSegmentSelectTitle.Name = "lblSegmentSelectTitle"
        Me.lblSegmentSelectTitle.Size = New System.Drawing.Size(564, 20)
        Me.lblSegmentSelectTitle.TabIndex = 1
        Me.lblSegmentSelectTitle.Text = "Please choose your processing types and fill in all the mandatory field"
        '
        'WizardIntro
        '
        Me.WizardIntro.Controls.Add(Me.BlendPanel1)
        Me.WizardIntro.Controls.Add(Me.Label6)
        Me.WizardIntro.Controls.Add(Me.Label1)
        Me.WizardIntro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardIntro.IsFinishPage = False
        Me.WizardIntro.IsValidating = True
        Me.WizardIntro.Location = New System.Drawing.Point(0, 0)
        Me.WizardIntro.Name = "WizardIntro"
        Me.WizardIntro.Size = New System.Drawing.Size(980, 428)
        Me.WizardIntro.TabIndex = 1
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.RightToLeft, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label28)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Location = New System.Drawing.Point(12, 4)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel1.TabIndex = 181
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Segmentation Import"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Balance"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 163)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Finished"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(12, 105)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Progress"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(12, 53)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(95, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Segment Selection"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(12, 24)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(75, 13)
        Me.Label38.TabIndex = 21
        Me.Label38.Text = "Introduction"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(162, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 33)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the pro" & _
            "cess,please click the Cancel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(161, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 20)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Process Segment Discontinue"
        '
        'WizardFinished
        '
        Me.WizardFinished.Controls.Add(Me.BlendPanel4)
        Me.WizardFinished.Controls.Add(Me.Label30)
        Me.WizardFinished.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardFinished.IsFinishPage = True
        Me.WizardFinished.IsValidating = True
        Me.WizardFinished.Location = New System.Drawing.Point(0, 0)
        Me.WizardFinished.Name = "WizardFinished"
        Me.WizardFinished.Size = New System.Drawing.Size(980, 428)
        Me.WizardFinished.TabIndex = 8
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.RightToLeft, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label15)
        Me.BlendPanel4.Controls.Add(Me.Label16)
        Me.BlendPanel4.Controls.Add(Me.Label17)
        Me.BlendPanel4.Controls.Add(Me.Label18)
        Me.BlendPanel4.Controls.Add(Me.Label32)
        Me.BlendPanel4.Controls.Add(Me.Label34)
        Me.BlendPanel4.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel4.TabIndex = 184
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 80)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(108, 13)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "Segmentation Import"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 134)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(46, 13)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "Balance"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 163)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(54, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "Finished"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 105)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(49, 13)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "Progress"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(12, 53)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(95, 13)
        Me.Label32.TabIndex = 20
        Me.Label32.Text = "Segment Selection"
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
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(162, 6)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(368, 20)
        Me.Label30.TabIndex = 132
        Me.Label30.Text = "Segment Discontinue Completed. Thank You"
        '
        'WizardShowBalance
        '
        Me.WizardShowBalance.Controls.Add(Me.lblBalanceText)
        Me.WizardShowBalance.Controls.Add(Me.btnReport)
        Me.WizardShowBalance.Controls.Add(Me.BlendPanel3)
        Me.WizardShowBalance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardShowBalance.IsFinishPage = False
        Me.WizardShowBalance.IsValidating = True
        Me.WizardShowBalance.Location = New System.Drawing.Point(0, 0)
        Me.WizardShowBalance.Name = "WizardShowBalance"
        Me.WizardShowBalance.Size = New System.Drawing.Size(980, 428)
        Me.WizardShowBalance.TabIndex = 7
        '
        'lblBalanceText
        '
        Me.lblBalanceText.AutoSize = True
        Me.lblBalanceText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBalanceText.ForeColor = System.Drawing.Color.Black
        Me.lblBalanceText.Location = New System.Drawing.Point(162, 6)
        Me.lblBalanceText.Name = "lblBalanceText"
        Me.lblBalanceText.Size = New System.Drawing.Size(427, 20)
        Me.lblBalanceText.TabIndex = 185
        Me.lblBalanceText.Text = "You may click on Show Report button to view report."
        '
        'btnReport
        '
        Me.btnReport.BackColor = System.Drawing.Color.Transparent
        Me.btnReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnReport.Location = New System.Drawing.Point(839, 368)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.NormalImage = CType(resources.GetObject("btnReport.NormalImage"), System.Drawing.Image)
        Me.btnReport.Size = New System.Drawing.Size(116, 53)
        Me.btnReport.SizeMode = VbPowerPack.ImageButtonSizeMode.NormalImageFixedSize
        Me.btnReport.TabIndex = 2
        Me.btnReport.TabStop = False
        Me.btnReport.Text = "Show Report"
        Me.btnReport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.RightToLeft, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label10)
        Me.BlendPanel3.Controls.Add(Me.Label11)
        Me.BlendPanel3.Controls.Add(Me.Label12)
        Me.BlendPanel3.Controls.Add(Me.Label13)
        Me.BlendPanel3.Controls.Add(Me.Label31)
        Me.BlendPanel3.Controls.Add(Me.Label33)
        Me.BlendPanel3.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel3.TabIndex = 183
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(108, 13)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Segmentation Import"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 134)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Balance"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 163)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Finished"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(12, 105)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "Progress"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(12, 53)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(95, 13)
        Me.Label31.TabIndex = 20
        Me.Label31.Text = "Segment Selection"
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
        'WizardProgress1
        '
        Me.WizardProgress1.Controls.Add(Me.BlendPanel2)
        Me.WizardProgress1.Controls.Add(Me.ProgressBarCOA)
        Me.WizardProgress1.Controls.Add(Me.Label14)
        Me.WizardProgress1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardProgress1.IsFinishPage = False
        Me.WizardProgress1.IsValidating = True
        Me.WizardProgress1.Location = New System.Drawing.Point(0, 0)
        Me.WizardProgress1.Name = "WizardProgress1"
        Me.WizardProgress1.Size = New System.Drawing.Size(980, 428)
        Me.WizardProgress1.TabIndex = 6
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.RightToLeft, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Controls.Add(Me.Label45)
        Me.BlendPanel2.Controls.Add(Me.Label46)
        Me.BlendPanel2.Controls.Add(Me.Label50)
        Me.BlendPanel2.Controls.Add(Me.Label56)
        Me.BlendPanel2.Controls.Add(Me.Label57)
        Me.BlendPanel2.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel2.TabIndex = 180
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(12, 80)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(108, 13)
        Me.Label41.TabIndex = 25
        Me.Label41.Text = "Segmentation Import"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label45.Location = New System.Drawing.Point(12, 134)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(46, 13)
        Me.Label45.TabIndex = 24
        Me.Label45.Text = "Balance"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label46.Location = New System.Drawing.Point(12, 163)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(46, 13)
        Me.Label46.TabIndex = 23
        Me.Label46.Text = "Finished"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(12, 105)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(57, 13)
        Me.Label50.TabIndex = 22
        Me.Label50.Text = "Progress"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(12, 53)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(95, 13)
        Me.Label56.TabIndex = 20
        Me.Label56.Text = "Segment Selection"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(12, 24)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(63, 13)
        Me.Label57.TabIndex = 21
        Me.Label57.Text = "Introduction"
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
        Me.Label14.Size = New System.Drawing.Size(211, 20)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Generate Progress.........."
        '
        'WizardErrorList
        '
        Me.WizardErrorList.Controls.Add(Me.dgvErrorList)
        Me.WizardErrorList.Controls.Add(Me.Label61)
        Me.WizardErrorList.Controls.Add(Me.BlendPanel6)
        Me.WizardErrorList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardErrorList.IsFinishPage = False
        Me.WizardErrorList.IsValidating = True
        Me.WizardErrorList.Location = New System.Drawing.Point(0, 0)
        Me.WizardErrorList.Name = "WizardErrorList"
        Me.WizardErrorList.Size = New System.Drawing.Size(980, 428)
        Me.WizardErrorList.TabIndex = 5
        '
        'dgvErrorList
        '
        Me.dgvErrorList.AllowUserToAddRows = False
        Me.dgvErrorList.AllowUserToDeleteRows = False
        Me.dgvErrorList.AllowUserToResizeColumns = False
        Me.dgvErrorList.AllowUserToResizeRows = False
        Me.dgvErrorList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvErrorList.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvErrorList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvErrorList.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvErrorList.Location = New System.Drawing.Point(160, 40)
        Me.dgvErrorList.MultiSelect = False
        Me.dgvErrorList.Name = "dgvErrorList"
        Me.dgvErrorList.ReadOnly = True
        Me.dgvErrorList.RowHeadersWidth = 20
        Me.dgvErrorList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvErrorList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvErrorList.Size = New System.Drawing.Size(817, 380)
        Me.dgvErrorList.TabIndex = 1
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(163, 17)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(217, 20)
        Me.Label61.TabIndex = 185
        Me.Label61.Text = "Item which does not exist."
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.RightToLeft, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label35)
        Me.BlendPanel6.Controls.Add(Me.Label36)
        Me.BlendPanel6.Controls.Add(Me.Label37)
        Me.BlendPanel6.Controls.Add(Me.Label58)
        Me.BlendPanel6.Controls.Add(Me.Label59)
        Me.BlendPanel6.Controls.Add(Me.Label60)
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 5)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel6.TabIndex = 183
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.Location = New System.Drawing.Point(13, 139)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(46, 13)
        Me.Label35.TabIndex = 25
        Me.Label35.Text = "Balance"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label36.Location = New System.Drawing.Point(12, 80)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(58, 13)
        Me.Label36.TabIndex = 24
        Me.Label36.Text = "Error List"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label37.Location = New System.Drawing.Point(12, 169)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(46, 13)
        Me.Label37.TabIndex = 23
        Me.Label37.Text = "Finished"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(12, 108)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(49, 13)
        Me.Label58.TabIndex = 22
        Me.Label58.Text = "Progress"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(12, 53)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(95, 13)
        Me.Label59.TabIndex = 20
        Me.Label59.Text = "Segment Selection"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(12, 24)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(63, 13)
        Me.Label60.TabIndex = 21
        Me.Label60.Text = "Introduction"
        '
        'WizardStepDelete
        '
        Me.WizardStepDelete.Controls.Add(Me.chkAll)
        Me.WizardStepDelete.Controls.Add(Me.dgvSegmentExist)
        Me.WizardStepDelete.Controls.Add(Me.BlendPanel5)
        Me.WizardStepDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStepDelete.IsFinishPage = False
        Me.WizardStepDelete.IsValidating = True
        Me.WizardStepDelete.Location = New System.Drawing.Point(0, 0)
        Me.WizardStepDelete.Name = "WizardStepDelete"
        Me.WizardStepDelete.Size = New System.Drawing.Size(980, 428)
        Me.WizardStepDelete.TabIndex = 4
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Location = New System.Drawing.Point(845, 6)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(129, 17)
        Me.chkAll.TabIndex = 1
        Me.chkAll.Text = "Tick all/Clear all check"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'dgvSegmentExist
        '
        Me.dgvSegmentExist.AllowUserToAddRows = False
        Me.dgvSegmentExist.AllowUserToDeleteRows = False
        Me.dgvSegmentExist.AllowUserToResizeColumns = False
        Me.dgvSegmentExist.AllowUserToResizeRows = False
        Me.dgvSegmentExist.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSegmentExist.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvSegmentExist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSegmentExist.DataGridContextMenu = False
        Me.dgvSegmentExist.Location = New System.Drawing.Point(159, 29)
        Me.dgvSegmentExist.MultiSelect = False
        Me.dgvSegmentExist.Name = "dgvSegmentExist"
        Me.dgvSegmentExist.Size = New System.Drawing.Size(815, 392)
        Me.dgvSegmentExist.TabIndex = 2
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.RightToLeft, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label29)
        Me.BlendPanel5.Controls.Add(Me.Label24)
        Me.BlendPanel5.Controls.Add(Me.Label9)
        Me.BlendPanel5.Controls.Add(Me.Label21)
        Me.BlendPanel5.Controls.Add(Me.Label22)
        Me.BlendPanel5.Controls.Add(Me.Label23)
        Me.BlendPanel5.Location = New System.Drawing.Point(11, 5)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel5.TabIndex = 181
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label29.Location = New System.Drawing.Point(13, 139)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(46, 13)
        Me.Label29.TabIndex = 25
        Me.Label29.Text = "Balance"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.Location = New System.Drawing.Point(12, 80)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(93, 13)
        Me.Label24.TabIndex = 24
        Me.Label24.Text = "Segment Exists"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 169)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Finished"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(12, 108)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(49, 13)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "Progress"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(12, 53)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(95, 13)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "Segment Selection"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(12, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 13)
        Me.Label23.TabIndex = 21
        Me.Label23.Text = "Introduction"
        '
        'WizardShowImport
        '
        Me.WizardShowImport.Controls.Add(Me.dgvSegmentImport)
        Me.WizardShowImport.Controls.Add(Me.BlendPanel7)
        Me.WizardShowImport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardShowImport.IsFinishPage = False
        Me.WizardShowImport.IsValidating = True
        Me.WizardShowImport.Location = New System.Drawing.Point(0, 0)
        Me.WizardShowImport.Name = "WizardShowImport"
        Me.WizardShowImport.Size = New System.Drawing.Size(980, 428)
        Me.WizardShowImport.TabIndex = 3
        '
        'dgvSegmentImport
        '
        Me.dgvSegmentImport.AllowUserToAddRows = False
        Me.dgvSegmentImport.AllowUserToDeleteRows = False
        Me.dgvSegmentImport.AllowUserToResizeColumns = False
        Me.dgvSegmentImport.AllowUserToResizeRows = False
        Me.dgvSegmentImport.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSegmentImport.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvSegmentImport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSegmentImport.DataGridContextMenu = False
        Me.dgvSegmentImport.Location = New System.Drawing.Point(161, 6)
        Me.dgvSegmentImport.MultiSelect = False
        Me.dgvSegmentImport.Name = "dgvSegmentImport"
        Me.dgvSegmentImport.Size = New System.Drawing.Size(813, 415)
        Me.dgvSegmentImport.TabIndex = 1
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.RightToLeft, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label47)
        Me.BlendPanel7.Controls.Add(Me.Label39)
        Me.BlendPanel7.Controls.Add(Me.Label40)
        Me.BlendPanel7.Controls.Add(Me.Label42)
        Me.BlendPanel7.Controls.Add(Me.Label43)
        Me.BlendPanel7.Controls.Add(Me.Label44)
        Me.BlendPanel7.Location = New System.Drawing.Point(13, 5)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel7.TabIndex = 179
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(12, 80)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(130, 13)
        Me.Label47.TabIndex = 25
        Me.Label47.Text = "Segmentation Import"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label39.Location = New System.Drawing.Point(12, 134)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(46, 13)
        Me.Label39.TabIndex = 24
        Me.Label39.Text = "Balance"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.Location = New System.Drawing.Point(12, 163)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(46, 13)
        Me.Label40.TabIndex = 23
        Me.Label40.Text = "Finished"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Location = New System.Drawing.Point(12, 105)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(49, 13)
        Me.Label42.TabIndex = 22
        Me.Label42.Text = "Progress"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(12, 53)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(95, 13)
        Me.Label43.TabIndex = 20
        Me.Label43.Text = "Segment Selection"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(12, 24)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(63, 13)
        Me.Label44.TabIndex = 21
        Me.Label44.Text = "Introduction"
        '
        'WizardProgress0
        '
        Me.WizardProgress0.Controls.Add(Me.BlendPanel9)
        Me.WizardProgress0.Controls.Add(Me.ProgressBarImport)
        Me.WizardProgress0.Controls.Add(Me.Label76)
        Me.WizardProgress0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardProgress0.IsFinishPage = False
        Me.WizardProgress0.IsValidating = True
        Me.WizardProgress0.Location = New System.Drawing.Point(0, 0)
        Me.WizardProgress0.Name = "WizardProgress0"
        Me.WizardProgress0.Size = New System.Drawing.Size(980, 428)
        Me.WizardProgress0.TabIndex = 9
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.RightToLeft, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label69)
        Me.BlendPanel9.Controls.Add(Me.Label70)
        Me.BlendPanel9.Controls.Add(Me.Label71)
        Me.BlendPanel9.Controls.Add(Me.Label72)
        Me.BlendPanel9.Controls.Add(Me.Label74)
        Me.BlendPanel9.Controls.Add(Me.Label75)
        Me.BlendPanel9.Location = New System.Drawing.Point(11, 7)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel9.TabIndex = 183
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(12, 80)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(108, 13)
        Me.Label69.TabIndex = 25
        Me.Label69.Text = "Segmentation Import"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(12, 134)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(46, 13)
        Me.Label70.TabIndex = 24
        Me.Label70.Text = "Balance"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label71.Location = New System.Drawing.Point(12, 163)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(46, 13)
        Me.Label71.TabIndex = 23
        Me.Label71.Text = "Finished"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(12, 105)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(49, 13)
        Me.Label72.TabIndex = 22
        Me.Label72.Text = "Progress"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(12, 53)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(95, 13)
        Me.Label74.TabIndex = 20
        Me.Label74.Text = "Segment Selection"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(12, 24)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(63, 13)
        Me.Label75.TabIndex = 21
        Me.Label75.Text = "Introduction"
        '
        'ProgressBarImport
        '
        Me.ProgressBarImport.Location = New System.Drawing.Point(169, 399)
        Me.ProgressBarImport.Name = "ProgressBarImport"
        Me.ProgressBarImport.Size = New System.Drawing.Size(801, 23)
        Me.ProgressBarImport.TabIndex = 1
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(165, 7)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(187, 20)
        Me.Label76.TabIndex = 181
        Me.Label76.Text = "Import Progress.........."
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Segmentation Discontinue"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold)
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        '
        'FMerge_LookUp2
        '
        Me.FMerge_LookUp2.AddFormDescription = Nothing
        Me.FMerge_LookUp2.AddFormName = Nothing
        Me.FMerge_LookUp2.AllowTextValidating = True
        Me.FMerge_LookUp2.assemblyName = Nothing
        Me.FMerge_LookUp2.BackColor = System.Drawing.Color.Transparent
        Me.FMerge_LookUp2.ConnectionString = Nothing
        Me.FMerge_LookUp2.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.FMerge_LookUp2.DecimalPoint = 0
        Me.FMerge_LookUp2.IncludeField = Nothing
        Me.FMerge_LookUp2.IncludeID = False
        Me.FMerge_LookUp2.Location = New System.Drawing.Point(179, 85)
        Me.FMerge_LookUp2.MaxLength = Nothing
        Me.FMerge_LookUp2.Name = "FMerge_LookUp2"
        Me.FMerge_LookUp2.OrderBy = Nothing
        Me.FMerge_LookUp2.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.FMerge_LookUp2.ReturnValue = Nothing
        Me.FMerge_LookUp2.RowsPerPage = 0
        Me.FMerge_LookUp2.SetQuerry = Nothing
        Me.FMerge_LookUp2.Size = New System.Drawing.Size(222, 21)
        Me.FMerge_LookUp2.StarRankingField = Nothing
        Me.FMerge_LookUp2.TabIndex = 190
        Me.FMerge_LookUp2.WhereClause = Nothing
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(162, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(564, 20)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Please choose your processing types and fill in all the mandatory field"
        '
        'FMerge_LookUp1
        '
        Me.FMerge_LookUp1.AddFormDescription = ""
        Me.FMerge_LookUp1.AddFormName = ""
        Me.FMerge_LookUp1.AllowTextValidating = False
        Me.FMerge_LookUp1.assemblyName = ""
        Me.FMerge_LookUp1.BackColor = System.Drawing.Color.Transparent
        Me.FMerge_LookUp1.ConnectionString = Nothing
        Me.FMerge_LookUp1.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.FMerge_LookUp1.DecimalPoint = 0
        Me.FMerge_LookUp1.IncludeField = Nothing
        Me.FMerge_LookUp1.IncludeID = False
        Me.FMerge_LookUp1.Location = New System.Drawing.Point(179, 4)
        Me.FMerge_LookUp1.MaxLength = Nothing
        Me.FMerge_LookUp1.Name = "FMerge_LookUp1"
        Me.FMerge_LookUp1.OrderBy = Nothing
        Me.FMerge_LookUp1.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.FMerge_LookUp1.ReturnValue = Nothing
        Me.FMerge_LookUp1.RowsPerPage = 0
        Me.FMerge_LookUp1.SetQuerry = Nothing
        Me.FMerge_LookUp1.Size = New System.Drawing.Size(340, 21)
        Me.FMerge_LookUp1.StarRankingField = Nothing
        Me.FMerge_LookUp1.TabIndex = 15
        Me.FMerge_LookUp1.WhereClause = Nothing
        '
        'W_SegmentDiscontinue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_SegmentDiscontinue"
        Me.Text = "Segment Discontinue"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardSelection.ResumeLayout(False)
        Me.WizardSelection.PerformLayout()
        Me.pnlDescription.ResumeLayout(False)
        Me.pnlDescription.PerformLayout()
        Me.pnllocation.ResumeLayout(False)
        Me.pnllocation.PerformLayout()
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.pnlForex.ResumeLayout(False)
        Me.pnlForex.PerformLayout()
        Me.Fmerge_DropDownPanel.ResumeLayout(False)
        CType(Me.dgvForex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSelectSeg.ResumeLayout(False)
        Me.pnlSelectSeg.PerformLayout()
        Me.pnlSegment.ResumeLayout(False)
        Me.pnlSegment.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.WizardIntro.ResumeLayout(False)
        Me.WizardIntro.PerformLayout()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.WizardFinished.ResumeLayout(False)
        Me.WizardFinished.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardShowBalance.ResumeLayout(False)
        Me.WizardShowBalance.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardProgress1.ResumeLayout(False)
        Me.WizardProgress1.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardErrorList.ResumeLayout(False)
        Me.WizardErrorList.PerformLayout()
        CType(Me.dgvErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardStepDelete.ResumeLayout(False)
        Me.WizardStepDelete.PerformLayout()
        CType(Me.dgvSegmentExist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardShowImport.ResumeLayout(False)
        CType(Me.dgvSegmentImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardProgress0.ResumeLayout(False)
        Me.WizardProgress0.PerformLayout()
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
