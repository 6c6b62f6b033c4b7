Partial Class Rpt_Package_FS_Batch
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Me.lblLevel11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel11.Location = New System.Drawing.Point(81, 163)
        Me.lblLevel11.Name = "lblLevel11"
        Me.lblLevel11.Size = New System.Drawing.Size(33, 15)
        Me.lblLevel11.TabIndex = 11
        Me.lblLevel11.Text = "View"
        '
        'chkRemoveZero11
        '
        Me.chkRemoveZero11.AutoSize = True
        Me.chkRemoveZero11.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero11.Checked = True
        Me.chkRemoveZero11.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero11.Location = New System.Drawing.Point(176, 218)
        Me.chkRemoveZero11.Name = "chkRemoveZero11"
        Me.chkRemoveZero11.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero11.TabIndex = 15
        Me.chkRemoveZero11.TabStop = False
        Me.chkRemoveZero11.Text = "Exclude Zero Amount"
        Me.chkRemoveZero11.UseVisualStyleBackColor = False
        '
        'chkShowDetail11
        '
        Me.chkShowDetail11.AutoSize = True
        Me.chkShowDetail11.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail11.Location = New System.Drawing.Point(175, 243)
        Me.chkShowDetail11.Name = "chkShowDetail11"
        Me.chkShowDetail11.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail11.TabIndex = 16
        Me.chkShowDetail11.TabStop = False
        Me.chkShowDetail11.Text = "Include Account Code"
        Me.chkShowDetail11.UseVisualStyleBackColor = False
        '
        'cboFromPeriod11
        '
        Me.cboFromPeriod11.AddFormDescription = Nothing
        Me.cboFromPeriod11.AddFormName = Nothing
        Me.cboFromPeriod11.AllowTextValidating = True
        Me.cboFromPeriod11.assemblyName = Nothing
        Me.cboFromPeriod11.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod11.ConnectionString = Nothing
        Me.cboFromPeriod11.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod11.DecimalPoint = 0
        Me.cboFromPeriod11.IncludeField = Nothing
        Me.cboFromPeriod11.IncludeID = False
        Me.cboFromPeriod11.Location = New System.Drawing.Point(175, 133)
        Me.cboFromPeriod11.LookupDataBinding = Nothing
        Me.cboFromPeriod11.MaxLength = Nothing
        Me.cboFromPeriod11.Name = "cboFromPeriod11"
        Me.cboFromPeriod11.OrderBy = Nothing
        Me.cboFromPeriod11.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboFromPeriod11.ReturnValue = Nothing
        Me.cboFromPeriod11.RowsPerPage = 0
        Me.cboFromPeriod11.SetQuerry = Nothing
        Me.cboFromPeriod11.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod11.StarRankingField = Nothing
        Me.cboFromPeriod11.TabIndex = 10
        Me.cboFromPeriod11.WhereClause = Nothing
        '
        'lblFromPeriod11
        '
        Me.lblFromPeriod11.AutoSize = True
        Me.lblFromPeriod11.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod11.Location = New System.Drawing.Point(81, 136)
        Me.lblFromPeriod11.Name = "lblFromPeriod11"
        Me.lblFromPeriod11.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod11.TabIndex = 9
        Me.lblFromPeriod11.Text = "Period"
        '
        'lblFilterOptionLine11
        '
        Me.lblFilterOptionLine11.AutoSize = True
        Me.lblFilterOptionLine11.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine11.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine11.Location = New System.Drawing.Point(167, 105)
        Me.lblFilterOptionLine11.Name = "lblFilterOptionLine11"
        Me.lblFilterOptionLine11.Size = New System.Drawing.Size(409, 13)
        Me.lblFilterOptionLine11.TabIndex = 8
        Me.lblFilterOptionLine11.Text = "___________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblFilterOption11
        '
        Me.lblFilterOption11.AutoSize = True
        Me.lblFilterOption11.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption11.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption11.Location = New System.Drawing.Point(46, 105)
        Me.lblFilterOption11.Name = "lblFilterOption11"
        Me.lblFilterOption11.Size = New System.Drawing.Size(106, 15)
        Me.lblFilterOption11.TabIndex = 7
        Me.lblFilterOption11.Text = "Filtering Option"
        '
        'Tab12
        '
        Me.Tab12.Controls.Add(Me.bpnlTab12)
        Me.Tab12.Location = New System.Drawing.Point(4, 43)
        Me.Tab12.Name = "Tab12"
        Me.Tab12.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab12.Size = New System.Drawing.Size(976, 384)
        Me.Tab12.TabIndex = 13
        Me.Tab12.Tag = "12"
        Me.Tab12.Text = "Tab 12: Segment-B"
        Me.Tab12.UseVisualStyleBackColor = True
        '
        'bpnlTab12
        '
        Me.bpnlTab12.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab12.Controls.Add(Me.lblTab12TitleLine)
        Me.bpnlTab12.Controls.Add(Me.lblTab12Title)
        Me.bpnlTab12.Controls.Add(Me.cboFormatType12)
        Me.bpnlTab12.Controls.Add(Me.lblFormatType12)
        Me.bpnlTab12.Controls.Add(Me.pnlSegmentGrp12)
        Me.bpnlTab12.Controls.Add(Me.GrpType12)
        Me.bpnlTab12.Controls.Add(Me.lblFilterGrp12)
        Me.bpnlTab12.Controls.Add(Me.lblFilterType12)
        Me.bpnlTab12.Controls.Add(Me.cboLevel12)
        Me.bpnlTab12.Controls.Add(Me.lblLevel12)
        Me.bpnlTab12.Controls.Add(Me.chkRemoveZero12)
        Me.bpnlTab12.Controls.Add(Me.chkShowDetail12)
        Me.bpnlTab12.Controls.Add(Me.cboFromPeriod12)
        Me.bpnlTab12.Controls.Add(Me.lblFromPeriod12)
        Me.bpnlTab12.Controls.Add(Me.lblFilterOptionLine12)
        Me.bpnlTab12.Controls.Add(Me.lblFilterOption12)
        Me.bpnlTab12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab12.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab12.Name = "bpnlTab12"
        Me.bpnlTab12.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab12.TabIndex = 7
        '
        'lblTab12TitleLine
        '
        Me.lblTab12TitleLine.AutoSize = True
        Me.lblTab12TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab12TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab12TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab12TitleLine.Location = New System.Drawing.Point(246, 6)
        Me.lblTab12TitleLine.Name = "lblTab12TitleLine"
        Me.lblTab12TitleLine.Size = New System.Drawing.Size(721, 15)
        Me.lblTab12TitleLine.TabIndex = 2
        Me.lblTab12TitleLine.Text = "______________________________________________________________________________________________________"
        '
        'lblTab12Title
        '
        Me.lblTab12Title.AutoSize = True
        Me.lblTab12Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab12Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab12Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab12Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab12Title.Name = "lblTab12Title"
        Me.lblTab12Title.Size = New System.Drawing.Size(231, 15)
        Me.lblTab12Title.TabIndex = 1
        Me.lblTab12Title.Text = "Tab 12: Segment Report - Layout B"
        '
        'cboFormatType12
        '
        Me.cboFormatType12.AddFormDescription = Nothing
        Me.cboFormatType12.AddFormName = Nothing
        Me.cboFormatType12.AllowTextValidating = True
        Me.cboFormatType12.assemblyName = Nothing
        Me.cboFormatType12.BackColor = System.Drawing.Color.Transparent
        Me.cboFormatType12.ConnectionString = Nothing
        Me.cboFormatType12.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormatType12.DecimalPoint = 0
        Me.cboFormatType12.IncludeField = Nothing
        Me.cboFormatType12.IncludeID = False
        Me.cboFormatType12.Location = New System.Drawing.Point(175, 187)
        Me.cboFormatType12.LookupDataBinding = Nothing
        Me.cboFormatType12.MaxLength = Nothing
        Me.cboFormatType12.Name = "cboFormatType12"
        Me.cboFormatType12.OrderBy = Nothing
        Me.cboFormatType12.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormatType12.ReturnValue = Nothing
        Me.cboFormatType12.RowsPerPage = 0
        Me.cboFormatType12.SetQuerry = Nothing
        Me.cboFormatType12.Size = New System.Drawing.Size(212, 21)
        Me.cboFormatType12.StarRankingField = Nothing
        Me.cboFormatType12.TabIndex = 14
        Me.cboFormatType12.WhereClause = Nothing
        '
        'lblFormatType12
        '
        Me.lblFormatType12.AutoSize = True
        Me.lblFormatType12.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatType12.Location = New System.Drawing.Point(81, 190)
        Me.lblFormatType12.Name = "lblFormatType12"
        Me.lblFormatType12.Size = New System.Drawing.Size(75, 15)
        Me.lblFormatType12.TabIndex = 13
        Me.lblFormatType12.Text = "Format Type"
        '
        'pnlSegmentGrp12
        '
        Me.pnlSegmentGrp12.BackColor = System.Drawing.Color.Transparent
        Me.pnlSegmentGrp12.Controls.Add(Me.rdMainGroup12)
        Me.pnlSegmentGrp12.Controls.Add(Me.rdSubGroup12)
        Me.pnlSegmentGrp12.Location = New System.Drawing.Point(163, 66)
        Me.pnlSegmentGrp12.Name = "pnlSegmentGrp12"
        Me.pnlSegmentGrp12.Size = New System.Drawing.Size(413, 31)
        Me.pnlSegmentGrp12.TabIndex = 6
        '
        'rdMainGroup12
        '
        Me.rdMainGroup12.AutoSize = True
        Me.rdMainGroup12.BackColor = System.Drawing.Color.Transparent
        Me.rdMainGroup12.Location = New System.Drawing.Point(158, 7)
        Me.rdMainGroup12.Name = "rdMainGroup12"
        Me.rdMainGroup12.Size = New System.Drawing.Size(95, 17)
        Me.rdMainGroup12.TabIndex = 2
        Me.rdMainGroup12.Text = "By Main Group"
        Me.rdMainGroup12.UseVisualStyleBackColor = False
        '
        'rdSubGroup12
        '
        Me.rdSubGroup12.AutoSize = True
        Me.rdSubGroup12.BackColor = System.Drawing.Color.Transparent
        Me.rdSubGroup12.Checked = True
        Me.rdSubGroup12.Location = New System.Drawing.Point(13, 7)
        Me.rdSubGroup12.Name = "rdSubGroup12"
        Me.rdSubGroup12.Size = New System.Drawing.Size(91, 17)
        Me.rdSubGroup12.TabIndex = 1
        Me.rdSubGroup12.TabStop = True
        Me.rdSubGroup12.Text = "By Sub Group"
        Me.rdSubGroup12.UseVisualStyleBackColor = False
        '
        'GrpType12
        '
        Me.GrpType12.BackColor = System.Drawing.Color.Transparent
        Me.GrpType12.Controls.Add(Me.rdAssets12)
        Me.GrpType12.Controls.Add(Me.rdLocation12)
        Me.GrpType12.Controls.Add(Me.rdIndustries12)
        Me.GrpType12.ForeColor = System.Drawing.Color.Black
        Me.GrpType12.Location = New System.Drawing.Point(170, 24)
        Me.GrpType12.Name = "GrpType12"
        Me.GrpType12.Size = New System.Drawing.Size(406, 36)
        Me.GrpType12.TabIndex = 4
        Me.GrpType12.TabStop = False
        '
        'rdAssets12
        '
        Me.rdAssets12.AutoSize = True
        Me.rdAssets12.BackColor = System.Drawing.Color.Transparent
        Me.rdAssets12.Location = New System.Drawing.Point(285, 10)
        Me.rdAssets12.Name = "rdAssets12"
        Me.rdAssets12.Size = New System.Drawing.Size(115, 17)
        Me.rdAssets12.TabIndex = 3
        Me.rdAssets12.Text = "By Assets Location"
        Me.rdAssets12.UseVisualStyleBackColor = False
        '
        'rdLocation12
        '
        Me.rdLocation12.AutoSize = True
        Me.rdLocation12.BackColor = System.Drawing.Color.Transparent
        Me.rdLocation12.Location = New System.Drawing.Point(151, 10)
        Me.rdLocation12.Name = "rdLocation12"
        Me.rdLocation12.Size = New System.Drawing.Size(128, 17)
        Me.rdLocation12.TabIndex = 2
        Me.rdLocation12.Text = "By Customer Location"
        Me.rdLocation12.UseVisualStyleBackColor = False
        '
        'rdIndustries12
        '
        Me.rdIndustries12.AutoSize = True
        Me.rdIndustries12.BackColor = System.Drawing.Color.Transparent
        Me.rdIndustries12.Checked = True
        Me.rdIndustries12.Location = New System.Drawing.Point(6, 10)
        Me.rdIndustries12.Name = "rdIndustries12"
        Me.rdIndustries12.Size = New System.Drawing.Size(132, 17)
        Me.rdIndustries12.TabIndex = 1
        Me.rdIndustries12.TabStop = True
        Me.rdIndustries12.Text = "By Business Segments"
        Me.rdIndustries12.UseVisualStyleBackColor = False
        '
        'lblFilterGrp12
        '
        Me.lblFilterGrp12.AutoSize = True
        Me.lblFilterGrp12.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterGrp12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterGrp12.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterGrp12.Location = New System.Drawing.Point(46, 71)
        Me.lblFilterGrp12.Name = "lblFilterGrp12"
        Me.lblFilterGrp12.Size = New System.Drawing.Size(107, 15)
        Me.lblFilterGrp12.TabIndex = 5
        Me.lblFilterGrp12.Text = "Segment Group"
        '
        'lblFilterType12
        '
        Me.lblFilterType12.AutoSize = True
        Me.lblFilterType12.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterType12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterType12.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterType12.Location = New System.Drawing.Point(46, 34)
        Me.lblFilterType12.Name = "lblFilterType12"
        Me.lblFilterType12.Size = New System.Drawing.Size(94, 15)
        Me.lblFilterType12.TabIndex = 3
        Me.lblFilterType12.Text = "Filtering Type"
        '
        'cboLevel12
        '
        Me.cboLevel12.AddFormDescription = Nothing
        Me.cboLevel12.AddFormName = Nothing
        Me.cboLevel12.AllowTextValidating = True
        Me.cboLevel12.assemblyName = Nothing
        Me.cboLevel12.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel12.ConnectionString = Nothing
        Me.cboLevel12.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel12.DecimalPoint = 0
        Me.cboLevel12.IncludeField = Nothing
        Me.cboLevel12.IncludeID = False
        Me.cboLevel12.Location = New System.Drawing.Point(175, 160)
        Me.cboLevel12.LookupDataBinding = Nothing
        Me.cboLevel12.MaxLength = Nothing
        Me.cboLevel12.Name = "cboLevel12"
        Me.cboLevel12.OrderBy = Nothing
        Me.cboLevel12.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel12.ReturnValue = Nothing
        Me.cboLevel12.RowsPerPage = 0
        Me.cboLevel12.SetQuerry = Nothing
        Me.cboLevel12.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel12.StarRankingField = Nothing
        Me.cboLevel12.TabIndex = 12
        Me.cboLevel12.WhereClause = Nothing
        '
        'lblLevel12
        '
        Me.lblLevel12.AutoSize = True
        Me.lblLevel12.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel12.Location = New System.Drawing.Point(81, 163)
        Me.lblLevel12.Name = "lblLevel12"
        Me.lblLevel12.Size = New System.Drawing.Size(33, 15)
        Me.lblLevel12.TabIndex = 11
        Me.lblLevel12.Text = "View"
        '
        'chkRemoveZero12
        '
        Me.chkRemoveZero12.AutoSize = True
        Me.chkRemoveZero12.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero12.Checked = True
        Me.chkRemoveZero12.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero12.Location = New System.Drawing.Point(176, 218)
        Me.chkRemoveZero12.Name = "chkRemoveZero12"
        Me.chkRemoveZero12.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero12.TabIndex = 15
        Me.chkRemoveZero12.TabStop = False
        Me.chkRemoveZero12.Text = "Exclude Zero Amount"
        Me.chkRemoveZero12.UseVisualStyleBackColor = False
        '
        'chkShowDetail12
        '
        Me.chkShowDetail12.AutoSize = True
        Me.chkShowDetail12.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail12.Location = New System.Drawing.Point(175, 243)
        Me.chkShowDetail12.Name = "chkShowDetail12"
        Me.chkShowDetail12.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail12.TabIndex = 16
        Me.chkShowDetail12.TabStop = False
        Me.chkShowDetail12.Text = "Include Account Code"
        Me.chkShowDetail12.UseVisualStyleBackColor = False
        '
        'cboFromPeriod12
        '
        Me.cboFromPeriod12.AddFormDescription = Nothing
        Me.cboFromPeriod12.AddFormName = Nothing
        Me.cboFromPeriod12.AllowTextValidating = True
        Me.cboFromPeriod12.assemblyName = Nothing
        Me.cboFromPeriod12.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod12.ConnectionString = Nothing
        Me.cboFromPeriod12.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod12.DecimalPoint = 0
        Me.cboFromPeriod12.IncludeField = Nothing
        Me.cboFromPeriod12.IncludeID = False
        Me.cboFromPeriod12.Location = New System.Drawing.Point(175, 133)
        Me.cboFromPeriod12.LookupDataBinding = Nothing
        Me.cboFromPeriod12.MaxLength = Nothing
        Me.cboFromPeriod12.Name = "cboFromPeriod12"
        Me.cboFromPeriod12.OrderBy = Nothing
        Me.cboFromPeriod12.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboFromPeriod12.ReturnValue = Nothing
        Me.cboFromPeriod12.RowsPerPage = 0
        Me.cboFromPeriod12.SetQuerry = Nothing
        Me.cboFromPeriod12.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod12.StarRankingField = Nothing
        Me.cboFromPeriod12.TabIndex = 10
        Me.cboFromPeriod12.WhereClause = Nothing
        '
        'lblFromPeriod12
        '
        Me.lblFromPeriod12.AutoSize = True
        Me.lblFromPeriod12.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod12.Location = New System.Drawing.Point(81, 136)
        Me.lblFromPeriod12.Name = "lblFromPeriod12"
        Me.lblFromPeriod12.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod12.TabIndex = 9
        Me.lblFromPeriod12.Text = "Period"
        '
        'lblFilterOptionLine12
        '
        Me.lblFilterOptionLine12.AutoSize = True
        Me.lblFilterOptionLine12.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine12.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine12.Location = New System.Drawing.Point(167, 105)
        Me.lblFilterOptionLine12.Name = "lblFilterOptionLine12"
        Me.lblFilterOptionLine12.Size = New System.Drawing.Size(409, 13)
        Me.lblFilterOptionLine12.TabIndex = 8
        Me.lblFilterOptionLine12.Text = "___________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblFilterOption12
        '
        Me.lblFilterOption12.AutoSize = True
        Me.lblFilterOption12.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption12.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption12.Location = New System.Drawing.Point(46, 105)
        Me.lblFilterOption12.Name = "lblFilterOption12"
        Me.lblFilterOption12.Size = New System.Drawing.Size(106, 15)
        Me.lblFilterOption12.TabIndex = 7
        Me.lblFilterOption12.Text = "Filtering Option"
        '
        'Tab13
        '
        Me.Tab13.Controls.Add(Me.bpnlTab13)
        Me.Tab13.Location = New System.Drawing.Point(4, 43)
        Me.Tab13.Name = "Tab13"
        Me.Tab13.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab13.Size = New System.Drawing.Size(976, 384)
        Me.Tab13.TabIndex = 14
        Me.Tab13.Tag = "13"
        Me.Tab13.Text = "Tab 13: Jr-List"
        Me.Tab13.UseVisualStyleBackColor = True
        '
        'bpnlTab13
        '
        Me.bpnlTab13.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab13.Controls.Add(Me.lblTab13TitleLine)
        Me.bpnlTab13.Controls.Add(Me.lblTab13Title)
        Me.bpnlTab13.Controls.Add(Me.grpBoxJrList)
        Me.bpnlTab13.Controls.Add(Me.cboAggEntity13)
        Me.bpnlTab13.Controls.Add(Me.lblAggEntity13)
        Me.bpnlTab13.Controls.Add(Me.cboAggGroup13)
        Me.bpnlTab13.Controls.Add(Me.lblAggGroup13)
        Me.bpnlTab13.Controls.Add(Me.cboToPeriod13)
        Me.bpnlTab13.Controls.Add(Me.lblToPeriod13)
        Me.bpnlTab13.Controls.Add(Me.cboToYear13)
        Me.bpnlTab13.Controls.Add(Me.lblToYear13)
        Me.bpnlTab13.Controls.Add(Me.cboFromPeriod13)
        Me.bpnlTab13.Controls.Add(Me.lblFromPeriod13)
        Me.bpnlTab13.Controls.Add(Me.cboFromYear13)
        Me.bpnlTab13.Controls.Add(Me.lblFromYear13)
        Me.bpnlTab13.Controls.Add(Me.lblFilterOptionLine13)
        Me.bpnlTab13.Controls.Add(Me.lblSelectPeriod13)
        Me.bpnlTab13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab13.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab13.Name = "bpnlTab13"
        Me.bpnlTab13.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab13.TabIndex = 7
        '
        'lblTab13TitleLine
        '
        Me.lblTab13TitleLine.AutoSize = True
        Me.lblTab13TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab13TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab13TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab13TitleLine.Location = New System.Drawing.Point(165, 6)
        Me.lblTab13TitleLine.Name = "lblTab13TitleLine"
        Me.lblTab13TitleLine.Size = New System.Drawing.Size(798, 15)
        Me.lblTab13TitleLine.TabIndex = 2
        Me.lblTab13TitleLine.Text = "_________________________________________________________________________________________________________________"
        '
        'lblTab13Title
        '
        Me.lblTab13Title.AutoSize = True
        Me.lblTab13Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab13Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab13Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab13Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab13Title.Name = "lblTab13Title"
        Me.lblTab13Title.Size = New System.Drawing.Size(154, 15)
        Me.lblTab13Title.TabIndex = 1
        Me.lblTab13Title.Text = "Tab 13: Journal Listing"
        '
        'grpBoxJrList
        '
        Me.grpBoxJrList.BackColor = System.Drawing.Color.Gainsboro
        Me.grpBoxJrList.Controls.Add(Me.chkManualSelection13)
        Me.grpBoxJrList.Controls.Add(Me.lblGroup13)
        Me.grpBoxJrList.Controls.Add(Me.cboGroup13)
        Me.grpBoxJrList.Controls.Add(Me.lblEntity13)
        Me.grpBoxJrList.Controls.Add(Me.cboEntity13)
        Me.grpBoxJrList.Location = New System.Drawing.Point(49, 173)
        Me.grpBoxJrList.Name = "grpBoxJrList"
        Me.grpBoxJrList.Size = New System.Drawing.Size(538, 63)
        Me.grpBoxJrList.TabIndex = 13
        Me.grpBoxJrList.TabStop = False
        '
        'chkManualSelection13
        '
        Me.chkManualSelection13.AutoSize = True
        Me.chkManualSelection13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkManualSelection13.Location = New System.Drawing.Point(403, 20)
        Me.chkManualSelection13.Name = "chkManualSelection13"
        Me.chkManualSelection13.Size = New System.Drawing.Size(120, 19)
        Me.chkManualSelection13.TabIndex = 5
        Me.chkManualSelection13.TabStop = False
        Me.chkManualSelection13.Text = "Manual selection"
        Me.chkManualSelection13.UseVisualStyleBackColor = True
        '
        'lblGroup13
        '
        Me.lblGroup13.AutoSize = True
        Me.lblGroup13.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup13.Location = New System.Drawing.Point(15, 10)
        Me.lblGroup13.Name = "lblGroup13"
        Me.lblGroup13.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup13.TabIndex = 1
        Me.lblGroup13.Text = "Group"
        '
        'cboGroup13
        '
        Me.cboGroup13.AddFormDescription = Nothing
        Me.cboGroup13.AddFormName = Nothing
        Me.cboGroup13.AllowTextValidating = True
        Me.cboGroup13.assemblyName = Nothing
        Me.cboGroup13.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup13.ConnectionString = Nothing
        Me.cboGroup13.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup13.DecimalPoint = 0
        Me.cboGroup13.IncludeField = Nothing
        Me.cboGroup13.IncludeID = False
        Me.cboGroup13.Location = New System.Drawing.Point(174, 7)
        Me.cboGroup13.LookupDataBinding = Nothing
        Me.cboGroup13.MaxLength = Nothing
        Me.cboGroup13.Name = "cboGroup13"
        Me.cboGroup13.OrderBy = Nothing
        Me.cboGroup13.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup13.ReturnValue = Nothing
        Me.cboGroup13.RowsPerPage = 0
        Me.cboGroup13.SetQuerry = Nothing
        Me.cboGroup13.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup13.StarRankingField = Nothing
        Me.cboGroup13.TabIndex = 2
        Me.cboGroup13.WhereClause = Nothing
        '
        'lblEntity13
        '
        Me.lblEntity13.AutoSize = True
        Me.lblEntity13.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity13.Location = New System.Drawing.Point(15, 37)
        Me.lblEntity13.Name = "lblEntity13"
        Me.lblEntity13.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity13.TabIndex = 3
        Me.lblEntity13.Text = "Entity"
        '
        'cboEntity13
        '
        Me.cboEntity13.AddFormDescription = Nothing
        Me.cboEntity13.AddFormName = Nothing
        Me.cboEntity13.AllowTextValidating = True
        Me.cboEntity13.assemblyName = Nothing
        Me.cboEntity13.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity13.ConnectionString = Nothing
        Me.cboEntity13.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity13.DecimalPoint = 0
        Me.cboEntity13.IncludeField = Nothing
        Me.cboEntity13.IncludeID = False
        Me.cboEntity13.Location = New System.Drawing.Point(174, 34)
        Me.cboEntity13.LookupDataBinding = Nothing
        Me.cboEntity13.MaxLength = Nothing
        Me.cboEntity13.Name = "cboEntity13"
        Me.cboEntity13.OrderBy = Nothing
        Me.cboEntity13.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity13.ReturnValue = Nothing
        Me.cboEntity13.RowsPerPage = 0
        Me.cboEntity13.SetQuerry = Nothing
        Me.cboEntity13.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity13.StarRankingField = Nothing
        Me.cboEntity13.TabIndex = 4
        Me.cboEntity13.WhereClause = Nothing
        '
        'cboAggEntity13
        '
        Me.cboAggEntity13.AddFormDescription = Nothing
        Me.cboAggEntity13.AddFormName = Nothing
        Me.cboAggEntity13.AllowTextValidating = True
        Me.cboAggEntity13.assemblyName = Nothing
        Me.cboAggEntity13.BackColor = System.Drawing.Color.Transparent
        Me.cboAggEntity13.ConnectionString = Nothing
        Me.cboAggEntity13.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAggEntity13.DecimalPoint = 0
        Me.cboAggEntity13.IncludeField = Nothing
        Me.cboAggEntity13.IncludeID = False
        Me.cboAggEntity13.Location = New System.Drawing.Point(223, 269)
        Me.cboAggEntity13.LookupDataBinding = Nothing
        Me.cboAggEntity13.MaxLength = Nothing
        Me.cboAggEntity13.Name = "cboAggEntity13"
        Me.cboAggEntity13.OrderBy = Nothing
        Me.cboAggEntity13.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAggEntity13.ReturnValue = Nothing
        Me.cboAggEntity13.RowsPerPage = 0
        Me.cboAggEntity13.SetQuerry = Nothing
        Me.cboAggEntity13.Size = New System.Drawing.Size(212, 21)
        Me.cboAggEntity13.StarRankingField = Nothing
        Me.cboAggEntity13.TabIndex = 17
        Me.cboAggEntity13.WhereClause = Nothing
        '
        'lblAggEntity13
        '
        Me.lblAggEntity13.AutoSize = True
        Me.lblAggEntity13.BackColor = System.Drawing.Color.Transparent
        Me.lblAggEntity13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggEntity13.Location = New System.Drawing.Point(62, 271)
        Me.lblAggEntity13.Name = "lblAggEntity13"
        Me.lblAggEntity13.Size = New System.Drawing.Size(137, 15)
        Me.lblAggEntity13.TabIndex = 16
        Me.lblAggEntity13.Text = "Aggregate Code 1 Entity"
        '
        'cboAggGroup13
        '
        Me.cboAggGroup13.AddFormDescription = Nothing
        Me.cboAggGroup13.AddFormName = Nothing
        Me.cboAggGroup13.AllowTextValidating = True
        Me.cboAggGroup13.assemblyName = Nothing
        Me.cboAggGroup13.BackColor = System.Drawing.Color.Transparent
        Me.cboAggGroup13.ConnectionString = Nothing
        Me.cboAggGroup13.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAggGroup13.DecimalPoint = 0
        Me.cboAggGroup13.IncludeField = Nothing
        Me.cboAggGroup13.IncludeID = False
        Me.cboAggGroup13.Location = New System.Drawing.Point(223, 242)
        Me.cboAggGroup13.LookupDataBinding = Nothing
        Me.cboAggGroup13.MaxLength = Nothing
        Me.cboAggGroup13.Name = "cboAggGroup13"
        Me.cboAggGroup13.OrderBy = Nothing
        Me.cboAggGroup13.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAggGroup13.ReturnValue = Nothing
        Me.cboAggGroup13.RowsPerPage = 0
        Me.cboAggGroup13.SetQuerry = Nothing
        Me.cboAggGroup13.Size = New System.Drawing.Size(212, 21)
        Me.cboAggGroup13.StarRankingField = Nothing
        Me.cboAggGroup13.TabIndex = 15
        Me.cboAggGroup13.WhereClause = Nothing
        '
        'lblAggGroup13
        '
        Me.lblAggGroup13.AutoSize = True
        Me.lblAggGroup13.BackColor = System.Drawing.Color.Transparent
        Me.lblAggGroup13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggGroup13.Location = New System.Drawing.Point(62, 244)
        Me.lblAggGroup13.Name = "lblAggGroup13"
        Me.lblAggGroup13.Size = New System.Drawing.Size(142, 15)
        Me.lblAggGroup13.TabIndex = 14
        Me.lblAggGroup13.Text = "Aggregate Code 1 Group"
        '
        'cboToPeriod13
        '
        Me.cboToPeriod13.AddFormDescription = Nothing
        Me.cboToPeriod13.AddFormName = Nothing
        Me.cboToPeriod13.AllowTextValidating = True
        Me.cboToPeriod13.assemblyName = Nothing
        Me.cboToPeriod13.BackColor = System.Drawing.Color.Transparent
        Me.cboToPeriod13.ConnectionString = Nothing
        Me.cboToPeriod13.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToPeriod13.DecimalPoint = 0
        Me.cboToPeriod13.IncludeField = Nothing
        Me.cboToPeriod13.IncludeID = False
        Me.cboToPeriod13.Location = New System.Drawing.Point(223, 148)
        Me.cboToPeriod13.LookupDataBinding = Nothing
        Me.cboToPeriod13.MaxLength = Nothing
        Me.cboToPeriod13.Name = "cboToPeriod13"
        Me.cboToPeriod13.OrderBy = Nothing
        Me.cboToPeriod13.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToPeriod13.ReturnValue = Nothing
        Me.cboToPeriod13.RowsPerPage = 0
        Me.cboToPeriod13.SetQuerry = Nothing
        Me.cboToPeriod13.Size = New System.Drawing.Size(212, 21)
        Me.cboToPeriod13.StarRankingField = Nothing
        Me.cboToPeriod13.TabIndex = 12
        Me.cboToPeriod13.WhereClause = Nothing
        '
        'lblToPeriod13
        '
        Me.lblToPeriod13.AutoSize = True
        Me.lblToPeriod13.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPeriod13.Location = New System.Drawing.Point(62, 150)
        Me.lblToPeriod13.Name = "lblToPeriod13"
        Me.lblToPeriod13.Size = New System.Drawing.Size(60, 15)
        Me.lblToPeriod13.TabIndex = 11
        Me.lblToPeriod13.Text = "To Period"
        '
        'cboToYear13
        '
        Me.cboToYear13.AddFormDescription = Nothing
        Me.cboToYear13.AddFormName = Nothing
        Me.cboToYear13.AllowTextValidating = True
        Me.cboToYear13.assemblyName = Nothing
        Me.cboToYear13.BackColor = System.Drawing.Color.Transparent
        Me.cboToYear13.ConnectionString = Nothing
        Me.cboToYear13.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToYear13.DecimalPoint = 0
        Me.cboToYear13.IncludeField = Nothing
        Me.cboToYear13.IncludeID = False
        Me.cboToYear13.Location = New System.Drawing.Point(223, 121)
        Me.cboToYear13.LookupDataBinding = Nothing
        Me.cboToYear13.MaxLength = Nothing
        Me.cboToYear13.Name = "cboToYear13"
        Me.cboToYear13.OrderBy = Nothing
        Me.cboToYear13.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToYear13.ReturnValue = Nothing
        Me.cboToYear13.RowsPerPage = 0
        Me.cboToYear13.SetQuerry = Nothing
        Me.cboToYear13.Size = New System.Drawing.Size(212, 21)
        Me.cboToYear13.StarRankingField = Nothing
        Me.cboToYear13.TabIndex = 10
        Me.cboToYear13.WhereClause = Nothing
        '
        'lblToYear13
        '
        Me.lblToYear13.AutoSize = True
        Me.lblToYear13.BackColor = System.Drawing.Color.Transparent
        Me.lblToYear13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToYear13.Location = New System.Drawing.Point(62, 123)
        Me.lblToYear13.Name = "lblToYear13"
        Me.lblToYear13.Size = New System.Drawing.Size(49, 15)
        Me.lblToYear13.TabIndex = 9
        Me.lblToYear13.Text = "To Year"
        '
        'cboFromPeriod13
        '
        Me.cboFromPeriod13.AddFormDescription = Nothing
        Me.cboFromPeriod13.AddFormName = Nothing
        Me.cboFromPeriod13.AllowTextValidating = True
        Me.cboFromPeriod13.assemblyName = Nothing
        Me.cboFromPeriod13.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod13.ConnectionString = Nothing
        Me.cboFromPeriod13.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod13.DecimalPoint = 0
        Me.cboFromPeriod13.IncludeField = Nothing
        Me.cboFromPeriod13.IncludeID = False
        Me.cboFromPeriod13.Location = New System.Drawing.Point(223, 94)
        Me.cboFromPeriod13.LookupDataBinding = Nothing
        Me.cboFromPeriod13.MaxLength = Nothing
        Me.cboFromPeriod13.Name = "cboFromPeriod13"
        Me.cboFromPeriod13.OrderBy = Nothing
        Me.cboFromPeriod13.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod13.ReturnValue = Nothing
        Me.cboFromPeriod13.RowsPerPage = 0
        Me.cboFromPeriod13.SetQuerry = Nothing
        Me.cboFromPeriod13.Size = New System.Drawing.Size(212, 21)
        Me.cboFromPeriod13.StarRankingField = Nothing
        Me.cboFromPeriod13.TabIndex = 8
        Me.cboFromPeriod13.WhereClause = Nothing
        '
        'lblFromPeriod13
        '
        Me.lblFromPeriod13.AutoSize = True
        Me.lblFromPeriod13.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod13.Location = New System.Drawing.Point(62, 96)
        Me.lblFromPeriod13.Name = "lblFromPeriod13"
        Me.lblFromPeriod13.Size = New System.Drawing.Size(75, 15)
        Me.lblFromPeriod13.TabIndex = 7
        Me.lblFromPeriod13.Text = "From Period"
        '
        'cboFromYear13
        '
        Me.cboFromYear13.AddFormDescription = Nothing
        Me.cboFromYear13.AddFormName = Nothing
        Me.cboFromYear13.AllowTextValidating = True
        Me.cboFromYear13.assemblyName = Nothing
        Me.cboFromYear13.BackColor = System.Drawing.Color.Transparent
        Me.cboFromYear13.ConnectionString = Nothing
        Me.cboFromYear13.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromYear13.DecimalPoint = 0
        Me.cboFromYear13.IncludeField = Nothing
        Me.cboFromYear13.IncludeID = False
        Me.cboFromYear13.Location = New System.Drawing.Point(223, 67)
        Me.cboFromYear13.LookupDataBinding = Nothing
        Me.cboFromYear13.MaxLength = Nothing
        Me.cboFromYear13.Name = "cboFromYear13"
        Me.cboFromYear13.OrderBy = Nothing
        Me.cboFromYear13.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromYear13.ReturnValue = Nothing
        Me.cboFromYear13.RowsPerPage = 0
        Me.cboFromYear13.SetQuerry = Nothing
        Me.cboFromYear13.Size = New System.Drawing.Size(212, 21)
        Me.cboFromYear13.StarRankingField = Nothing
        Me.cboFromYear13.TabIndex = 6
        Me.cboFromYear13.WhereClause = Nothing
        '
        'lblFromYear13
        '
        Me.lblFromYear13.AutoSize = True
        Me.lblFromYear13.BackColor = System.Drawing.Color.Transparent
        Me.lblFromYear13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromYear13.Location = New System.Drawing.Point(62, 69)
        Me.lblFromYear13.Name = "lblFromYear13"
        Me.lblFromYear13.Size = New System.Drawing.Size(64, 15)
        Me.lblFromYear13.TabIndex = 5
        Me.lblFromYear13.Text = "From Year"
        '
        'lblFilterOptionLine13
        '
        Me.lblFilterOptionLine13.AutoSize = True
        Me.lblFilterOptionLine13.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine13.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine13.Location = New System.Drawing.Point(153, 34)
        Me.lblFilterOptionLine13.Name = "lblFilterOptionLine13"
        Me.lblFilterOptionLine13.Size = New System.Drawing.Size(607, 13)
        Me.lblFilterOptionLine13.TabIndex = 4
        Me.lblFilterOptionLine13.Text = "____________________________________________________________________________________________________"
        '
        'lblSelectPeriod13
        '
        Me.lblSelectPeriod13.AutoSize = True
        Me.lblSelectPeriod13.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod13.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod13.Location = New System.Drawing.Point(46, 34)
        Me.lblSelectPeriod13.Name = "lblSelectPeriod13"
        Me.lblSelectPeriod13.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod13.TabIndex = 3
        Me.lblSelectPeriod13.Text = "Filtering Option"
        '
        'Tab14
        '
        Me.Tab14.Controls.Add(Me.bpnlTab14)
        Me.Tab14.Location = New System.Drawing.Point(4, 43)
        Me.Tab14.Name = "Tab14"
        Me.Tab14.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab14.Size = New System.Drawing.Size(976, 384)
        Me.Tab14.TabIndex = 15
        Me.Tab14.Tag = "14"
        Me.Tab14.Text = "Tab 14: Jr-COA"
        Me.Tab14.UseVisualStyleBackColor = True
        '
        'bpnlTab14
        '
        Me.bpnlTab14.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab14.Controls.Add(Me.cboToPeriod14)
        Me.bpnlTab14.Controls.Add(Me.lblTab14TitleLine)
        Me.bpnlTab14.Controls.Add(Me.lblTab14Title)
        Me.bpnlTab14.Controls.Add(Me.grpJrCOA)
        Me.bpnlTab14.Controls.Add(Me.chkChangePLDivtoRE14)
        Me.bpnlTab14.Controls.Add(Me.chkExcludeAutoReversal14)
        Me.bpnlTab14.Controls.Add(Me.cboSortBy14)
        Me.bpnlTab14.Controls.Add(Me.lblSortBy14)
        Me.bpnlTab14.Controls.Add(Me.cboAgrEntity14)
        Me.bpnlTab14.Controls.Add(Me.cboAgrGroup14)
        Me.bpnlTab14.Controls.Add(Me.lblAgrGroup14)
        Me.bpnlTab14.Controls.Add(Me.lblAgrEntity14)
        Me.bpnlTab14.Controls.Add(Me.lblToTo14)
        Me.bpnlTab14.Controls.Add(Me.lblFromTo14)
        Me.bpnlTab14.Controls.Add(Me.lblToPeriod14)
        Me.bpnlTab14.Controls.Add(Me.cboFromPeriod14)
        Me.bpnlTab14.Controls.Add(Me.lblFromPeriod14)
        Me.bpnlTab14.Controls.Add(Me.cboToYear14)
        Me.bpnlTab14.Controls.Add(Me.lblToYear14)
        Me.bpnlTab14.Controls.Add(Me.cboFromYear14)
        Me.bpnlTab14.Controls.Add(Me.lblFromYear14)
        Me.bpnlTab14.Controls.Add(Me.cboView14)
        Me.bpnlTab14.Controls.Add(Me.lblView14)
        Me.bpnlTab14.Controls.Add(Me.lblFilterOptionLine14)
        Me.bpnlTab14.Controls.Add(Me.lblFilterOption14)
        Me.bpnlTab14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab14.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab14.Name = "bpnlTab14"
        Me.bpnlTab14.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab14.TabIndex = 7
        '
        'cboToPeriod14
        '
        Me.cboToPeriod14.AddFormDescription = Nothing
        Me.cboToPeriod14.AddFormName = Nothing
        Me.cboToPeriod14.AllowTextValidating = True
        Me.cboToPeriod14.assemblyName = Nothing
        Me.cboToPeriod14.BackColor = System.Drawing.Color.Transparent
        Me.cboToPeriod14.ConnectionString = Nothing
        Me.cboToPeriod14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToPeriod14.DecimalPoint = 0
        Me.cboToPeriod14.IncludeField = Nothing
        Me.cboToPeriod14.IncludeID = False
        Me.cboToPeriod14.Location = New System.Drawing.Point(225, 134)
        Me.cboToPeriod14.LookupDataBinding = Nothing
        Me.cboToPeriod14.MaxLength = Nothing
        Me.cboToPeriod14.Name = "cboToPeriod14"
        Me.cboToPeriod14.OrderBy = Nothing
        Me.cboToPeriod14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToPeriod14.ReturnValue = Nothing
        Me.cboToPeriod14.RowsPerPage = 0
        Me.cboToPeriod14.SetQuerry = Nothing
        Me.cboToPeriod14.Size = New System.Drawing.Size(211, 21)
        Me.cboToPeriod14.StarRankingField = Nothing
        Me.cboToPeriod14.TabIndex = 14
        Me.cboToPeriod14.WhereClause = Nothing
        '
        'lblTab14TitleLine
        '
        Me.lblTab14TitleLine.AutoSize = True
        Me.lblTab14TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab14TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab14TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab14TitleLine.Location = New System.Drawing.Point(170, 6)
        Me.lblTab14TitleLine.Name = "lblTab14TitleLine"
        Me.lblTab14TitleLine.Size = New System.Drawing.Size(798, 15)
        Me.lblTab14TitleLine.TabIndex = 2
        Me.lblTab14TitleLine.Text = "_________________________________________________________________________________________________________________"
        '
        'lblTab14Title
        '
        Me.lblTab14Title.AutoSize = True
        Me.lblTab14Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab14Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab14Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab14Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab14Title.Name = "lblTab14Title"
        Me.lblTab14Title.Size = New System.Drawing.Size(156, 15)
        Me.lblTab14Title.TabIndex = 1
        Me.lblTab14Title.Text = "Tab 14: Journal by COA"
        '
        'grpJrCOA
        '
        Me.grpJrCOA.BackColor = System.Drawing.Color.Gainsboro
        Me.grpJrCOA.Controls.Add(Me.chkManualSelection14)
        Me.grpJrCOA.Controls.Add(Me.chkAllGroup14)
        Me.grpJrCOA.Controls.Add(Me.lblGroup14)
        Me.grpJrCOA.Controls.Add(Me.cboGroup14)
        Me.grpJrCOA.Controls.Add(Me.lblEntity14)
        Me.grpJrCOA.Controls.Add(Me.cboEntity14)
        Me.grpJrCOA.Location = New System.Drawing.Point(49, 159)
        Me.grpJrCOA.Name = "grpJrCOA"
        Me.grpJrCOA.Size = New System.Drawing.Size(615, 63)
        Me.grpJrCOA.TabIndex = 15
        Me.grpJrCOA.TabStop = False
        '
        'chkManualSelection14
        '
        Me.chkManualSelection14.AutoSize = True
        Me.chkManualSelection14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub

End Class
