Partial Class Rpt_Package_FS_Batch
    Inherits bsForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'rdAnalysisQuarterly3
        '
        Me.rdAnalysisQuarterly3.Text = "Quarterly and Preceding Year Report"
        Me.rdAnalysisQuarterly3.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly3
        '
        Me.rdAnalysisYearly3.AutoSize = True
        Me.rdAnalysisYearly3.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly3.Location = New System.Drawing.Point(65, 89)
        Me.rdAnalysisYearly3.Name = "rdAnalysisYearly3"
        Me.rdAnalysisYearly3.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly3.TabIndex = 6
        Me.rdAnalysisYearly3.Text = "Yearly Report"
        Me.rdAnalysisYearly3.UseVisualStyleBackColor = False
        '
        'rdYearToDate3
        '
        Me.rdYearToDate3.AutoSize = True
        Me.rdYearToDate3.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate3.Checked = True
        Me.rdYearToDate3.Location = New System.Drawing.Point(65, 66)
        Me.rdYearToDate3.Name = "rdYearToDate3"
        Me.rdYearToDate3.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate3.TabIndex = 5
        Me.rdYearToDate3.TabStop = True
        Me.rdYearToDate3.Text = "Year to date Report"
        Me.rdYearToDate3.UseVisualStyleBackColor = False
        '
        'lblReportType3
        '
        Me.lblReportType3.AutoSize = True
        Me.lblReportType3.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType3.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType3.Name = "lblReportType3"
        Me.lblReportType3.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType3.TabIndex = 3
        Me.lblReportType3.Text = "Report Type"
        '
        'cboLevel3
        '
        Me.cboLevel3.AddFormDescription = Nothing
        Me.cboLevel3.AddFormName = Nothing
        Me.cboLevel3.AllowTextValidating = True
        Me.cboLevel3.assemblyName = Nothing
        Me.cboLevel3.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel3.ConnectionString = Nothing
        Me.cboLevel3.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel3.DecimalPoint = 0
        Me.cboLevel3.IncludeField = Nothing
        Me.cboLevel3.IncludeID = False
        Me.cboLevel3.Location = New System.Drawing.Point(140, 199)
        Me.cboLevel3.LookupDataBinding = Nothing
        Me.cboLevel3.MaxLength = Nothing
        Me.cboLevel3.Name = "cboLevel3"
        Me.cboLevel3.OrderBy = Nothing
        Me.cboLevel3.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel3.ReturnValue = Nothing
        Me.cboLevel3.RowsPerPage = 0
        Me.cboLevel3.SetQuerry = Nothing
        Me.cboLevel3.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel3.StarRankingField = Nothing
        Me.cboLevel3.TabIndex = 14
        Me.cboLevel3.WhereClause = Nothing
        '
        'lblLevel3
        '
        Me.lblLevel3.AutoSize = True
        Me.lblLevel3.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel3.Location = New System.Drawing.Point(62, 201)
        Me.lblLevel3.Name = "lblLevel3"
        Me.lblLevel3.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel3.TabIndex = 13
        Me.lblLevel3.Text = "Level"
        '
        'chkRemoveZero3
        '
        Me.chkRemoveZero3.AutoSize = True
        Me.chkRemoveZero3.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero3.Checked = True
        Me.chkRemoveZero3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero3.Location = New System.Drawing.Point(373, 174)
        Me.chkRemoveZero3.Name = "chkRemoveZero3"
        Me.chkRemoveZero3.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero3.TabIndex = 19
        Me.chkRemoveZero3.TabStop = False
        Me.chkRemoveZero3.Text = "Exclude Zero Amount"
        Me.chkRemoveZero3.UseVisualStyleBackColor = False
        '
        'chkShowDetail3
        '
        Me.chkShowDetail3.AutoSize = True
        Me.chkShowDetail3.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail3.Location = New System.Drawing.Point(373, 199)
        Me.chkShowDetail3.Name = "chkShowDetail3"
        Me.chkShowDetail3.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail3.TabIndex = 20
        Me.chkShowDetail3.TabStop = False
        Me.chkShowDetail3.Text = "Include Account Code"
        Me.chkShowDetail3.UseVisualStyleBackColor = False
        '
        'lblFromPeriod3
        '
        Me.lblFromPeriod3.AutoSize = True
        Me.lblFromPeriod3.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod3.Location = New System.Drawing.Point(62, 175)
        Me.lblFromPeriod3.Name = "lblFromPeriod3"
        Me.lblFromPeriod3.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod3.TabIndex = 11
        Me.lblFromPeriod3.Text = "Period"
        '
        'lblSelectPeriod3
        '
        Me.lblSelectPeriod3.AutoSize = True
        Me.lblSelectPeriod3.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod3.Location = New System.Drawing.Point(46, 147)
        Me.lblSelectPeriod3.Name = "lblSelectPeriod3"
        Me.lblSelectPeriod3.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod3.TabIndex = 9
        Me.lblSelectPeriod3.Text = "Filtering Option"
        '
        'Tab04
        '
        Me.Tab04.Controls.Add(Me.bpnlTab04)
        Me.Tab04.Location = New System.Drawing.Point(4, 43)
        Me.Tab04.Name = "Tab04"
        Me.Tab04.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab04.Size = New System.Drawing.Size(976, 384)
        Me.Tab04.TabIndex = 5
        Me.Tab04.Tag = "4"
        Me.Tab04.Text = "Tab 4: SOPL-A"
        Me.Tab04.UseVisualStyleBackColor = True
        '
        'bpnlTab04
        '
        Me.bpnlTab04.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab04.Controls.Add(Me.lblTab04TitleLine)
        Me.bpnlTab04.Controls.Add(Me.lblTab04Title)
        Me.bpnlTab04.Controls.Add(Me.cboFormatType4)
        Me.bpnlTab04.Controls.Add(Me.lblFormatType4)
        Me.bpnlTab04.Controls.Add(Me.rdMultipleQuarterly4)
        Me.bpnlTab04.Controls.Add(Me.chkCustomDetailTotalOnly4)
        Me.bpnlTab04.Controls.Add(Me.cboDetails4)
        Me.bpnlTab04.Controls.Add(Me.lblDetails4)
        Me.bpnlTab04.Controls.Add(Me.lblFilterOptionLine4)
        Me.bpnlTab04.Controls.Add(Me.lblReportTypeLine4)
        Me.bpnlTab04.Controls.Add(Me.rdAnalysisComparisonYTD4)
        Me.bpnlTab04.Controls.Add(Me.rdAnalysisComparison4)
        Me.bpnlTab04.Controls.Add(Me.chkCompare4)
        Me.bpnlTab04.Controls.Add(Me.rdYearToQuarter4)
        Me.bpnlTab04.Controls.Add(Me.rdAnalysisQuarterly4)
        Me.bpnlTab04.Controls.Add(Me.rdAnalysisYearly4)
        Me.bpnlTab04.Controls.Add(Me.rdYearToPeriod4)
        Me.bpnlTab04.Controls.Add(Me.rdYearToDate4)
        Me.bpnlTab04.Controls.Add(Me.lblReportType4)
        Me.bpnlTab04.Controls.Add(Me.cboLevel4)
        Me.bpnlTab04.Controls.Add(Me.lblLevel4)
        Me.bpnlTab04.Controls.Add(Me.chkRemoveZero4)
        Me.bpnlTab04.Controls.Add(Me.chkShowDetail4)
        Me.bpnlTab04.Controls.Add(Me.cboFromPeriod4)
        Me.bpnlTab04.Controls.Add(Me.lblFromPeriod4)
        Me.bpnlTab04.Controls.Add(Me.lblSelectPeriod4)
        Me.bpnlTab04.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab04.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab04.Name = "bpnlTab04"
        Me.bpnlTab04.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab04.TabIndex = 5
        '
        'lblTab04TitleLine
        '
        Me.lblTab04TitleLine.AutoSize = True
        Me.lblTab04TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab04TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab04TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab04TitleLine.Location = New System.Drawing.Point(170, 6)
        Me.lblTab04TitleLine.Name = "lblTab04TitleLine"
        Me.lblTab04TitleLine.Size = New System.Drawing.Size(791, 15)
        Me.lblTab04TitleLine.TabIndex = 2
        Me.lblTab04TitleLine.Text = "___________________________________________________________________________________" &
    "_____________________________"
        '
        'lblTab04Title
        '
        Me.lblTab04Title.AutoSize = True
        Me.lblTab04Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab04Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab04Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab04Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab04Title.Name = "lblTab04Title"
        Me.lblTab04Title.Size = New System.Drawing.Size(154, 15)
        Me.lblTab04Title.TabIndex = 1
        Me.lblTab04Title.Text = "Tab 4: SOPL - Layout A"
        '
        'cboFormatType4
        '
        Me.cboFormatType4.AddFormDescription = Nothing
        Me.cboFormatType4.AddFormName = Nothing
        Me.cboFormatType4.AllowTextValidating = True
        Me.cboFormatType4.assemblyName = Nothing
        Me.cboFormatType4.BackColor = System.Drawing.Color.Transparent
        Me.cboFormatType4.ConnectionString = Nothing
        Me.cboFormatType4.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormatType4.DecimalPoint = 0
        Me.cboFormatType4.IncludeField = Nothing
        Me.cboFormatType4.IncludeID = False
        Me.cboFormatType4.Location = New System.Drawing.Point(140, 272)
        Me.cboFormatType4.LookupDataBinding = Nothing
        Me.cboFormatType4.MaxLength = Nothing
        Me.cboFormatType4.Name = "cboFormatType4"
        Me.cboFormatType4.OrderBy = Nothing
        Me.cboFormatType4.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormatType4.ReturnValue = Nothing
        Me.cboFormatType4.RowsPerPage = 0
        Me.cboFormatType4.SetQuerry = Nothing
        Me.cboFormatType4.Size = New System.Drawing.Size(212, 21)
        Me.cboFormatType4.StarRankingField = Nothing
        Me.cboFormatType4.TabIndex = 22
        Me.cboFormatType4.WhereClause = Nothing
        '
        'lblFormatType4
        '
        Me.lblFormatType4.AutoSize = True
        Me.lblFormatType4.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatType4.Location = New System.Drawing.Point(62, 275)
        Me.lblFormatType4.Name = "lblFormatType4"
        Me.lblFormatType4.Size = New System.Drawing.Size(75, 15)
        Me.lblFormatType4.TabIndex = 21
        Me.lblFormatType4.Text = "Format Type"
        '
        'rdMultipleQuarterly4
        '
        Me.rdMultipleQuarterly4.AutoSize = True
        Me.rdMultipleQuarterly4.BackColor = System.Drawing.Color.Transparent
        Me.rdMultipleQuarterly4.Location = New System.Drawing.Point(195, 108)
        Me.rdMultipleQuarterly4.Name = "rdMultipleQuarterly4"
        Me.rdMultipleQuarterly4.Size = New System.Drawing.Size(180, 17)
        Me.rdMultipleQuarterly4.TabIndex = 11
        Me.rdMultipleQuarterly4.Text = "Multiple Period Report (Quarterly)"
        Me.rdMultipleQuarterly4.UseVisualStyleBackColor = False
        '
        'chkCustomDetailTotalOnly4
        '
        Me.chkCustomDetailTotalOnly4.AutoSize = True
        Me.chkCustomDetailTotalOnly4.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly4.Location = New System.Drawing.Point(369, 266)
        Me.chkCustomDetailTotalOnly4.Name = "chkCustomDetailTotalOnly4"
        Me.chkCustomDetailTotalOnly4.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly4.TabIndex = 26
        Me.chkCustomDetailTotalOnly4.TabStop = False
        Me.chkCustomDetailTotalOnly4.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly4.UseVisualStyleBackColor = False
        '
        'cboDetails4
        '
        Me.cboDetails4.AddFormDescription = Nothing
        Me.cboDetails4.AddFormName = Nothing
        Me.cboDetails4.AllowTextValidating = True
        Me.cboDetails4.assemblyName = Nothing
        Me.cboDetails4.BackColor = System.Drawing.Color.Transparent
        Me.cboDetails4.ConnectionString = Nothing
        Me.cboDetails4.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetails4.DecimalPoint = 0
        Me.cboDetails4.IncludeField = Nothing
        Me.cboDetails4.IncludeID = False
        Me.cboDetails4.Location = New System.Drawing.Point(140, 245)
        Me.cboDetails4.LookupDataBinding = Nothing
        Me.cboDetails4.MaxLength = Nothing
        Me.cboDetails4.Name = "cboDetails4"
        Me.cboDetails4.OrderBy = Nothing
        Me.cboDetails4.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetails4.ReturnValue = Nothing
        Me.cboDetails4.RowsPerPage = 0
        Me.cboDetails4.SetQuerry = Nothing
        Me.cboDetails4.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails4.StarRankingField = Nothing
        Me.cboDetails4.TabIndex = 20
        Me.cboDetails4.WhereClause = Nothing
        '
        'lblDetails4
        '
        Me.lblDetails4.AutoSize = True
        Me.lblDetails4.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails4.Location = New System.Drawing.Point(62, 247)
        Me.lblDetails4.Name = "lblDetails4"
        Me.lblDetails4.Size = New System.Drawing.Size(33, 15)
        Me.lblDetails4.TabIndex = 19
        Me.lblDetails4.Text = "View"
        '
        'lblFilterOptionLine4
        '
        Me.lblFilterOptionLine4.AutoSize = True
        Me.lblFilterOptionLine4.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine4.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine4.Location = New System.Drawing.Point(153, 163)
        Me.lblFilterOptionLine4.Name = "lblFilterOptionLine4"
        Me.lblFilterOptionLine4.Size = New System.Drawing.Size(391, 13)
        Me.lblFilterOptionLine4.TabIndex = 14
        Me.lblFilterOptionLine4.Text = "________________________________________________________________"
        '
        'lblReportTypeLine4
        '
        Me.lblReportTypeLine4.AutoSize = True
        Me.lblReportTypeLine4.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine4.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine4.Location = New System.Drawing.Point(149, 36)
        Me.lblReportTypeLine4.Name = "lblReportTypeLine4"
        Me.lblReportTypeLine4.Size = New System.Drawing.Size(385, 13)
        Me.lblReportTypeLine4.TabIndex = 4
        Me.lblReportTypeLine4.Text = "_______________________________________________________________"
        '
        'rdAnalysisComparisonYTD4
        '
        Me.rdAnalysisComparisonYTD4.AutoSize = True
        Me.rdAnalysisComparisonYTD4.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparisonYTD4.Location = New System.Drawing.Point(195, 131)
        Me.rdAnalysisComparisonYTD4.Name = "rdAnalysisComparisonYTD4"
        Me.rdAnalysisComparisonYTD4.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparisonYTD4.TabIndex = 12
        Me.rdAnalysisComparisonYTD4.Text = "Multiple Period Report (Year to date)"
        Me.rdAnalysisComparisonYTD4.UseVisualStyleBackColor = False
        '
        'rdAnalysisComparison4
        '
        Me.rdAnalysisComparison4.AutoSize = True
        Me.rdAnalysisComparison4.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison4.Location = New System.Drawing.Point(195, 87)
        Me.rdAnalysisComparison4.Name = "rdAnalysisComparison4"
        Me.rdAnalysisComparison4.Size = New System.Drawing.Size(175, 17)
        Me.rdAnalysisComparison4.TabIndex = 10
        Me.rdAnalysisComparison4.Text = "Multiple Period Report (Monthly)"
        Me.rdAnalysisComparison4.UseVisualStyleBackColor = False
        '
        'chkCompare4
        '
        Me.chkCompare4.AutoSize = True
        Me.chkCompare4.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare4.Location = New System.Drawing.Point(369, 241)
        Me.chkCompare4.Name = "chkCompare4"
        Me.chkCompare4.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare4.TabIndex = 25
        Me.chkCompare4.TabStop = False
        Me.chkCompare4.Text = "Preceding Year"
        Me.chkCompare4.UseVisualStyleBackColor = False
        '
        'rdYearToQuarter4
        '
        Me.rdYearToQuarter4.AutoSize = True
        Me.rdYearToQuarter4.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter4.Location = New System.Drawing.Point(65, 87)
        Me.rdYearToQuarter4.Name = "rdYearToQuarter4"
        Me.rdYearToQuarter4.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter4.TabIndex = 6
        Me.rdYearToQuarter4.Text = "Quarterly Report "
        Me.rdYearToQuarter4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter4.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly4
        '
        Me.rdAnalysisQuarterly4.AutoSize = True
        Me.rdAnalysisQuarterly4.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly4.Location = New System.Drawing.Point(195, 66)
        Me.rdAnalysisQuarterly4.Name = "rdAnalysisQuarterly4"
        Me.rdAnalysisQuarterly4.Size = New System.Drawing.Size(184, 17)
        Me.rdAnalysisQuarterly4.TabIndex = 9
        Me.rdAnalysisQuarterly4.Text = "Quarterly and Year to date Report"
        Me.rdAnalysisQuarterly4.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly4
        '
        Me.rdAnalysisYearly4.AutoSize = True
        Me.rdAnalysisYearly4.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly4.Location = New System.Drawing.Point(65, 131)
        Me.rdAnalysisYearly4.Name = "rdAnalysisYearly4"
        Me.rdAnalysisYearly4.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly4.TabIndex = 8
        Me.rdAnalysisYearly4.Text = "Yearly Report"
        Me.rdAnalysisYearly4.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod4
        '
        Me.rdYearToPeriod4.AutoSize = True
        Me.rdYearToPeriod4.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod4.Checked = True
        Me.rdYearToPeriod4.Location = New System.Drawing.Point(65, 66)
        Me.rdYearToPeriod4.Name = "rdYearToPeriod4"
        Me.rdYearToPeriod4.Size = New System.Drawing.Size(100, 17)
        Me.rdYearToPeriod4.TabIndex = 5
        Me.rdYearToPeriod4.TabStop = True
        Me.rdYearToPeriod4.Text = "Monthly Report "
        Me.rdYearToPeriod4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToPeriod4.UseVisualStyleBackColor = False
        '
        'rdYearToDate4
        '
        Me.rdYearToDate4.AutoSize = True
        Me.rdYearToDate4.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate4.Location = New System.Drawing.Point(65, 108)
        Me.rdYearToDate4.Name = "rdYearToDate4"
        Me.rdYearToDate4.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate4.TabIndex = 7
        Me.rdYearToDate4.Text = "Year to date Report"
        Me.rdYearToDate4.UseVisualStyleBackColor = False
        '
        'lblReportType4
        '
        Me.lblReportType4.AutoSize = True
        Me.lblReportType4.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType4.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType4.Name = "lblReportType4"
        Me.lblReportType4.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType4.TabIndex = 3
        Me.lblReportType4.Text = "Report Type"
        '
        'cboLevel4
        '
        Me.cboLevel4.AddFormDescription = Nothing
        Me.cboLevel4.AddFormName = Nothing
        Me.cboLevel4.AllowTextValidating = True
        Me.cboLevel4.assemblyName = Nothing
        Me.cboLevel4.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel4.ConnectionString = Nothing
        Me.cboLevel4.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel4.DecimalPoint = 0
        Me.cboLevel4.IncludeField = Nothing
        Me.cboLevel4.IncludeID = False
        Me.cboLevel4.Location = New System.Drawing.Point(140, 218)
        Me.cboLevel4.LookupDataBinding = Nothing
        Me.cboLevel4.MaxLength = Nothing
        Me.cboLevel4.Name = "cboLevel4"
        Me.cboLevel4.OrderBy = Nothing
        Me.cboLevel4.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel4.ReturnValue = Nothing
        Me.cboLevel4.RowsPerPage = 0
        Me.cboLevel4.SetQuerry = Nothing
        Me.cboLevel4.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel4.StarRankingField = Nothing
        Me.cboLevel4.TabIndex = 18
        Me.cboLevel4.WhereClause = Nothing
        '
        'lblLevel4
        '
        Me.lblLevel4.AutoSize = True
        Me.lblLevel4.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel4.Location = New System.Drawing.Point(62, 220)
        Me.lblLevel4.Name = "lblLevel4"
        Me.lblLevel4.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel4.TabIndex = 17
        Me.lblLevel4.Text = "Level"
        '
        'chkRemoveZero4
        '
        Me.chkRemoveZero4.AutoSize = True
        Me.chkRemoveZero4.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero4.Checked = True
        Me.chkRemoveZero4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero4.Location = New System.Drawing.Point(369, 191)
        Me.chkRemoveZero4.Name = "chkRemoveZero4"
        Me.chkRemoveZero4.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero4.TabIndex = 23
        Me.chkRemoveZero4.TabStop = False
        Me.chkRemoveZero4.Text = "Exclude Zero Amount"
        Me.chkRemoveZero4.UseVisualStyleBackColor = False
        '
        'chkShowDetail4
        '
        Me.chkShowDetail4.AutoSize = True
        Me.chkShowDetail4.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail4.Location = New System.Drawing.Point(369, 216)
        Me.chkShowDetail4.Name = "chkShowDetail4"
        Me.chkShowDetail4.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail4.TabIndex = 24
        Me.chkShowDetail4.TabStop = False
        Me.chkShowDetail4.Text = "Include Account Code"
        Me.chkShowDetail4.UseVisualStyleBackColor = False
        '
        'cboFromPeriod4
        '
        Me.cboFromPeriod4.AddFormDescription = Nothing
        Me.cboFromPeriod4.AddFormName = Nothing
        Me.cboFromPeriod4.AllowTextValidating = True
        Me.cboFromPeriod4.assemblyName = Nothing
        Me.cboFromPeriod4.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod4.ConnectionString = Nothing
        Me.cboFromPeriod4.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod4.DecimalPoint = 0
        Me.cboFromPeriod4.IncludeField = Nothing
        Me.cboFromPeriod4.IncludeID = False
        Me.cboFromPeriod4.Location = New System.Drawing.Point(140, 192)
        Me.cboFromPeriod4.LookupDataBinding = Nothing
        Me.cboFromPeriod4.MaxLength = Nothing
        Me.cboFromPeriod4.Name = "cboFromPeriod4"
        Me.cboFromPeriod4.OrderBy = Nothing
        Me.cboFromPeriod4.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod4.ReturnValue = Nothing
        Me.cboFromPeriod4.RowsPerPage = 0
        Me.cboFromPeriod4.SetQuerry = Nothing
        Me.cboFromPeriod4.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod4.StarRankingField = Nothing
        Me.cboFromPeriod4.TabIndex = 16
        Me.cboFromPeriod4.WhereClause = Nothing
        '
        'lblFromPeriod4
        '
        Me.lblFromPeriod4.AutoSize = True
        Me.lblFromPeriod4.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod4.Location = New System.Drawing.Point(62, 192)
        Me.lblFromPeriod4.Name = "lblFromPeriod4"
        Me.lblFromPeriod4.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod4.TabIndex = 15
        Me.lblFromPeriod4.Text = "Period"
        '
        'lblSelectPeriod4
        '
        Me.lblSelectPeriod4.AutoSize = True
        Me.lblSelectPeriod4.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod4.Location = New System.Drawing.Point(46, 165)
        Me.lblSelectPeriod4.Name = "lblSelectPeriod4"
        Me.lblSelectPeriod4.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod4.TabIndex = 13
        Me.lblSelectPeriod4.Text = "Filtering Option"
        '
        'Tab05
        '
        Me.Tab05.Controls.Add(Me.bpnlTab05)
        Me.Tab05.Location = New System.Drawing.Point(4, 43)
        Me.Tab05.Name = "Tab05"
        Me.Tab05.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab05.Size = New System.Drawing.Size(976, 384)
        Me.Tab05.TabIndex = 6
        Me.Tab05.Tag = "5"
        Me.Tab05.Text = "Tab 5: SOPL-B"
        Me.Tab05.UseVisualStyleBackColor = True
        '
        'bpnlTab05
        '
        Me.bpnlTab05.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab05.Controls.Add(Me.lblTab05TitleLine)
        Me.bpnlTab05.Controls.Add(Me.lblTab05Title)
        Me.bpnlTab05.Controls.Add(Me.cboFormatType5)
        Me.bpnlTab05.Controls.Add(Me.lblFormatType5)
        Me.bpnlTab05.Controls.Add(Me.rdMultipleQuarterly5)
        Me.bpnlTab05.Controls.Add(Me.chkCustomDetailTotalOnly5)
        Me.bpnlTab05.Controls.Add(Me.cboDetails5)
        Me.bpnlTab05.Controls.Add(Me.lblDetails5)
        Me.bpnlTab05.Controls.Add(Me.lblFilterOptionLine5)
        Me.bpnlTab05.Controls.Add(Me.lblReportTypeLine5)
        Me.bpnlTab05.Controls.Add(Me.rdAnalysisComparisonYTD5)
        Me.bpnlTab05.Controls.Add(Me.rdAnalysisComparison5)
        Me.bpnlTab05.Controls.Add(Me.chkCompare5)
        Me.bpnlTab05.Controls.Add(Me.rdYearToQuarter5)
        Me.bpnlTab05.Controls.Add(Me.rdAnalysisQuarterly5)
        Me.bpnlTab05.Controls.Add(Me.rdAnalysisYearly5)
        Me.bpnlTab05.Controls.Add(Me.rdYearToPeriod5)
        Me.bpnlTab05.Controls.Add(Me.rdYearToDate5)
        Me.bpnlTab05.Controls.Add(Me.lblReportType5)
        Me.bpnlTab05.Controls.Add(Me.cboLevel5)
        Me.bpnlTab05.Controls.Add(Me.lblLevel5)
        Me.bpnlTab05.Controls.Add(Me.chkRemoveZero5)
        Me.bpnlTab05.Controls.Add(Me.chkShowDetail5)
        Me.bpnlTab05.Controls.Add(Me.cboFromPeriod5)
        Me.bpnlTab05.Controls.Add(Me.lblFromPeriod5)
        Me.bpnlTab05.Controls.Add(Me.lblSelectPeriod5)
        Me.bpnlTab05.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab05.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab05.Name = "bpnlTab05"
        Me.bpnlTab05.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab05.TabIndex = 6
        '
        'lblTab05TitleLine
        '
        Me.lblTab05TitleLine.AutoSize = True
        Me.lblTab05TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab05TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab05TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab05TitleLine.Location = New System.Drawing.Point(170, 6)
        Me.lblTab05TitleLine.Name = "lblTab05TitleLine"
        Me.lblTab05TitleLine.Size = New System.Drawing.Size(791, 15)
        Me.lblTab05TitleLine.TabIndex = 2
        Me.lblTab05TitleLine.Text = "___________________________________________________________________________________" &
    "_____________________________"
        '
        'lblTab05Title
        '
        Me.lblTab05Title.AutoSize = True
        Me.lblTab05Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab05Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab05Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab05Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab05Title.Name = "lblTab05Title"
        Me.lblTab05Title.Size = New System.Drawing.Size(155, 15)
        Me.lblTab05Title.TabIndex = 1
        Me.lblTab05Title.Text = "Tab 5: SOPL - Layout B"
        '
        'cboFormatType5
        '
        Me.cboFormatType5.AddFormDescription = Nothing
        Me.cboFormatType5.AddFormName = Nothing
        Me.cboFormatType5.AllowTextValidating = True
        Me.cboFormatType5.assemblyName = Nothing
        Me.cboFormatType5.BackColor = System.Drawing.Color.Transparent
        Me.cboFormatType5.ConnectionString = Nothing
        Me.cboFormatType5.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormatType5.DecimalPoint = 0
        Me.cboFormatType5.IncludeField = Nothing
        Me.cboFormatType5.IncludeID = False
        Me.cboFormatType5.Location = New System.Drawing.Point(140, 272)
        Me.cboFormatType5.LookupDataBinding = Nothing
        Me.cboFormatType5.MaxLength = Nothing
        Me.cboFormatType5.Name = "cboFormatType5"
        Me.cboFormatType5.OrderBy = Nothing
        Me.cboFormatType5.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormatType5.ReturnValue = Nothing
        Me.cboFormatType5.RowsPerPage = 0
        Me.cboFormatType5.SetQuerry = Nothing
        Me.cboFormatType5.Size = New System.Drawing.Size(212, 21)
        Me.cboFormatType5.StarRankingField = Nothing
        Me.cboFormatType5.TabIndex = 22
        Me.cboFormatType5.WhereClause = Nothing
        '
        'lblFormatType5
        '
        Me.lblFormatType5.AutoSize = True
        Me.lblFormatType5.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatType5.Location = New System.Drawing.Point(62, 275)
        Me.lblFormatType5.Name = "lblFormatType5"
        Me.lblFormatType5.Size = New System.Drawing.Size(75, 15)
        Me.lblFormatType5.TabIndex = 21
        Me.lblFormatType5.Text = "Format Type"
        '
        'rdMultipleQuarterly5
        '
        Me.rdMultipleQuarterly5.AutoSize = True
        Me.rdMultipleQuarterly5.BackColor = System.Drawing.Color.Transparent
        Me.rdMultipleQuarterly5.Location = New System.Drawing.Point(195, 108)
        Me.rdMultipleQuarterly5.Name = "rdMultipleQuarterly5"
        Me.rdMultipleQuarterly5.Size = New System.Drawing.Size(180, 17)
        Me.rdMultipleQuarterly5.TabIndex = 11
        Me.rdMultipleQuarterly5.Text = "Multiple Period Report (Quarterly)"
        Me.rdMultipleQuarterly5.UseVisualStyleBackColor = False
        '
        'chkCustomDetailTotalOnly5
        '
        Me.chkCustomDetailTotalOnly5.AutoSize = True
        Me.chkCustomDetailTotalOnly5.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly5.Location = New System.Drawing.Point(369, 266)
        Me.chkCustomDetailTotalOnly5.Name = "chkCustomDetailTotalOnly5"
        Me.chkCustomDetailTotalOnly5.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly5.TabIndex = 26
        Me.chkCustomDetailTotalOnly5.TabStop = False
        Me.chkCustomDetailTotalOnly5.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly5.UseVisualStyleBackColor = False
        '
        'cboDetails5
        '
        Me.cboDetails5.AddFormDescription = Nothing
        Me.cboDetails5.AddFormName = Nothing
        Me.cboDetails5.AllowTextValidating = True
        Me.cboDetails5.assemblyName = Nothing
        Me.cboDetails5.BackColor = System.Drawing.Color.Transparent
        Me.cboDetails5.ConnectionString = Nothing
        Me.cboDetails5.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetails5.DecimalPoint = 0
        Me.cboDetails5.IncludeField = Nothing
        Me.cboDetails5.IncludeID = False
        Me.cboDetails5.Location = New System.Drawing.Point(140, 245)
        Me.cboDetails5.LookupDataBinding = Nothing
        Me.cboDetails5.MaxLength = Nothing
        Me.cboDetails5.Name = "cboDetails5"
        Me.cboDetails5.OrderBy = Nothing
        Me.cboDetails5.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetails5.ReturnValue = Nothing
        Me.cboDetails5.RowsPerPage = 0
        Me.cboDetails5.SetQuerry = Nothing
        Me.cboDetails5.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails5.StarRankingField = Nothing
        Me.cboDetails5.TabIndex = 20
        Me.cboDetails5.WhereClause = Nothing
        '
        'lblDetails5
        '
        Me.lblDetails5.AutoSize = True
        Me.lblDetails5.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails5.Location = New System.Drawing.Point(62, 247)
        Me.lblDetails5.Name = "lblDetails5"
        Me.lblDetails5.Size = New System.Drawing.Size(33, 15)
        Me.lblDetails5.TabIndex = 19
        Me.lblDetails5.Text = "View"
        '
        'lblFilterOptionLine5
        '
        Me.lblFilterOptionLine5.AutoSize = True
        Me.lblFilterOptionLine5.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine5.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine5.Location = New System.Drawing.Point(153, 163)
        Me.lblFilterOptionLine5.Name = "lblFilterOptionLine5"
        Me.lblFilterOptionLine5.Size = New System.Drawing.Size(391, 13)
        Me.lblFilterOptionLine5.TabIndex = 14
        Me.lblFilterOptionLine5.Text = "________________________________________________________________"
        '
        'lblReportTypeLine5
        '
        Me.lblReportTypeLine5.AutoSize = True
        Me.lblReportTypeLine5.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine5.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine5.Location = New System.Drawing.Point(149, 36)
        Me.lblReportTypeLine5.Name = "lblReportTypeLine5"
        Me.lblReportTypeLine5.Size = New System.Drawing.Size(385, 13)
        Me.lblReportTypeLine5.TabIndex = 4
        Me.lblReportTypeLine5.Text = "_______________________________________________________________"
        '
        'rdAnalysisComparisonYTD5
        '
        Me.rdAnalysisComparisonYTD5.AutoSize = True
        Me.rdAnalysisComparisonYTD5.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparisonYTD5.Location = New System.Drawing.Point(195, 131)
        Me.rdAnalysisComparisonYTD5.Name = "rdAnalysisComparisonYTD5"
        Me.rdAnalysisComparisonYTD5.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparisonYTD5.TabIndex = 12
        Me.rdAnalysisComparisonYTD5.Text = "Multiple Period Report (Year to date)"
        Me.rdAnalysisComparisonYTD5.UseVisualStyleBackColor = False
        '
        'rdAnalysisComparison5
        '
        Me.rdAnalysisComparison5.AutoSize = True
        Me.rdAnalysisComparison5.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison5.Location = New System.Drawing.Point(195, 87)
        Me.rdAnalysisComparison5.Name = "rdAnalysisComparison5"
        Me.rdAnalysisComparison5.Size = New System.Drawing.Size(175, 17)
        Me.rdAnalysisComparison5.TabIndex = 10
        Me.rdAnalysisComparison5.Text = "Multiple Period Report (Monthly)"
        Me.rdAnalysisComparison5.UseVisualStyleBackColor = False
        '
        'chkCompare5
        '
        Me.chkCompare5.AutoSize = True
        Me.chkCompare5.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare5.Location = New System.Drawing.Point(369, 241)
        Me.chkCompare5.Name = "chkCompare5"
        Me.chkCompare5.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare5.TabIndex = 25
        Me.chkCompare5.TabStop = False
        Me.chkCompare5.Text = "Preceding Year"
        Me.chkCompare5.UseVisualStyleBackColor = False
        '
        'rdYearToQuarter5
        '
        Me.rdYearToQuarter5.AutoSize = True
        Me.rdYearToQuarter5.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter5.Location = New System.Drawing.Point(65, 87)
        Me.rdYearToQuarter5.Name = "rdYearToQuarter5"
        Me.rdYearToQuarter5.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter5.TabIndex = 6
        Me.rdYearToQuarter5.Text = "Quarterly Report "
        Me.rdYearToQuarter5.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter5.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly5
        '
        Me.rdAnalysisQuarterly5.AutoSize = True
        Me.rdAnalysisQuarterly5.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly5.Location = New System.Drawing.Point(195, 66)
        Me.rdAnalysisQuarterly5.Name = "rdAnalysisQuarterly5"
        Me.rdAnalysisQuarterly5.Size = New System.Drawing.Size(184, 17)
        Me.rdAnalysisQuarterly5.TabIndex = 9
        Me.rdAnalysisQuarterly5.Text = "Quarterly and Year to date Report"
        Me.rdAnalysisQuarterly5.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly5
        '
        Me.rdAnalysisYearly5.AutoSize = True
        Me.rdAnalysisYearly5.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly5.Location = New System.Drawing.Point(65, 131)
        Me.rdAnalysisYearly5.Name = "rdAnalysisYearly5"
        Me.rdAnalysisYearly5.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly5.TabIndex = 8
        Me.rdAnalysisYearly5.Text = "Yearly Report"
        Me.rdAnalysisYearly5.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod5
        '
        Me.rdYearToPeriod5.AutoSize = True
        Me.rdYearToPeriod5.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod5.Checked = True
        Me.rdYearToPeriod5.Location = New System.Drawing.Point(65, 66)
        Me.rdYearToPeriod5.Name = "rdYearToPeriod5"
        Me.rdYearToPeriod5.Size = New System.Drawing.Size(100, 17)
        Me.rdYearToPeriod5.TabIndex = 5
        Me.rdYearToPeriod5.TabStop = True
        Me.rdYearToPeriod5.Text = "Monthly Report "
        Me.rdYearToPeriod5.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToPeriod5.UseVisualStyleBackColor = False
        '
        'rdYearToDate5
        '
        Me.rdYearToDate5.AutoSize = True
        Me.rdYearToDate5.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate5.Location = New System.Drawing.Point(65, 108)
        Me.rdYearToDate5.Name = "rdYearToDate5"
        Me.rdYearToDate5.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate5.TabIndex = 7
        Me.rdYearToDate5.Text = "Year to date Report"
        Me.rdYearToDate5.UseVisualStyleBackColor = False
        '
        'lblReportType5
        '
        Me.lblReportType5.AutoSize = True
        Me.lblReportType5.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType5.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType5.Name = "lblReportType5"
        Me.lblReportType5.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType5.TabIndex = 3
        Me.lblReportType5.Text = "Report Type"
        '
        'cboLevel5
        '
        Me.cboLevel5.AddFormDescription = Nothing
        Me.cboLevel5.AddFormName = Nothing
        Me.cboLevel5.AllowTextValidating = True
        Me.cboLevel5.assemblyName = Nothing
        Me.cboLevel5.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel5.ConnectionString = Nothing
        Me.cboLevel5.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel5.DecimalPoint = 0
        Me.cboLevel5.IncludeField = Nothing
        Me.cboLevel5.IncludeID = False
        Me.cboLevel5.Location = New System.Drawing.Point(140, 218)
        Me.cboLevel5.LookupDataBinding = Nothing
        Me.cboLevel5.MaxLength = Nothing
        Me.cboLevel5.Name = "cboLevel5"
        Me.cboLevel5.OrderBy = Nothing
        Me.cboLevel5.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel5.ReturnValue = Nothing
        Me.cboLevel5.RowsPerPage = 0
        Me.cboLevel5.SetQuerry = Nothing
        Me.cboLevel5.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel5.StarRankingField = Nothing
        Me.cboLevel5.TabIndex = 18
        Me.cboLevel5.WhereClause = Nothing
        '
        'lblLevel5
        '
        Me.lblLevel5.AutoSize = True
        Me.lblLevel5.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel5.Location = New System.Drawing.Point(62, 220)
        Me.lblLevel5.Name = "lblLevel5"
        Me.lblLevel5.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel5.TabIndex = 17
        Me.lblLevel5.Text = "Level"
        '
        'chkRemoveZero5
        '
        Me.chkRemoveZero5.AutoSize = True
        Me.chkRemoveZero5.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero5.Checked = True
        Me.chkRemoveZero5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero5.Location = New System.Drawing.Point(369, 191)
        Me.chkRemoveZero5.Name = "chkRemoveZero5"
        Me.chkRemoveZero5.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero5.TabIndex = 23
        Me.chkRemoveZero5.TabStop = False
        Me.chkRemoveZero5.Text = "Exclude Zero Amount"
        Me.chkRemoveZero5.UseVisualStyleBackColor = False
        '
        'chkShowDetail5
        '
        Me.chkShowDetail5.AutoSize = True
        Me.chkShowDetail5.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail5.Location = New System.Drawing.Point(369, 216)
        Me.chkShowDetail5.Name = "chkShowDetail5"
        Me.chkShowDetail5.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail5.TabIndex = 24
        Me.chkShowDetail5.TabStop = False
        Me.chkShowDetail5.Text = "Include Account Code"
        Me.chkShowDetail5.UseVisualStyleBackColor = False
        '
        'cboFromPeriod5
        '
        Me.cboFromPeriod5.AddFormDescription = Nothing
        Me.cboFromPeriod5.AddFormName = Nothing
        Me.cboFromPeriod5.AllowTextValidating = True
        Me.cboFromPeriod5.assemblyName = Nothing
        Me.cboFromPeriod5.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod5.ConnectionString = Nothing
        Me.cboFromPeriod5.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod5.DecimalPoint = 0
        Me.cboFromPeriod5.IncludeField = Nothing
        Me.cboFromPeriod5.IncludeID = False
        Me.cboFromPeriod5.Location = New System.Drawing.Point(140, 192)
        Me.cboFromPeriod5.LookupDataBinding = Nothing
        Me.cboFromPeriod5.MaxLength = Nothing
        Me.cboFromPeriod5.Name = "cboFromPeriod5"
        Me.cboFromPeriod5.OrderBy = Nothing
        Me.cboFromPeriod5.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod5.ReturnValue = Nothing
        Me.cboFromPeriod5.RowsPerPage = 0
        Me.cboFromPeriod5.SetQuerry = Nothing
        Me.cboFromPeriod5.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod5.StarRankingField = Nothing
        Me.cboFromPeriod5.TabIndex = 16
        Me.cboFromPeriod5.WhereClause = Nothing
        '
        'lblFromPeriod5
        '
        Me.lblFromPeriod5.AutoSize = True
        Me.lblFromPeriod5.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod5.Location = New System.Drawing.Point(62, 192)
        Me.lblFromPeriod5.Name = "lblFromPeriod5"
        Me.lblFromPeriod5.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod5.TabIndex = 15
        Me.lblFromPeriod5.Text = "Period"
        '
        'lblSelectPeriod5
        '
        Me.lblSelectPeriod5.AutoSize = True
        Me.lblSelectPeriod5.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod5.Location = New System.Drawing.Point(46, 165)
        Me.lblSelectPeriod5.Name = "lblSelectPeriod5"
        Me.lblSelectPeriod5.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod5.TabIndex = 13
        Me.lblSelectPeriod5.Text = "Filtering Option"
        '
        'Tab06
        '
        Me.Tab06.Controls.Add(Me.bpnlTab06)
        Me.Tab06.Location = New System.Drawing.Point(4, 43)
        Me.Tab06.Name = "Tab06"
        Me.Tab06.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab06.Size = New System.Drawing.Size(976, 384)
        Me.Tab06.TabIndex = 7
        Me.Tab06.Tag = "6"
        Me.Tab06.Text = "Tab 6: SOPL-C"
        Me.Tab06.UseVisualStyleBackColor = True
        '
        'bpnlTab06
        '
        Me.bpnlTab06.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab06.Controls.Add(Me.lblTab06TitleLine)
    End Sub
End Class
