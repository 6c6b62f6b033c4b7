Partial Class Rpt_Package_FS_Batch
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        '
        'chkManualSelection14
        '
        Me.chkManualSelection14.Location = New System.Drawing.Point(491, 20)
        Me.chkManualSelection14.Name = "chkManualSelection14"
        Me.chkManualSelection14.Size = New System.Drawing.Size(120, 19)
        Me.chkManualSelection14.TabIndex = 6
        Me.chkManualSelection14.TabStop = False
        Me.chkManualSelection14.Text = "Manual selection"
        Me.chkManualSelection14.UseVisualStyleBackColor = True
        '
        'chkAllGroup14
        '
        Me.chkAllGroup14.AutoSize = True
        Me.chkAllGroup14.BackColor = System.Drawing.Color.Transparent
        Me.chkAllGroup14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllGroup14.Location = New System.Drawing.Point(400, 8)
        Me.chkAllGroup14.Name = "chkAllGroup14"
        Me.chkAllGroup14.Size = New System.Drawing.Size(76, 19)
        Me.chkAllGroup14.TabIndex = 3
        Me.chkAllGroup14.TabStop = False
        Me.chkAllGroup14.Text = "All Group"
        Me.chkAllGroup14.UseVisualStyleBackColor = False
        '
        'lblGroup14
        '
        Me.lblGroup14.AutoSize = True
        Me.lblGroup14.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup14.Location = New System.Drawing.Point(15, 10)
        Me.lblGroup14.Name = "lblGroup14"
        Me.lblGroup14.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup14.TabIndex = 1
        Me.lblGroup14.Text = "Group"
        '
        'cboGroup14
        '
        Me.cboGroup14.AddFormDescription = Nothing
        Me.cboGroup14.AddFormName = Nothing
        Me.cboGroup14.AllowTextValidating = True
        Me.cboGroup14.assemblyName = Nothing
        Me.cboGroup14.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup14.ConnectionString = Nothing
        Me.cboGroup14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup14.DecimalPoint = 0
        Me.cboGroup14.IncludeField = Nothing
        Me.cboGroup14.IncludeID = False
        Me.cboGroup14.Location = New System.Drawing.Point(174, 7)
        Me.cboGroup14.LookupDataBinding = Nothing
        Me.cboGroup14.MaxLength = Nothing
        Me.cboGroup14.Name = "cboGroup14"
        Me.cboGroup14.OrderBy = Nothing
        Me.cboGroup14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup14.ReturnValue = Nothing
        Me.cboGroup14.RowsPerPage = 0
        Me.cboGroup14.SetQuerry = Nothing
        Me.cboGroup14.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup14.StarRankingField = Nothing
        Me.cboGroup14.TabIndex = 2
        Me.cboGroup14.WhereClause = Nothing
        '
        'lblEntity14
        '
        Me.lblEntity14.AutoSize = True
        Me.lblEntity14.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity14.Location = New System.Drawing.Point(15, 37)
        Me.lblEntity14.Name = "lblEntity14"
        Me.lblEntity14.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity14.TabIndex = 4
        Me.lblEntity14.Text = "Entity"
        '
        'cboEntity14
        '
        Me.cboEntity14.AddFormDescription = Nothing
        Me.cboEntity14.AddFormName = Nothing
        Me.cboEntity14.AllowTextValidating = True
        Me.cboEntity14.assemblyName = Nothing
        Me.cboEntity14.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity14.ConnectionString = Nothing
        Me.cboEntity14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity14.DecimalPoint = 0
        Me.cboEntity14.IncludeField = Nothing
        Me.cboEntity14.IncludeID = False
        Me.cboEntity14.Location = New System.Drawing.Point(174, 34)
        Me.cboEntity14.LookupDataBinding = Nothing
        Me.cboEntity14.MaxLength = Nothing
        Me.cboEntity14.Name = "cboEntity14"
        Me.cboEntity14.OrderBy = Nothing
        Me.cboEntity14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity14.ReturnValue = Nothing
        Me.cboEntity14.RowsPerPage = 0
        Me.cboEntity14.SetQuerry = Nothing
        Me.cboEntity14.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity14.StarRankingField = Nothing
        Me.cboEntity14.TabIndex = 5
        Me.cboEntity14.WhereClause = Nothing
        '
        'chkChangePLDivtoRE14
        '
        Me.chkChangePLDivtoRE14.AutoSize = True
        Me.chkChangePLDivtoRE14.BackColor = System.Drawing.Color.Transparent
        Me.chkChangePLDivtoRE14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkChangePLDivtoRE14.Location = New System.Drawing.Point(64, 351)
        Me.chkChangePLDivtoRE14.Name = "chkChangePLDivtoRE14"
        Me.chkChangePLDivtoRE14.Size = New System.Drawing.Size(405, 19)
        Me.chkChangePLDivtoRE14.TabIndex = 25
        Me.chkChangePLDivtoRE14.TabStop = False
        Me.chkChangePLDivtoRE14.Text = "Change past year's SOPL items and dividends into Retained Earnings"
        Me.chkChangePLDivtoRE14.UseVisualStyleBackColor = False
        '
        'chkExcludeAutoReversal14
        '
        Me.chkExcludeAutoReversal14.AutoSize = True
        Me.chkExcludeAutoReversal14.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeAutoReversal14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeAutoReversal14.Location = New System.Drawing.Point(64, 330)
        Me.chkExcludeAutoReversal14.Name = "chkExcludeAutoReversal14"
        Me.chkExcludeAutoReversal14.Size = New System.Drawing.Size(275, 19)
        Me.chkExcludeAutoReversal14.TabIndex = 24
        Me.chkExcludeAutoReversal14.TabStop = False
        Me.chkExcludeAutoReversal14.Text = "Exclude Journal and its Auto Reversal Journal"
        Me.chkExcludeAutoReversal14.UseVisualStyleBackColor = False
        '
        'cboSortBy14
        '
        Me.cboSortBy14.AddFormDescription = Nothing
        Me.cboSortBy14.AddFormName = Nothing
        Me.cboSortBy14.AllowTextValidating = True
        Me.cboSortBy14.assemblyName = Nothing
        Me.cboSortBy14.BackColor = System.Drawing.Color.Transparent
        Me.cboSortBy14.ConnectionString = Nothing
        Me.cboSortBy14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSortBy14.DecimalPoint = 0
        Me.cboSortBy14.IncludeField = Nothing
        Me.cboSortBy14.IncludeID = False
        Me.cboSortBy14.Location = New System.Drawing.Point(225, 301)
        Me.cboSortBy14.LookupDataBinding = Nothing
        Me.cboSortBy14.MaxLength = Nothing
        Me.cboSortBy14.Name = "cboSortBy14"
        Me.cboSortBy14.OrderBy = Nothing
        Me.cboSortBy14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSortBy14.ReturnValue = Nothing
        Me.cboSortBy14.RowsPerPage = 0
        Me.cboSortBy14.SetQuerry = Nothing
        Me.cboSortBy14.Size = New System.Drawing.Size(212, 21)
        Me.cboSortBy14.StarRankingField = Nothing
        Me.cboSortBy14.TabIndex = 23
        Me.cboSortBy14.WhereClause = Nothing
        '
        'lblSortBy14
        '
        Me.lblSortBy14.AutoSize = True
        Me.lblSortBy14.BackColor = System.Drawing.Color.Transparent
        Me.lblSortBy14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSortBy14.Location = New System.Drawing.Point(64, 304)
        Me.lblSortBy14.Name = "lblSortBy14"
        Me.lblSortBy14.Size = New System.Drawing.Size(45, 15)
        Me.lblSortBy14.TabIndex = 22
        Me.lblSortBy14.Text = "Sort By"
        '
        'cboAgrEntity14
        '
        Me.cboAgrEntity14.AddFormDescription = Nothing
        Me.cboAgrEntity14.AddFormName = Nothing
        Me.cboAgrEntity14.AllowTextValidating = True
        Me.cboAgrEntity14.assemblyName = Nothing
        Me.cboAgrEntity14.BackColor = System.Drawing.Color.Transparent
        Me.cboAgrEntity14.ConnectionString = Nothing
        Me.cboAgrEntity14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAgrEntity14.DecimalPoint = 0
        Me.cboAgrEntity14.IncludeField = Nothing
        Me.cboAgrEntity14.IncludeID = False
        Me.cboAgrEntity14.Location = New System.Drawing.Point(225, 251)
        Me.cboAgrEntity14.LookupDataBinding = Nothing
        Me.cboAgrEntity14.MaxLength = Nothing
        Me.cboAgrEntity14.Name = "cboAgrEntity14"
        Me.cboAgrEntity14.OrderBy = Nothing
        Me.cboAgrEntity14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAgrEntity14.ReturnValue = Nothing
        Me.cboAgrEntity14.RowsPerPage = 0
        Me.cboAgrEntity14.SetQuerry = Nothing
        Me.cboAgrEntity14.Size = New System.Drawing.Size(212, 21)
        Me.cboAgrEntity14.StarRankingField = Nothing
        Me.cboAgrEntity14.TabIndex = 19
        Me.cboAgrEntity14.WhereClause = Nothing
        '
        'cboAgrGroup14
        '
        Me.cboAgrGroup14.AddFormDescription = Nothing
        Me.cboAgrGroup14.AddFormName = Nothing
        Me.cboAgrGroup14.AllowTextValidating = True
        Me.cboAgrGroup14.assemblyName = Nothing
        Me.cboAgrGroup14.BackColor = System.Drawing.Color.Transparent
        Me.cboAgrGroup14.ConnectionString = Nothing
        Me.cboAgrGroup14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAgrGroup14.DecimalPoint = 0
        Me.cboAgrGroup14.IncludeField = Nothing
        Me.cboAgrGroup14.IncludeID = False
        Me.cboAgrGroup14.Location = New System.Drawing.Point(225, 226)
        Me.cboAgrGroup14.LookupDataBinding = Nothing
        Me.cboAgrGroup14.MaxLength = Nothing
        Me.cboAgrGroup14.Name = "cboAgrGroup14"
        Me.cboAgrGroup14.OrderBy = Nothing
        Me.cboAgrGroup14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAgrGroup14.ReturnValue = Nothing
        Me.cboAgrGroup14.RowsPerPage = 0
        Me.cboAgrGroup14.SetQuerry = Nothing
        Me.cboAgrGroup14.Size = New System.Drawing.Size(212, 21)
        Me.cboAgrGroup14.StarRankingField = Nothing
        Me.cboAgrGroup14.TabIndex = 17
        Me.cboAgrGroup14.WhereClause = Nothing
        '
        'lblAgrGroup14
        '
        Me.lblAgrGroup14.AutoSize = True
        Me.lblAgrGroup14.BackColor = System.Drawing.Color.Transparent
        Me.lblAgrGroup14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgrGroup14.Location = New System.Drawing.Point(64, 229)
        Me.lblAgrGroup14.Name = "lblAgrGroup14"
        Me.lblAgrGroup14.Size = New System.Drawing.Size(142, 15)
        Me.lblAgrGroup14.TabIndex = 16
        Me.lblAgrGroup14.Text = "Aggregate Code 1 Group"
        '
        'lblAgrEntity14
        '
        Me.lblAgrEntity14.AutoSize = True
        Me.lblAgrEntity14.BackColor = System.Drawing.Color.Transparent
        Me.lblAgrEntity14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgrEntity14.Location = New System.Drawing.Point(64, 255)
        Me.lblAgrEntity14.Name = "lblAgrEntity14"
        Me.lblAgrEntity14.Size = New System.Drawing.Size(137, 15)
        Me.lblAgrEntity14.TabIndex = 18
        Me.lblAgrEntity14.Text = "Aggregate Code 1 Entity"
        '
        'lblToTo14
        '
        Me.lblToTo14.AutoSize = True
        Me.lblToTo14.BackColor = System.Drawing.Color.Transparent
        Me.lblToTo14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToTo14.Location = New System.Drawing.Point(64, 137)
        Me.lblToTo14.Name = "lblToTo14"
        Me.lblToTo14.Size = New System.Drawing.Size(21, 15)
        Me.lblToTo14.TabIndex = 12
        Me.lblToTo14.Text = "To"
        '
        'lblFromTo14
        '
        Me.lblFromTo14.AutoSize = True
        Me.lblFromTo14.BackColor = System.Drawing.Color.Transparent
        Me.lblFromTo14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromTo14.Location = New System.Drawing.Point(64, 88)
        Me.lblFromTo14.Name = "lblFromTo14"
        Me.lblFromTo14.Size = New System.Drawing.Size(36, 15)
        Me.lblFromTo14.TabIndex = 7
        Me.lblFromTo14.Text = "From"
        '
        'lblToPeriod14
        '
        Me.lblToPeriod14.AutoSize = True
        Me.lblToPeriod14.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPeriod14.Location = New System.Drawing.Point(83, 137)
        Me.lblToPeriod14.Name = "lblToPeriod14"
        Me.lblToPeriod14.Size = New System.Drawing.Size(43, 15)
        Me.lblToPeriod14.TabIndex = 13
        Me.lblToPeriod14.Text = "Period"
        '
        'cboFromPeriod14
        '
        Me.cboFromPeriod14.AddFormDescription = Nothing
        Me.cboFromPeriod14.AddFormName = Nothing
        Me.cboFromPeriod14.AllowTextValidating = True
        Me.cboFromPeriod14.assemblyName = Nothing
        Me.cboFromPeriod14.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod14.ConnectionString = Nothing
        Me.cboFromPeriod14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod14.DecimalPoint = 0
        Me.cboFromPeriod14.IncludeField = Nothing
        Me.cboFromPeriod14.IncludeID = False
        Me.cboFromPeriod14.Location = New System.Drawing.Point(225, 84)
        Me.cboFromPeriod14.LookupDataBinding = Nothing
        Me.cboFromPeriod14.MaxLength = Nothing
        Me.cboFromPeriod14.Name = "cboFromPeriod14"
        Me.cboFromPeriod14.OrderBy = Nothing
        Me.cboFromPeriod14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod14.ReturnValue = Nothing
        Me.cboFromPeriod14.RowsPerPage = 0
        Me.cboFromPeriod14.SetQuerry = Nothing
        Me.cboFromPeriod14.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod14.StarRankingField = Nothing
        Me.cboFromPeriod14.TabIndex = 9
        Me.cboFromPeriod14.WhereClause = Nothing
        '
        'lblFromPeriod14
        '
        Me.lblFromPeriod14.AutoSize = True
        Me.lblFromPeriod14.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod14.Location = New System.Drawing.Point(98, 88)
        Me.lblFromPeriod14.Name = "lblFromPeriod14"
        Me.lblFromPeriod14.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod14.TabIndex = 8
        Me.lblFromPeriod14.Text = "Period"
        '
        'cboToYear14
        '
        Me.cboToYear14.AddFormDescription = Nothing
        Me.cboToYear14.AddFormName = Nothing
        Me.cboToYear14.AllowTextValidating = True
        Me.cboToYear14.assemblyName = Nothing
        Me.cboToYear14.BackColor = System.Drawing.Color.Transparent
        Me.cboToYear14.ConnectionString = Nothing
        Me.cboToYear14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToYear14.DecimalPoint = 0
        Me.cboToYear14.IncludeField = Nothing
        Me.cboToYear14.IncludeID = False
        Me.cboToYear14.Location = New System.Drawing.Point(225, 109)
        Me.cboToYear14.LookupDataBinding = Nothing
        Me.cboToYear14.MaxLength = Nothing
        Me.cboToYear14.Name = "cboToYear14"
        Me.cboToYear14.OrderBy = Nothing
        Me.cboToYear14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToYear14.ReturnValue = Nothing
        Me.cboToYear14.RowsPerPage = 0
        Me.cboToYear14.SetQuerry = Nothing
        Me.cboToYear14.Size = New System.Drawing.Size(211, 21)
        Me.cboToYear14.StarRankingField = Nothing
        Me.cboToYear14.TabIndex = 11
        Me.cboToYear14.WhereClause = Nothing
        '
        'lblToYear14
        '
        Me.lblToYear14.AutoSize = True
        Me.lblToYear14.BackColor = System.Drawing.Color.Transparent
        Me.lblToYear14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToYear14.Location = New System.Drawing.Point(64, 113)
        Me.lblToYear14.Name = "lblToYear14"
        Me.lblToYear14.Size = New System.Drawing.Size(49, 15)
        Me.lblToYear14.TabIndex = 10
        Me.lblToYear14.Text = "To Year"
        '
        'cboFromYear14
        '
        Me.cboFromYear14.AddFormDescription = Nothing
        Me.cboFromYear14.AddFormName = Nothing
        Me.cboFromYear14.AllowTextValidating = True
        Me.cboFromYear14.assemblyName = Nothing
        Me.cboFromYear14.BackColor = System.Drawing.Color.Transparent
        Me.cboFromYear14.ConnectionString = Nothing
        Me.cboFromYear14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromYear14.DecimalPoint = 0
        Me.cboFromYear14.IncludeField = Nothing
        Me.cboFromYear14.IncludeID = False
        Me.cboFromYear14.Location = New System.Drawing.Point(225, 59)
        Me.cboFromYear14.LookupDataBinding = Nothing
        Me.cboFromYear14.MaxLength = Nothing
        Me.cboFromYear14.Name = "cboFromYear14"
        Me.cboFromYear14.OrderBy = Nothing
        Me.cboFromYear14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromYear14.ReturnValue = Nothing
        Me.cboFromYear14.RowsPerPage = 0
        Me.cboFromYear14.SetQuerry = Nothing
        Me.cboFromYear14.Size = New System.Drawing.Size(211, 21)
        Me.cboFromYear14.StarRankingField = Nothing
        Me.cboFromYear14.TabIndex = 6
        Me.cboFromYear14.WhereClause = Nothing
        '
        'lblFromYear14
        '
        Me.lblFromYear14.AutoSize = True
        Me.lblFromYear14.BackColor = System.Drawing.Color.Transparent
        Me.lblFromYear14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromYear14.Location = New System.Drawing.Point(64, 62)
        Me.lblFromYear14.Name = "lblFromYear14"
        Me.lblFromYear14.Size = New System.Drawing.Size(64, 15)
        Me.lblFromYear14.TabIndex = 5
        Me.lblFromYear14.Text = "From Year"
        '
        'cboView14
        '
        Me.cboView14.AddFormDescription = Nothing
        Me.cboView14.AddFormName = Nothing
        Me.cboView14.AllowTextValidating = True
        Me.cboView14.assemblyName = Nothing
        Me.cboView14.BackColor = System.Drawing.Color.Transparent
        Me.cboView14.ConnectionString = Nothing
        Me.cboView14.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboView14.DecimalPoint = 0
        Me.cboView14.IncludeField = Nothing
        Me.cboView14.IncludeID = False
        Me.cboView14.Location = New System.Drawing.Point(225, 276)
        Me.cboView14.LookupDataBinding = Nothing
        Me.cboView14.MaxLength = Nothing
        Me.cboView14.Name = "cboView14"
        Me.cboView14.OrderBy = Nothing
        Me.cboView14.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboView14.ReturnValue = Nothing
        Me.cboView14.RowsPerPage = 0
        Me.cboView14.SetQuerry = Nothing
        Me.cboView14.Size = New System.Drawing.Size(212, 21)
        Me.cboView14.StarRankingField = Nothing
        Me.cboView14.TabIndex = 21
        Me.cboView14.WhereClause = Nothing
        '
        'lblView14
        '
        Me.lblView14.AutoSize = True
        Me.lblView14.BackColor = System.Drawing.Color.Transparent
        Me.lblView14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblView14.Location = New System.Drawing.Point(64, 279)
        Me.lblView14.Name = "lblView14"
        Me.lblView14.Size = New System.Drawing.Size(33, 15)
        Me.lblView14.TabIndex = 20
        Me.lblView14.Text = "View"
        '
        'lblFilterOptionLine14
        '
        Me.lblFilterOptionLine14.AutoSize = True
        Me.lblFilterOptionLine14.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine14.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine14.Location = New System.Drawing.Point(158, 34)
        Me.lblFilterOptionLine14.Name = "lblFilterOptionLine14"
        Me.lblFilterOptionLine14.Size = New System.Drawing.Size(523, 13)
        Me.lblFilterOptionLine14.TabIndex = 4
        Me.lblFilterOptionLine14.Text = "______________________________________________________________________________________"
        '
        'lblFilterOption14
        '
        Me.lblFilterOption14.AutoSize = True
        Me.lblFilterOption14.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption14.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption14.Location = New System.Drawing.Point(46, 34)
        Me.lblFilterOption14.Name = "lblFilterOption14"
        Me.lblFilterOption14.Size = New System.Drawing.Size(106, 15)
        Me.lblFilterOption14.TabIndex = 3
        Me.lblFilterOption14.Text = "Filtering Option"
        '
        'Tab15
        '
        Me.Tab15.Controls.Add(Me.bpnlTab15)
        Me.Tab15.Location = New System.Drawing.Point(4, 43)
        Me.Tab15.Name = "Tab15"
        Me.Tab15.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab15.Size = New System.Drawing.Size(976, 384)
        Me.Tab15.TabIndex = 16
        Me.Tab15.Tag = "15"
        Me.Tab15.Text = "Tab 15: Proof-NCI"
        Me.Tab15.UseVisualStyleBackColor = True
        '
        'bpnlTab15
        '
        Me.bpnlTab15.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab15.Controls.Add(Me.lblTab15TitleLine)
        Me.bpnlTab15.Controls.Add(Me.lblTab15Title)
        Me.bpnlTab15.Controls.Add(Me.lblFixedType15)
        Me.bpnlTab15.Controls.Add(Me.cboPercentageShareholding15)
        Me.bpnlTab15.Controls.Add(Me.rbtnFixed15)
        Me.bpnlTab15.Controls.Add(Me.rbtnEffective15)
        Me.bpnlTab15.Controls.Add(Me.rbtnDirect15)
        Me.bpnlTab15.Controls.Add(Me.lblReportTypeLine15)
        Me.bpnlTab15.Controls.Add(Me.lblReportType15)
        Me.bpnlTab15.Controls.Add(Me.cboLevel15)
        Me.bpnlTab15.Controls.Add(Me.lblLevel15)
        Me.bpnlTab15.Controls.Add(Me.chkRemoveZero15)
        Me.bpnlTab15.Controls.Add(Me.chkShowDetail15)
        Me.bpnlTab15.Controls.Add(Me.cboFromPeriod15)
        Me.bpnlTab15.Controls.Add(Me.lblFromPeriod15)
        Me.bpnlTab15.Controls.Add(Me.lblSelectPeriodLine15)
        Me.bpnlTab15.Controls.Add(Me.lblSelectPeriod15)
        Me.bpnlTab15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab15.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab15.Name = "bpnlTab15"
        Me.bpnlTab15.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab15.TabIndex = 7
        '
        'lblTab15TitleLine
        '
        Me.lblTab15TitleLine.AutoSize = True
        Me.lblTab15TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab15TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab15TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab15TitleLine.Location = New System.Drawing.Point(154, 6)
        Me.lblTab15TitleLine.Name = "lblTab15TitleLine"
        Me.lblTab15TitleLine.Size = New System.Drawing.Size(812, 15)
        Me.lblTab15TitleLine.TabIndex = 2
        Me.lblTab15TitleLine.Text = "___________________________________________________________________________________________________________________"
        '
        'lblTab15Title
        '
        Me.lblTab15Title.AutoSize = True
        Me.lblTab15Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab15Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab15Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab15Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab15Title.Name = "lblTab15Title"
        Me.lblTab15Title.Size = New System.Drawing.Size(136, 15)
        Me.lblTab15Title.TabIndex = 1
        Me.lblTab15Title.Text = "Tab 15: Proof of NCI"
        '
        'lblFixedType15
        '
        Me.lblFixedType15.AutoSize = True
        Me.lblFixedType15.BackColor = System.Drawing.Color.Transparent
        Me.lblFixedType15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFixedType15.Location = New System.Drawing.Point(103, 100)
        Me.lblFixedType15.Name = "lblFixedType15"
        Me.lblFixedType15.Size = New System.Drawing.Size(188, 15)
        Me.lblFixedType15.TabIndex = 8
        Me.lblFixedType15.Text = "Predefined Interest In Equity Type"
        Me.lblFixedType15.Visible = False
        '
        'cboPercentageShareholding15
        '
        Me.cboPercentageShareholding15.AddFormDescription = ""
        Me.cboPercentageShareholding15.AddFormName = ""
        Me.cboPercentageShareholding15.AllowTextValidating = True
        Me.cboPercentageShareholding15.assemblyName = ""
        Me.cboPercentageShareholding15.BackColor = System.Drawing.Color.Transparent
        Me.cboPercentageShareholding15.ConnectionString = Nothing
        Me.cboPercentageShareholding15.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPercentageShareholding15.DecimalPoint = 0
        Me.cboPercentageShareholding15.IncludeField = Nothing
        Me.cboPercentageShareholding15.IncludeID = False
        Me.cboPercentageShareholding15.Location = New System.Drawing.Point(293, 98)
        Me.cboPercentageShareholding15.LookupDataBinding = Nothing
        Me.cboPercentageShareholding15.MaxLength = Nothing
        Me.cboPercentageShareholding15.Name = "cboPercentageShareholding15"
        Me.cboPercentageShareholding15.OrderBy = Nothing
        Me.cboPercentageShareholding15.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPercentageShareholding15.ReturnValue = Nothing
        Me.cboPercentageShareholding15.RowsPerPage = 0
        Me.cboPercentageShareholding15.SetQuerry = Nothing
        Me.cboPercentageShareholding15.Size = New System.Drawing.Size(211, 21)
        Me.cboPercentageShareholding15.StarRankingField = Nothing
        Me.cboPercentageShareholding15.TabIndex = 9
        Me.cboPercentageShareholding15.Visible = False
        Me.cboPercentageShareholding15.WhereClause = Nothing
        '
        'rbtnFixed15
        '
        Me.rbtnFixed15.AutoSize = True
        Me.rbtnFixed15.BackColor = System.Drawing.Color.Transparent
        Me.rbtnFixed15.Location = New System.Drawing.Point(88, 80)
        Me.rbtnFixed15.Name = "rbtnFixed15"
        Me.rbtnFixed15.Size = New System.Drawing.Size(199, 17)
        Me.rbtnFixed15.TabIndex = 7
        Me.rbtnFixed15.TabStop = True
        Me.rbtnFixed15.Text = "Predefined Shareholding Percentage"
        Me.rbtnFixed15.UseVisualStyleBackColor = False
        '
        'rbtnEffective15
        '
        Me.rbtnEffective15.AutoSize = True
        Me.rbtnEffective15.BackColor = System.Drawing.Color.Transparent
        Me.rbtnEffective15.Location = New System.Drawing.Point(433, 28)
        Me.rbtnEffective15.Name = "rbtnEffective15"
        Me.rbtnEffective15.Size = New System.Drawing.Size(149, 17)
        Me.rbtnEffective15.TabIndex = 5
        Me.rbtnEffective15.Text = "Effective Interest In Equity"
        Me.rbtnEffective15.UseVisualStyleBackColor = False
        Me.rbtnEffective15.Visible = False
        '
        'rbtnDirect15
        '
        Me.rbtnDirect15.AutoSize = True
        Me.rbtnDirect15.BackColor = System.Drawing.Color.Transparent
        Me.rbtnDirect15.Location = New System.Drawing.Point(88, 59)
        Me.rbtnDirect15.Name = "rbtnDirect15"
        Me.rbtnDirect15.Size = New System.Drawing.Size(185, 17)
        Me.rbtnDirect15.TabIndex = 6
        Me.rbtnDirect15.TabStop = True
        Me.rbtnDirect15.Text = "Shareholding Percentage Formula"
        Me.rbtnDirect15.UseVisualStyleBackColor = False
        '
        'lblReportTypeLine15
        '
        Me.lblReportTypeLine15.AutoSize = True
        Me.lblReportTypeLine15.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine15.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine15.Location = New System.Drawing.Point(132, 34)
        Me.lblReportTypeLine15.Name = "lblReportTypeLine15"
        Me.lblReportTypeLine15.Size = New System.Drawing.Size(367, 13)
        Me.lblReportTypeLine15.TabIndex = 4
        Me.lblReportTypeLine15.Text = "____________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblReportType15
        '
        Me.lblReportType15.AutoSize = True
        Me.lblReportType15.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType15.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType15.Location = New System.Drawing.Point(46, 34)
        Me.lblReportType15.Name = "lblReportType15"
        Me.lblReportType15.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType15.TabIndex = 3
        Me.lblReportType15.Text = "Report Type"
        '
        'cboLevel15
        '
        Me.cboLevel15.AddFormDescription = Nothing
        Me.cboLevel15.AddFormName = Nothing
        Me.cboLevel15.AllowTextValidating = True
        Me.cboLevel15.assemblyName = Nothing
        Me.cboLevel15.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel15.ConnectionString = Nothing
        Me.cboLevel15.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel15.DecimalPoint = 0
        Me.cboLevel15.IncludeField = Nothing
        Me.cboLevel15.IncludeID = False
        Me.cboLevel15.Location = New System.Drawing.Point(180, 191)
        Me.cboLevel15.LookupDataBinding = Nothing
        Me.cboLevel15.MaxLength = Nothing
        Me.cboLevel15.Name = "cboLevel15"
        Me.cboLevel15.OrderBy = Nothing
        Me.cboLevel15.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel15.ReturnValue = Nothing
        Me.cboLevel15.RowsPerPage = 0
        Me.cboLevel15.SetQuerry = Nothing
        Me.cboLevel15.Size = New System.Drawing.Size(211, 21)
        Me.cboLevel15.StarRankingField = Nothing
        Me.cboLevel15.TabIndex = 15
        Me.cboLevel15.WhereClause = Nothing
        '
        'lblLevel15
        '
        Me.lblLevel15.AutoSize = True
        Me.lblLevel15.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel15.Location = New System.Drawing.Point(85, 194)
        Me.lblLevel15.Name = "lblLevel15"
        Me.lblLevel15.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel15.TabIndex = 14
        Me.lblLevel15.Text = "Level"
        '
        'chkRemoveZero15
        '
        Me.chkRemoveZero15.AutoSize = True
        Me.chkRemoveZero15.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero15.Checked = True
        Me.chkRemoveZero15.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero15.Location = New System.Drawing.Point(180, 219)
        Me.chkRemoveZero15.Name = "chkRemoveZero15"
        Me.chkRemoveZero15.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero15.TabIndex = 16
        Me.chkRemoveZero15.TabStop = False
        Me.chkRemoveZero15.Text = "Exclude Zero Amount"
        Me.chkRemoveZero15.UseVisualStyleBackColor = False
        '
        'chkShowDetail15
        '
        Me.chkShowDetail15.AutoSize = True
        Me.chkShowDetail15.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail15.Location = New System.Drawing.Point(179, 244)
        Me.chkShowDetail15.Name = "chkShowDetail15"
        Me.chkShowDetail15.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail15.TabIndex = 17
        Me.chkShowDetail15.TabStop = False
        Me.chkShowDetail15.Text = "Include Account Code"
        Me.chkShowDetail15.UseVisualStyleBackColor = False
        '
        'cboFromPeriod15
        '
        Me.cboFromPeriod15.AddFormDescription = Nothing
        Me.cboFromPeriod15.AddFormName = Nothing
        Me.cboFromPeriod15.AllowTextValidating = True
        Me.cboFromPeriod15.assemblyName = Nothing
        Me.cboFromPeriod15.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod15.ConnectionString = Nothing
        Me.cboFromPeriod15.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod15.DecimalPoint = 0
        Me.cboFromPeriod15.IncludeField = Nothing
        Me.cboFromPeriod15.IncludeID = False
        Me.cboFromPeriod15.Location = New System.Drawing.Point(180, 165)
        Me.cboFromPeriod15.LookupDataBinding = Nothing
        Me.cboFromPeriod15.MaxLength = Nothing
        Me.cboFromPeriod15.Name = "cboFromPeriod15"
        Me.cboFromPeriod15.OrderBy = Nothing
        Me.cboFromPeriod15.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod15.ReturnValue = Nothing
        Me.cboFromPeriod15.RowsPerPage = 0
        Me.cboFromPeriod15.SetQuerry = Nothing
        Me.cboFromPeriod15.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod15.StarRankingField = Nothing
        Me.cboFromPeriod15.TabIndex = 13
        Me.cboFromPeriod15.WhereClause = Nothing
        '
        'lblFromPeriod15
        '
        Me.lblFromPeriod15.AutoSize = True
        Me.lblFromPeriod15.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod15.Location = New System.Drawing.Point(85, 168)
        Me.lblFromPeriod15.Name = "lblFromPeriod15"
        Me.lblFromPeriod15.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod15.TabIndex = 12
        Me.lblFromPeriod15.Text = "Period"
        '
        'lblSelectPeriodLine15
        '
        Me.lblSelectPeriodLine15.AutoSize = True
        Me.lblSelectPeriodLine15.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriodLine15.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectPeriodLine15.Location = New System.Drawing.Point(158, 135)
        Me.lblSelectPeriodLine15.Name = "lblSelectPeriodLine15"
        Me.lblSelectPeriodLine15.Size = New System.Drawing.Size(337, 13)
        Me.lblSelectPeriodLine15.TabIndex = 11
        Me.lblSelectPeriodLine15.Text = "_______________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSelectPeriod15
        '
        Me.lblSelectPeriod15.AutoSize = True
        Me.lblSelectPeriod15.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod15.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod15.Location = New System.Drawing.Point(46, 135)
        Me.lblSelectPeriod15.Name = "lblSelectPeriod15"
        Me.lblSelectPeriod15.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod15.TabIndex = 10
        Me.lblSelectPeriod15.Text = "Filtering Option"
        '
        'Tab16
        '
        Me.Tab16.Controls.Add(Me.bpnlTab16)
        Me.Tab16.Location = New System.Drawing.Point(4, 43)
        Me.Tab16.Name = "Tab16"
        Me.Tab16.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab16.Size = New System.Drawing.Size(976, 384)
        Me.Tab16.TabIndex = 17
        Me.Tab16.Tag = "16"
        Me.Tab16.Text = "Tab 16: Proof-Asso-JV"
        Me.Tab16.UseVisualStyleBackColor = True
        '
        'bpnlTab16
        '
        Me.bpnlTab16.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab16.Controls.Add(Me.lblTab16TitleLine)
        Me.bpnlTab16.Controls.Add(Me.lblTab16Title)
        Me.bpnlTab16.Controls.Add(Me.chkIsGroup16)
        Me.bpnlTab16.Controls.Add(Me.cboEntity16)
        Me.bpnlTab16.Controls.Add(Me.chkRemoveZero16)
        Me.bpnlTab16.Controls.Add(Me.chkShowDetail16)
        Me.bpnlTab16.Controls.Add(Me.lblEntity16)
        Me.bpnlTab16.Controls.Add(Me.cboFromPeriod16)
        Me.bpnlTab16.Controls.Add(Me.lblFromPeriod16)
        Me.bpnlTab16.Controls.Add(Me.lblSelectPeriodLine16)
        Me.bpnlTab16.Controls.Add(Me.lblSelectPeriod16)
        Me.bpnlTab16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab16.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab16.Name = "bpnlTab16"
        Me.bpnlTab16.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab16.TabIndex = 7
        '
        'lblTab16TitleLine
        '
        Me.lblTab16TitleLine.AutoSize = True
        Me.lblTab16TitleLine.BackColor = System.Drawing.Color.Transparent
    End Sub

End Class
