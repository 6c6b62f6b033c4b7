<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_Compare_Journal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardStep4 = New DrateTix.UI.Wizard.WizardPage
        Me.lblRoundingVarinace = New System.Windows.Forms.Label
        Me.chkFollow = New System.Windows.Forms.CheckBox
        Me.dgJournal = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblRoundCA = New System.Windows.Forms.Label
        Me.lblRoundCL = New System.Windows.Forms.Label
        Me.lblRoundBizSgmt = New System.Windows.Forms.Label
        Me.cboRoundCA = New DrateTix.FMerge_LookUp
        Me.cboRoundCL = New DrateTix.FMerge_LookUp
        Me.cboRoundBizSgmt = New DrateTix.FMerge_LookUp
        Me.cboRoundCOACode = New DrateTix.FMerge_LookUp
        Me.lblRoundCOACode = New System.Windows.Forms.Label
        Me.lblRounding = New System.Windows.Forms.Label
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtRoundingVarinace = New DrateTix.FMerge_TextBox
        Me.txtTotalTBAmt = New DrateTix.FMerge_TextBox
        Me.lblTotal = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label22 = New System.Windows.Forms.Label
        Me.WizardStep3 = New DrateTix.UI.Wizard.WizardPage
        Me.lblCustomerAssets = New System.Windows.Forms.Label
        Me.lblCustomerLocation = New System.Windows.Forms.Label
        Me.lblBusinessSegment = New System.Windows.Forms.Label
        Me.cboCustomerAssets = New DrateTix.FMerge_LookUp
        Me.cboCustomerLocation = New DrateTix.FMerge_LookUp
        Me.cboBusinessSegment = New DrateTix.FMerge_LookUp
        Me.cboAccCode = New DrateTix.FMerge_LookUp
        Me.lblAdjustVarianceCOACode = New System.Windows.Forms.Label
        Me.lblAdjsutingVariance = New System.Windows.Forms.Label
        Me.dgResultJournal = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblAdjsutingText = New System.Windows.Forms.Label
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.WizardStep2 = New DrateTix.UI.Wizard.WizardPage
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.pnlEntity = New System.Windows.Forms.Panel
        Me.lblPL = New System.Windows.Forms.Label
        Me.numAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAvrCode = New DrateTix.FMerge_TextBox
        Me.lblBS = New System.Windows.Forms.Label
        Me.numClosingRate = New DrateTix.FMerge_NumberBox
        Me.numClosingDesc = New DrateTix.FMerge_TextBox
        Me.numClosingCode = New DrateTix.FMerge_TextBox
        Me.cboVersion = New DrateTix.FMerge_LookUp
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtAggregate = New DrateTix.FMerge_TextBox
        Me.WizardStep1 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblMainTitle = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.lblAdjustingVariance = New System.Windows.Forms.Label
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardStep4.SuspendLayout()
        CType(Me.dgJournal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel4.SuspendLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep3.SuspendLayout()
        CType(Me.dgResultJournal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardStep2.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.WizardStep1.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardStep4)
        Me.WizardStep0.Controls.Add(Me.WizardStep3)
        Me.WizardStep0.Controls.Add(Me.WizardStep2)
        Me.WizardStep0.Controls.Add(Me.WizardStep1)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardStep1, Me.WizardStep2, Me.WizardStep3, Me.WizardStep4})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
        '
        'WizardStep4
        '
        Me.WizardStep4.Controls.Add(Me.lblRoundingVarinace)
        Me.WizardStep4.Controls.Add(Me.chkFollow)
        Me.WizardStep4.Controls.Add(Me.dgJournal)
        Me.WizardStep4.Controls.Add(Me.lblRoundCA)
        Me.WizardStep4.Controls.Add(Me.lblRoundCL)
        Me.WizardStep4.Controls.Add(Me.lblRoundBizSgmt)
        Me.WizardStep4.Controls.Add(Me.cboRoundCA)
        Me.WizardStep4.Controls.Add(Me.cboRoundCL)
        Me.WizardStep4.Controls.Add(Me.cboRoundBizSgmt)
        Me.WizardStep4.Controls.Add(Me.cboRoundCOACode)
        Me.WizardStep4.Controls.Add(Me.lblRoundCOACode)
        Me.WizardStep4.Controls.Add(Me.lblRounding)
        Me.WizardStep4.Controls.Add(Me.BlendPanel4)
        Me.WizardStep4.Controls.Add(Me.txtRoundingVarinace)
        Me.WizardStep4.Controls.Add(Me.txtTotalTBAmt)
        Me.WizardStep4.Controls.Add(Me.lblTotal)
        Me.WizardStep4.Controls.Add(Me.dgResult)
        Me.WizardStep4.Controls.Add(Me.Label22)
        Me.WizardStep4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep4.IsFinishPage = False
        Me.WizardStep4.IsValidating = True
        Me.WizardStep4.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep4.Name = "WizardStep4"
        Me.WizardStep4.Size = New System.Drawing.Size(980, 428)
        Me.WizardStep4.TabIndex = 4
        '
        'lblRoundingVarinace
        '
        Me.lblRoundingVarinace.AutoSize = True
        Me.lblRoundingVarinace.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRoundingVarinace.Location = New System.Drawing.Point(559, 308)
        Me.lblRoundingVarinace.Name = "lblRoundingVarinace"
        Me.lblRoundingVarinace.Size = New System.Drawing.Size(142, 15)
        Me.lblRoundingVarinace.TabIndex = 6
        Me.lblRoundingVarinace.Text = "Total Rounding Variance"
        '
        'chkFollow
        '
        Me.chkFollow.AutoSize = True
        Me.chkFollow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFollow.Location = New System.Drawing.Point(175, 407)
        Me.chkFollow.Name = "chkFollow"
        Me.chkFollow.Size = New System.Drawing.Size(241, 17)
        Me.chkFollow.TabIndex = 17
        Me.chkFollow.Text = "Same as account code for adjusting variance"
        Me.chkFollow.UseVisualStyleBackColor = True
        '
        'dgJournal
        '
        Me.dgJournal.AllowUserToAddRows = False
        Me.dgJournal.AllowUserToDeleteRows = False
        Me.dgJournal.AllowUserToResizeColumns = False
        Me.dgJournal.AllowUserToResizeRows = False
        Me.dgJournal.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgJournal.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgJournal.BackgroundColor = System.Drawing.Color.White
        Me.dgJournal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgJournal.DataGridContextMenu = False
        Me.dgJournal.Location = New System.Drawing.Point(280, 10)
        Me.dgJournal.MultiSelect = False
        Me.dgJournal.Name = "dgJournal"
        Me.dgJournal.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgJournal.Size = New System.Drawing.Size(688, 20)
        Me.dgJournal.TabIndex = 2
        Me.dgJournal.TabStop = False
        Me.dgJournal.Visible = False
        '
        'lblRoundCA
        '
        Me.lblRoundCA.AutoSize = True
        Me.lblRoundCA.Location = New System.Drawing.Point(828, 364)
        Me.lblRoundCA.Name = "lblRoundCA"
        Me.lblRoundCA.Size = New System.Drawing.Size(82, 13)
        Me.lblRoundCA.TabIndex = 11
        Me.lblRoundCA.Text = "Assets Location"
        '
        'lblRoundCL
        '
        Me.lblRoundCL.AutoSize = True
        Me.lblRoundCL.Location = New System.Drawing.Point(647, 364)
        Me.lblRoundCL.Name = "lblRoundCL"
        Me.lblRoundCL.Size = New System.Drawing.Size(96, 13)
        Me.lblRoundCL.TabIndex = 10
        Me.lblRoundCL.Text = "Customer Location"
        '
        'lblRoundBizSgmt
        '
        Me.lblRoundBizSgmt.AutoSize = True
        Me.lblRoundBizSgmt.Location = New System.Drawing.Point(463, 364)
        Me.lblRoundBizSgmt.Name = "lblRoundBizSgmt"
        Me.lblRoundBizSgmt.Size = New System.Drawing.Size(93, 13)
        Me.lblRoundBizSgmt.TabIndex = 9
        Me.lblRoundBizSgmt.Text = "Business Segment"
        '
        'cboRoundCA
        '
        Me.cboRoundCA.AddFormDescription = ""
        Me.cboRoundCA.AddFormName = ""
        Me.cboRoundCA.AllowTextValidating = True
        Me.cboRoundCA.assemblyName = ""
        Me.cboRoundCA.BackColor = System.Drawing.Color.Transparent
        Me.cboRoundCA.ConnectionString = Nothing
        Me.cboRoundCA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRoundCA.DecimalPoint = 0
        Me.cboRoundCA.IncludeField = Nothing
        Me.cboRoundCA.IncludeID = False
        Me.cboRoundCA.Location = New System.Drawing.Point(798, 380)
        Me.cboRoundCA.LookupDataBinding = Nothing
        Me.cboRoundCA.MaxLength = Nothing
        Me.cboRoundCA.Name = "cboRoundCA"
        Me.cboRoundCA.OrderBy = Nothing
        Me.cboRoundCA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRoundCA.ReturnValue = Nothing
        Me.cboRoundCA.RowsPerPage = 0
        Me.cboRoundCA.SetQuerry = Nothing
        Me.cboRoundCA.Size = New System.Drawing.Size(165, 21)
        Me.cboRoundCA.StarRankingField = Nothing
        Me.cboRoundCA.TabIndex = 16
        Me.cboRoundCA.WhereClause = Nothing
        '
        'cboRoundCL
        '
        Me.cboRoundCL.AddFormDescription = ""
        Me.cboRoundCL.AddFormName = ""
        Me.cboRoundCL.AllowTextValidating = True
        Me.cboRoundCL.assemblyName = ""
        Me.cboRoundCL.BackColor = System.Drawing.Color.Transparent
        Me.cboRoundCL.ConnectionString = Nothing
        Me.cboRoundCL.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRoundCL.DecimalPoint = 0
        Me.cboRoundCL.IncludeField = Nothing
        Me.cboRoundCL.IncludeID = False
        Me.cboRoundCL.Location = New System.Drawing.Point(616, 380)
        Me.cboRoundCL.LookupDataBinding = Nothing
        Me.cboRoundCL.MaxLength = Nothing
        Me.cboRoundCL.Name = "cboRoundCL"
        Me.cboRoundCL.OrderBy = Nothing
        Me.cboRoundCL.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRoundCL.ReturnValue = Nothing
        Me.cboRoundCL.RowsPerPage = 0
        Me.cboRoundCL.SetQuerry = Nothing
        Me.cboRoundCL.Size = New System.Drawing.Size(165, 21)
        Me.cboRoundCL.StarRankingField = Nothing
        Me.cboRoundCL.TabIndex = 15
        Me.cboRoundCL.WhereClause = Nothing
        '
        'cboRoundBizSgmt
        '
        Me.cboRoundBizSgmt.AddFormDescription = ""
        Me.cboRoundBizSgmt.AddFormName = ""
        Me.cboRoundBizSgmt.AllowTextValidating = True
        Me.cboRoundBizSgmt.assemblyName = ""
        Me.cboRoundBizSgmt.BackColor = System.Drawing.Color.Transparent
        Me.cboRoundBizSgmt.ConnectionString = Nothing
        Me.cboRoundBizSgmt.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRoundBizSgmt.DecimalPoint = 0
        Me.cboRoundBizSgmt.IncludeField = Nothing
        Me.cboRoundBizSgmt.IncludeID = False
        Me.cboRoundBizSgmt.Location = New System.Drawing.Point(434, 380)
        Me.cboRoundBizSgmt.LookupDataBinding = Nothing
        Me.cboRoundBizSgmt.MaxLength = Nothing
        Me.cboRoundBizSgmt.Name = "cboRoundBizSgmt"
        Me.cboRoundBizSgmt.OrderBy = Nothing
        Me.cboRoundBizSgmt.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRoundBizSgmt.ReturnValue = Nothing
        Me.cboRoundBizSgmt.RowsPerPage = 0
        Me.cboRoundBizSgmt.SetQuerry = Nothing
        Me.cboRoundBizSgmt.Size = New System.Drawing.Size(165, 21)
        Me.cboRoundBizSgmt.StarRankingField = Nothing
        Me.cboRoundBizSgmt.TabIndex = 14
        Me.cboRoundBizSgmt.WhereClause = Nothing
        '
        'cboRoundCOACode
        '
        Me.cboRoundCOACode.AddFormDescription = "Chart Of Account Level 4"
        Me.cboRoundCOACode.AddFormName = "M_COA_LevelFour"
        Me.cboRoundCOACode.AllowTextValidating = True
        Me.cboRoundCOACode.assemblyName = "ObreRix"
        Me.cboRoundCOACode.BackColor = System.Drawing.Color.Transparent
        Me.cboRoundCOACode.ConnectionString = Nothing
        Me.cboRoundCOACode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRoundCOACode.DecimalPoint = 0
        Me.cboRoundCOACode.IncludeField = Nothing
        Me.cboRoundCOACode.IncludeID = False
        Me.cboRoundCOACode.Location = New System.Drawing.Point(252, 380)
        Me.cboRoundCOACode.LookupDataBinding = Nothing
        Me.cboRoundCOACode.MaxLength = Nothing
        Me.cboRoundCOACode.Name = "cboRoundCOACode"
        Me.cboRoundCOACode.OrderBy = Nothing
        Me.cboRoundCOACode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRoundCOACode.ReturnValue = Nothing
        Me.cboRoundCOACode.RowsPerPage = 0
        Me.cboRoundCOACode.SetQuerry = Nothing
        Me.cboRoundCOACode.Size = New System.Drawing.Size(165, 21)
        Me.cboRoundCOACode.StarRankingField = Nothing
        Me.cboRoundCOACode.TabIndex = 13
        Me.cboRoundCOACode.WhereClause = Nothing
        '
        'lblRoundCOACode
        '
        Me.lblRoundCOACode.AutoSize = True
        Me.lblRoundCOACode.Location = New System.Drawing.Point(172, 384)
        Me.lblRoundCOACode.Name = "lblRoundCOACode"
        Me.lblRoundCOACode.Size = New System.Drawing.Size(74, 13)
        Me.lblRoundCOACode.TabIndex = 12
        Me.lblRoundCOACode.Text = "Account Code"
        '
        'lblRounding
        '
        Me.lblRounding.AutoSize = True
        Me.lblRounding.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRounding.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblRounding.Location = New System.Drawing.Point(167, 348)
        Me.lblRounding.Name = "lblRounding"
        Me.lblRounding.Size = New System.Drawing.Size(272, 13)
        Me.lblRounding.TabIndex = 8
        Me.lblRounding.Text = "Please specify account for rounding difference"
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label13)
        Me.BlendPanel4.Controls.Add(Me.Label15)
        Me.BlendPanel4.Controls.Add(Me.Label16)
        Me.BlendPanel4.Controls.Add(Me.Label17)
        Me.BlendPanel4.Controls.Add(Me.Label27)
        Me.BlendPanel4.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel4.TabIndex = 196
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(12, 79)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(97, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Accounts Selection"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 133)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Finished"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(12, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Progress"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(12, 53)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(109, 13)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Transaction Selection"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(12, 24)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(63, 13)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "Introduction"
        '
        'txtRoundingVarinace
        '
        Me.txtRoundingVarinace.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRoundingVarinace.Enabled = False
        Me.txtRoundingVarinace.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRoundingVarinace.Location = New System.Drawing.Point(706, 305)
        Me.txtRoundingVarinace.Name = "txtRoundingVarinace"
        Me.txtRoundingVarinace.Size = New System.Drawing.Size(132, 21)
        Me.txtRoundingVarinace.TabIndex = 7
        Me.txtRoundingVarinace.TabStop = False
        '
        'txtTotalTBAmt
        '
        Me.txtTotalTBAmt.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalTBAmt.Enabled = False
        Me.txtTotalTBAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalTBAmt.Location = New System.Drawing.Point(393, 305)
        Me.txtTotalTBAmt.Name = "txtTotalTBAmt"
        Me.txtTotalTBAmt.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalTBAmt.TabIndex = 5
        Me.txtTotalTBAmt.TabStop = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(291, 308)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(97, 15)
        Me.lblTotal.TabIndex = 4
        Me.lblTotal.Text = "Total TB Amount"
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
        Me.dgResult.Location = New System.Drawing.Point(164, 34)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(804, 265)
        Me.dgResult.TabIndex = 3
        Me.dgResult.TabStop = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label22.Location = New System.Drawing.Point(160, 10)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(61, 20)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Result"
        Me.Label22.Visible = False
        '
        'WizardStep3
        '
        Me.WizardStep3.Controls.Add(Me.lblCustomerAssets)
        Me.WizardStep3.Controls.Add(Me.lblCustomerLocation)
        Me.WizardStep3.Controls.Add(Me.lblBusinessSegment)
        Me.WizardStep3.Controls.Add(Me.cboCustomerAssets)
        Me.WizardStep3.Controls.Add(Me.cboCustomerLocation)
        Me.WizardStep3.Controls.Add(Me.cboBusinessSegment)
        Me.WizardStep3.Controls.Add(Me.cboAccCode)
        Me.WizardStep3.Controls.Add(Me.lblAdjustVarianceCOACode)
        Me.WizardStep3.Controls.Add(Me.lblAdjsutingVariance)
        Me.WizardStep3.Controls.Add(Me.dgResultJournal)
        Me.WizardStep3.Controls.Add(Me.lblAdjsutingText)
        Me.WizardStep3.Controls.Add(Me.BlendPanel3)
        Me.WizardStep3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep3.IsFinishPage = False
        Me.WizardStep3.IsValidating = True
        Me.WizardStep3.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep3.Name = "WizardStep3"
        Me.WizardStep3.Size = New System.Drawing.Size(980, 428)
        Me.WizardStep3.TabIndex = 3
        '
        'lblCustomerAssets
        '
        Me.lblCustomerAssets.AutoSize = True
        Me.lblCustomerAssets.Location = New System.Drawing.Point(828, 377)
        Me.lblCustomerAssets.Name = "lblCustomerAssets"
        Me.lblCustomerAssets.Size = New System.Drawing.Size(82, 13)
        Me.lblCustomerAssets.TabIndex = 6
        Me.lblCustomerAssets.Text = "Assets Location"
        '
        'lblCustomerLocation
        '
        Me.lblCustomerLocation.AutoSize = True
        Me.lblCustomerLocation.Location = New System.Drawing.Point(647, 377)
        Me.lblCustomerLocation.Name = "lblCustomerLocation"
        Me.lblCustomerLocation.Size = New System.Drawing.Size(96, 13)
        Me.lblCustomerLocation.TabIndex = 5
        Me.lblCustomerLocation.Text = "Customer Location"
        '
        'lblBusinessSegment
        '
        Me.lblBusinessSegment.AutoSize = True
        Me.lblBusinessSegment.Location = New System.Drawing.Point(463, 377)
        Me.lblBusinessSegment.Name = "lblBusinessSegment"
        Me.lblBusinessSegment.Size = New System.Drawing.Size(93, 13)
        Me.lblBusinessSegment.TabIndex = 4
        Me.lblBusinessSegment.Text = "Business Segment"
        '
        'cboCustomerAssets
        '
        Me.cboCustomerAssets.AddFormDescription = ""
        Me.cboCustomerAssets.AddFormName = ""
        Me.cboCustomerAssets.AllowTextValidating = True
        Me.cboCustomerAssets.assemblyName = ""
        Me.cboCustomerAssets.BackColor = System.Drawing.Color.Transparent
        Me.cboCustomerAssets.ConnectionString = Nothing
        Me.cboCustomerAssets.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCustomerAssets.DecimalPoint = 0
        Me.cboCustomerAssets.IncludeField = Nothing
        Me.cboCustomerAssets.IncludeID = False
        Me.cboCustomerAssets.Location = New System.Drawing.Point(798, 393)
        Me.cboCustomerAssets.LookupDataBinding = Nothing
        Me.cboCustomerAssets.MaxLength = Nothing
        Me.cboCustomerAssets.Name = "cboCustomerAssets"
        Me.cboCustomerAssets.OrderBy = Nothing
        Me.cboCustomerAssets.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCustomerAssets.ReturnValue = Nothing
        Me.cboCustomerAssets.RowsPerPage = 0
        Me.cboCustomerAssets.SetQuerry = Nothing
        Me.cboCustomerAssets.Size = New System.Drawing.Size(165, 21)
        Me.cboCustomerAssets.StarRankingField = Nothing
        Me.cboCustomerAssets.TabIndex = 11
        Me.cboCustomerAssets.WhereClause = Nothing
        '
        'cboCustomerLocation
        '
        Me.cboCustomerLocation.AddFormDescription = ""
        Me.cboCustomerLocation.AddFormName = ""
        Me.cboCustomerLocation.AllowTextValidating = True
        Me.cboCustomerLocation.assemblyName = ""
        Me.cboCustomerLocation.BackColor = System.Drawing.Color.Transparent
        Me.cboCustomerLocation.ConnectionString = Nothing
        Me.cboCustomerLocation.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCustomerLocation.DecimalPoint = 0
        Me.cboCustomerLocation.IncludeField = Nothing
        Me.cboCustomerLocation.IncludeID = False
        Me.cboCustomerLocation.Location = New System.Drawing.Point(616, 393)
        Me.cboCustomerLocation.LookupDataBinding = Nothing
        Me.cboCustomerLocation.MaxLength = Nothing
        Me.cboCustomerLocation.Name = "cboCustomerLocation"
        Me.cboCustomerLocation.OrderBy = Nothing
        Me.cboCustomerLocation.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCustomerLocation.ReturnValue = Nothing
        Me.cboCustomerLocation.RowsPerPage = 0
        Me.cboCustomerLocation.SetQuerry = Nothing
        Me.cboCustomerLocation.Size = New System.Drawing.Size(165, 21)
        Me.cboCustomerLocation.StarRankingField = Nothing
        Me.cboCustomerLocation.TabIndex = 10
        Me.cboCustomerLocation.WhereClause = Nothing
        '
        'cboBusinessSegment
        '
        Me.cboBusinessSegment.AddFormDescription = ""
        Me.cboBusinessSegment.AddFormName = ""
        Me.cboBusinessSegment.AllowTextValidating = True
        Me.cboBusinessSegment.assemblyName = ""
        Me.cboBusinessSegment.BackColor = System.Drawing.Color.Transparent
        Me.cboBusinessSegment.ConnectionString = Nothing
        Me.cboBusinessSegment.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBusinessSegment.DecimalPoint = 0
        Me.cboBusinessSegment.IncludeField = Nothing
        Me.cboBusinessSegment.IncludeID = False
        Me.cboBusinessSegment.Location = New System.Drawing.Point(434, 393)
        Me.cboBusinessSegment.LookupDataBinding = Nothing
        Me.cboBusinessSegment.MaxLength = Nothing
        Me.cboBusinessSegment.Name = "cboBusinessSegment"
        Me.cboBusinessSegment.OrderBy = Nothing
        Me.cboBusinessSegment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBusinessSegment.ReturnValue = Nothing
        Me.cboBusinessSegment.RowsPerPage = 0
        Me.cboBusinessSegment.SetQuerry = Nothing
        Me.cboBusinessSegment.Size = New System.Drawing.Size(165, 21)
        Me.cboBusinessSegment.StarRankingField = Nothing
        Me.cboBusinessSegment.TabIndex = 9
        Me.cboBusinessSegment.WhereClause = Nothing
        '
        'cboAccCode
        '
        Me.cboAccCode.AddFormDescription = "Chart Of Account Level 4"
        Me.cboAccCode.AddFormName = "M_COA_LevelFour"
        Me.cboAccCode.AllowTextValidating = True
        Me.cboAccCode.assemblyName = "ObreRix"
        Me.cboAccCode.BackColor = System.Drawing.Color.Transparent
        Me.cboAccCode.ConnectionString = Nothing
        Me.cboAccCode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAccCode.DecimalPoint = 0
        Me.cboAccCode.IncludeField = Nothing
        Me.cboAccCode.IncludeID = False
        Me.cboAccCode.Location = New System.Drawing.Point(252, 393)
        Me.cboAccCode.LookupDataBinding = Nothing
        Me.cboAccCode.MaxLength = Nothing
        Me.cboAccCode.Name = "cboAccCode"
        Me.cboAccCode.OrderBy = Nothing
        Me.cboAccCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccCode.ReturnValue = Nothing
        Me.cboAccCode.RowsPerPage = 0
        Me.cboAccCode.SetQuerry = Nothing
        Me.cboAccCode.Size = New System.Drawing.Size(165, 21)
        Me.cboAccCode.StarRankingField = Nothing
        Me.cboAccCode.TabIndex = 8
        Me.cboAccCode.WhereClause = Nothing
        '
        'lblAdjustVarianceCOACode
        '
        Me.lblAdjustVarianceCOACode.AutoSize = True
        Me.lblAdjustVarianceCOACode.Location = New System.Drawing.Point(172, 397)
        Me.lblAdjustVarianceCOACode.Name = "lblAdjustVarianceCOACode"
        Me.lblAdjustVarianceCOACode.Size = New System.Drawing.Size(74, 13)
        Me.lblAdjustVarianceCOACode.TabIndex = 7
        Me.lblAdjustVarianceCOACode.Text = "Account Code"
        '
        'lblAdjsutingVariance
        '
        Me.lblAdjsutingVariance.AutoSize = True
        Me.lblAdjsutingVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAdjsutingVariance.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAdjsutingVariance.Location = New System.Drawing.Point(167, 357)
        Me.lblAdjsutingVariance.Name = "lblAdjsutingVariance"
        Me.lblAdjsutingVariance.Size = New System.Drawing.Size(266, 13)
        Me.lblAdjsutingVariance.TabIndex = 3
        Me.lblAdjsutingVariance.Text = "Please specify account for adjusting variance"
        '
        'dgResultJournal
        '
        Me.dgResultJournal.AllowUserToDeleteRows = False
        Me.dgResultJournal.AllowUserToResizeColumns = False
        Me.dgResultJournal.AllowUserToResizeRows = False
        Me.dgResultJournal.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResultJournal.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResultJournal.BackgroundColor = System.Drawing.Color.White
        Me.dgResultJournal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResultJournal.DataGridContextMenu = True
        Me.dgResultJournal.Location = New System.Drawing.Point(164, 32)
        Me.dgResultJournal.MultiSelect = False
        Me.dgResultJournal.Name = "dgResultJournal"
        Me.dgResultJournal.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResultJournal.Size = New System.Drawing.Size(804, 313)
        Me.dgResultJournal.TabIndex = 2
        Me.dgResultJournal.TabStop = False
        '
        'lblAdjsutingText
        '
        Me.lblAdjsutingText.AutoSize = True
        Me.lblAdjsutingText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjsutingText.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAdjsutingText.Location = New System.Drawing.Point(167, 16)
        Me.lblAdjsutingText.Name = "lblAdjsutingText"
        Me.lblAdjsutingText.Size = New System.Drawing.Size(438, 13)
        Me.lblAdjsutingText.TabIndex = 1
        Me.lblAdjsutingText.Text = "Enter desired amount in ""TB Amount"" column for reclassification of accounts"
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label14)
        Me.BlendPanel3.Controls.Add(Me.Label23)
        Me.BlendPanel3.Controls.Add(Me.Label24)
        Me.BlendPanel3.Controls.Add(Me.Label25)
        Me.BlendPanel3.Controls.Add(Me.Label26)
        Me.BlendPanel3.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel3.TabIndex = 22
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(12, 79)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(114, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Accounts Selection"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.Location = New System.Drawing.Point(12, 133)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(46, 13)
        Me.Label23.TabIndex = 23
        Me.Label23.Text = "Finished"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(12, 104)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(49, 13)
        Me.Label24.TabIndex = 22
        Me.Label24.Text = "Progress"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(12, 53)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(109, 13)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = "Transaction Selection"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(12, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 13)
        Me.Label26.TabIndex = 21
        Me.Label26.Text = "Introduction"
        '
        'WizardStep2
        '
        Me.WizardStep2.Controls.Add(Me.cboGroup)
        Me.WizardStep2.Controls.Add(Me.BlendPanel1)
        Me.WizardStep2.Controls.Add(Me.dtpDate)
        Me.WizardStep2.Controls.Add(Me.pnlEntity)
        Me.WizardStep2.Controls.Add(Me.Label2)
        Me.WizardStep2.Controls.Add(Me.Label3)
        Me.WizardStep2.Controls.Add(Me.txtAggregate)
        Me.WizardStep2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep2.IsFinishPage = False
        Me.WizardStep2.IsValidating = True
        Me.WizardStep2.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep2.Name = "WizardStep2"
        Me.WizardStep2.Size = New System.Drawing.Size(980, 428)
        Me.WizardStep2.TabIndex = 2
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
        Me.cboGroup.Location = New System.Drawing.Point(167, 398)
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
        Me.cboGroup.TabIndex = 250
        Me.cboGroup.TabStop = False
        Me.cboGroup.Visible = False
        Me.cboGroup.WhereClause = Nothing
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label12)
        Me.BlendPanel1.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel1.TabIndex = 249
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(12, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Accounts Selection"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Finished"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(12, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Progress"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 53)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(129, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Transaction Selection"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Introduction"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(167, 371)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 1
        Me.dtpDate.TabStop = False
        Me.dtpDate.Visible = False
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.lblPL)
        Me.pnlEntity.Controls.Add(Me.numAvrRate)
        Me.pnlEntity.Controls.Add(Me.numAvrDesc)
        Me.pnlEntity.Controls.Add(Me.numAvrCode)
        Me.pnlEntity.Controls.Add(Me.lblBS)
        Me.pnlEntity.Controls.Add(Me.numClosingRate)
        Me.pnlEntity.Controls.Add(Me.numClosingDesc)
        Me.pnlEntity.Controls.Add(Me.numClosingCode)
        Me.pnlEntity.Controls.Add(Me.cboVersion)
        Me.pnlEntity.Controls.Add(Me.lblVersion)
        Me.pnlEntity.Controls.Add(Me.lblEntity)
        Me.pnlEntity.Controls.Add(Me.cboEntity)
        Me.pnlEntity.Controls.Add(Me.lblPeriod)
        Me.pnlEntity.Controls.Add(Me.cboPeriod)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntity)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntityLine)
        Me.pnlEntity.Location = New System.Drawing.Point(178, 59)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(714, 250)
        Me.pnlEntity.TabIndex = 3
        '
        'lblPL
        '
        Me.lblPL.AutoSize = True
        Me.lblPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPL.Location = New System.Drawing.Point(20, 145)
        Me.lblPL.Name = "lblPL"
        Me.lblPL.Size = New System.Drawing.Size(224, 15)
        Me.lblPL.TabIndex = 13
        Me.lblPL.Text = "Exchange Rate (Income and Expenses)"
        '
        'numAvrRate
        '
        Me.numAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAvrRate.DecimalPoint = 13
        Me.numAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAvrRate.Location = New System.Drawing.Point(474, 142)
        Me.numAvrRate.Name = "numAvrRate"
        Me.numAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numAvrRate.TabIndex = 16
        Me.numAvrRate.Text = "0"
        Me.numAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAvrDesc
        '
        Me.numAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAvrDesc.Enabled = False
        Me.numAvrDesc.Location = New System.Drawing.Point(323, 142)
        Me.numAvrDesc.Name = "numAvrDesc"
        Me.numAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numAvrDesc.TabIndex = 15
        Me.numAvrDesc.TabStop = False
        '
        'numAvrCode
        '
        Me.numAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAvrCode.Enabled = False
        Me.numAvrCode.Location = New System.Drawing.Point(256, 142)
        Me.numAvrCode.Name = "numAvrCode"
        Me.numAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numAvrCode.TabIndex = 14
        Me.numAvrCode.TabStop = False
        '
        'lblBS
        '
        Me.lblBS.AutoSize = True
        Me.lblBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBS.Location = New System.Drawing.Point(20, 119)
        Me.lblBS.Name = "lblBS"
        Me.lblBS.Size = New System.Drawing.Size(216, 15)
        Me.lblBS.TabIndex = 9
        Me.lblBS.Text = "Exchange Rate (Assets and Liabilities)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'numClosingRate
        '
        Me.numClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numClosingRate.DecimalPoint = 13
        Me.numClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numClosingRate.Location = New System.Drawing.Point(474, 116)
        Me.numClosingRate.Name = "numClosingRate"
        Me.numClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numClosingRate.TabIndex = 12
        Me.numClosingRate.Text = "0"
        Me.numClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numClosingDesc
        '
        Me.numClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numClosingDesc.Enabled = False
        Me.numClosingDesc.Location = New System.Drawing.Point(323, 116)
        Me.numClosingDesc.Name = "numClosingDesc"
        Me.numClosingDesc.Size = New System.Drawing.Size(145, 21)
        Me.numClosingDesc.TabIndex = 11
        Me.numClosingDesc.TabStop = False
        '
        'numClosingCode
        '
        Me.numClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numClosingCode.Enabled = False
        Me.numClosingCode.Location = New System.Drawing.Point(256, 116)
        Me.numClosingCode.Name = "numClosingCode"
        Me.numClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.numClosingCode.TabIndex = 10
        Me.numClosingCode.TabStop = False
        '
        'cboVersion
        '
        Me.cboVersion.AddFormDescription = ""
        Me.cboVersion.AddFormName = ""
        Me.cboVersion.AllowTextValidating = True
        Me.cboVersion.assemblyName = ""
        Me.cboVersion.BackColor = System.Drawing.Color.Transparent
        Me.cboVersion.ConnectionString = Nothing
        Me.cboVersion.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboVersion.DecimalPoint = 0
        Me.cboVersion.IncludeField = Nothing
        Me.cboVersion.IncludeID = False
        Me.cboVersion.Location = New System.Drawing.Point(256, 90)
        Me.cboVersion.LookupDataBinding = Nothing
        Me.cboVersion.MaxLength = Nothing
        Me.cboVersion.Name = "cboVersion"
        Me.cboVersion.OrderBy = Nothing
        Me.cboVersion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboVersion.ReturnValue = Nothing
        Me.cboVersion.RowsPerPage = 0
        Me.cboVersion.SetQuerry = Nothing
        Me.cboVersion.Size = New System.Drawing.Size(180, 21)
        Me.cboVersion.StarRankingField = Nothing
        Me.cboVersion.TabIndex = 8
        Me.cboVersion.WhereClause = Nothing
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(20, 93)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblVersion.TabIndex = 7
        Me.lblVersion.Text = "Version"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(20, 41)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(256, 38)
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
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(20, 68)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 5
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
        Me.cboPeriod.Location = New System.Drawing.Point(256, 64)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 6
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(3, 10)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(114, 13)
        Me.lblGroupEntity.TabIndex = 1
        Me.lblGroupEntity.Text = "Select Transaction"
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(113, 6)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(571, 14)
        Me.lblGroupEntityLine.TabIndex = 2
        Me.lblGroupEntityLine.Text = "______________________________________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(164, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(264, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Fill in the mandatory field, and then click Next Button."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(162, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(564, 20)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Please choose your processing types and fill in all the mandatory field"
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Location = New System.Drawing.Point(306, 371)
        Me.txtAggregate.MaxLength = 100
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(222, 21)
        Me.txtAggregate.TabIndex = 18
        Me.txtAggregate.Text = "Recon RJE"
        Me.txtAggregate.Visible = False
        '
        'WizardStep1
        '
        Me.WizardStep1.Controls.Add(Me.BlendPanel2)
        Me.WizardStep1.Controls.Add(Me.Label6)
        Me.WizardStep1.Controls.Add(Me.lblMainTitle)
        Me.WizardStep1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep1.IsFinishPage = False
        Me.WizardStep1.IsValidating = True
        Me.WizardStep1.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep1.Name = "WizardStep1"
        Me.WizardStep1.Size = New System.Drawing.Size(980, 428)
        Me.WizardStep1.TabIndex = 1
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label11)
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Controls.Add(Me.Label45)
        Me.BlendPanel2.Controls.Add(Me.Label46)
        Me.BlendPanel2.Controls.Add(Me.Label50)
        Me.BlendPanel2.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel2.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(12, 79)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(97, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Accounts Selection"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.Location = New System.Drawing.Point(12, 133)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 13)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 104)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(49, 13)
        Me.Label45.TabIndex = 22
        Me.Label45.Text = "Progress"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(12, 53)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(109, 13)
        Me.Label46.TabIndex = 20
        Me.Label46.Text = "Transaction Selection"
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
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(162, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 33)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the pr" & _
            "ocess,please click the Cancel button."
        '
        'lblMainTitle
        '
        Me.lblMainTitle.AutoSize = True
        Me.lblMainTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainTitle.ForeColor = System.Drawing.Color.Black
        Me.lblMainTitle.Location = New System.Drawing.Point(161, 8)
        Me.lblMainTitle.Name = "lblMainTitle"
        Me.lblMainTitle.Size = New System.Drawing.Size(356, 20)
        Me.lblMainTitle.TabIndex = 1
        Me.lblMainTitle.Text = "Comparison Module Journal Posting Wizard"
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Comparison Module Journal Posting Wizard"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 1
        Me.Header1.Title = ""
        '
        'lblAdjustingVariance
        '
        Me.lblAdjustingVariance.AutoSize = True
        Me.lblAdjustingVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAdjustingVariance.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAdjustingVariance.Location = New System.Drawing.Point(167, 341)
        Me.lblAdjustingVariance.Name = "lblAdjustingVariance"
        Me.lblAdjustingVariance.Size = New System.Drawing.Size(266, 13)
        Me.lblAdjustingVariance.TabIndex = 199
        Me.lblAdjustingVariance.Text = "Please specify account for adjusting variance"
        '
        'W_Compare_Journal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_Compare_Journal"
        Me.Text = "Generate Journal"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardStep4.ResumeLayout(False)
        Me.WizardStep4.PerformLayout()
        CType(Me.dgJournal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep3.ResumeLayout(False)
        Me.WizardStep3.PerformLayout()
        CType(Me.dgResultJournal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardStep2.ResumeLayout(False)
        Me.WizardStep2.PerformLayout()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.WizardStep1.ResumeLayout(False)
        Me.WizardStep1.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents WizardStep0 As DrateTix.UI.Wizard.Wizard
    Friend WithEvents WizardStep4 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents lblRoundingVarinace As System.Windows.Forms.Label
    Friend WithEvents chkFollow As System.Windows.Forms.CheckBox
    Friend WithEvents dgJournal As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblRoundCA As System.Windows.Forms.Label
    Friend WithEvents lblRoundCL As System.Windows.Forms.Label
    Friend WithEvents lblRoundBizSgmt As System.Windows.Forms.Label
    Friend WithEvents cboRoundCA As DrateTix.FMerge_LookUp
    Friend WithEvents cboRoundCL As DrateTix.FMerge_LookUp
    Friend WithEvents cboRoundBizSgmt As DrateTix.FMerge_LookUp
    Friend WithEvents cboRoundCOACode As DrateTix.FMerge_LookUp
    Friend WithEvents lblRoundCOACode As System.Windows.Forms.Label
    Friend WithEvents lblRounding As System.Windows.Forms.Label
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtRoundingVarinace As DrateTix.FMerge_TextBox
    Friend WithEvents txtTotalTBAmt As DrateTix.FMerge_TextBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents WizardStep3 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents lblCustomerAssets As System.Windows.Forms.Label
    Friend WithEvents lblCustomerLocation As System.Windows.Forms.Label
    Friend WithEvents lblBusinessSegment As System.Windows.Forms.Label
    Friend WithEvents cboCustomerAssets As DrateTix.FMerge_LookUp
    Friend WithEvents cboCustomerLocation As DrateTix.FMerge_LookUp
    Friend WithEvents cboBusinessSegment As DrateTix.FMerge_LookUp
    Friend WithEvents cboAccCode As DrateTix.FMerge_LookUp
    Friend WithEvents lblAdjustVarianceCOACode As System.Windows.Forms.Label
    Friend WithEvents lblAdjsutingVariance As System.Windows.Forms.Label
    Friend WithEvents lblAdjsutingText As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents WizardStep2 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents pnlEntity As System.Windows.Forms.Panel
    Friend WithEvents lblPL As System.Windows.Forms.Label
    Friend WithEvents numAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblBS As System.Windows.Forms.Label
    Friend WithEvents numClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents cboVersion As DrateTix.FMerge_LookUp
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Friend WithEvents WizardStep1 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblMainTitle As System.Windows.Forms.Label
    Friend WithEvents Header1 As DrateTix.UI.Wizard.Header
    Friend WithEvents lblAdjustingVariance As System.Windows.Forms.Label
End Class
