Partial Class Rpt_Package_FS_Batch
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.cboFromPeriod8.DecimalPoint = 0
        Me.cboFromPeriod8.IncludeField = Nothing
        Me.cboFromPeriod8.IncludeID = False
        Me.cboFromPeriod8.Location = New System.Drawing.Point(140, 172)
        Me.cboFromPeriod8.LookupDataBinding = Nothing
        Me.cboFromPeriod8.MaxLength = Nothing
        Me.cboFromPeriod8.Name = "cboFromPeriod8"
        Me.cboFromPeriod8.OrderBy = Nothing
        Me.cboFromPeriod8.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod8.ReturnValue = Nothing
        Me.cboFromPeriod8.RowsPerPage = 0
        Me.cboFromPeriod8.SetQuerry = Nothing
        Me.cboFromPeriod8.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod8.StarRankingField = Nothing
        Me.cboFromPeriod8.TabIndex = 11
        Me.cboFromPeriod8.WhereClause = Nothing
        '
        'rdYearToQuarter8
        '
        Me.rdYearToQuarter8.AutoSize = True
        Me.rdYearToQuarter8.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter8.Location = New System.Drawing.Point(65, 89)
        Me.rdYearToQuarter8.Name = "rdYearToQuarter8"
        Me.rdYearToQuarter8.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter8.TabIndex = 6
        Me.rdYearToQuarter8.TabStop = True
        Me.rdYearToQuarter8.Text = "Quarterly Report "
        Me.rdYearToQuarter8.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter8.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod8
        '
        Me.rdYearToPeriod8.AutoSize = True
        Me.rdYearToPeriod8.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod8.Location = New System.Drawing.Point(65, 66)
        Me.rdYearToPeriod8.Name = "rdYearToPeriod8"
        Me.rdYearToPeriod8.Size = New System.Drawing.Size(100, 17)
        Me.rdYearToPeriod8.TabIndex = 5
        Me.rdYearToPeriod8.TabStop = True
        Me.rdYearToPeriod8.Text = "Monthly Report "
        Me.rdYearToPeriod8.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToPeriod8.UseVisualStyleBackColor = False
        '
        'rdYearToDate8
        '
        Me.rdYearToDate8.AutoSize = True
        Me.rdYearToDate8.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate8.Checked = True
        Me.rdYearToDate8.Location = New System.Drawing.Point(65, 112)
        Me.rdYearToDate8.Name = "rdYearToDate8"
        Me.rdYearToDate8.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate8.TabIndex = 7
        Me.rdYearToDate8.TabStop = True
        Me.rdYearToDate8.Text = "Year to date Report"
        Me.rdYearToDate8.UseVisualStyleBackColor = False
        '
        'lblReportType8
        '
        Me.lblReportType8.AutoSize = True
        Me.lblReportType8.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType8.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType8.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType8.Name = "lblReportType8"
        Me.lblReportType8.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType8.TabIndex = 3
        Me.lblReportType8.Text = "Report Type"
        '
        'cboLevel8
        '
        Me.cboLevel8.AddFormDescription = Nothing
        Me.cboLevel8.AddFormName = Nothing
        Me.cboLevel8.AllowTextValidating = True
        Me.cboLevel8.assemblyName = Nothing
        Me.cboLevel8.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel8.ConnectionString = Nothing
        Me.cboLevel8.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel8.DecimalPoint = 0
        Me.cboLevel8.IncludeField = Nothing
        Me.cboLevel8.IncludeID = False
        Me.cboLevel8.Location = New System.Drawing.Point(140, 200)
        Me.cboLevel8.LookupDataBinding = Nothing
        Me.cboLevel8.MaxLength = Nothing
        Me.cboLevel8.Name = "cboLevel8"
        Me.cboLevel8.OrderBy = Nothing
        Me.cboLevel8.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel8.ReturnValue = Nothing
        Me.cboLevel8.RowsPerPage = 0
        Me.cboLevel8.SetQuerry = Nothing
        Me.cboLevel8.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel8.StarRankingField = Nothing
        Me.cboLevel8.TabIndex = 13
        Me.cboLevel8.WhereClause = Nothing
        '
        'lblLevel8
        '
        Me.lblLevel8.AutoSize = True
        Me.lblLevel8.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel8.Location = New System.Drawing.Point(62, 202)
        Me.lblLevel8.Name = "lblLevel8"
        Me.lblLevel8.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel8.TabIndex = 12
        Me.lblLevel8.Text = "Level"
        '
        'chkRemoveZero8
        '
        Me.chkRemoveZero8.AutoSize = True
        Me.chkRemoveZero8.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero8.Checked = True
        Me.chkRemoveZero8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero8.Location = New System.Drawing.Point(373, 174)
        Me.chkRemoveZero8.Name = "chkRemoveZero8"
        Me.chkRemoveZero8.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero8.TabIndex = 16
        Me.chkRemoveZero8.TabStop = False
        Me.chkRemoveZero8.Text = "Exclude Zero Amount"
        Me.chkRemoveZero8.UseVisualStyleBackColor = False
        '
        'chkShowDetail8
        '
        Me.chkShowDetail8.AutoSize = True
        Me.chkShowDetail8.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail8.Location = New System.Drawing.Point(373, 199)
        Me.chkShowDetail8.Name = "chkShowDetail8"
        Me.chkShowDetail8.Size = New System.Drawing.Size(98, 19)
        Me.chkShowDetail8.TabIndex = 17
        Me.chkShowDetail8.TabStop = False
        Me.chkShowDetail8.Text = "Include Code"
        Me.chkShowDetail8.UseVisualStyleBackColor = False
        '
        'lblFromPeriod8
        '
        Me.lblFromPeriod8.AutoSize = True
        Me.lblFromPeriod8.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod8.Location = New System.Drawing.Point(62, 175)
        Me.lblFromPeriod8.Name = "lblFromPeriod8"
        Me.lblFromPeriod8.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod8.TabIndex = 10
        Me.lblFromPeriod8.Text = "Period"
        '
        'lblSelectPeriod8
        '
        Me.lblSelectPeriod8.AutoSize = True
        Me.lblSelectPeriod8.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod8.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod8.Location = New System.Drawing.Point(46, 147)
        Me.lblSelectPeriod8.Name = "lblSelectPeriod8"
        Me.lblSelectPeriod8.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod8.TabIndex = 8
        Me.lblSelectPeriod8.Text = "Filtering Option"
        '
        'Tab09
        '
        Me.Tab09.Controls.Add(Me.bpnlTab09)
        Me.Tab09.Location = New System.Drawing.Point(4, 43)
        Me.Tab09.Name = "Tab09"
        Me.Tab09.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab09.Size = New System.Drawing.Size(976, 384)
        Me.Tab09.TabIndex = 10
        Me.Tab09.Tag = "9"
        Me.Tab09.Text = "Tab 9: SOCF"
        Me.Tab09.UseVisualStyleBackColor = True
        '
        'bpnlTab09
        '
        Me.bpnlTab09.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab09.Controls.Add(Me.lblTab09TitleLine)
        Me.bpnlTab09.Controls.Add(Me.lblTab09Title)
        Me.bpnlTab09.Controls.Add(Me.pnlCF)
        Me.bpnlTab09.Controls.Add(Me.cboOptionType9)
        Me.bpnlTab09.Controls.Add(Me.lblOptionType9)
        Me.bpnlTab09.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab09.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab09.Name = "bpnlTab09"
        Me.bpnlTab09.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab09.TabIndex = 7
        '
        'lblTab09TitleLine
        '
        Me.lblTab09TitleLine.AutoSize = True
        Me.lblTab09TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab09TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab09TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab09TitleLine.Location = New System.Drawing.Point(112, 6)
        Me.lblTab09TitleLine.Name = "lblTab09TitleLine"
        Me.lblTab09TitleLine.Size = New System.Drawing.Size(854, 15)
        Me.lblTab09TitleLine.TabIndex = 2
        Me.lblTab09TitleLine.Text = "_________________________________________________________________________________________________________________________"
        '
        'lblTab09Title
        '
        Me.lblTab09Title.AutoSize = True
        Me.lblTab09Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab09Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab09Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab09Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab09Title.Name = "lblTab09Title"
        Me.lblTab09Title.Size = New System.Drawing.Size(87, 15)
        Me.lblTab09Title.TabIndex = 1
        Me.lblTab09Title.Text = "Tab 9: SOCF"
        '
        'pnlCF
        '
        Me.pnlCF.BackColor = System.Drawing.Color.Transparent
        Me.pnlCF.Controls.Add(Me.cboCFReconDesc9)
        Me.pnlCF.Controls.Add(Me.lblCFReconDesc9)
        Me.pnlCF.Controls.Add(Me.cboLevel9)
        Me.pnlCF.Controls.Add(Me.lblLevel9)
        Me.pnlCF.Controls.Add(Me.lblPeriod9)
        Me.pnlCF.Controls.Add(Me.cboPeriod9)
        Me.pnlCF.Location = New System.Drawing.Point(25, 55)
        Me.pnlCF.Name = "pnlCF"
        Me.pnlCF.Size = New System.Drawing.Size(665, 231)
        Me.pnlCF.TabIndex = 5
        '
        'cboCFReconDesc9
        '
        Me.cboCFReconDesc9.AddFormDescription = Nothing
        Me.cboCFReconDesc9.AddFormName = Nothing
        Me.cboCFReconDesc9.AllowTextValidating = True
        Me.cboCFReconDesc9.assemblyName = Nothing
        Me.cboCFReconDesc9.BackColor = System.Drawing.Color.Transparent
        Me.cboCFReconDesc9.ConnectionString = Nothing
        Me.cboCFReconDesc9.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFReconDesc9.DecimalPoint = 0
        Me.cboCFReconDesc9.IncludeField = Nothing
        Me.cboCFReconDesc9.IncludeID = False
        Me.cboCFReconDesc9.Location = New System.Drawing.Point(255, 59)
        Me.cboCFReconDesc9.LookupDataBinding = Nothing
        Me.cboCFReconDesc9.MaxLength = Nothing
        Me.cboCFReconDesc9.Name = "cboCFReconDesc9"
        Me.cboCFReconDesc9.OrderBy = Nothing
        Me.cboCFReconDesc9.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFReconDesc9.ReturnValue = Nothing
        Me.cboCFReconDesc9.RowsPerPage = 0
        Me.cboCFReconDesc9.SetQuerry = Nothing
        Me.cboCFReconDesc9.Size = New System.Drawing.Size(262, 21)
        Me.cboCFReconDesc9.StarRankingField = Nothing
        Me.cboCFReconDesc9.TabIndex = 6
        Me.cboCFReconDesc9.WhereClause = Nothing
        '
        'lblCFReconDesc9
        '
        Me.lblCFReconDesc9.AutoSize = True
        Me.lblCFReconDesc9.BackColor = System.Drawing.Color.Transparent
        Me.lblCFReconDesc9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFReconDesc9.Location = New System.Drawing.Point(22, 62)
        Me.lblCFReconDesc9.Name = "lblCFReconDesc9"
        Me.lblCFReconDesc9.Size = New System.Drawing.Size(227, 15)
        Me.lblCFReconDesc9.TabIndex = 5
        Me.lblCFReconDesc9.Text = "CF Reconciliation && Working Description"
        '
        'cboLevel9
        '
        Me.cboLevel9.AddFormDescription = Nothing
        Me.cboLevel9.AddFormName = Nothing
        Me.cboLevel9.AllowTextValidating = True
        Me.cboLevel9.assemblyName = Nothing
        Me.cboLevel9.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel9.ConnectionString = Nothing
        Me.cboLevel9.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel9.DecimalPoint = 0
        Me.cboLevel9.IncludeField = Nothing
        Me.cboLevel9.IncludeID = False
        Me.cboLevel9.Location = New System.Drawing.Point(255, 32)
        Me.cboLevel9.LookupDataBinding = Nothing
        Me.cboLevel9.MaxLength = Nothing
        Me.cboLevel9.Name = "cboLevel9"
        Me.cboLevel9.OrderBy = Nothing
        Me.cboLevel9.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel9.ReturnValue = Nothing
        Me.cboLevel9.RowsPerPage = 0
        Me.cboLevel9.SetQuerry = Nothing
        Me.cboLevel9.Size = New System.Drawing.Size(262, 21)
        Me.cboLevel9.StarRankingField = Nothing
        Me.cboLevel9.TabIndex = 4
        Me.cboLevel9.WhereClause = Nothing
        '
        'lblLevel9
        '
        Me.lblLevel9.AutoSize = True
        Me.lblLevel9.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel9.Location = New System.Drawing.Point(22, 35)
        Me.lblLevel9.Name = "lblLevel9"
        Me.lblLevel9.Size = New System.Drawing.Size(33, 15)
        Me.lblLevel9.TabIndex = 3
        Me.lblLevel9.Text = "View"
        '
        'lblPeriod9
        '
        Me.lblPeriod9.AutoSize = True
        Me.lblPeriod9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod9.Location = New System.Drawing.Point(22, 8)
        Me.lblPeriod9.Name = "lblPeriod9"
        Me.lblPeriod9.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod9.TabIndex = 1
        Me.lblPeriod9.Text = "Period"
        '
        'cboPeriod9
        '
        Me.cboPeriod9.AddFormDescription = "Financial Period"
        Me.cboPeriod9.AddFormName = "M_FinancialSetup"
        Me.cboPeriod9.AllowTextValidating = True
        Me.cboPeriod9.assemblyName = "ObreRix"
        Me.cboPeriod9.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod9.ConnectionString = Nothing
        Me.cboPeriod9.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod9.DecimalPoint = 0
        Me.cboPeriod9.IncludeField = Nothing
        Me.cboPeriod9.IncludeID = False
        Me.cboPeriod9.Location = New System.Drawing.Point(255, 5)
        Me.cboPeriod9.LookupDataBinding = Nothing
        Me.cboPeriod9.MaxLength = Nothing
        Me.cboPeriod9.Name = "cboPeriod9"
        Me.cboPeriod9.OrderBy = Nothing
        Me.cboPeriod9.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod9.ReturnValue = Nothing
        Me.cboPeriod9.RowsPerPage = 0
        Me.cboPeriod9.SetQuerry = Nothing
        Me.cboPeriod9.Size = New System.Drawing.Size(262, 21)
        Me.cboPeriod9.StarRankingField = Nothing
        Me.cboPeriod9.TabIndex = 2
        Me.cboPeriod9.WhereClause = Nothing
        '
        'cboOptionType9
        '
        Me.cboOptionType9.AddFormDescription = ""
        Me.cboOptionType9.AddFormName = ""
        Me.cboOptionType9.AllowTextValidating = True
        Me.cboOptionType9.assemblyName = ""
        Me.cboOptionType9.BackColor = System.Drawing.Color.Transparent
        Me.cboOptionType9.ConnectionString = Nothing
        Me.cboOptionType9.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOptionType9.DecimalPoint = 0
        Me.cboOptionType9.IncludeField = Nothing
        Me.cboOptionType9.IncludeID = False
        Me.cboOptionType9.Location = New System.Drawing.Point(280, 31)
        Me.cboOptionType9.LookupDataBinding = Nothing
        Me.cboOptionType9.MaxLength = Nothing
        Me.cboOptionType9.Name = "cboOptionType9"
        Me.cboOptionType9.OrderBy = Nothing
        Me.cboOptionType9.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOptionType9.ReturnValue = Nothing
        Me.cboOptionType9.RowsPerPage = 0
        Me.cboOptionType9.SetQuerry = Nothing
        Me.cboOptionType9.Size = New System.Drawing.Size(262, 21)
        Me.cboOptionType9.StarRankingField = Nothing
        Me.cboOptionType9.TabIndex = 4
        Me.cboOptionType9.WhereClause = Nothing
        '
        'lblOptionType9
        '
        Me.lblOptionType9.AutoSize = True
        Me.lblOptionType9.BackColor = System.Drawing.Color.Transparent
        Me.lblOptionType9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptionType9.Location = New System.Drawing.Point(46, 34)
        Me.lblOptionType9.Name = "lblOptionType9"
        Me.lblOptionType9.Size = New System.Drawing.Size(62, 15)
        Me.lblOptionType9.TabIndex = 3
        Me.lblOptionType9.Text = "Data Type"
        '
        'Tab10
        '
        Me.Tab10.Controls.Add(Me.bpnlTab10)
        Me.Tab10.Location = New System.Drawing.Point(4, 43)
        Me.Tab10.Name = "Tab10"
        Me.Tab10.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab10.Size = New System.Drawing.Size(976, 384)
        Me.Tab10.TabIndex = 11
        Me.Tab10.Tag = "10"
        Me.Tab10.Text = "Tab 10: Disclosure"
        Me.Tab10.UseVisualStyleBackColor = True
        '
        'bpnlTab10
        '
        Me.bpnlTab10.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab10.Controls.Add(Me.lblTab10TitleLine)
        Me.bpnlTab10.Controls.Add(Me.lblTab10Title)
        Me.bpnlTab10.Controls.Add(Me.rdMultipleQuarterly10)
        Me.bpnlTab10.Controls.Add(Me.chkCustomDetailTotalOnly10)
        Me.bpnlTab10.Controls.Add(Me.cboDetails10)
        Me.bpnlTab10.Controls.Add(Me.lblDetails10)
        Me.bpnlTab10.Controls.Add(Me.lblFilterOptionLine10)
        Me.bpnlTab10.Controls.Add(Me.lblReportTypeLine10)
        Me.bpnlTab10.Controls.Add(Me.rdAnalysisComparisonYTD10)
        Me.bpnlTab10.Controls.Add(Me.rdAnalysisComparison10)
        Me.bpnlTab10.Controls.Add(Me.chkCompare10)
        Me.bpnlTab10.Controls.Add(Me.rdYearToQuarter10)
        Me.bpnlTab10.Controls.Add(Me.rdAnalysisQuarterly10)
        Me.bpnlTab10.Controls.Add(Me.rdAnalysisYearly10)
        Me.bpnlTab10.Controls.Add(Me.rdYearToPeriod10)
        Me.bpnlTab10.Controls.Add(Me.rdYearToDate10)
        Me.bpnlTab10.Controls.Add(Me.lblReportType10)
        Me.bpnlTab10.Controls.Add(Me.cboLevel10)
        Me.bpnlTab10.Controls.Add(Me.lblLevel10)
        Me.bpnlTab10.Controls.Add(Me.chkRemoveZero10)
        Me.bpnlTab10.Controls.Add(Me.chkShowDetail10)
        Me.bpnlTab10.Controls.Add(Me.cboFromPeriod10)
        Me.bpnlTab10.Controls.Add(Me.lblFromPeriod10)
        Me.bpnlTab10.Controls.Add(Me.lblSelectPeriod10)
        Me.bpnlTab10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab10.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab10.Name = "bpnlTab10"
        Me.bpnlTab10.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab10.TabIndex = 7
        '
        'lblTab10TitleLine
        '
        Me.lblTab10TitleLine.AutoSize = True
        Me.lblTab10TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab10TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab10TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab10TitleLine.Location = New System.Drawing.Point(230, 6)
        Me.lblTab10TitleLine.Name = "lblTab10TitleLine"
        Me.lblTab10TitleLine.Size = New System.Drawing.Size(735, 15)
        Me.lblTab10TitleLine.TabIndex = 2
        Me.lblTab10TitleLine.Text = "________________________________________________________________________________________________________"
        '
        'lblTab10Title
        '
        Me.lblTab10Title.AutoSize = True
        Me.lblTab10Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab10Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab10Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab10Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab10Title.Name = "lblTab10Title"
        Me.lblTab10Title.Size = New System.Drawing.Size(213, 15)
        Me.lblTab10Title.TabIndex = 1
        Me.lblTab10Title.Text = "Tab 10: Disclosure Items Report"
        '
        'rdMultipleQuarterly10
        '
        Me.rdMultipleQuarterly10.AutoSize = True
        Me.rdMultipleQuarterly10.BackColor = System.Drawing.Color.Transparent
        Me.rdMultipleQuarterly10.Location = New System.Drawing.Point(195, 108)
        Me.rdMultipleQuarterly10.Name = "rdMultipleQuarterly10"
        Me.rdMultipleQuarterly10.Size = New System.Drawing.Size(180, 17)
        Me.rdMultipleQuarterly10.TabIndex = 11
        Me.rdMultipleQuarterly10.Text = "Multiple Period Report (Quarterly)"
        Me.rdMultipleQuarterly10.UseVisualStyleBackColor = False
        '
        'chkCustomDetailTotalOnly10
        '
        Me.chkCustomDetailTotalOnly10.AutoSize = True
        Me.chkCustomDetailTotalOnly10.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly10.Location = New System.Drawing.Point(369, 266)
        Me.chkCustomDetailTotalOnly10.Name = "chkCustomDetailTotalOnly10"
        Me.chkCustomDetailTotalOnly10.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly10.TabIndex = 24
        Me.chkCustomDetailTotalOnly10.TabStop = False
        Me.chkCustomDetailTotalOnly10.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly10.UseVisualStyleBackColor = False
        '
        'cboDetails10
        '
        Me.cboDetails10.AddFormDescription = Nothing
        Me.cboDetails10.AddFormName = Nothing
        Me.cboDetails10.AllowTextValidating = True
        Me.cboDetails10.assemblyName = Nothing
        Me.cboDetails10.BackColor = System.Drawing.Color.Transparent
        Me.cboDetails10.ConnectionString = Nothing
        Me.cboDetails10.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetails10.DecimalPoint = 0
        Me.cboDetails10.IncludeField = Nothing
        Me.cboDetails10.IncludeID = False
        Me.cboDetails10.Location = New System.Drawing.Point(140, 245)
        Me.cboDetails10.LookupDataBinding = Nothing
        Me.cboDetails10.MaxLength = Nothing
        Me.cboDetails10.Name = "cboDetails10"
        Me.cboDetails10.OrderBy = Nothing
        Me.cboDetails10.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetails10.ReturnValue = Nothing
        Me.cboDetails10.RowsPerPage = 0
        Me.cboDetails10.SetQuerry = Nothing
        Me.cboDetails10.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails10.StarRankingField = Nothing
        Me.cboDetails10.TabIndex = 20
        Me.cboDetails10.WhereClause = Nothing
        '
        'lblDetails10
        '
        Me.lblDetails10.AutoSize = True
        Me.lblDetails10.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails10.Location = New System.Drawing.Point(62, 247)
        Me.lblDetails10.Name = "lblDetails10"
        Me.lblDetails10.Size = New System.Drawing.Size(33, 15)
        Me.lblDetails10.TabIndex = 19
        Me.lblDetails10.Text = "View"
        '
        'lblFilterOptionLine10
        '
        Me.lblFilterOptionLine10.AutoSize = True
        Me.lblFilterOptionLine10.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine10.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine10.Location = New System.Drawing.Point(153, 163)
        Me.lblFilterOptionLine10.Name = "lblFilterOptionLine10"
        Me.lblFilterOptionLine10.Size = New System.Drawing.Size(391, 13)
        Me.lblFilterOptionLine10.TabIndex = 14
        Me.lblFilterOptionLine10.Text = "________________________________________________________________"
        '
        'lblReportTypeLine10
        '
        Me.lblReportTypeLine10.AutoSize = True
        Me.lblReportTypeLine10.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine10.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine10.Location = New System.Drawing.Point(149, 36)
        Me.lblReportTypeLine10.Name = "lblReportTypeLine10"
        Me.lblReportTypeLine10.Size = New System.Drawing.Size(385, 13)
        Me.lblReportTypeLine10.TabIndex = 4
        Me.lblReportTypeLine10.Text = "_______________________________________________________________"
        '
        'rdAnalysisComparisonYTD10
        '
        Me.rdAnalysisComparisonYTD10.AutoSize = True
        Me.rdAnalysisComparisonYTD10.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparisonYTD10.Location = New System.Drawing.Point(195, 131)
        Me.rdAnalysisComparisonYTD10.Name = "rdAnalysisComparisonYTD10"
        Me.rdAnalysisComparisonYTD10.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparisonYTD10.TabIndex = 12
        Me.rdAnalysisComparisonYTD10.Text = "Multiple Period Report (Year to date)"
        Me.rdAnalysisComparisonYTD10.UseVisualStyleBackColor = False
        '
        'rdAnalysisComparison10
        '
        Me.rdAnalysisComparison10.AutoSize = True
        Me.rdAnalysisComparison10.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison10.Location = New System.Drawing.Point(195, 87)
        Me.rdAnalysisComparison10.Name = "rdAnalysisComparison10"
        Me.rdAnalysisComparison10.Size = New System.Drawing.Size(175, 17)
        Me.rdAnalysisComparison10.TabIndex = 10
        Me.rdAnalysisComparison10.Text = "Multiple Period Report (Monthly)"
        Me.rdAnalysisComparison10.UseVisualStyleBackColor = False
        '
        'chkCompare10
        '
        Me.chkCompare10.AutoSize = True
        Me.chkCompare10.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare10.Location = New System.Drawing.Point(369, 241)
        Me.chkCompare10.Name = "chkCompare10"
        Me.chkCompare10.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare10.TabIndex = 23
        Me.chkCompare10.TabStop = False
        Me.chkCompare10.Text = "Preceding Year"
        Me.chkCompare10.UseVisualStyleBackColor = False
        '
        'rdYearToQuarter10
        '
        Me.rdYearToQuarter10.AutoSize = True
        Me.rdYearToQuarter10.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter10.Location = New System.Drawing.Point(65, 87)
        Me.rdYearToQuarter10.Name = "rdYearToQuarter10"
        Me.rdYearToQuarter10.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter10.TabIndex = 6
        Me.rdYearToQuarter10.Text = "Quarterly Report "
        Me.rdYearToQuarter10.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter10.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly10
        '
        Me.rdAnalysisQuarterly10.AutoSize = True
        Me.rdAnalysisQuarterly10.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly10.Location = New System.Drawing.Point(195, 66)
        Me.rdAnalysisQuarterly10.Name = "rdAnalysisQuarterly10"
        Me.rdAnalysisQuarterly10.Size = New System.Drawing.Size(184, 17)
        Me.rdAnalysisQuarterly10.TabIndex = 9
        Me.rdAnalysisQuarterly10.Text = "Quarterly and Year to date Report"
        Me.rdAnalysisQuarterly10.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly10
        '
        Me.rdAnalysisYearly10.AutoSize = True
        Me.rdAnalysisYearly10.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly10.Location = New System.Drawing.Point(65, 131)
        Me.rdAnalysisYearly10.Name = "rdAnalysisYearly10"
        Me.rdAnalysisYearly10.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly10.TabIndex = 8
        Me.rdAnalysisYearly10.Text = "Yearly Report"
        Me.rdAnalysisYearly10.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod10
        '
        Me.rdYearToPeriod10.AutoSize = True
        Me.rdYearToPeriod10.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod10.Checked = True
        Me.rdYearToPeriod10.Location = New System.Drawing.Point(65, 66)
        Me.rdYearToPeriod10.Name = "rdYearToPeriod10"
        Me.rdYearToPeriod10.Size = New System.Drawing.Size(100, 17)
        Me.rdYearToPeriod10.TabIndex = 5
        Me.rdYearToPeriod10.TabStop = True
        Me.rdYearToPeriod10.Text = "Monthly Report "
        Me.rdYearToPeriod10.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToPeriod10.UseVisualStyleBackColor = False
        '
        'rdYearToDate10
        '
        Me.rdYearToDate10.AutoSize = True
        Me.rdYearToDate10.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate10.Location = New System.Drawing.Point(65, 108)
        Me.rdYearToDate10.Name = "rdYearToDate10"
        Me.rdYearToDate10.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate10.TabIndex = 7
        Me.rdYearToDate10.Text = "Year to date Report"
        Me.rdYearToDate10.UseVisualStyleBackColor = False
        '
        'lblReportType10
        '
        Me.lblReportType10.AutoSize = True
        Me.lblReportType10.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType10.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType10.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType10.Name = "lblReportType10"
        Me.lblReportType10.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType10.TabIndex = 3
        Me.lblReportType10.Text = "Report Type"
        '
        'cboLevel10
        '
        Me.cboLevel10.AddFormDescription = Nothing
        Me.cboLevel10.AddFormName = Nothing
        Me.cboLevel10.AllowTextValidating = True
        Me.cboLevel10.assemblyName = Nothing
        Me.cboLevel10.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel10.ConnectionString = Nothing
        Me.cboLevel10.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel10.DecimalPoint = 0
        Me.cboLevel10.IncludeField = Nothing
        Me.cboLevel10.IncludeID = False
        Me.cboLevel10.Location = New System.Drawing.Point(140, 218)
        Me.cboLevel10.LookupDataBinding = Nothing
        Me.cboLevel10.MaxLength = Nothing
        Me.cboLevel10.Name = "cboLevel10"
        Me.cboLevel10.OrderBy = Nothing
        Me.cboLevel10.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel10.ReturnValue = Nothing
        Me.cboLevel10.RowsPerPage = 0
        Me.cboLevel10.SetQuerry = Nothing
        Me.cboLevel10.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel10.StarRankingField = Nothing
        Me.cboLevel10.TabIndex = 18
        Me.cboLevel10.WhereClause = Nothing
        '
        'lblLevel10
        '
        Me.lblLevel10.AutoSize = True
        Me.lblLevel10.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel10.Location = New System.Drawing.Point(62, 220)
        Me.lblLevel10.Name = "lblLevel10"
        Me.lblLevel10.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel10.TabIndex = 17
        Me.lblLevel10.Text = "Level"
        '
        'chkRemoveZero10
        '
        Me.chkRemoveZero10.AutoSize = True
        Me.chkRemoveZero10.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero10.Checked = True
        Me.chkRemoveZero10.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero10.Location = New System.Drawing.Point(369, 191)
        Me.chkRemoveZero10.Name = "chkRemoveZero10"
        Me.chkRemoveZero10.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero10.TabIndex = 21
        Me.chkRemoveZero10.TabStop = False
        Me.chkRemoveZero10.Text = "Exclude Zero Amount"
        Me.chkRemoveZero10.UseVisualStyleBackColor = False
        '
        'chkShowDetail10
        '
        Me.chkShowDetail10.AutoSize = True
        Me.chkShowDetail10.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail10.Location = New System.Drawing.Point(369, 216)
        Me.chkShowDetail10.Name = "chkShowDetail10"
        Me.chkShowDetail10.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail10.TabIndex = 22
        Me.chkShowDetail10.TabStop = False
        Me.chkShowDetail10.Text = "Include Account Code"
        Me.chkShowDetail10.UseVisualStyleBackColor = False
        '
        'cboFromPeriod10
        '
        Me.cboFromPeriod10.AddFormDescription = Nothing
        Me.cboFromPeriod10.AddFormName = Nothing
        Me.cboFromPeriod10.AllowTextValidating = True
        Me.cboFromPeriod10.assemblyName = Nothing
        Me.cboFromPeriod10.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod10.ConnectionString = Nothing
        Me.cboFromPeriod10.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod10.DecimalPoint = 0
        Me.cboFromPeriod10.IncludeField = Nothing
        Me.cboFromPeriod10.IncludeID = False
        Me.cboFromPeriod10.Location = New System.Drawing.Point(140, 192)
        Me.cboFromPeriod10.LookupDataBinding = Nothing
        Me.cboFromPeriod10.MaxLength = Nothing
        Me.cboFromPeriod10.Name = "cboFromPeriod10"
        Me.cboFromPeriod10.OrderBy = Nothing
        Me.cboFromPeriod10.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod10.ReturnValue = Nothing
        Me.cboFromPeriod10.RowsPerPage = 0
        Me.cboFromPeriod10.SetQuerry = Nothing
        Me.cboFromPeriod10.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod10.StarRankingField = Nothing
        Me.cboFromPeriod10.TabIndex = 16
        Me.cboFromPeriod10.WhereClause = Nothing
        '
        'lblFromPeriod10
        '
        Me.lblFromPeriod10.AutoSize = True
        Me.lblFromPeriod10.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod10.Location = New System.Drawing.Point(62, 192)
        Me.lblFromPeriod10.Name = "lblFromPeriod10"
        Me.lblFromPeriod10.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod10.TabIndex = 15
        Me.lblFromPeriod10.Text = "Period"
        '
        'lblSelectPeriod10
        '
        Me.lblSelectPeriod10.AutoSize = True
        Me.lblSelectPeriod10.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod10.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod10.Location = New System.Drawing.Point(46, 165)
        Me.lblSelectPeriod10.Name = "lblSelectPeriod10"
        Me.lblSelectPeriod10.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod10.TabIndex = 13
        Me.lblSelectPeriod10.Text = "Filtering Option"
        '
        'Tab11
        '
        Me.Tab11.Controls.Add(Me.bpnlTab11)
        Me.Tab11.Location = New System.Drawing.Point(4, 43)
        Me.Tab11.Name = "Tab11"
        Me.Tab11.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab11.Size = New System.Drawing.Size(976, 384)
        Me.Tab11.TabIndex = 12
        Me.Tab11.Tag = "11"
        Me.Tab11.Text = "Tab 11: Segment-A"
        Me.Tab11.UseVisualStyleBackColor = True
        '
        'bpnlTab11
        '
        Me.bpnlTab11.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab11.Controls.Add(Me.lblTab11TitleLine)
        Me.bpnlTab11.Controls.Add(Me.lblTab11Title)
        Me.bpnlTab11.Controls.Add(Me.cboFormatType11)
        Me.bpnlTab11.Controls.Add(Me.lblFormatType11)
        Me.bpnlTab11.Controls.Add(Me.pnlSegmentGrp11)
        Me.bpnlTab11.Controls.Add(Me.GrpType11)
        Me.bpnlTab11.Controls.Add(Me.lblFilterGrp11)
        Me.bpnlTab11.Controls.Add(Me.lblFilterType11)
        Me.bpnlTab11.Controls.Add(Me.cboLevel11)
        Me.bpnlTab11.Controls.Add(Me.lblLevel11)
        Me.bpnlTab11.Controls.Add(Me.chkRemoveZero11)
        Me.bpnlTab11.Controls.Add(Me.chkShowDetail11)
        Me.bpnlTab11.Controls.Add(Me.cboFromPeriod11)
        Me.bpnlTab11.Controls.Add(Me.lblFromPeriod11)
        Me.bpnlTab11.Controls.Add(Me.lblFilterOptionLine11)
        Me.bpnlTab11.Controls.Add(Me.lblFilterOption11)
        Me.bpnlTab11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab11.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab11.Name = "bpnlTab11"
        Me.bpnlTab11.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab11.TabIndex = 7
        '
        'lblTab11TitleLine
        '
        Me.lblTab11TitleLine.AutoSize = True
        Me.lblTab11TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab11TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab11TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab11TitleLine.Location = New System.Drawing.Point(246, 6)
        Me.lblTab11TitleLine.Name = "lblTab11TitleLine"
        Me.lblTab11TitleLine.Size = New System.Drawing.Size(721, 15)
        Me.lblTab11TitleLine.TabIndex = 2
        Me.lblTab11TitleLine.Text = "______________________________________________________________________________________________________"
        '
        'lblTab11Title
        '
        Me.lblTab11Title.AutoSize = True
        Me.lblTab11Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab11Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab11Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab11Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab11Title.Name = "lblTab11Title"
        Me.lblTab11Title.Size = New System.Drawing.Size(230, 15)
        Me.lblTab11Title.TabIndex = 1
        Me.lblTab11Title.Text = "Tab 11: Segment Report - Layout A"
        '
        'cboFormatType11
        '
        Me.cboFormatType11.AddFormDescription = Nothing
        Me.cboFormatType11.AddFormName = Nothing
        Me.cboFormatType11.AllowTextValidating = True
        Me.cboFormatType11.assemblyName = Nothing
        Me.cboFormatType11.BackColor = System.Drawing.Color.Transparent
        Me.cboFormatType11.ConnectionString = Nothing
        Me.cboFormatType11.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormatType11.DecimalPoint = 0
        Me.cboFormatType11.IncludeField = Nothing
        Me.cboFormatType11.IncludeID = False
        Me.cboFormatType11.Location = New System.Drawing.Point(175, 187)
        Me.cboFormatType11.LookupDataBinding = Nothing
        Me.cboFormatType11.MaxLength = Nothing
        Me.cboFormatType11.Name = "cboFormatType11"
        Me.cboFormatType11.OrderBy = Nothing
        Me.cboFormatType11.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormatType11.ReturnValue = Nothing
        Me.cboFormatType11.RowsPerPage = 0
        Me.cboFormatType11.SetQuerry = Nothing
        Me.cboFormatType11.Size = New System.Drawing.Size(212, 21)
        Me.cboFormatType11.StarRankingField = Nothing
        Me.cboFormatType11.TabIndex = 14
        Me.cboFormatType11.WhereClause = Nothing
        '
        'lblFormatType11
        '
        Me.lblFormatType11.AutoSize = True
        Me.lblFormatType11.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatType11.Location = New System.Drawing.Point(81, 190)
        Me.lblFormatType11.Name = "lblFormatType11"
        Me.lblFormatType11.Size = New System.Drawing.Size(75, 15)
        Me.lblFormatType11.TabIndex = 13
        Me.lblFormatType11.Text = "Format Type"
        '
        'pnlSegmentGrp11
        '
        Me.pnlSegmentGrp11.BackColor = System.Drawing.Color.Transparent
        Me.pnlSegmentGrp11.Controls.Add(Me.rdMainGroup11)
        Me.pnlSegmentGrp11.Controls.Add(Me.rdSubGroup11)
        Me.pnlSegmentGrp11.Location = New System.Drawing.Point(163, 66)
        Me.pnlSegmentGrp11.Name = "pnlSegmentGrp11"
        Me.pnlSegmentGrp11.Size = New System.Drawing.Size(413, 31)
        Me.pnlSegmentGrp11.TabIndex = 6
        '
        'rdMainGroup11
        '
        Me.rdMainGroup11.AutoSize = True
        Me.rdMainGroup11.BackColor = System.Drawing.Color.Transparent
        Me.rdMainGroup11.Location = New System.Drawing.Point(158, 7)
        Me.rdMainGroup11.Name = "rdMainGroup11"
        Me.rdMainGroup11.Size = New System.Drawing.Size(95, 17)
        Me.rdMainGroup11.TabIndex = 2
        Me.rdMainGroup11.Text = "By Main Group"
        Me.rdMainGroup11.UseVisualStyleBackColor = False
        '
        'rdSubGroup11
        '
        Me.rdSubGroup11.AutoSize = True
        Me.rdSubGroup11.BackColor = System.Drawing.Color.Transparent
        Me.rdSubGroup11.Checked = True
        Me.rdSubGroup11.Location = New System.Drawing.Point(13, 7)
        Me.rdSubGroup11.Name = "rdSubGroup11"
        Me.rdSubGroup11.Size = New System.Drawing.Size(91, 17)
        Me.rdSubGroup11.TabIndex = 1
        Me.rdSubGroup11.TabStop = True
        Me.rdSubGroup11.Text = "By Sub Group"
        Me.rdSubGroup11.UseVisualStyleBackColor = False
        '
        'GrpType11
        '
        Me.GrpType11.BackColor = System.Drawing.Color.Transparent
        Me.GrpType11.Controls.Add(Me.rdAssets11)
        Me.GrpType11.Controls.Add(Me.rdLocation11)
        Me.GrpType11.Controls.Add(Me.rdIndustries11)
        Me.GrpType11.ForeColor = System.Drawing.Color.Black
        Me.GrpType11.Location = New System.Drawing.Point(170, 24)
        Me.GrpType11.Name = "GrpType11"
        Me.GrpType11.Size = New System.Drawing.Size(406, 36)
        Me.GrpType11.TabIndex = 4
        Me.GrpType11.TabStop = False
        '
        'rdAssets11
        '
        Me.rdAssets11.AutoSize = True
        Me.rdAssets11.BackColor = System.Drawing.Color.Transparent
        Me.rdAssets11.Location = New System.Drawing.Point(285, 10)
        Me.rdAssets11.Name = "rdAssets11"
        Me.rdAssets11.Size = New System.Drawing.Size(115, 17)
        Me.rdAssets11.TabIndex = 3
        Me.rdAssets11.Text = "By Assets Location"
        Me.rdAssets11.UseVisualStyleBackColor = False
        '
        'rdLocation11
        '
        Me.rdLocation11.AutoSize = True
        Me.rdLocation11.BackColor = System.Drawing.Color.Transparent
        Me.rdLocation11.Location = New System.Drawing.Point(151, 10)
        Me.rdLocation11.Name = "rdLocation11"
        Me.rdLocation11.Size = New System.Drawing.Size(128, 17)
        Me.rdLocation11.TabIndex = 2
        Me.rdLocation11.Text = "By Customer Location"
        Me.rdLocation11.UseVisualStyleBackColor = False
        '
        'rdIndustries11
        '
        Me.rdIndustries11.AutoSize = True
        Me.rdIndustries11.BackColor = System.Drawing.Color.Transparent
        Me.rdIndustries11.Checked = True
        Me.rdIndustries11.Location = New System.Drawing.Point(6, 10)
        Me.rdIndustries11.Name = "rdIndustries11"
        Me.rdIndustries11.Size = New System.Drawing.Size(132, 17)
        Me.rdIndustries11.TabIndex = 1
        Me.rdIndustries11.TabStop = True
        Me.rdIndustries11.Text = "By Business Segments"
        Me.rdIndustries11.UseVisualStyleBackColor = False
        '
        'lblFilterGrp11
        '
        Me.lblFilterGrp11.AutoSize = True
        Me.lblFilterGrp11.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterGrp11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterGrp11.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterGrp11.Location = New System.Drawing.Point(46, 71)
        Me.lblFilterGrp11.Name = "lblFilterGrp11"
        Me.lblFilterGrp11.Size = New System.Drawing.Size(107, 15)
        Me.lblFilterGrp11.TabIndex = 5
        Me.lblFilterGrp11.Text = "Segment Group"
        '
        'lblFilterType11
        '
        Me.lblFilterType11.AutoSize = True
        Me.lblFilterType11.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterType11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterType11.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterType11.Location = New System.Drawing.Point(46, 34)
        Me.lblFilterType11.Name = "lblFilterType11"
        Me.lblFilterType11.Size = New System.Drawing.Size(94, 15)
        Me.lblFilterType11.TabIndex = 3
        Me.lblFilterType11.Text = "Filtering Type"
        '
        'cboLevel11
        '
        Me.cboLevel11.AddFormDescription = Nothing
        Me.cboLevel11.AddFormName = Nothing
        Me.cboLevel11.AllowTextValidating = True
        Me.cboLevel11.assemblyName = Nothing
        Me.cboLevel11.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel11.ConnectionString = Nothing
        Me.cboLevel11.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel11.DecimalPoint = 0
        Me.cboLevel11.IncludeField = Nothing
        Me.cboLevel11.IncludeID = False
        Me.cboLevel11.Location = New System.Drawing.Point(175, 160)
        Me.cboLevel11.LookupDataBinding = Nothing
        Me.cboLevel11.MaxLength = Nothing
        Me.cboLevel11.Name = "cboLevel11"
        Me.cboLevel11.OrderBy = Nothing
        Me.cboLevel11.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel11.ReturnValue = Nothing
        Me.cboLevel11.RowsPerPage = 0
        Me.cboLevel11.SetQuerry = Nothing
        Me.cboLevel11.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel11.StarRankingField = Nothing
        Me.cboLevel11.TabIndex = 12
        Me.cboLevel11.WhereClause = Nothing
        '
        'lblLevel11
        '
        Me.lblLevel11.AutoSize = True
        Me.lblLevel11.BackColor = System.Drawing.Color.Transparent
    End Sub
End Class
