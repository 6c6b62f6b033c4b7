Partial Class Rpt_Package_FS_Batch
    Inherits bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Me.bpnlTab01.Controls.Add(Me.cboFormatType1)
        Me.bpnlTab01.Controls.Add(Me.lblFormatType1)
        Me.bpnlTab01.Controls.Add(Me.chkCustomDetailTotalOnly1)
        Me.bpnlTab01.Controls.Add(Me.lblFilterOptionLine1)
        Me.bpnlTab01.Controls.Add(Me.lblReportTypeLine1)
        Me.bpnlTab01.Controls.Add(Me.cboDetails1)
        Me.bpnlTab01.Controls.Add(Me.lblDetails1)
        Me.bpnlTab01.Controls.Add(Me.rdAnalysisComparison1)
        Me.bpnlTab01.Controls.Add(Me.cboFromPeriod1)
        Me.bpnlTab01.Controls.Add(Me.chkCompare1)
        Me.bpnlTab01.Controls.Add(Me.rdAnalysisQuarterly1)
        Me.bpnlTab01.Controls.Add(Me.rdAnalysisYearly1)
        Me.bpnlTab01.Controls.Add(Me.rdYearToDate1)
        Me.bpnlTab01.Controls.Add(Me.lblReportType1)
        Me.bpnlTab01.Controls.Add(Me.cboLevel1)
        Me.bpnlTab01.Controls.Add(Me.lblLevel1)
        Me.bpnlTab01.Controls.Add(Me.chkRemoveZero1)
        Me.bpnlTab01.Controls.Add(Me.chkShowDetail1)
        Me.bpnlTab01.Controls.Add(Me.lblFromPeriod1)
        Me.bpnlTab01.Controls.Add(Me.lblSelectPeriod1)
        Me.bpnlTab01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab01.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab01.Name = "bpnlTab01"
        Me.bpnlTab01.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab01.TabIndex = 0
        '
        'lblTab01TitleLine
        '
        Me.lblTab01TitleLine.AutoSize = True
        Me.lblTab01TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab01TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab01TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab01TitleLine.Location = New System.Drawing.Point(170, 6)
        Me.lblTab01TitleLine.Name = "lblTab01TitleLine"
        Me.lblTab01TitleLine.Size = New System.Drawing.Size(791, 15)
        Me.lblTab01TitleLine.TabIndex = 2
        Me.lblTab01TitleLine.Text = "________________________________________________________________________________________________________________"
        '
        'lblTab01Title
        '
        Me.lblTab01Title.AutoSize = True
        Me.lblTab01Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab01Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab01Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab01Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab01Title.Name = "lblTab01Title"
        Me.lblTab01Title.Size = New System.Drawing.Size(154, 15)
        Me.lblTab01Title.TabIndex = 1
        Me.lblTab01Title.Text = "Tab 1: SOFP - Layout A"
        '
        'cboFormatType1
        '
        Me.cboFormatType1.AddFormDescription = Nothing
        Me.cboFormatType1.AddFormName = Nothing
        Me.cboFormatType1.AllowTextValidating = True
        Me.cboFormatType1.assemblyName = Nothing
        Me.cboFormatType1.BackColor = System.Drawing.Color.Transparent
        Me.cboFormatType1.ConnectionString = Nothing
        Me.cboFormatType1.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormatType1.DecimalPoint = 0
        Me.cboFormatType1.IncludeField = Nothing
        Me.cboFormatType1.IncludeID = False
        Me.cboFormatType1.Location = New System.Drawing.Point(140, 253)
        Me.cboFormatType1.LookupDataBinding = Nothing
        Me.cboFormatType1.MaxLength = Nothing
        Me.cboFormatType1.Name = "cboFormatType1"
        Me.cboFormatType1.OrderBy = Nothing
        Me.cboFormatType1.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormatType1.ReturnValue = Nothing
        Me.cboFormatType1.RowsPerPage = 0
        Me.cboFormatType1.SetQuerry = Nothing
        Me.cboFormatType1.Size = New System.Drawing.Size(212, 21)
        Me.cboFormatType1.StarRankingField = Nothing
        Me.cboFormatType1.TabIndex = 18
        Me.cboFormatType1.WhereClause = Nothing
        '
        'lblFormatType1
        '
        Me.lblFormatType1.AutoSize = True
        Me.lblFormatType1.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatType1.Location = New System.Drawing.Point(62, 255)
        Me.lblFormatType1.Name = "lblFormatType1"
        Me.lblFormatType1.Size = New System.Drawing.Size(75, 15)
        Me.lblFormatType1.TabIndex = 17
        Me.lblFormatType1.Text = "Format Type"
        '
        'chkCustomDetailTotalOnly1
        '
        Me.chkCustomDetailTotalOnly1.AutoSize = True
        Me.chkCustomDetailTotalOnly1.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly1.Location = New System.Drawing.Point(373, 249)
        Me.chkCustomDetailTotalOnly1.Name = "chkCustomDetailTotalOnly1"
        Me.chkCustomDetailTotalOnly1.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly1.TabIndex = 22
        Me.chkCustomDetailTotalOnly1.TabStop = False
        Me.chkCustomDetailTotalOnly1.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly1.UseVisualStyleBackColor = False
        '
        'lblFilterOptionLine1
        '
        Me.lblFilterOptionLine1.AutoSize = True
        Me.lblFilterOptionLine1.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine1.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine1.Location = New System.Drawing.Point(153, 147)
        Me.lblFilterOptionLine1.Name = "lblFilterOptionLine1"
        Me.lblFilterOptionLine1.Size = New System.Drawing.Size(367, 13)
        Me.lblFilterOptionLine1.TabIndex = 10
        Me.lblFilterOptionLine1.Text = "____________________________________________________________"
        '
        'lblReportTypeLine1
        '
        Me.lblReportTypeLine1.AutoSize = True
        Me.lblReportTypeLine1.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine1.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine1.Location = New System.Drawing.Point(149, 36)
        Me.lblReportTypeLine1.Name = "lblReportTypeLine1"
        Me.lblReportTypeLine1.Size = New System.Drawing.Size(367, 13)
        Me.lblReportTypeLine1.TabIndex = 4
        Me.lblReportTypeLine1.Text = "____________________________________________________________"
        '
        'cboDetails1
        '
        Me.cboDetails1.AddFormDescription = Nothing
        Me.cboDetails1.AddFormName = Nothing
        Me.cboDetails1.AllowTextValidating = True
        Me.cboDetails1.assemblyName = Nothing
        Me.cboDetails1.BackColor = System.Drawing.Color.Transparent
        Me.cboDetails1.ConnectionString = Nothing
        Me.cboDetails1.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetails1.DecimalPoint = 0
        Me.cboDetails1.IncludeField = Nothing
        Me.cboDetails1.IncludeID = False
        Me.cboDetails1.Location = New System.Drawing.Point(140, 226)
        Me.cboDetails1.LookupDataBinding = Nothing
        Me.cboDetails1.MaxLength = Nothing
        Me.cboDetails1.Name = "cboDetails1"
        Me.cboDetails1.OrderBy = Nothing
        Me.cboDetails1.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetails1.ReturnValue = Nothing
        Me.cboDetails1.RowsPerPage = 0
        Me.cboDetails1.SetQuerry = Nothing
        Me.cboDetails1.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails1.StarRankingField = Nothing
        Me.cboDetails1.TabIndex = 16
        Me.cboDetails1.WhereClause = Nothing
        '
        'lblDetails1
        '
        Me.lblDetails1.AutoSize = True
        Me.lblDetails1.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails1.Location = New System.Drawing.Point(62, 228)
        Me.lblDetails1.Name = "lblDetails1"
        Me.lblDetails1.Size = New System.Drawing.Size(33, 15)
        Me.lblDetails1.TabIndex = 15
        Me.lblDetails1.Text = "View"
        '
        'rdAnalysisComparison1
        '
        Me.rdAnalysisComparison1.AutoSize = True
        Me.rdAnalysisComparison1.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison1.Location = New System.Drawing.Point(264, 66)
        Me.rdAnalysisComparison1.Name = "rdAnalysisComparison1"
        Me.rdAnalysisComparison1.Size = New System.Drawing.Size(129, 17)
        Me.rdAnalysisComparison1.TabIndex = 8
        Me.rdAnalysisComparison1.Text = "Multiple Period Report"
        Me.rdAnalysisComparison1.UseVisualStyleBackColor = False
        '
        'cboFromPeriod1
        '
        Me.cboFromPeriod1.AddFormDescription = Nothing
        Me.cboFromPeriod1.AddFormName = Nothing
        Me.cboFromPeriod1.AllowTextValidating = True
        Me.cboFromPeriod1.assemblyName = Nothing
        Me.cboFromPeriod1.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod1.ConnectionString = Nothing
        Me.cboFromPeriod1.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod1.DecimalPoint = 0
        Me.cboFromPeriod1.IncludeField = Nothing
        Me.cboFromPeriod1.IncludeID = False
        Me.cboFromPeriod1.Location = New System.Drawing.Point(140, 172)
        Me.cboFromPeriod1.LookupDataBinding = Nothing
        Me.cboFromPeriod1.MaxLength = Nothing
        Me.cboFromPeriod1.Name = "cboFromPeriod1"
        Me.cboFromPeriod1.OrderBy = Nothing
        Me.cboFromPeriod1.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod1.ReturnValue = Nothing
        Me.cboFromPeriod1.RowsPerPage = 0
        Me.cboFromPeriod1.SetQuerry = Nothing
        Me.cboFromPeriod1.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod1.StarRankingField = Nothing
        Me.cboFromPeriod1.TabIndex = 12
        Me.cboFromPeriod1.WhereClause = Nothing
        '
        'chkCompare1
        '
        Me.chkCompare1.AutoSize = True
        Me.chkCompare1.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare1.Location = New System.Drawing.Point(373, 224)
        Me.chkCompare1.Name = "chkCompare1"
        Me.chkCompare1.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare1.TabIndex = 21
        Me.chkCompare1.TabStop = False
        Me.chkCompare1.Text = "Preceding Year"
        Me.chkCompare1.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly1
        '
        Me.rdAnalysisQuarterly1.AutoSize = True
        Me.rdAnalysisQuarterly1.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly1.Location = New System.Drawing.Point(65, 112)
        Me.rdAnalysisQuarterly1.Name = "rdAnalysisQuarterly1"
        Me.rdAnalysisQuarterly1.Size = New System.Drawing.Size(199, 17)
        Me.rdAnalysisQuarterly1.TabIndex = 7
        Me.rdAnalysisQuarterly1.Text = "Quarterly and Preceding Year Report"
        Me.rdAnalysisQuarterly1.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly1
        '
        Me.rdAnalysisYearly1.AutoSize = True
        Me.rdAnalysisYearly1.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly1.Location = New System.Drawing.Point(65, 89)
        Me.rdAnalysisYearly1.Name = "rdAnalysisYearly1"
        Me.rdAnalysisYearly1.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly1.TabIndex = 6
        Me.rdAnalysisYearly1.Text = "Yearly Report"
        Me.rdAnalysisYearly1.UseVisualStyleBackColor = False
        '
        'rdYearToDate1
        '
        Me.rdYearToDate1.AutoSize = True
        Me.rdYearToDate1.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate1.Checked = True
        Me.rdYearToDate1.Location = New System.Drawing.Point(65, 66)
        Me.rdYearToDate1.Name = "rdYearToDate1"
        Me.rdYearToDate1.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate1.TabIndex = 5
        Me.rdYearToDate1.TabStop = True
        Me.rdYearToDate1.Text = "Year to date Report"
        Me.rdYearToDate1.UseVisualStyleBackColor = False
        '
        'lblReportType1
        '
        Me.lblReportType1.AutoSize = True
        Me.lblReportType1.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType1.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType1.Name = "lblReportType1"
        Me.lblReportType1.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType1.TabIndex = 3
        Me.lblReportType1.Text = "Report Type"
        '
        'cboLevel1
        '
        Me.cboLevel1.AddFormDescription = Nothing
        Me.cboLevel1.AddFormName = Nothing
        Me.cboLevel1.AllowTextValidating = True
        Me.cboLevel1.assemblyName = Nothing
        Me.cboLevel1.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel1.ConnectionString = Nothing
        Me.cboLevel1.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel1.DecimalPoint = 0
        Me.cboLevel1.IncludeField = Nothing
        Me.cboLevel1.IncludeID = False
        Me.cboLevel1.Location = New System.Drawing.Point(140, 199)
        Me.cboLevel1.LookupDataBinding = Nothing
        Me.cboLevel1.MaxLength = Nothing
        Me.cboLevel1.Name = "cboLevel1"
        Me.cboLevel1.OrderBy = Nothing
        Me.cboLevel1.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel1.ReturnValue = Nothing
        Me.cboLevel1.RowsPerPage = 0
        Me.cboLevel1.SetQuerry = Nothing
        Me.cboLevel1.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel1.StarRankingField = Nothing
        Me.cboLevel1.TabIndex = 14
        Me.cboLevel1.WhereClause = Nothing
        '
        'lblLevel1
        '
        Me.lblLevel1.AutoSize = True
        Me.lblLevel1.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel1.Location = New System.Drawing.Point(62, 201)
        Me.lblLevel1.Name = "lblLevel1"
        Me.lblLevel1.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel1.TabIndex = 13
        Me.lblLevel1.Text = "Level"
        '
        'chkRemoveZero1
        '
        Me.chkRemoveZero1.AutoSize = True
        Me.chkRemoveZero1.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero1.Checked = True
        Me.chkRemoveZero1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero1.Location = New System.Drawing.Point(373, 174)
        Me.chkRemoveZero1.Name = "chkRemoveZero1"
        Me.chkRemoveZero1.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero1.TabIndex = 19
        Me.chkRemoveZero1.TabStop = False
        Me.chkRemoveZero1.Text = "Exclude Zero Amount"
        Me.chkRemoveZero1.UseVisualStyleBackColor = False
        '
        'chkShowDetail1
        '
        Me.chkShowDetail1.AutoSize = True
        Me.chkShowDetail1.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail1.Location = New System.Drawing.Point(373, 199)
        Me.chkShowDetail1.Name = "chkShowDetail1"
        Me.chkShowDetail1.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail1.TabIndex = 20
        Me.chkShowDetail1.TabStop = False
        Me.chkShowDetail1.Text = "Include Account Code"
        Me.chkShowDetail1.UseVisualStyleBackColor = False
        '
        'lblFromPeriod1
        '
        Me.lblFromPeriod1.AutoSize = True
        Me.lblFromPeriod1.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod1.Location = New System.Drawing.Point(62, 175)
        Me.lblFromPeriod1.Name = "lblFromPeriod1"
        Me.lblFromPeriod1.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod1.TabIndex = 11
        Me.lblFromPeriod1.Text = "Period"
        '
        'lblSelectPeriod1
        '
        Me.lblSelectPeriod1.AutoSize = True
        Me.lblSelectPeriod1.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod1.Location = New System.Drawing.Point(46, 147)
        Me.lblSelectPeriod1.Name = "lblSelectPeriod1"
        Me.lblSelectPeriod1.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod1.TabIndex = 9
        Me.lblSelectPeriod1.Text = "Filtering Option"
        '
        'Tab02
        '
        Me.Tab02.BackColor = System.Drawing.Color.Transparent
        Me.Tab02.Controls.Add(Me.bpnlTab02)
        Me.Tab02.Location = New System.Drawing.Point(4, 43)
        Me.Tab02.Name = "Tab02"
        Me.Tab02.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab02.Size = New System.Drawing.Size(976, 384)
        Me.Tab02.TabIndex = 3
        Me.Tab02.Tag = "2"
        Me.Tab02.Text = "Tab 2: SOFP-B"
        Me.Tab02.UseVisualStyleBackColor = True
        '
        'bpnlTab02
        '
        Me.bpnlTab02.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab02.Controls.Add(Me.lblTab02TitleLine)
        Me.bpnlTab02.Controls.Add(Me.lblTab02Title)
        Me.bpnlTab02.Controls.Add(Me.cboFormatType2)
        Me.bpnlTab02.Controls.Add(Me.lblFormatType2)
        Me.bpnlTab02.Controls.Add(Me.cboLevel2)
        Me.bpnlTab02.Controls.Add(Me.lblLevel2)
        Me.bpnlTab02.Controls.Add(Me.chkCustomDetailTotalOnly2)
        Me.bpnlTab02.Controls.Add(Me.lblFilterOptionLine2)
        Me.bpnlTab02.Controls.Add(Me.lblReportTypeLine2)
        Me.bpnlTab02.Controls.Add(Me.cboDetails2)
        Me.bpnlTab02.Controls.Add(Me.lblDetails2)
        Me.bpnlTab02.Controls.Add(Me.rdAnalysisComparison2)
        Me.bpnlTab02.Controls.Add(Me.cboFromPeriod2)
        Me.bpnlTab02.Controls.Add(Me.chkCompare2)
        Me.bpnlTab02.Controls.Add(Me.rdAnalysisQuarterly2)
        Me.bpnlTab02.Controls.Add(Me.rdAnalysisYearly2)
        Me.bpnlTab02.Controls.Add(Me.rdYearToDate2)
        Me.bpnlTab02.Controls.Add(Me.lblReportType2)
        Me.bpnlTab02.Controls.Add(Me.chkRemoveZero2)
        Me.bpnlTab02.Controls.Add(Me.chkShowDetail2)
        Me.bpnlTab02.Controls.Add(Me.lblFromPeriod2)
        Me.bpnlTab02.Controls.Add(Me.lblSelectPeriod2)
        Me.bpnlTab02.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab02.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab02.Name = "bpnlTab02"
        Me.bpnlTab02.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab02.TabIndex = 0
        '
        'lblTab02TitleLine
        '
        Me.lblTab02TitleLine.AutoSize = True
        Me.lblTab02TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab02TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab02TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab02TitleLine.Location = New System.Drawing.Point(170, 6)
        Me.lblTab02TitleLine.Name = "lblTab02TitleLine"
        Me.lblTab02TitleLine.Size = New System.Drawing.Size(791, 15)
        Me.lblTab02TitleLine.TabIndex = 2
        Me.lblTab02TitleLine.Text = "________________________________________________________________________________________________________________"
        '
        'lblTab02Title
        '
        Me.lblTab02Title.AutoSize = True
        Me.lblTab02Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab02Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab02Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab02Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab02Title.Name = "lblTab02Title"
        Me.lblTab02Title.Size = New System.Drawing.Size(155, 15)
        Me.lblTab02Title.TabIndex = 1
        Me.lblTab02Title.Text = "Tab 2: SOFP - Layout B"
        '
        'cboFormatType2
        '
        Me.cboFormatType2.AddFormDescription = Nothing
        Me.cboFormatType2.AddFormName = Nothing
        Me.cboFormatType2.AllowTextValidating = True
        Me.cboFormatType2.assemblyName = Nothing
        Me.cboFormatType2.BackColor = System.Drawing.Color.Transparent
        Me.cboFormatType2.ConnectionString = Nothing
        Me.cboFormatType2.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormatType2.DecimalPoint = 0
        Me.cboFormatType2.IncludeField = Nothing
        Me.cboFormatType2.IncludeID = False
        Me.cboFormatType2.Location = New System.Drawing.Point(140, 253)
        Me.cboFormatType2.LookupDataBinding = Nothing
        Me.cboFormatType2.MaxLength = Nothing
        Me.cboFormatType2.Name = "cboFormatType2"
        Me.cboFormatType2.OrderBy = Nothing
        Me.cboFormatType2.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormatType2.ReturnValue = Nothing
        Me.cboFormatType2.RowsPerPage = 0
        Me.cboFormatType2.SetQuerry = Nothing
        Me.cboFormatType2.Size = New System.Drawing.Size(212, 21)
        Me.cboFormatType2.StarRankingField = Nothing
        Me.cboFormatType2.TabIndex = 18
        Me.cboFormatType2.WhereClause = Nothing
        '
        'lblFormatType2
        '
        Me.lblFormatType2.AutoSize = True
        Me.lblFormatType2.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatType2.Location = New System.Drawing.Point(62, 255)
        Me.lblFormatType2.Name = "lblFormatType2"
        Me.lblFormatType2.Size = New System.Drawing.Size(75, 15)
        Me.lblFormatType2.TabIndex = 17
        Me.lblFormatType2.Text = "Format Type"
        '
        'cboLevel2
        '
        Me.cboLevel2.AddFormDescription = Nothing
        Me.cboLevel2.AddFormName = Nothing
        Me.cboLevel2.AllowTextValidating = True
        Me.cboLevel2.assemblyName = Nothing
        Me.cboLevel2.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel2.ConnectionString = Nothing
        Me.cboLevel2.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel2.DecimalPoint = 0
        Me.cboLevel2.IncludeField = Nothing
        Me.cboLevel2.IncludeID = False
        Me.cboLevel2.Location = New System.Drawing.Point(140, 199)
        Me.cboLevel2.LookupDataBinding = Nothing
        Me.cboLevel2.MaxLength = Nothing
        Me.cboLevel2.Name = "cboLevel2"
        Me.cboLevel2.OrderBy = Nothing
        Me.cboLevel2.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel2.ReturnValue = Nothing
        Me.cboLevel2.RowsPerPage = 0
        Me.cboLevel2.SetQuerry = Nothing
        Me.cboLevel2.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel2.StarRankingField = Nothing
        Me.cboLevel2.TabIndex = 14
        Me.cboLevel2.WhereClause = Nothing
        '
        'lblLevel2
        '
        Me.lblLevel2.AutoSize = True
        Me.lblLevel2.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel2.Location = New System.Drawing.Point(62, 201)
        Me.lblLevel2.Name = "lblLevel2"
        Me.lblLevel2.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel2.TabIndex = 13
        Me.lblLevel2.Text = "Level"
        '
        'chkCustomDetailTotalOnly2
        '
        Me.chkCustomDetailTotalOnly2.AutoSize = True
        Me.chkCustomDetailTotalOnly2.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly2.Location = New System.Drawing.Point(373, 249)
        Me.chkCustomDetailTotalOnly2.Name = "chkCustomDetailTotalOnly2"
        Me.chkCustomDetailTotalOnly2.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly2.TabIndex = 22
        Me.chkCustomDetailTotalOnly2.TabStop = False
        Me.chkCustomDetailTotalOnly2.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly2.UseVisualStyleBackColor = False
        '
        'lblFilterOptionLine2
        '
        Me.lblFilterOptionLine2.AutoSize = True
        Me.lblFilterOptionLine2.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine2.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine2.Location = New System.Drawing.Point(153, 147)
        Me.lblFilterOptionLine2.Name = "lblFilterOptionLine2"
        Me.lblFilterOptionLine2.Size = New System.Drawing.Size(367, 13)
        Me.lblFilterOptionLine2.TabIndex = 10
        Me.lblFilterOptionLine2.Text = "____________________________________________________________"
        '
        'lblReportTypeLine2
        '
        Me.lblReportTypeLine2.AutoSize = True
        Me.lblReportTypeLine2.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine2.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine2.Location = New System.Drawing.Point(149, 36)
        Me.lblReportTypeLine2.Name = "lblReportTypeLine2"
        Me.lblReportTypeLine2.Size = New System.Drawing.Size(367, 13)
        Me.lblReportTypeLine2.TabIndex = 4
        Me.lblReportTypeLine2.Text = "____________________________________________________________"
        '
        'cboDetails2
        '
        Me.cboDetails2.AddFormDescription = Nothing
        Me.cboDetails2.AddFormName = Nothing
        Me.cboDetails2.AllowTextValidating = True
        Me.cboDetails2.assemblyName = Nothing
        Me.cboDetails2.BackColor = System.Drawing.Color.Transparent
        Me.cboDetails2.ConnectionString = Nothing
        Me.cboDetails2.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetails2.DecimalPoint = 0
        Me.cboDetails2.IncludeField = Nothing
        Me.cboDetails2.IncludeID = False
        Me.cboDetails2.Location = New System.Drawing.Point(140, 226)
        Me.cboDetails2.LookupDataBinding = Nothing
        Me.cboDetails2.MaxLength = Nothing
        Me.cboDetails2.Name = "cboDetails2"
        Me.cboDetails2.OrderBy = Nothing
        Me.cboDetails2.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetails2.ReturnValue = Nothing
        Me.cboDetails2.RowsPerPage = 0
        Me.cboDetails2.SetQuerry = Nothing
        Me.cboDetails2.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails2.StarRankingField = Nothing
        Me.cboDetails2.TabIndex = 16
        Me.cboDetails2.WhereClause = Nothing
        '
        'lblDetails2
        '
        Me.lblDetails2.AutoSize = True
        Me.lblDetails2.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails2.Location = New System.Drawing.Point(62, 228)
        Me.lblDetails2.Name = "lblDetails2"
        Me.lblDetails2.Size = New System.Drawing.Size(33, 15)
        Me.lblDetails2.TabIndex = 15
        Me.lblDetails2.Text = "View"
        '
        'rdAnalysisComparison2
        '
        Me.rdAnalysisComparison2.AutoSize = True
        Me.rdAnalysisComparison2.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison2.Location = New System.Drawing.Point(264, 66)
        Me.rdAnalysisComparison2.Name = "rdAnalysisComparison2"
        Me.rdAnalysisComparison2.Size = New System.Drawing.Size(129, 17)
        Me.rdAnalysisComparison2.TabIndex = 8
        Me.rdAnalysisComparison2.Text = "Multiple Period Report"
        Me.rdAnalysisComparison2.UseVisualStyleBackColor = False
        '
        'cboFromPeriod2
        '
        Me.cboFromPeriod2.AddFormDescription = Nothing
        Me.cboFromPeriod2.AddFormName = Nothing
        Me.cboFromPeriod2.AllowTextValidating = True
        Me.cboFromPeriod2.assemblyName = Nothing
        Me.cboFromPeriod2.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod2.ConnectionString = Nothing
        Me.cboFromPeriod2.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod2.DecimalPoint = 0
        Me.cboFromPeriod2.IncludeField = Nothing
        Me.cboFromPeriod2.IncludeID = False
        Me.cboFromPeriod2.Location = New System.Drawing.Point(140, 172)
        Me.cboFromPeriod2.LookupDataBinding = Nothing
        Me.cboFromPeriod2.MaxLength = Nothing
        Me.cboFromPeriod2.Name = "cboFromPeriod2"
        Me.cboFromPeriod2.OrderBy = Nothing
        Me.cboFromPeriod2.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod2.ReturnValue = Nothing
        Me.cboFromPeriod2.RowsPerPage = 0
        Me.cboFromPeriod2.SetQuerry = Nothing
        Me.cboFromPeriod2.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod2.StarRankingField = Nothing
        Me.cboFromPeriod2.TabIndex = 12
        Me.cboFromPeriod2.WhereClause = Nothing
        '
        'chkCompare2
        '
        Me.chkCompare2.AutoSize = True
        Me.chkCompare2.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare2.Location = New System.Drawing.Point(373, 224)
        Me.chkCompare2.Name = "chkCompare2"
        Me.chkCompare2.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare2.TabIndex = 21
        Me.chkCompare2.TabStop = False
        Me.chkCompare2.Text = "Preceding Year"
        Me.chkCompare2.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly2
        '
        Me.rdAnalysisQuarterly2.AutoSize = True
        Me.rdAnalysisQuarterly2.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly2.Location = New System.Drawing.Point(65, 112)
        Me.rdAnalysisQuarterly2.Name = "rdAnalysisQuarterly2"
        Me.rdAnalysisQuarterly2.Size = New System.Drawing.Size(199, 17)
        Me.rdAnalysisQuarterly2.TabIndex = 7
        Me.rdAnalysisQuarterly2.Text = "Quarterly and Preceding Year Report"
        Me.rdAnalysisQuarterly2.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly2
        '
        Me.rdAnalysisYearly2.AutoSize = True
        Me.rdAnalysisYearly2.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly2.Location = New System.Drawing.Point(65, 89)
        Me.rdAnalysisYearly2.Name = "rdAnalysisYearly2"
        Me.rdAnalysisYearly2.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly2.TabIndex = 6
        Me.rdAnalysisYearly2.Text = "Yearly Report"
        Me.rdAnalysisYearly2.UseVisualStyleBackColor = False
        '
        'rdYearToDate2
        '
        Me.rdYearToDate2.AutoSize = True
        Me.rdYearToDate2.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate2.Checked = True
        Me.rdYearToDate2.Location = New System.Drawing.Point(65, 66)
        Me.rdYearToDate2.Name = "rdYearToDate2"
        Me.rdYearToDate2.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate2.TabIndex = 5
        Me.rdYearToDate2.TabStop = True
        Me.rdYearToDate2.Text = "Year to date Report"
        Me.rdYearToDate2.UseVisualStyleBackColor = False
        '
        'lblReportType2
        '
        Me.lblReportType2.AutoSize = True
        Me.lblReportType2.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType2.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType2.Name = "lblReportType2"
        Me.lblReportType2.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType2.TabIndex = 3
        Me.lblReportType2.Text = "Report Type"
        '
        'chkRemoveZero2
        '
        Me.chkRemoveZero2.AutoSize = True
        Me.chkRemoveZero2.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero2.Checked = True
        Me.chkRemoveZero2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero2.Location = New System.Drawing.Point(373, 174)
        Me.chkRemoveZero2.Name = "chkRemoveZero2"
        Me.chkRemoveZero2.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero2.TabIndex = 19
        Me.chkRemoveZero2.TabStop = False
        Me.chkRemoveZero2.Text = "Exclude Zero Amount"
        Me.chkRemoveZero2.UseVisualStyleBackColor = False
        '
        'chkShowDetail2
        '
        Me.chkShowDetail2.AutoSize = True
        Me.chkShowDetail2.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail2.Location = New System.Drawing.Point(373, 199)
        Me.chkShowDetail2.Name = "chkShowDetail2"
        Me.chkShowDetail2.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail2.TabIndex = 20
        Me.chkShowDetail2.TabStop = False
        Me.chkShowDetail2.Text = "Include Account Code"
        Me.chkShowDetail2.UseVisualStyleBackColor = False
        '
        'lblFromPeriod2
        '
        Me.lblFromPeriod2.AutoSize = True
        Me.lblFromPeriod2.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod2.Location = New System.Drawing.Point(62, 175)
        Me.lblFromPeriod2.Name = "lblFromPeriod2"
        Me.lblFromPeriod2.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod2.TabIndex = 11
        Me.lblFromPeriod2.Text = "Period"
        '
        'lblSelectPeriod2
        '
        Me.lblSelectPeriod2.AutoSize = True
        Me.lblSelectPeriod2.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod2.Location = New System.Drawing.Point(46, 147)
        Me.lblSelectPeriod2.Name = "lblSelectPeriod2"
        Me.lblSelectPeriod2.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod2.TabIndex = 9
        Me.lblSelectPeriod2.Text = "Filtering Option"
        '
        'Tab03
        '
        Me.Tab03.BackColor = System.Drawing.Color.Transparent
        Me.Tab03.Controls.Add(Me.bpnlTab03)
        Me.Tab03.Location = New System.Drawing.Point(4, 43)
        Me.Tab03.Name = "Tab03"
        Me.Tab03.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab03.Size = New System.Drawing.Size(976, 384)
        Me.Tab03.TabIndex = 4
        Me.Tab03.Tag = "3"
        Me.Tab03.Text = "Tab 3: SOFP-C"
        Me.Tab03.UseVisualStyleBackColor = True
        '
        'bpnlTab03
        '
        Me.bpnlTab03.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab03.Controls.Add(Me.lblTab03TitleLine)
        Me.bpnlTab03.Controls.Add(Me.lblTab03Title)
        Me.bpnlTab03.Controls.Add(Me.cboFormatType3)
        Me.bpnlTab03.Controls.Add(Me.lblFormatType3)
        Me.bpnlTab03.Controls.Add(Me.chkCustomDetailTotalOnly3)
        Me.bpnlTab03.Controls.Add(Me.lblFilterOptionLine3)
        Me.bpnlTab03.Controls.Add(Me.lblReportTypeLine3)
        Me.bpnlTab03.Controls.Add(Me.cboDetails3)
        Me.bpnlTab03.Controls.Add(Me.lblDetails3)
        Me.bpnlTab03.Controls.Add(Me.rdAnalysisComparison3)
        Me.bpnlTab03.Controls.Add(Me.cboFromPeriod3)
        Me.bpnlTab03.Controls.Add(Me.chkCompare3)
        Me.bpnlTab03.Controls.Add(Me.rdAnalysisQuarterly3)
        Me.bpnlTab03.Controls.Add(Me.rdAnalysisYearly3)
        Me.bpnlTab03.Controls.Add(Me.rdYearToDate3)
        Me.bpnlTab03.Controls.Add(Me.lblReportType3)
        Me.bpnlTab03.Controls.Add(Me.cboLevel3)
        Me.bpnlTab03.Controls.Add(Me.lblLevel3)
        Me.bpnlTab03.Controls.Add(Me.chkRemoveZero3)
        Me.bpnlTab03.Controls.Add(Me.chkShowDetail3)
        Me.bpnlTab03.Controls.Add(Me.lblFromPeriod3)
        Me.bpnlTab03.Controls.Add(Me.lblSelectPeriod3)
        Me.bpnlTab03.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab03.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab03.Name = "bpnlTab03"
        Me.bpnlTab03.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab03.TabIndex = 4
        '
        'lblTab03TitleLine
        '
        Me.lblTab03TitleLine.AutoSize = True
        Me.lblTab03TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab03TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab03TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab03TitleLine.Location = New System.Drawing.Point(170, 6)
        Me.lblTab03TitleLine.Name = "lblTab03TitleLine"
        Me.lblTab03TitleLine.Size = New System.Drawing.Size(791, 15)
        Me.lblTab03TitleLine.TabIndex = 2
        Me.lblTab03TitleLine.Text = "________________________________________________________________________________________________________________"
        '
        'lblTab03Title
        '
        Me.lblTab03Title.AutoSize = True
        Me.lblTab03Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab03Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab03Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab03Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab03Title.Name = "lblTab03Title"
        Me.lblTab03Title.Size = New System.Drawing.Size(155, 15)
        Me.lblTab03Title.TabIndex = 1
        Me.lblTab03Title.Text = "Tab 3: SOFP - Layout C"
        '
        'cboFormatType3
        '
        Me.cboFormatType3.AddFormDescription = Nothing
        Me.cboFormatType3.AddFormName = Nothing
        Me.cboFormatType3.AllowTextValidating = True
        Me.cboFormatType3.assemblyName = Nothing
        Me.cboFormatType3.BackColor = System.Drawing.Color.Transparent
        Me.cboFormatType3.ConnectionString = Nothing
        Me.cboFormatType3.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormatType3.DecimalPoint = 0
        Me.cboFormatType3.IncludeField = Nothing
        Me.cboFormatType3.IncludeID = False
        Me.cboFormatType3.Location = New System.Drawing.Point(140, 253)
        Me.cboFormatType3.LookupDataBinding = Nothing
        Me.cboFormatType3.MaxLength = Nothing
        Me.cboFormatType3.Name = "cboFormatType3"
        Me.cboFormatType3.OrderBy = Nothing
        Me.cboFormatType3.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormatType3.ReturnValue = Nothing
        Me.cboFormatType3.RowsPerPage = 0
        Me.cboFormatType3.SetQuerry = Nothing
        Me.cboFormatType3.Size = New System.Drawing.Size(212, 21)
        Me.cboFormatType3.StarRankingField = Nothing
        Me.cboFormatType3.TabIndex = 18
        Me.cboFormatType3.WhereClause = Nothing
        '
        'lblFormatType3
        '
        Me.lblFormatType3.AutoSize = True
        Me.lblFormatType3.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatType3.Location = New System.Drawing.Point(62, 255)
        Me.lblFormatType3.Name = "lblFormatType3"
        Me.lblFormatType3.Size = New System.Drawing.Size(75, 15)
        Me.lblFormatType3.TabIndex = 17
        Me.lblFormatType3.Text = "Format Type"
        '
        'chkCustomDetailTotalOnly3
        '
        Me.chkCustomDetailTotalOnly3.AutoSize = True
        Me.chkCustomDetailTotalOnly3.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly3.Location = New System.Drawing.Point(373, 249)
        Me.chkCustomDetailTotalOnly3.Name = "chkCustomDetailTotalOnly3"
        Me.chkCustomDetailTotalOnly3.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly3.TabIndex = 22
        Me.chkCustomDetailTotalOnly3.TabStop = False
        Me.chkCustomDetailTotalOnly3.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly3.UseVisualStyleBackColor = False
        '
        'lblFilterOptionLine3
        '
        Me.lblFilterOptionLine3.AutoSize = True
        Me.lblFilterOptionLine3.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine3.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine3.Location = New System.Drawing.Point(153, 147)
        Me.lblFilterOptionLine3.Name = "lblFilterOptionLine3"
        Me.lblFilterOptionLine3.Size = New System.Drawing.Size(367, 13)
        Me.lblFilterOptionLine3.TabIndex = 10
        Me.lblFilterOptionLine3.Text = "____________________________________________________________"
        '
        'lblReportTypeLine3
        '
        Me.lblReportTypeLine3.AutoSize = True
        Me.lblReportTypeLine3.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine3.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine3.Location = New System.Drawing.Point(149, 36)
        Me.lblReportTypeLine3.Name = "lblReportTypeLine3"
        Me.lblReportTypeLine3.Size = New System.Drawing.Size(367, 13)
        Me.lblReportTypeLine3.TabIndex = 4
        Me.lblReportTypeLine3.Text = "____________________________________________________________"
        '
        'cboDetails3
        '
        Me.cboDetails3.AddFormDescription = Nothing
        Me.cboDetails3.AddFormName = Nothing
        Me.cboDetails3.AllowTextValidating = True
        Me.cboDetails3.assemblyName = Nothing
        Me.cboDetails3.BackColor = System.Drawing.Color.Transparent
        Me.cboDetails3.ConnectionString = Nothing
        Me.cboDetails3.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetails3.DecimalPoint = 0
        Me.cboDetails3.IncludeField = Nothing
        Me.cboDetails3.IncludeID = False
        Me.cboDetails3.Location = New System.Drawing.Point(140, 226)
        Me.cboDetails3.LookupDataBinding = Nothing
        Me.cboDetails3.MaxLength = Nothing
        Me.cboDetails3.Name = "cboDetails3"
        Me.cboDetails3.OrderBy = Nothing
        Me.cboDetails3.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetails3.ReturnValue = Nothing
        Me.cboDetails3.RowsPerPage = 0
        Me.cboDetails3.SetQuerry = Nothing
        Me.cboDetails3.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails3.StarRankingField = Nothing
        Me.cboDetails3.TabIndex = 16
        Me.cboDetails3.WhereClause = Nothing
        '
        'lblDetails3
        '
        Me.lblDetails3.AutoSize = True
        Me.lblDetails3.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails3.Location = New System.Drawing.Point(62, 228)
        Me.lblDetails3.Name = "lblDetails3"
        Me.lblDetails3.Size = New System.Drawing.Size(33, 15)
        Me.lblDetails3.TabIndex = 15
        Me.lblDetails3.Text = "View"
        '
        'rdAnalysisComparison3
        '
        Me.rdAnalysisComparison3.AutoSize = True
        Me.rdAnalysisComparison3.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison3.Location = New System.Drawing.Point(264, 66)
        Me.rdAnalysisComparison3.Name = "rdAnalysisComparison3"
        Me.rdAnalysisComparison3.Size = New System.Drawing.Size(129, 17)
        Me.rdAnalysisComparison3.TabIndex = 8
        Me.rdAnalysisComparison3.Text = "Multiple Period Report"
        Me.rdAnalysisComparison3.UseVisualStyleBackColor = False
        '
        'cboFromPeriod3
        '
        Me.cboFromPeriod3.AddFormDescription = Nothing
        Me.cboFromPeriod3.AddFormName = Nothing
        Me.cboFromPeriod3.AllowTextValidating = True
        Me.cboFromPeriod3.assemblyName = Nothing
        Me.cboFromPeriod3.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod3.ConnectionString = Nothing
        Me.cboFromPeriod3.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod3.DecimalPoint = 0
        Me.cboFromPeriod3.IncludeField = Nothing
        Me.cboFromPeriod3.IncludeID = False
        Me.cboFromPeriod3.Location = New System.Drawing.Point(140, 172)
        Me.cboFromPeriod3.LookupDataBinding = Nothing
        Me.cboFromPeriod3.MaxLength = Nothing
        Me.cboFromPeriod3.Name = "cboFromPeriod3"
        Me.cboFromPeriod3.OrderBy = Nothing
        Me.cboFromPeriod3.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod3.ReturnValue = Nothing
        Me.cboFromPeriod3.RowsPerPage = 0
        Me.cboFromPeriod3.SetQuerry = Nothing
        Me.cboFromPeriod3.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod3.StarRankingField = Nothing
        Me.cboFromPeriod3.TabIndex = 12
        Me.cboFromPeriod3.WhereClause = Nothing
        '
        'chkCompare3
        '
        Me.chkCompare3.AutoSize = True
        Me.chkCompare3.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare3.Location = New System.Drawing.Point(373, 224)
        Me.chkCompare3.Name = "chkCompare3"
        Me.chkCompare3.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare3.TabIndex = 21
        Me.chkCompare3.TabStop = False
        Me.chkCompare3.Text = "Preceding Year"
        Me.chkCompare3.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly3
        '
        Me.rdAnalysisQuarterly3.AutoSize = True
        Me.rdAnalysisQuarterly3.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly3.Location = New System.Drawing.Point(65, 112)
        Me.rdAnalysisQuarterly3.Name = "rdAnalysisQuarterly3"
        Me.rdAnalysisQuarterly3.Size = New System.Drawing.Size(199, 17)
        Me.rdAnalysisQuarterly3.TabIndex = 7
    End Sub
End Class
