Partial Class Rpt_Package_FS_Batch
    Inherits bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Me.bpnlTab06.Controls.Add(Me.lblTab06Title)
        Me.bpnlTab06.Controls.Add(Me.cboFormatType6)
        Me.bpnlTab06.Controls.Add(Me.lblFormatType6)
        Me.bpnlTab06.Controls.Add(Me.rdMultipleQuarterly6)
        Me.bpnlTab06.Controls.Add(Me.chkCustomDetailTotalOnly6)
        Me.bpnlTab06.Controls.Add(Me.cboDetails6)
        Me.bpnlTab06.Controls.Add(Me.lblDetails6)
        Me.bpnlTab06.Controls.Add(Me.lblFilterOptionLine6)
        Me.bpnlTab06.Controls.Add(Me.lblReportTypeLine6)
        Me.bpnlTab06.Controls.Add(Me.rdAnalysisComparisonYTD6)
        Me.bpnlTab06.Controls.Add(Me.rdAnalysisComparison6)
        Me.bpnlTab06.Controls.Add(Me.chkCompare6)
        Me.bpnlTab06.Controls.Add(Me.rdYearToQuarter6)
        Me.bpnlTab06.Controls.Add(Me.rdAnalysisQuarterly6)
        Me.bpnlTab06.Controls.Add(Me.rdAnalysisYearly6)
        Me.bpnlTab06.Controls.Add(Me.rdYearToPeriod6)
        Me.bpnlTab06.Controls.Add(Me.rdYearToDate6)
        Me.bpnlTab06.Controls.Add(Me.lblReportType6)
        Me.bpnlTab06.Controls.Add(Me.cboLevel6)
        Me.bpnlTab06.Controls.Add(Me.lblLevel6)
        Me.bpnlTab06.Controls.Add(Me.chkRemoveZero6)
        Me.bpnlTab06.Controls.Add(Me.chkShowDetail6)
        Me.bpnlTab06.Controls.Add(Me.cboFromPeriod6)
        Me.bpnlTab06.Controls.Add(Me.lblFromPeriod6)
        Me.bpnlTab06.Controls.Add(Me.lblSelectPeriod6)
        Me.bpnlTab06.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab06.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab06.Name = "bpnlTab06"
        Me.bpnlTab06.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab06.TabIndex = 7
        '
        'lblTab06TitleLine
        '
        Me.lblTab06TitleLine.AutoSize = True
        Me.lblTab06TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab06TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab06TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab06TitleLine.Location = New System.Drawing.Point(170, 6)
        Me.lblTab06TitleLine.Name = "lblTab06TitleLine"
        Me.lblTab06TitleLine.Size = New System.Drawing.Size(791, 15)
        Me.lblTab06TitleLine.TabIndex = 2
        Me.lblTab06TitleLine.Text = "_______________________________________________________________________________________" & _
            "_________________________"
        '
        'lblTab06Title
        '
        Me.lblTab06Title.AutoSize = True
        Me.lblTab06Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab06Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab06Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab06Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab06Title.Name = "lblTab06Title"
        Me.lblTab06Title.Size = New System.Drawing.Size(155, 15)
        Me.lblTab06Title.TabIndex = 1
        Me.lblTab06Title.Text = "Tab 6: SOPL - Layout C"
        '
        'cboFormatType6
        '
        Me.cboFormatType6.AddFormDescription = Nothing
        Me.cboFormatType6.AddFormName = Nothing
        Me.cboFormatType6.AllowTextValidating = True
        Me.cboFormatType6.assemblyName = Nothing
        Me.cboFormatType6.BackColor = System.Drawing.Color.Transparent
        Me.cboFormatType6.ConnectionString = Nothing
        Me.cboFormatType6.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormatType6.DecimalPoint = 0
        Me.cboFormatType6.IncludeField = Nothing
        Me.cboFormatType6.IncludeID = False
        Me.cboFormatType6.Location = New System.Drawing.Point(140, 272)
        Me.cboFormatType6.LookupDataBinding = Nothing
        Me.cboFormatType6.MaxLength = Nothing
        Me.cboFormatType6.Name = "cboFormatType6"
        Me.cboFormatType6.OrderBy = Nothing
        Me.cboFormatType6.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormatType6.ReturnValue = Nothing
        Me.cboFormatType6.RowsPerPage = 0
        Me.cboFormatType6.SetQuerry = Nothing
        Me.cboFormatType6.Size = New System.Drawing.Size(212, 21)
        Me.cboFormatType6.StarRankingField = Nothing
        Me.cboFormatType6.TabIndex = 22
        Me.cboFormatType6.WhereClause = Nothing
        '
        'lblFormatType6
        '
        Me.lblFormatType6.AutoSize = True
        Me.lblFormatType6.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatType6.Location = New System.Drawing.Point(62, 275)
        Me.lblFormatType6.Name = "lblFormatType6"
        Me.lblFormatType6.Size = New System.Drawing.Size(75, 15)
        Me.lblFormatType6.TabIndex = 21
        Me.lblFormatType6.Text = "Format Type"
        '
        'rdMultipleQuarterly6
        '
        Me.rdMultipleQuarterly6.AutoSize = True
        Me.rdMultipleQuarterly6.BackColor = System.Drawing.Color.Transparent
        Me.rdMultipleQuarterly6.Location = New System.Drawing.Point(195, 108)
        Me.rdMultipleQuarterly6.Name = "rdMultipleQuarterly6"
        Me.rdMultipleQuarterly6.Size = New System.Drawing.Size(180, 17)
        Me.rdMultipleQuarterly6.TabIndex = 11
        Me.rdMultipleQuarterly6.Text = "Multiple Period Report (Quarterly)"
        Me.rdMultipleQuarterly6.UseVisualStyleBackColor = False
        '
        'chkCustomDetailTotalOnly6
        '
        Me.chkCustomDetailTotalOnly6.AutoSize = True
        Me.chkCustomDetailTotalOnly6.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly6.Location = New System.Drawing.Point(369, 266)
        Me.chkCustomDetailTotalOnly6.Name = "chkCustomDetailTotalOnly6"
        Me.chkCustomDetailTotalOnly6.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly6.TabIndex = 26
        Me.chkCustomDetailTotalOnly6.TabStop = False
        Me.chkCustomDetailTotalOnly6.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly6.UseVisualStyleBackColor = False
        '
        'cboDetails6
        '
        Me.cboDetails6.AddFormDescription = Nothing
        Me.cboDetails6.AddFormName = Nothing
        Me.cboDetails6.AllowTextValidating = True
        Me.cboDetails6.assemblyName = Nothing
        Me.cboDetails6.BackColor = System.Drawing.Color.Transparent
        Me.cboDetails6.ConnectionString = Nothing
        Me.cboDetails6.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetails6.DecimalPoint = 0
        Me.cboDetails6.IncludeField = Nothing
        Me.cboDetails6.IncludeID = False
        Me.cboDetails6.Location = New System.Drawing.Point(140, 245)
        Me.cboDetails6.LookupDataBinding = Nothing
        Me.cboDetails6.MaxLength = Nothing
        Me.cboDetails6.Name = "cboDetails6"
        Me.cboDetails6.OrderBy = Nothing
        Me.cboDetails6.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetails6.ReturnValue = Nothing
        Me.cboDetails6.RowsPerPage = 0
        Me.cboDetails6.SetQuerry = Nothing
        Me.cboDetails6.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails6.StarRankingField = Nothing
        Me.cboDetails6.TabIndex = 20
        Me.cboDetails6.WhereClause = Nothing
        '
        'lblDetails6
        '
        Me.lblDetails6.AutoSize = True
        Me.lblDetails6.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails6.Location = New System.Drawing.Point(62, 247)
        Me.lblDetails6.Name = "lblDetails6"
        Me.lblDetails6.Size = New System.Drawing.Size(33, 15)
        Me.lblDetails6.TabIndex = 19
        Me.lblDetails6.Text = "View"
        '
        'lblFilterOptionLine6
        '
        Me.lblFilterOptionLine6.AutoSize = True
        Me.lblFilterOptionLine6.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine6.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine6.Location = New System.Drawing.Point(153, 163)
        Me.lblFilterOptionLine6.Name = "lblFilterOptionLine6"
        Me.lblFilterOptionLine6.Size = New System.Drawing.Size(391, 13)
        Me.lblFilterOptionLine6.TabIndex = 14
        Me.lblFilterOptionLine6.Text = "________________________________________________________________"
        '
        'lblReportTypeLine6
        '
        Me.lblReportTypeLine6.AutoSize = True
        Me.lblReportTypeLine6.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine6.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine6.Location = New System.Drawing.Point(149, 36)
        Me.lblReportTypeLine6.Name = "lblReportTypeLine6"
        Me.lblReportTypeLine6.Size = New System.Drawing.Size(385, 13)
        Me.lblReportTypeLine6.TabIndex = 4
        Me.lblReportTypeLine6.Text = "_______________________________________________________________"
        '
        'rdAnalysisComparisonYTD6
        '
        Me.rdAnalysisComparisonYTD6.AutoSize = True
        Me.rdAnalysisComparisonYTD6.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparisonYTD6.Location = New System.Drawing.Point(195, 131)
        Me.rdAnalysisComparisonYTD6.Name = "rdAnalysisComparisonYTD6"
        Me.rdAnalysisComparisonYTD6.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparisonYTD6.TabIndex = 12
        Me.rdAnalysisComparisonYTD6.Text = "Multiple Period Report (Year to date)"
        Me.rdAnalysisComparisonYTD6.UseVisualStyleBackColor = False
        '
        'rdAnalysisComparison6
        '
        Me.rdAnalysisComparison6.AutoSize = True
        Me.rdAnalysisComparison6.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison6.Location = New System.Drawing.Point(195, 87)
        Me.rdAnalysisComparison6.Name = "rdAnalysisComparison6"
        Me.rdAnalysisComparison6.Size = New System.Drawing.Size(175, 17)
        Me.rdAnalysisComparison6.TabIndex = 10
        Me.rdAnalysisComparison6.Text = "Multiple Period Report (Monthly)"
        Me.rdAnalysisComparison6.UseVisualStyleBackColor = False
        '
        'chkCompare6
        '
        Me.chkCompare6.AutoSize = True
        Me.chkCompare6.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare6.Location = New System.Drawing.Point(369, 241)
        Me.chkCompare6.Name = "chkCompare6"
        Me.chkCompare6.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare6.TabIndex = 25
        Me.chkCompare6.TabStop = False
        Me.chkCompare6.Text = "Preceding Year"
        Me.chkCompare6.UseVisualStyleBackColor = False
        '
        'rdYearToQuarter6
        '
        Me.rdYearToQuarter6.AutoSize = True
        Me.rdYearToQuarter6.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter6.Location = New System.Drawing.Point(65, 87)
        Me.rdYearToQuarter6.Name = "rdYearToQuarter6"
        Me.rdYearToQuarter6.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter6.TabIndex = 6
        Me.rdYearToQuarter6.Text = "Quarterly Report "
        Me.rdYearToQuarter6.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter6.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly6
        '
        Me.rdAnalysisQuarterly6.AutoSize = True
        Me.rdAnalysisQuarterly6.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly6.Location = New System.Drawing.Point(195, 66)
        Me.rdAnalysisQuarterly6.Name = "rdAnalysisQuarterly6"
        Me.rdAnalysisQuarterly6.Size = New System.Drawing.Size(184, 17)
        Me.rdAnalysisQuarterly6.TabIndex = 9
        Me.rdAnalysisQuarterly6.Text = "Quarterly and Year to date Report"
        Me.rdAnalysisQuarterly6.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly6
        '
        Me.rdAnalysisYearly6.AutoSize = True
        Me.rdAnalysisYearly6.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly6.Location = New System.Drawing.Point(65, 131)
        Me.rdAnalysisYearly6.Name = "rdAnalysisYearly6"
        Me.rdAnalysisYearly6.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly6.TabIndex = 8
        Me.rdAnalysisYearly6.Text = "Yearly Report"
        Me.rdAnalysisYearly6.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod6
        '
        Me.rdYearToPeriod6.AutoSize = True
        Me.rdYearToPeriod6.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod6.Checked = True
        Me.rdYearToPeriod6.Location = New System.Drawing.Point(65, 66)
        Me.rdYearToPeriod6.Name = "rdYearToPeriod6"
        Me.rdYearToPeriod6.Size = New System.Drawing.Size(100, 17)
        Me.rdYearToPeriod6.TabIndex = 5
        Me.rdYearToPeriod6.TabStop = True
        Me.rdYearToPeriod6.Text = "Monthly Report "
        Me.rdYearToPeriod6.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToPeriod6.UseVisualStyleBackColor = False
        '
        'rdYearToDate6
        '
        Me.rdYearToDate6.AutoSize = True
        Me.rdYearToDate6.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate6.Location = New System.Drawing.Point(65, 108)
        Me.rdYearToDate6.Name = "rdYearToDate6"
        Me.rdYearToDate6.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate6.TabIndex = 7
        Me.rdYearToDate6.Text = "Year to date Report"
        Me.rdYearToDate6.UseVisualStyleBackColor = False
        '
        'lblReportType6
        '
        Me.lblReportType6.AutoSize = True
        Me.lblReportType6.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType6.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType6.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType6.Name = "lblReportType6"
        Me.lblReportType6.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType6.TabIndex = 3
        Me.lblReportType6.Text = "Report Type"
        '
        'cboLevel6
        '
        Me.cboLevel6.AddFormDescription = Nothing
        Me.cboLevel6.AddFormName = Nothing
        Me.cboLevel6.AllowTextValidating = True
        Me.cboLevel6.assemblyName = Nothing
        Me.cboLevel6.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel6.ConnectionString = Nothing
        Me.cboLevel6.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel6.DecimalPoint = 0
        Me.cboLevel6.IncludeField = Nothing
        Me.cboLevel6.IncludeID = False
        Me.cboLevel6.Location = New System.Drawing.Point(140, 218)
        Me.cboLevel6.LookupDataBinding = Nothing
        Me.cboLevel6.MaxLength = Nothing
        Me.cboLevel6.Name = "cboLevel6"
        Me.cboLevel6.OrderBy = Nothing
        Me.cboLevel6.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel6.ReturnValue = Nothing
        Me.cboLevel6.RowsPerPage = 0
        Me.cboLevel6.SetQuerry = Nothing
        Me.cboLevel6.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel6.StarRankingField = Nothing
        Me.cboLevel6.TabIndex = 18
        Me.cboLevel6.WhereClause = Nothing
        '
        'lblLevel6
        '
        Me.lblLevel6.AutoSize = True
        Me.lblLevel6.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel6.Location = New System.Drawing.Point(62, 220)
        Me.lblLevel6.Name = "lblLevel6"
        Me.lblLevel6.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel6.TabIndex = 17
        Me.lblLevel6.Text = "Level"
        '
        'chkRemoveZero6
        '
        Me.chkRemoveZero6.AutoSize = True
        Me.chkRemoveZero6.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero6.Checked = True
        Me.chkRemoveZero6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero6.Location = New System.Drawing.Point(369, 191)
        Me.chkRemoveZero6.Name = "chkRemoveZero6"
        Me.chkRemoveZero6.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero6.TabIndex = 23
        Me.chkRemoveZero6.TabStop = False
        Me.chkRemoveZero6.Text = "Exclude Zero Amount"
        Me.chkRemoveZero6.UseVisualStyleBackColor = False
        '
        'chkShowDetail6
        '
        Me.chkShowDetail6.AutoSize = True
        Me.chkShowDetail6.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail6.Location = New System.Drawing.Point(369, 216)
        Me.chkShowDetail6.Name = "chkShowDetail6"
        Me.chkShowDetail6.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail6.TabIndex = 23
        Me.chkShowDetail6.TabStop = False
        Me.chkShowDetail6.Text = "Include Account Code"
        Me.chkShowDetail6.UseVisualStyleBackColor = False
        '
        'cboFromPeriod6
        '
        Me.cboFromPeriod6.AddFormDescription = Nothing
        Me.cboFromPeriod6.AddFormName = Nothing
        Me.cboFromPeriod6.AllowTextValidating = True
        Me.cboFromPeriod6.assemblyName = Nothing
        Me.cboFromPeriod6.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod6.ConnectionString = Nothing
        Me.cboFromPeriod6.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod6.DecimalPoint = 0
        Me.cboFromPeriod6.IncludeField = Nothing
        Me.cboFromPeriod6.IncludeID = False
        Me.cboFromPeriod6.Location = New System.Drawing.Point(140, 192)
        Me.cboFromPeriod6.LookupDataBinding = Nothing
        Me.cboFromPeriod6.MaxLength = Nothing
        Me.cboFromPeriod6.Name = "cboFromPeriod6"
        Me.cboFromPeriod6.OrderBy = Nothing
        Me.cboFromPeriod6.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod6.ReturnValue = Nothing
        Me.cboFromPeriod6.RowsPerPage = 0
        Me.cboFromPeriod6.SetQuerry = Nothing
        Me.cboFromPeriod6.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod6.StarRankingField = Nothing
        Me.cboFromPeriod6.TabIndex = 16
        Me.cboFromPeriod6.WhereClause = Nothing
        '
        'lblFromPeriod6
        '
        Me.lblFromPeriod6.AutoSize = True
        Me.lblFromPeriod6.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod6.Location = New System.Drawing.Point(62, 192)
        Me.lblFromPeriod6.Name = "lblFromPeriod6"
        Me.lblFromPeriod6.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod6.TabIndex = 15
        Me.lblFromPeriod6.Text = "Period"
        '
        'lblSelectPeriod6
        '
        Me.lblSelectPeriod6.AutoSize = True
        Me.lblSelectPeriod6.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod6.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod6.Location = New System.Drawing.Point(46, 165)
        Me.lblSelectPeriod6.Name = "lblSelectPeriod6"
        Me.lblSelectPeriod6.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod6.TabIndex = 13
        Me.lblSelectPeriod6.Text = "Filtering Option"
        '
        'Tab07
        '
        Me.Tab07.Controls.Add(Me.bpnlTab07)
        Me.Tab07.Location = New System.Drawing.Point(4, 43)
        Me.Tab07.Name = "Tab07"
        Me.Tab07.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab07.Size = New System.Drawing.Size(976, 384)
        Me.Tab07.TabIndex = 8
        Me.Tab07.Tag = "7"
        Me.Tab07.Text = "Tab 7: OCI"
        Me.Tab07.UseVisualStyleBackColor = True
        '
        'bpnlTab07
        '
        Me.bpnlTab07.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab07.Controls.Add(Me.lblTab07TitleLine)
        Me.bpnlTab07.Controls.Add(Me.lblTab07Title)
        Me.bpnlTab07.Controls.Add(Me.rdMultipleQuarterly7)
        Me.bpnlTab07.Controls.Add(Me.lblFilterOptionLine7)
        Me.bpnlTab07.Controls.Add(Me.lblReportTypeLine7)
        Me.bpnlTab07.Controls.Add(Me.rdAnalysisComparisonYTD7)
        Me.bpnlTab07.Controls.Add(Me.rdAnalysisComparison7)
        Me.bpnlTab07.Controls.Add(Me.chkCompare7)
        Me.bpnlTab07.Controls.Add(Me.rdYearToQuarter7)
        Me.bpnlTab07.Controls.Add(Me.rdAnalysisQuarterly7)
        Me.bpnlTab07.Controls.Add(Me.rdAnalysisYearly7)
        Me.bpnlTab07.Controls.Add(Me.rdYearToPeriod7)
        Me.bpnlTab07.Controls.Add(Me.rdYearToDate7)
        Me.bpnlTab07.Controls.Add(Me.lblReportType7)
        Me.bpnlTab07.Controls.Add(Me.cboLevel7)
        Me.bpnlTab07.Controls.Add(Me.lblLevel7)
        Me.bpnlTab07.Controls.Add(Me.chkRemoveZero7)
        Me.bpnlTab07.Controls.Add(Me.chkShowDetail7)
        Me.bpnlTab07.Controls.Add(Me.cboFromPeriod7)
        Me.bpnlTab07.Controls.Add(Me.lblFromPeriod7)
        Me.bpnlTab07.Controls.Add(Me.lblSelectPeriod7)
        Me.bpnlTab07.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab07.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab07.Name = "bpnlTab07"
        Me.bpnlTab07.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab07.TabIndex = 7
        '
        'lblTab07TitleLine
        '
        Me.lblTab07TitleLine.AutoSize = True
        Me.lblTab07TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab07TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab07TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab07TitleLine.Location = New System.Drawing.Point(90, 6)
        Me.lblTab07TitleLine.Name = "lblTab07TitleLine"
        Me.lblTab07TitleLine.Size = New System.Drawing.Size(875, 15)
        Me.lblTab07TitleLine.TabIndex = 2
        Me.lblTab07TitleLine.Text = "_______________________________________________________________________________________" & _
            "_____________________________________"
        '
        'lblTab07Title
        '
        Me.lblTab07Title.AutoSize = True
        Me.lblTab07Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab07Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab07Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab07Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab07Title.Name = "lblTab07Title"
        Me.lblTab07Title.Size = New System.Drawing.Size(74, 15)
        Me.lblTab07Title.TabIndex = 1
        Me.lblTab07Title.Text = "Tab 7: OCI"
        '
        'rdMultipleQuarterly7
        '
        Me.rdMultipleQuarterly7.AutoSize = True
        Me.rdMultipleQuarterly7.BackColor = System.Drawing.Color.Transparent
        Me.rdMultipleQuarterly7.Location = New System.Drawing.Point(195, 108)
        Me.rdMultipleQuarterly7.Name = "rdMultipleQuarterly7"
        Me.rdMultipleQuarterly7.Size = New System.Drawing.Size(180, 17)
        Me.rdMultipleQuarterly7.TabIndex = 11
        Me.rdMultipleQuarterly7.Text = "Multiple Period Report (Quarterly)"
        Me.rdMultipleQuarterly7.UseVisualStyleBackColor = False
        '
        'lblFilterOptionLine7
        '
        Me.lblFilterOptionLine7.AutoSize = True
        Me.lblFilterOptionLine7.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine7.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine7.Location = New System.Drawing.Point(153, 163)
        Me.lblFilterOptionLine7.Name = "lblFilterOptionLine7"
        Me.lblFilterOptionLine7.Size = New System.Drawing.Size(373, 13)
        Me.lblFilterOptionLine7.TabIndex = 14
        Me.lblFilterOptionLine7.Text = "_____________________________________________________________"
        '
        'lblReportTypeLine7
        '
        Me.lblReportTypeLine7.AutoSize = True
        Me.lblReportTypeLine7.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine7.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine7.Location = New System.Drawing.Point(149, 36)
        Me.lblReportTypeLine7.Name = "lblReportTypeLine7"
        Me.lblReportTypeLine7.Size = New System.Drawing.Size(385, 13)
        Me.lblReportTypeLine7.TabIndex = 4
        Me.lblReportTypeLine7.Text = "_______________________________________________________________"
        '
        'rdAnalysisComparisonYTD7
        '
        Me.rdAnalysisComparisonYTD7.AutoSize = True
        Me.rdAnalysisComparisonYTD7.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparisonYTD7.Location = New System.Drawing.Point(195, 131)
        Me.rdAnalysisComparisonYTD7.Name = "rdAnalysisComparisonYTD7"
        Me.rdAnalysisComparisonYTD7.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparisonYTD7.TabIndex = 12
        Me.rdAnalysisComparisonYTD7.Text = "Multiple Period Report (Year to date)"
        Me.rdAnalysisComparisonYTD7.UseVisualStyleBackColor = False
        '
        'rdAnalysisComparison7
        '
        Me.rdAnalysisComparison7.AutoSize = True
        Me.rdAnalysisComparison7.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison7.Location = New System.Drawing.Point(195, 87)
        Me.rdAnalysisComparison7.Name = "rdAnalysisComparison7"
        Me.rdAnalysisComparison7.Size = New System.Drawing.Size(175, 17)
        Me.rdAnalysisComparison7.TabIndex = 10
        Me.rdAnalysisComparison7.Text = "Multiple Period Report (Monthly)"
        Me.rdAnalysisComparison7.UseVisualStyleBackColor = False
        '
        'chkCompare7
        '
        Me.chkCompare7.AutoSize = True
        Me.chkCompare7.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare7.Location = New System.Drawing.Point(369, 241)
        Me.chkCompare7.Name = "chkCompare7"
        Me.chkCompare7.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare7.TabIndex = 21
        Me.chkCompare7.TabStop = False
        Me.chkCompare7.Text = "Preceding Year"
        Me.chkCompare7.UseVisualStyleBackColor = False
        '
        'rdYearToQuarter7
        '
        Me.rdYearToQuarter7.AutoSize = True
        Me.rdYearToQuarter7.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter7.Location = New System.Drawing.Point(65, 87)
        Me.rdYearToQuarter7.Name = "rdYearToQuarter7"
        Me.rdYearToQuarter7.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter7.TabIndex = 6
        Me.rdYearToQuarter7.Text = "Quarterly Report "
        Me.rdYearToQuarter7.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter7.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly7
        '
        Me.rdAnalysisQuarterly7.AutoSize = True
        Me.rdAnalysisQuarterly7.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly7.Location = New System.Drawing.Point(195, 66)
        Me.rdAnalysisQuarterly7.Name = "rdAnalysisQuarterly7"
        Me.rdAnalysisQuarterly7.Size = New System.Drawing.Size(184, 17)
        Me.rdAnalysisQuarterly7.TabIndex = 9
        Me.rdAnalysisQuarterly7.Text = "Quarterly and Year to date Report"
        Me.rdAnalysisQuarterly7.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly7
        '
        Me.rdAnalysisYearly7.AutoSize = True
        Me.rdAnalysisYearly7.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly7.Location = New System.Drawing.Point(65, 131)
        Me.rdAnalysisYearly7.Name = "rdAnalysisYearly7"
        Me.rdAnalysisYearly7.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly7.TabIndex = 8
        Me.rdAnalysisYearly7.Text = "Yearly Report"
        Me.rdAnalysisYearly7.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod7
        '
        Me.rdYearToPeriod7.AutoSize = True
        Me.rdYearToPeriod7.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod7.Checked = True
        Me.rdYearToPeriod7.Location = New System.Drawing.Point(65, 66)
        Me.rdYearToPeriod7.Name = "rdYearToPeriod7"
        Me.rdYearToPeriod7.Size = New System.Drawing.Size(100, 17)
        Me.rdYearToPeriod7.TabIndex = 5
        Me.rdYearToPeriod7.TabStop = True
        Me.rdYearToPeriod7.Text = "Monthly Report "
        Me.rdYearToPeriod7.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToPeriod7.UseVisualStyleBackColor = False
        '
        'rdYearToDate7
        '
        Me.rdYearToDate7.AutoSize = True
        Me.rdYearToDate7.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate7.Location = New System.Drawing.Point(65, 108)
        Me.rdYearToDate7.Name = "rdYearToDate7"
        Me.rdYearToDate7.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate7.TabIndex = 7
        Me.rdYearToDate7.Text = "Year to date Report"
        Me.rdYearToDate7.UseVisualStyleBackColor = False
        '
        'lblReportType7
        '
        Me.lblReportType7.AutoSize = True
        Me.lblReportType7.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType7.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType7.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType7.Name = "lblReportType7"
        Me.lblReportType7.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType7.TabIndex = 3
        Me.lblReportType7.Text = "Report Type"
        '
        'cboLevel7
        '
        Me.cboLevel7.AddFormDescription = Nothing
        Me.cboLevel7.AddFormName = Nothing
        Me.cboLevel7.AllowTextValidating = True
        Me.cboLevel7.assemblyName = Nothing
        Me.cboLevel7.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel7.ConnectionString = Nothing
        Me.cboLevel7.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel7.DecimalPoint = 0
        Me.cboLevel7.IncludeField = Nothing
        Me.cboLevel7.IncludeID = False
        Me.cboLevel7.Location = New System.Drawing.Point(140, 218)
        Me.cboLevel7.LookupDataBinding = Nothing
        Me.cboLevel7.MaxLength = Nothing
        Me.cboLevel7.Name = "cboLevel7"
        Me.cboLevel7.OrderBy = Nothing
        Me.cboLevel7.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel7.ReturnValue = Nothing
        Me.cboLevel7.RowsPerPage = 0
        Me.cboLevel7.SetQuerry = Nothing
        Me.cboLevel7.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel7.StarRankingField = Nothing
        Me.cboLevel7.TabIndex = 18
        Me.cboLevel7.WhereClause = Nothing
        '
        'lblLevel7
        '
        Me.lblLevel7.AutoSize = True
        Me.lblLevel7.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel7.Location = New System.Drawing.Point(62, 220)
        Me.lblLevel7.Name = "lblLevel7"
        Me.lblLevel7.Size = New System.Drawing.Size(33, 15)
        Me.lblLevel7.TabIndex = 17
        Me.lblLevel7.Text = "View"
        '
        'chkRemoveZero7
        '
        Me.chkRemoveZero7.AutoSize = True
        Me.chkRemoveZero7.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero7.Checked = True
        Me.chkRemoveZero7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero7.Location = New System.Drawing.Point(369, 191)
        Me.chkRemoveZero7.Name = "chkRemoveZero7"
        Me.chkRemoveZero7.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero7.TabIndex = 19
        Me.chkRemoveZero7.TabStop = False
        Me.chkRemoveZero7.Text = "Exclude Zero Amount"
        Me.chkRemoveZero7.UseVisualStyleBackColor = False
        '
        'chkShowDetail7
        '
        Me.chkShowDetail7.AutoSize = True
        Me.chkShowDetail7.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail7.Location = New System.Drawing.Point(369, 216)
        Me.chkShowDetail7.Name = "chkShowDetail7"
        Me.chkShowDetail7.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail7.TabIndex = 20
        Me.chkShowDetail7.TabStop = False
        Me.chkShowDetail7.Text = "Include Account Code"
        Me.chkShowDetail7.UseVisualStyleBackColor = False
        '
        'cboFromPeriod7
        '
        Me.cboFromPeriod7.AddFormDescription = Nothing
        Me.cboFromPeriod7.AddFormName = Nothing
        Me.cboFromPeriod7.AllowTextValidating = True
        Me.cboFromPeriod7.assemblyName = Nothing
        Me.cboFromPeriod7.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod7.ConnectionString = Nothing
        Me.cboFromPeriod7.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod7.DecimalPoint = 0
        Me.cboFromPeriod7.IncludeField = Nothing
        Me.cboFromPeriod7.IncludeID = False
        Me.cboFromPeriod7.Location = New System.Drawing.Point(140, 192)
        Me.cboFromPeriod7.LookupDataBinding = Nothing
        Me.cboFromPeriod7.MaxLength = Nothing
        Me.cboFromPeriod7.Name = "cboFromPeriod7"
        Me.cboFromPeriod7.OrderBy = Nothing
        Me.cboFromPeriod7.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod7.ReturnValue = Nothing
        Me.cboFromPeriod7.RowsPerPage = 0
        Me.cboFromPeriod7.SetQuerry = Nothing
        Me.cboFromPeriod7.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod7.StarRankingField = Nothing
        Me.cboFromPeriod7.TabIndex = 16
        Me.cboFromPeriod7.WhereClause = Nothing
        '
        'lblFromPeriod7
        '
        Me.lblFromPeriod7.AutoSize = True
        Me.lblFromPeriod7.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod7.Location = New System.Drawing.Point(62, 192)
        Me.lblFromPeriod7.Name = "lblFromPeriod7"
        Me.lblFromPeriod7.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod7.TabIndex = 15
        Me.lblFromPeriod7.Text = "Period"
        '
        'lblSelectPeriod7
        '
        Me.lblSelectPeriod7.AutoSize = True
        Me.lblSelectPeriod7.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod7.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod7.Location = New System.Drawing.Point(46, 165)
        Me.lblSelectPeriod7.Name = "lblSelectPeriod7"
        Me.lblSelectPeriod7.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod7.TabIndex = 13
        Me.lblSelectPeriod7.Text = "Filtering Option"
        '
        'Tab08
        '
        Me.Tab08.Controls.Add(Me.bpnlTab08)
        Me.Tab08.Location = New System.Drawing.Point(4, 43)
        Me.Tab08.Name = "Tab08"
        Me.Tab08.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab08.Size = New System.Drawing.Size(976, 384)
        Me.Tab08.TabIndex = 9
        Me.Tab08.Tag = "8"
        Me.Tab08.Text = "Tab 8: SOCIE"
        Me.Tab08.UseVisualStyleBackColor = True
        '
        'bpnlTab08
        '
        Me.bpnlTab08.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab08.Controls.Add(Me.lblTab08TitleLine)
        Me.bpnlTab08.Controls.Add(Me.lblTab08Title)
        Me.bpnlTab08.Controls.Add(Me.lblSelectPeriodLine28)
        Me.bpnlTab08.Controls.Add(Me.lblSelectPeriodLine8)
        Me.bpnlTab08.Controls.Add(Me.chkVariance8)
        Me.bpnlTab08.Controls.Add(Me.chkHideOwnerTranx8)
        Me.bpnlTab08.Controls.Add(Me.chkHideOCI8)
        Me.bpnlTab08.Controls.Add(Me.chkHidePYA8)
        Me.bpnlTab08.Controls.Add(Me.chkHideAdjBalBf8)
        Me.bpnlTab08.Controls.Add(Me.chkOCIAbovePL8)
        Me.bpnlTab08.Controls.Add(Me.lblReportTypeLine8)
        Me.bpnlTab08.Controls.Add(Me.cboDetails8)
        Me.bpnlTab08.Controls.Add(Me.lblDetails8)
        Me.bpnlTab08.Controls.Add(Me.cboFromPeriod8)
        Me.bpnlTab08.Controls.Add(Me.rdYearToQuarter8)
        Me.bpnlTab08.Controls.Add(Me.rdYearToPeriod8)
        Me.bpnlTab08.Controls.Add(Me.rdYearToDate8)
        Me.bpnlTab08.Controls.Add(Me.lblReportType8)
        Me.bpnlTab08.Controls.Add(Me.cboLevel8)
        Me.bpnlTab08.Controls.Add(Me.lblLevel8)
        Me.bpnlTab08.Controls.Add(Me.chkRemoveZero8)
        Me.bpnlTab08.Controls.Add(Me.chkShowDetail8)
        Me.bpnlTab08.Controls.Add(Me.lblFromPeriod8)
        Me.bpnlTab08.Controls.Add(Me.lblSelectPeriod8)
        Me.bpnlTab08.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab08.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab08.Name = "bpnlTab08"
        Me.bpnlTab08.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab08.TabIndex = 7
        '
        'lblTab08TitleLine
        '
        Me.lblTab08TitleLine.AutoSize = True
        Me.lblTab08TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab08TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab08TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab08TitleLine.Location = New System.Drawing.Point(109, 6)
        Me.lblTab08TitleLine.Name = "lblTab08TitleLine"
        Me.lblTab08TitleLine.Size = New System.Drawing.Size(854, 15)
        Me.lblTab08TitleLine.TabIndex = 2
        Me.lblTab08TitleLine.Text = "_______________________________________________________________________________________" & _
            "__________________________________"
        '
        'lblTab08Title
        '
        Me.lblTab08Title.AutoSize = True
        Me.lblTab08Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab08Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab08Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab08Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab08Title.Name = "lblTab08Title"
        Me.lblTab08Title.Size = New System.Drawing.Size(92, 15)
        Me.lblTab08Title.TabIndex = 1
        Me.lblTab08Title.Text = "Tab 8: SOCIE"
        '
        'lblSelectPeriodLine28
        '
        Me.lblSelectPeriodLine28.AutoSize = True
        Me.lblSelectPeriodLine28.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriodLine28.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectPeriodLine28.Location = New System.Drawing.Point(370, 246)
        Me.lblSelectPeriodLine28.Name = "lblSelectPeriodLine28"
        Me.lblSelectPeriodLine28.Size = New System.Drawing.Size(403, 13)
        Me.lblSelectPeriodLine28.TabIndex = 22
        Me.lblSelectPeriodLine28.Text = "__________________________________________________________________"
        '
        'lblSelectPeriodLine8
        '
        Me.lblSelectPeriodLine8.AutoSize = True
        Me.lblSelectPeriodLine8.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriodLine8.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectPeriodLine8.Location = New System.Drawing.Point(158, 149)
        Me.lblSelectPeriodLine8.Name = "lblSelectPeriodLine8"
        Me.lblSelectPeriodLine8.Size = New System.Drawing.Size(619, 13)
        Me.lblSelectPeriodLine8.TabIndex = 9
        Me.lblSelectPeriodLine8.Text = "______________________________________________________________________________________" & _
            "________________"
        '
        'chkVariance8
        '
        Me.chkVariance8.AutoSize = True
        Me.chkVariance8.BackColor = System.Drawing.Color.Transparent
        Me.chkVariance8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVariance8.Location = New System.Drawing.Point(604, 224)
        Me.chkVariance8.Name = "chkVariance8"
        Me.chkVariance8.Size = New System.Drawing.Size(103, 19)
        Me.chkVariance8.TabIndex = 21
        Me.chkVariance8.TabStop = False
        Me.chkVariance8.Text = "Hide Variance"
        Me.chkVariance8.UseVisualStyleBackColor = False
        '
        'chkHideOwnerTranx8
        '
        Me.chkHideOwnerTranx8.AutoSize = True
        Me.chkHideOwnerTranx8.BackColor = System.Drawing.Color.Transparent
        Me.chkHideOwnerTranx8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideOwnerTranx8.Location = New System.Drawing.Point(604, 199)
        Me.chkHideOwnerTranx8.Name = "chkHideOwnerTranx8"
        Me.chkHideOwnerTranx8.Size = New System.Drawing.Size(166, 19)
        Me.chkHideOwnerTranx8.TabIndex = 20
        Me.chkHideOwnerTranx8.TabStop = False
        Me.chkHideOwnerTranx8.Text = "Hide Owner Tranx Details"
        Me.chkHideOwnerTranx8.UseVisualStyleBackColor = False
        '
        'chkHideOCI8
        '
        Me.chkHideOCI8.AutoSize = True
        Me.chkHideOCI8.BackColor = System.Drawing.Color.Transparent
        Me.chkHideOCI8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideOCI8.Location = New System.Drawing.Point(604, 174)
        Me.chkHideOCI8.Name = "chkHideOCI8"
        Me.chkHideOCI8.Size = New System.Drawing.Size(116, 19)
        Me.chkHideOCI8.TabIndex = 19
        Me.chkHideOCI8.TabStop = False
        Me.chkHideOCI8.Text = "Hide OCI Details"
        Me.chkHideOCI8.UseVisualStyleBackColor = False
        '
        'chkHidePYA8
        '
        Me.chkHidePYA8.AutoSize = True
        Me.chkHidePYA8.BackColor = System.Drawing.Color.Transparent
        Me.chkHidePYA8.Checked = True
        Me.chkHidePYA8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHidePYA8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHidePYA8.Location = New System.Drawing.Point(373, 296)
        Me.chkHidePYA8.Name = "chkHidePYA8"
        Me.chkHidePYA8.Size = New System.Drawing.Size(77, 19)
        Me.chkHidePYA8.TabIndex = 24
        Me.chkHidePYA8.TabStop = False
        Me.chkHidePYA8.Text = "Hide PYA"
        Me.chkHidePYA8.UseVisualStyleBackColor = False
        '
        'chkHideAdjBalBf8
        '
        Me.chkHideAdjBalBf8.AutoSize = True
        Me.chkHideAdjBalBf8.BackColor = System.Drawing.Color.Transparent
        Me.chkHideAdjBalBf8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideAdjBalBf8.Location = New System.Drawing.Point(373, 271)
        Me.chkHideAdjBalBf8.Name = "chkHideAdjBalBf8"
        Me.chkHideAdjBalBf8.Size = New System.Drawing.Size(109, 19)
        Me.chkHideAdjBalBf8.TabIndex = 23
        Me.chkHideAdjBalBf8.TabStop = False
        Me.chkHideAdjBalBf8.Text = "Hide Adj Bal b/f"
        Me.chkHideAdjBalBf8.UseVisualStyleBackColor = False
        '
        'chkOCIAbovePL8
        '
        Me.chkOCIAbovePL8.AutoSize = True
        Me.chkOCIAbovePL8.BackColor = System.Drawing.Color.Transparent
        Me.chkOCIAbovePL8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOCIAbovePL8.Location = New System.Drawing.Point(373, 224)
        Me.chkOCIAbovePL8.Name = "chkOCIAbovePL8"
        Me.chkOCIAbovePL8.Size = New System.Drawing.Size(212, 19)
        Me.chkOCIAbovePL8.TabIndex = 18
        Me.chkOCIAbovePL8.TabStop = False
        Me.chkOCIAbovePL8.Text = "Place OCI above Profit for the Year"
        Me.chkOCIAbovePL8.UseVisualStyleBackColor = False
        '
        'lblReportTypeLine8
        '
        Me.lblReportTypeLine8.AutoSize = True
        Me.lblReportTypeLine8.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine8.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine8.Location = New System.Drawing.Point(137, 36)
        Me.lblReportTypeLine8.Name = "lblReportTypeLine8"
        Me.lblReportTypeLine8.Size = New System.Drawing.Size(643, 13)
        Me.lblReportTypeLine8.TabIndex = 4
        Me.lblReportTypeLine8.Text = "__________________________________________________________________________________" & _
            "________________________"
        '
        'cboDetails8
        '
        Me.cboDetails8.AddFormDescription = Nothing
        Me.cboDetails8.AddFormName = Nothing
        Me.cboDetails8.AllowTextValidating = True
        Me.cboDetails8.assemblyName = Nothing
        Me.cboDetails8.BackColor = System.Drawing.Color.Transparent
        Me.cboDetails8.ConnectionString = Nothing
        Me.cboDetails8.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetails8.DecimalPoint = 0
        Me.cboDetails8.IncludeField = Nothing
        Me.cboDetails8.IncludeID = False
        Me.cboDetails8.Location = New System.Drawing.Point(140, 227)
        Me.cboDetails8.LookupDataBinding = Nothing
        Me.cboDetails8.MaxLength = Nothing
        Me.cboDetails8.Name = "cboDetails8"
        Me.cboDetails8.OrderBy = Nothing
        Me.cboDetails8.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetails8.ReturnValue = Nothing
        Me.cboDetails8.RowsPerPage = 0
        Me.cboDetails8.SetQuerry = Nothing
        Me.cboDetails8.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails8.StarRankingField = Nothing
        Me.cboDetails8.TabIndex = 15
        Me.cboDetails8.WhereClause = Nothing
        '
        'lblDetails8
        '
        Me.lblDetails8.AutoSize = True
        Me.lblDetails8.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails8.Location = New System.Drawing.Point(62, 229)
        Me.lblDetails8.Name = "lblDetails8"
        Me.lblDetails8.Size = New System.Drawing.Size(33, 15)
        Me.lblDetails8.TabIndex = 14
        Me.lblDetails8.Text = "View"
        '
        'cboFromPeriod8
        '
        Me.cboFromPeriod8.AddFormDescription = Nothing
        Me.cboFromPeriod8.AddFormName = Nothing
        Me.cboFromPeriod8.AllowTextValidating = True
        Me.cboFromPeriod8.assemblyName = Nothing
        Me.cboFromPeriod8.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod8.ConnectionString = Nothing
        Me.cboFromPeriod8.DataType = DrateTix.FMerge_LookUp.intDataType.String
    End Sub
End Class
