Partial Class M_InterCoDiv_Main
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim dgvCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgvCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvCFTrfGroup.AllowUserToDeleteRows = False
        Me.dgvCFTrfGroup.AllowUserToResizeColumns = False
        Me.dgvCFTrfGroup.AllowUserToResizeRows = False
        Me.dgvCFTrfGroup.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCFTrfGroup.BackgroundColor = System.Drawing.Color.White
        dgvCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dgvCellStyle1.BackColor = System.Drawing.SystemColors.Control
        dgvCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dgvCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        dgvCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dgvCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dgvCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCFTrfGroup.ColumnHeadersDefaultCellStyle = dgvCellStyle1
        Me.dgvCFTrfGroup.ColumnHeadersHeight = 30
        Me.dgvCFTrfGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCFTrfGroup.DataGridContextMenu = False
        dgvCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dgvCellStyle2.BackColor = System.Drawing.SystemColors.Window
        dgvCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dgvCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        dgvCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dgvCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dgvCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCFTrfGroup.DefaultCellStyle = dgvCellStyle2
        Me.dgvCFTrfGroup.Location = New System.Drawing.Point(6, 37)
        Me.dgvCFTrfGroup.Name = "dgvCFTrfGroup"
        dgvCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        dgvCellStyle3.BackColor = System.Drawing.SystemColors.Control
        dgvCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dgvCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        dgvCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dgvCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dgvCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCFTrfGroup.RowHeadersDefaultCellStyle = dgvCellStyle3
        Me.dgvCFTrfGroup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCFTrfGroup.Size = New System.Drawing.Size(882, 213)
        Me.dgvCFTrfGroup.TabIndex = 3
        '
        'TabCFExtraDivPay
        '
        Me.TabCFExtraDivPay.Controls.Add(Me.bpnlCFExtraDivPay)
        Me.TabCFExtraDivPay.Location = New System.Drawing.Point(4, 22)
        Me.TabCFExtraDivPay.Name = "TabCFExtraDivPay"
        Me.TabCFExtraDivPay.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCFExtraDivPay.Size = New System.Drawing.Size(897, 259)
        Me.TabCFExtraDivPay.TabIndex = 8
        Me.TabCFExtraDivPay.Tag = "5"
        Me.TabCFExtraDivPay.Text = "CF Source Data - Div Pay"
        Me.TabCFExtraDivPay.UseVisualStyleBackColor = True
        '
        'bpnlCFExtraDivPay
        '
        Me.bpnlCFExtraDivPay.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.chkCFExtraDivPayNCIExRate)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.chkCFExtraDivPayInvEntExRate)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayNCICurDesc)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayNCICurCode)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayInvEntCurDesc)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayInvEntCurCode)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.cboCFExtraDivPayAccTwo)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.cboCFExtraDivPayAccOne)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPayAcc)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.cboPayingParty)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblPayingParty)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayNCILocalAmt)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayNCIAmt)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayNCIExRate)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.cboCFExtraDivPayNCISubCat)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.cboCFExtraDivPayIntEntSubCat)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPaySubCat)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayInvEntLocalAmt)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayInvEntAmt)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.txtCFExtraDivPayInvEntExRate)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPayInvEntLocalAmt)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPayExRate)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPayAmt)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.cboCFExtraDivPayNCIHeader)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.cboCFExtraDivPayNCITranx)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.cboCFExtraDivPayIntEntHeader)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPayHeader)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.cboCFExtraDivPayInvEntTranx)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPayTranx)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPayNCI)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPayInvEntity)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPayLine)
        Me.bpnlCFExtraDivPay.Controls.Add(Me.lblCFExtraDivPay)
        Me.bpnlCFExtraDivPay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCFExtraDivPay.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCFExtraDivPay.Name = "bpnlCFExtraDivPay"
        Me.bpnlCFExtraDivPay.Size = New System.Drawing.Size(891, 253)
        Me.bpnlCFExtraDivPay.TabIndex = 0
        '
        'chkCFExtraDivPayNCIExRate
        '
        Me.chkCFExtraDivPayNCIExRate.AutoSize = True
        Me.chkCFExtraDivPayNCIExRate.BackColor = System.Drawing.Color.Transparent
        Me.chkCFExtraDivPayNCIExRate.Location = New System.Drawing.Point(815, 202)
        Me.chkCFExtraDivPayNCIExRate.Name = "chkCFExtraDivPayNCIExRate"
        Me.chkCFExtraDivPayNCIExRate.Size = New System.Drawing.Size(44, 17)
        Me.chkCFExtraDivPayNCIExRate.TabIndex = 26
        Me.chkCFExtraDivPayNCIExRate.Text = "Edit"
        Me.chkCFExtraDivPayNCIExRate.UseVisualStyleBackColor = False
        '
        'chkCFExtraDivPayInvEntExRate
        '
        Me.chkCFExtraDivPayInvEntExRate.AutoSize = True
        Me.chkCFExtraDivPayInvEntExRate.BackColor = System.Drawing.Color.Transparent
        Me.chkCFExtraDivPayInvEntExRate.Location = New System.Drawing.Point(519, 202)
        Me.chkCFExtraDivPayInvEntExRate.Name = "chkCFExtraDivPayInvEntExRate"
        Me.chkCFExtraDivPayInvEntExRate.Size = New System.Drawing.Size(44, 17)
        Me.chkCFExtraDivPayInvEntExRate.TabIndex = 24
        Me.chkCFExtraDivPayInvEntExRate.Text = "Edit"
        Me.chkCFExtraDivPayInvEntExRate.UseVisualStyleBackColor = False
        '
        'txtCFExtraDivPayNCICurDesc
        '
        Me.txtCFExtraDivPayNCICurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCFExtraDivPayNCICurDesc.Enabled = False
        Me.txtCFExtraDivPayNCICurDesc.Location = New System.Drawing.Point(821, 99)
        Me.txtCFExtraDivPayNCICurDesc.Name = "txtCFExtraDivPayNCICurDesc"
        Me.txtCFExtraDivPayNCICurDesc.ReadOnly = True
        Me.txtCFExtraDivPayNCICurDesc.Size = New System.Drawing.Size(55, 20)
        Me.txtCFExtraDivPayNCICurDesc.TabIndex = 0
        Me.txtCFExtraDivPayNCICurDesc.TabStop = False
        Me.txtCFExtraDivPayNCICurDesc.Visible = False
        '
        'txtCFExtraDivPayNCICurCode
        '
        Me.txtCFExtraDivPayNCICurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCFExtraDivPayNCICurCode.Enabled = False
        Me.txtCFExtraDivPayNCICurCode.Location = New System.Drawing.Point(821, 75)
        Me.txtCFExtraDivPayNCICurCode.Name = "txtCFExtraDivPayNCICurCode"
        Me.txtCFExtraDivPayNCICurCode.ReadOnly = True
        Me.txtCFExtraDivPayNCICurCode.Size = New System.Drawing.Size(55, 20)
        Me.txtCFExtraDivPayNCICurCode.TabIndex = 0
        Me.txtCFExtraDivPayNCICurCode.TabStop = False
        Me.txtCFExtraDivPayNCICurCode.Visible = False
        '
        'txtCFExtraDivPayInvEntCurDesc
        '
        Me.txtCFExtraDivPayInvEntCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCFExtraDivPayInvEntCurDesc.Enabled = False
        Me.txtCFExtraDivPayInvEntCurDesc.Location = New System.Drawing.Point(821, 51)
        Me.txtCFExtraDivPayInvEntCurDesc.Name = "txtCFExtraDivPayInvEntCurDesc"
        Me.txtCFExtraDivPayInvEntCurDesc.ReadOnly = True
        Me.txtCFExtraDivPayInvEntCurDesc.Size = New System.Drawing.Size(55, 20)
        Me.txtCFExtraDivPayInvEntCurDesc.TabIndex = 0
        Me.txtCFExtraDivPayInvEntCurDesc.TabStop = False
        Me.txtCFExtraDivPayInvEntCurDesc.Visible = False
        '
        'txtCFExtraDivPayInvEntCurCode
        '
        Me.txtCFExtraDivPayInvEntCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCFExtraDivPayInvEntCurCode.Enabled = False
        Me.txtCFExtraDivPayInvEntCurCode.Location = New System.Drawing.Point(821, 27)
        Me.txtCFExtraDivPayInvEntCurCode.Name = "txtCFExtraDivPayInvEntCurCode"
        Me.txtCFExtraDivPayInvEntCurCode.ReadOnly = True
        Me.txtCFExtraDivPayInvEntCurCode.Size = New System.Drawing.Size(55, 20)
        Me.txtCFExtraDivPayInvEntCurCode.TabIndex = 0
        Me.txtCFExtraDivPayInvEntCurCode.TabStop = False
        Me.txtCFExtraDivPayInvEntCurCode.Visible = False
        '
        'cboCFExtraDivPayAccTwo
        '
        Me.cboCFExtraDivPayAccTwo.AddFormDescription = "COA Level Four"
        Me.cboCFExtraDivPayAccTwo.AddFormName = "M_COA_LevelFour"
        Me.cboCFExtraDivPayAccTwo.AllowTextValidating = True
        Me.cboCFExtraDivPayAccTwo.assemblyName = "ObreRix"
        Me.cboCFExtraDivPayAccTwo.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivPayAccTwo.ConnectionString = Nothing
        Me.cboCFExtraDivPayAccTwo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivPayAccTwo.DecimalPoint = 0
        Me.cboCFExtraDivPayAccTwo.Enabled = False
        Me.cboCFExtraDivPayAccTwo.IncludeField = Nothing
        Me.cboCFExtraDivPayAccTwo.IncludeID = False
        Me.cboCFExtraDivPayAccTwo.Location = New System.Drawing.Point(566, 50)
        Me.cboCFExtraDivPayAccTwo.LookupDataBinding = Nothing
        Me.cboCFExtraDivPayAccTwo.MaxLength = Nothing
        Me.cboCFExtraDivPayAccTwo.Name = "cboCFExtraDivPayAccTwo"
        Me.cboCFExtraDivPayAccTwo.OrderBy = Nothing
        Me.cboCFExtraDivPayAccTwo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivPayAccTwo.ReturnValue = Nothing
        Me.cboCFExtraDivPayAccTwo.RowsPerPage = 0
        Me.cboCFExtraDivPayAccTwo.SetQuerry = Nothing
        Me.cboCFExtraDivPayAccTwo.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivPayAccTwo.StarRankingField = Nothing
        Me.cboCFExtraDivPayAccTwo.TabIndex = 7
        Me.cboCFExtraDivPayAccTwo.TabStop = False
        Me.cboCFExtraDivPayAccTwo.WhereClause = Nothing
        '
        'cboCFExtraDivPayAccOne
        '
        Me.cboCFExtraDivPayAccOne.AddFormDescription = "COA Level Four"
        Me.cboCFExtraDivPayAccOne.AddFormName = "M_COA_LevelFour"
        Me.cboCFExtraDivPayAccOne.AllowTextValidating = True
        Me.cboCFExtraDivPayAccOne.assemblyName = "ObreRix"
        Me.cboCFExtraDivPayAccOne.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivPayAccOne.ConnectionString = Nothing
        Me.cboCFExtraDivPayAccOne.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivPayAccOne.DecimalPoint = 0
        Me.cboCFExtraDivPayAccOne.Enabled = False
        Me.cboCFExtraDivPayAccOne.IncludeField = Nothing
        Me.cboCFExtraDivPayAccOne.IncludeID = False
        Me.cboCFExtraDivPayAccOne.Location = New System.Drawing.Point(268, 50)
        Me.cboCFExtraDivPayAccOne.LookupDataBinding = Nothing
        Me.cboCFExtraDivPayAccOne.MaxLength = Nothing
        Me.cboCFExtraDivPayAccOne.Name = "cboCFExtraDivPayAccOne"
        Me.cboCFExtraDivPayAccOne.OrderBy = Nothing
        Me.cboCFExtraDivPayAccOne.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivPayAccOne.ReturnValue = Nothing
        Me.cboCFExtraDivPayAccOne.RowsPerPage = 0
        Me.cboCFExtraDivPayAccOne.SetQuerry = Nothing
        Me.cboCFExtraDivPayAccOne.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivPayAccOne.StarRankingField = Nothing
        Me.cboCFExtraDivPayAccOne.TabIndex = 6
        Me.cboCFExtraDivPayAccOne.TabStop = False
        Me.cboCFExtraDivPayAccOne.WhereClause = Nothing
        '
        'lblCFExtraDivPayAcc
        '
        Me.lblCFExtraDivPayAcc.AutoSize = True
        Me.lblCFExtraDivPayAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPayAcc.Location = New System.Drawing.Point(19, 53)
        Me.lblCFExtraDivPayAcc.Name = "lblCFExtraDivPayAcc"
        Me.lblCFExtraDivPayAcc.Size = New System.Drawing.Size(82, 15)
        Me.lblCFExtraDivPayAcc.TabIndex = 5
        Me.lblCFExtraDivPayAcc.Text = "Account Code"
        '
        'cboPayingParty
        '
        Me.cboPayingParty.AddFormDescription = "Entity"
        Me.cboPayingParty.AddFormName = "M_Entity"
        Me.cboPayingParty.AllowTextValidating = True
        Me.cboPayingParty.assemblyName = "ObreRix"
        Me.cboPayingParty.BackColor = System.Drawing.Color.Transparent
        Me.cboPayingParty.ConnectionString = Nothing
        Me.cboPayingParty.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPayingParty.DecimalPoint = 0
        Me.cboPayingParty.Enabled = False
        Me.cboPayingParty.IncludeField = Nothing
        Me.cboPayingParty.IncludeID = False
        Me.cboPayingParty.Location = New System.Drawing.Point(268, 26)
        Me.cboPayingParty.LookupDataBinding = Nothing
        Me.cboPayingParty.MaxLength = Nothing
        Me.cboPayingParty.Name = "cboPayingParty"
        Me.cboPayingParty.OrderBy = Nothing
        Me.cboPayingParty.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPayingParty.ReturnValue = Nothing
        Me.cboPayingParty.RowsPerPage = 0
        Me.cboPayingParty.SetQuerry = Nothing
        Me.cboPayingParty.Size = New System.Drawing.Size(239, 21)
        Me.cboPayingParty.StarRankingField = Nothing
        Me.cboPayingParty.TabIndex = 4
        Me.cboPayingParty.TabStop = False
        Me.cboPayingParty.WhereClause = Nothing
        '
        'lblPayingParty
        '
        Me.lblPayingParty.AutoSize = True
        Me.lblPayingParty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPayingParty.Location = New System.Drawing.Point(19, 29)
        Me.lblPayingParty.Name = "lblPayingParty"
        Me.lblPayingParty.Size = New System.Drawing.Size(77, 15)
        Me.lblPayingParty.TabIndex = 3
        Me.lblPayingParty.Text = "Paying Party:"
        '
        'txtCFExtraDivPayNCILocalAmt
        '
        Me.txtCFExtraDivPayNCILocalAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFExtraDivPayNCILocalAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFExtraDivPayNCILocalAmt.DecimalPoint = 13
        Me.txtCFExtraDivPayNCILocalAmt.Enabled = False
        Me.txtCFExtraDivPayNCILocalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFExtraDivPayNCILocalAmt.Location = New System.Drawing.Point(566, 224)
        Me.txtCFExtraDivPayNCILocalAmt.Name = "txtCFExtraDivPayNCILocalAmt"
        Me.txtCFExtraDivPayNCILocalAmt.ReadOnly = True
        Me.txtCFExtraDivPayNCILocalAmt.Size = New System.Drawing.Size(239, 21)
        Me.txtCFExtraDivPayNCILocalAmt.TabIndex = 29
        Me.txtCFExtraDivPayNCILocalAmt.TabStop = False
        Me.txtCFExtraDivPayNCILocalAmt.Text = "0"
        Me.txtCFExtraDivPayNCILocalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCFExtraDivPayNCIAmt
        '
        Me.txtCFExtraDivPayNCIAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFExtraDivPayNCIAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFExtraDivPayNCIAmt.DecimalPoint = 13
        Me.txtCFExtraDivPayNCIAmt.Enabled = False
        Me.txtCFExtraDivPayNCIAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFExtraDivPayNCIAmt.Location = New System.Drawing.Point(566, 174)
        Me.txtCFExtraDivPayNCIAmt.Name = "txtCFExtraDivPayNCIAmt"
        Me.txtCFExtraDivPayNCIAmt.ReadOnly = True
        Me.txtCFExtraDivPayNCIAmt.Size = New System.Drawing.Size(239, 21)
        Me.txtCFExtraDivPayNCIAmt.TabIndex = 21
        Me.txtCFExtraDivPayNCIAmt.TabStop = False
        Me.txtCFExtraDivPayNCIAmt.Text = "0"
        Me.txtCFExtraDivPayNCIAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCFExtraDivPayNCIExRate
        '
        Me.txtCFExtraDivPayNCIExRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFExtraDivPayNCIExRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFExtraDivPayNCIExRate.DecimalPoint = 13
        Me.txtCFExtraDivPayNCIExRate.Enabled = False
        Me.txtCFExtraDivPayNCIExRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFExtraDivPayNCIExRate.Location = New System.Drawing.Point(566, 199)
        Me.txtCFExtraDivPayNCIExRate.Name = "txtCFExtraDivPayNCIExRate"
        Me.txtCFExtraDivPayNCIExRate.ReadOnly = True
        Me.txtCFExtraDivPayNCIExRate.Size = New System.Drawing.Size(239, 21)
        Me.txtCFExtraDivPayNCIExRate.TabIndex = 25
        Me.txtCFExtraDivPayNCIExRate.Text = "0"
        Me.txtCFExtraDivPayNCIExRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboCFExtraDivPayNCISubCat
        '
        Me.cboCFExtraDivPayNCISubCat.AddFormDescription = "Sub Category"
        Me.cboCFExtraDivPayNCISubCat.AddFormName = "M_SubCategory"
        Me.cboCFExtraDivPayNCISubCat.AllowTextValidating = True
        Me.cboCFExtraDivPayNCISubCat.assemblyName = "ObreRix"
        Me.cboCFExtraDivPayNCISubCat.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivPayNCISubCat.ConnectionString = Nothing
        Me.cboCFExtraDivPayNCISubCat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivPayNCISubCat.DecimalPoint = 0
        Me.cboCFExtraDivPayNCISubCat.Enabled = False
        Me.cboCFExtraDivPayNCISubCat.IncludeField = Nothing
        Me.cboCFExtraDivPayNCISubCat.IncludeID = False
        Me.cboCFExtraDivPayNCISubCat.Location = New System.Drawing.Point(566, 99)
        Me.cboCFExtraDivPayNCISubCat.LookupDataBinding = Nothing
        Me.cboCFExtraDivPayNCISubCat.MaxLength = Nothing
        Me.cboCFExtraDivPayNCISubCat.Name = "cboCFExtraDivPayNCISubCat"
        Me.cboCFExtraDivPayNCISubCat.OrderBy = Nothing
        Me.cboCFExtraDivPayNCISubCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivPayNCISubCat.ReturnValue = Nothing
        Me.cboCFExtraDivPayNCISubCat.RowsPerPage = 0
        Me.cboCFExtraDivPayNCISubCat.SetQuerry = Nothing
        Me.cboCFExtraDivPayNCISubCat.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivPayNCISubCat.StarRankingField = Nothing
        Me.cboCFExtraDivPayNCISubCat.TabIndex = 12
        Me.cboCFExtraDivPayNCISubCat.TabStop = False
        Me.cboCFExtraDivPayNCISubCat.WhereClause = Nothing
        '
        'cboCFExtraDivPayIntEntSubCat
        '
        Me.cboCFExtraDivPayIntEntSubCat.AddFormDescription = "Sub Category"
        Me.cboCFExtraDivPayIntEntSubCat.AddFormName = "M_SubCategory"
        Me.cboCFExtraDivPayIntEntSubCat.AllowTextValidating = True
        Me.cboCFExtraDivPayIntEntSubCat.assemblyName = "ObreRix"
        Me.cboCFExtraDivPayIntEntSubCat.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivPayIntEntSubCat.ConnectionString = Nothing
        Me.cboCFExtraDivPayIntEntSubCat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivPayIntEntSubCat.DecimalPoint = 0
        Me.cboCFExtraDivPayIntEntSubCat.Enabled = False
        Me.cboCFExtraDivPayIntEntSubCat.IncludeField = Nothing
        Me.cboCFExtraDivPayIntEntSubCat.IncludeID = False
        Me.cboCFExtraDivPayIntEntSubCat.Location = New System.Drawing.Point(268, 99)
        Me.cboCFExtraDivPayIntEntSubCat.LookupDataBinding = Nothing
        Me.cboCFExtraDivPayIntEntSubCat.MaxLength = Nothing
        Me.cboCFExtraDivPayIntEntSubCat.Name = "cboCFExtraDivPayIntEntSubCat"
        Me.cboCFExtraDivPayIntEntSubCat.OrderBy = Nothing
        Me.cboCFExtraDivPayIntEntSubCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivPayIntEntSubCat.ReturnValue = Nothing
        Me.cboCFExtraDivPayIntEntSubCat.RowsPerPage = 0
        Me.cboCFExtraDivPayIntEntSubCat.SetQuerry = Nothing
        Me.cboCFExtraDivPayIntEntSubCat.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivPayIntEntSubCat.StarRankingField = Nothing
        Me.cboCFExtraDivPayIntEntSubCat.TabIndex = 11
        Me.cboCFExtraDivPayIntEntSubCat.TabStop = False
        Me.cboCFExtraDivPayIntEntSubCat.WhereClause = Nothing
        '
        'lblCFExtraDivPaySubCat
        '
        Me.lblCFExtraDivPaySubCat.AutoSize = True
        Me.lblCFExtraDivPaySubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPaySubCat.Location = New System.Drawing.Point(19, 102)
        Me.lblCFExtraDivPaySubCat.Name = "lblCFExtraDivPaySubCat"
        Me.lblCFExtraDivPaySubCat.Size = New System.Drawing.Size(140, 15)
        Me.lblCFExtraDivPaySubCat.TabIndex = 10
        Me.lblCFExtraDivPaySubCat.Text = "Cash Flow Sub Category"
        '
        'txtCFExtraDivPayInvEntLocalAmt
        '
        Me.txtCFExtraDivPayInvEntLocalAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFExtraDivPayInvEntLocalAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFExtraDivPayInvEntLocalAmt.DecimalPoint = 13
        Me.txtCFExtraDivPayInvEntLocalAmt.Enabled = False
        Me.txtCFExtraDivPayInvEntLocalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFExtraDivPayInvEntLocalAmt.Location = New System.Drawing.Point(268, 224)
        Me.txtCFExtraDivPayInvEntLocalAmt.Name = "txtCFExtraDivPayInvEntLocalAmt"
        Me.txtCFExtraDivPayInvEntLocalAmt.ReadOnly = True
        Me.txtCFExtraDivPayInvEntLocalAmt.Size = New System.Drawing.Size(239, 21)
        Me.txtCFExtraDivPayInvEntLocalAmt.TabIndex = 28
        Me.txtCFExtraDivPayInvEntLocalAmt.TabStop = False
        Me.txtCFExtraDivPayInvEntLocalAmt.Text = "0"
        Me.txtCFExtraDivPayInvEntLocalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCFExtraDivPayInvEntAmt
        '
        Me.txtCFExtraDivPayInvEntAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFExtraDivPayInvEntAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFExtraDivPayInvEntAmt.DecimalPoint = 13
        Me.txtCFExtraDivPayInvEntAmt.Enabled = False
        Me.txtCFExtraDivPayInvEntAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFExtraDivPayInvEntAmt.Location = New System.Drawing.Point(268, 174)
        Me.txtCFExtraDivPayInvEntAmt.Name = "txtCFExtraDivPayInvEntAmt"
        Me.txtCFExtraDivPayInvEntAmt.ReadOnly = True
        Me.txtCFExtraDivPayInvEntAmt.Size = New System.Drawing.Size(239, 21)
        Me.txtCFExtraDivPayInvEntAmt.TabIndex = 20
        Me.txtCFExtraDivPayInvEntAmt.TabStop = False
        Me.txtCFExtraDivPayInvEntAmt.Text = "0"
        Me.txtCFExtraDivPayInvEntAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCFExtraDivPayInvEntExRate
        '
        Me.txtCFExtraDivPayInvEntExRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFExtraDivPayInvEntExRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFExtraDivPayInvEntExRate.DecimalPoint = 13
        Me.txtCFExtraDivPayInvEntExRate.Enabled = False
        Me.txtCFExtraDivPayInvEntExRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFExtraDivPayInvEntExRate.Location = New System.Drawing.Point(268, 199)
        Me.txtCFExtraDivPayInvEntExRate.Name = "txtCFExtraDivPayInvEntExRate"
        Me.txtCFExtraDivPayInvEntExRate.ReadOnly = True
        Me.txtCFExtraDivPayInvEntExRate.Size = New System.Drawing.Size(239, 21)
        Me.txtCFExtraDivPayInvEntExRate.TabIndex = 23
        Me.txtCFExtraDivPayInvEntExRate.Text = "0"
        Me.txtCFExtraDivPayInvEntExRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFExtraDivPayInvEntLocalAmt
        '
        Me.lblCFExtraDivPayInvEntLocalAmt.AutoSize = True
        Me.lblCFExtraDivPayInvEntLocalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPayInvEntLocalAmt.Location = New System.Drawing.Point(19, 227)
        Me.lblCFExtraDivPayInvEntLocalAmt.Name = "lblCFExtraDivPayInvEntLocalAmt"
        Me.lblCFExtraDivPayInvEntLocalAmt.Size = New System.Drawing.Size(82, 15)
        Me.lblCFExtraDivPayInvEntLocalAmt.TabIndex = 27
        Me.lblCFExtraDivPayInvEntLocalAmt.Text = "Local Amount"
        '
        'lblCFExtraDivPayExRate
        '
        Me.lblCFExtraDivPayExRate.AutoSize = True
        Me.lblCFExtraDivPayExRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPayExRate.Location = New System.Drawing.Point(19, 202)
        Me.lblCFExtraDivPayExRate.Name = "lblCFExtraDivPayExRate"
        Me.lblCFExtraDivPayExRate.Size = New System.Drawing.Size(91, 15)
        Me.lblCFExtraDivPayExRate.TabIndex = 22
        Me.lblCFExtraDivPayExRate.Text = "Exchange Rate"
        '
        'lblCFExtraDivPayAmt
        '
        Me.lblCFExtraDivPayAmt.AutoSize = True
        Me.lblCFExtraDivPayAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPayAmt.Location = New System.Drawing.Point(19, 177)
        Me.lblCFExtraDivPayAmt.Name = "lblCFExtraDivPayAmt"
        Me.lblCFExtraDivPayAmt.Size = New System.Drawing.Size(128, 15)
        Me.lblCFExtraDivPayAmt.TabIndex = 19
        Me.lblCFExtraDivPayAmt.Text = "Cash Inflow / (Outflow)"
        '
        'cboCFExtraDivPayNCIHeader
        '
        Me.cboCFExtraDivPayNCIHeader.AddFormDescription = Nothing
        Me.cboCFExtraDivPayNCIHeader.AddFormName = Nothing
        Me.cboCFExtraDivPayNCIHeader.AllowTextValidating = True
        Me.cboCFExtraDivPayNCIHeader.assemblyName = Nothing
        Me.cboCFExtraDivPayNCIHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivPayNCIHeader.ConnectionString = Nothing
        Me.cboCFExtraDivPayNCIHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivPayNCIHeader.DecimalPoint = 0
        Me.cboCFExtraDivPayNCIHeader.IncludeField = Nothing
        Me.cboCFExtraDivPayNCIHeader.IncludeID = False
        Me.cboCFExtraDivPayNCIHeader.Location = New System.Drawing.Point(566, 124)
        Me.cboCFExtraDivPayNCIHeader.LookupDataBinding = Nothing
        Me.cboCFExtraDivPayNCIHeader.MaxLength = Nothing
        Me.cboCFExtraDivPayNCIHeader.Name = "cboCFExtraDivPayNCIHeader"
        Me.cboCFExtraDivPayNCIHeader.OrderBy = Nothing
        Me.cboCFExtraDivPayNCIHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivPayNCIHeader.ReturnValue = Nothing
        Me.cboCFExtraDivPayNCIHeader.RowsPerPage = 0
        Me.cboCFExtraDivPayNCIHeader.SetQuerry = Nothing
        Me.cboCFExtraDivPayNCIHeader.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivPayNCIHeader.StarRankingField = Nothing
        Me.cboCFExtraDivPayNCIHeader.TabIndex = 15
        Me.cboCFExtraDivPayNCIHeader.Tag = ""
        Me.cboCFExtraDivPayNCIHeader.WhereClause = Nothing
        '
        'cboCFExtraDivPayNCITranx
        '
        Me.cboCFExtraDivPayNCITranx.AddFormDescription = "Cash Flow Transaction"
        Me.cboCFExtraDivPayNCITranx.AddFormName = "M_TransactionHeader"
        Me.cboCFExtraDivPayNCITranx.AllowTextValidating = True
        Me.cboCFExtraDivPayNCITranx.assemblyName = "ObreRix"
        Me.cboCFExtraDivPayNCITranx.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivPayNCITranx.ConnectionString = Nothing
        Me.cboCFExtraDivPayNCITranx.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivPayNCITranx.DecimalPoint = 0
        Me.cboCFExtraDivPayNCITranx.IncludeField = Nothing
        Me.cboCFExtraDivPayNCITranx.IncludeID = False
        Me.cboCFExtraDivPayNCITranx.Location = New System.Drawing.Point(566, 149)
        Me.cboCFExtraDivPayNCITranx.LookupDataBinding = Nothing
        Me.cboCFExtraDivPayNCITranx.MaxLength = Nothing
        Me.cboCFExtraDivPayNCITranx.Name = "cboCFExtraDivPayNCITranx"
        Me.cboCFExtraDivPayNCITranx.OrderBy = Nothing
        Me.cboCFExtraDivPayNCITranx.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivPayNCITranx.ReturnValue = Nothing
        Me.cboCFExtraDivPayNCITranx.RowsPerPage = 0
        Me.cboCFExtraDivPayNCITranx.SetQuerry = Nothing
        Me.cboCFExtraDivPayNCITranx.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivPayNCITranx.StarRankingField = Nothing
        Me.cboCFExtraDivPayNCITranx.TabIndex = 18
        Me.cboCFExtraDivPayNCITranx.Tag = ""
        Me.cboCFExtraDivPayNCITranx.WhereClause = Nothing
        '
        'cboCFExtraDivPayIntEntHeader
        '
        Me.cboCFExtraDivPayIntEntHeader.AddFormDescription = Nothing
        Me.cboCFExtraDivPayIntEntHeader.AddFormName = Nothing
        Me.cboCFExtraDivPayIntEntHeader.AllowTextValidating = True
        Me.cboCFExtraDivPayIntEntHeader.assemblyName = Nothing
        Me.cboCFExtraDivPayIntEntHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivPayIntEntHeader.ConnectionString = Nothing
        Me.cboCFExtraDivPayIntEntHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivPayIntEntHeader.DecimalPoint = 0
        Me.cboCFExtraDivPayIntEntHeader.IncludeField = Nothing
        Me.cboCFExtraDivPayIntEntHeader.IncludeID = False
        Me.cboCFExtraDivPayIntEntHeader.Location = New System.Drawing.Point(268, 124)
        Me.cboCFExtraDivPayIntEntHeader.LookupDataBinding = Nothing
        Me.cboCFExtraDivPayIntEntHeader.MaxLength = Nothing
        Me.cboCFExtraDivPayIntEntHeader.Name = "cboCFExtraDivPayIntEntHeader"
        Me.cboCFExtraDivPayIntEntHeader.OrderBy = Nothing
        Me.cboCFExtraDivPayIntEntHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivPayIntEntHeader.ReturnValue = Nothing
        Me.cboCFExtraDivPayIntEntHeader.RowsPerPage = 0
        Me.cboCFExtraDivPayIntEntHeader.SetQuerry = Nothing
        Me.cboCFExtraDivPayIntEntHeader.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivPayIntEntHeader.StarRankingField = Nothing
        Me.cboCFExtraDivPayIntEntHeader.TabIndex = 14
        Me.cboCFExtraDivPayIntEntHeader.Tag = ""
        Me.cboCFExtraDivPayIntEntHeader.WhereClause = Nothing
        '
        'lblCFExtraDivPayHeader
        '
        Me.lblCFExtraDivPayHeader.AutoSize = True
        Me.lblCFExtraDivPayHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPayHeader.Location = New System.Drawing.Point(19, 127)
        Me.lblCFExtraDivPayHeader.Name = "lblCFExtraDivPayHeader"
        Me.lblCFExtraDivPayHeader.Size = New System.Drawing.Size(108, 15)
        Me.lblCFExtraDivPayHeader.TabIndex = 13
        Me.lblCFExtraDivPayHeader.Text = "Cash Flow Header"
        '
        'cboCFExtraDivPayInvEntTranx
        '
        Me.cboCFExtraDivPayInvEntTranx.AddFormDescription = "Cash Flow Transaction"
        Me.cboCFExtraDivPayInvEntTranx.AddFormName = "M_TransactionHeader"
        Me.cboCFExtraDivPayInvEntTranx.AllowTextValidating = True
        Me.cboCFExtraDivPayInvEntTranx.assemblyName = "ObreRix"
        Me.cboCFExtraDivPayInvEntTranx.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivPayInvEntTranx.ConnectionString = Nothing
        Me.cboCFExtraDivPayInvEntTranx.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivPayInvEntTranx.DecimalPoint = 0
        Me.cboCFExtraDivPayInvEntTranx.IncludeField = Nothing
        Me.cboCFExtraDivPayInvEntTranx.IncludeID = False
        Me.cboCFExtraDivPayInvEntTranx.Location = New System.Drawing.Point(268, 149)
        Me.cboCFExtraDivPayInvEntTranx.LookupDataBinding = Nothing
        Me.cboCFExtraDivPayInvEntTranx.MaxLength = Nothing
        Me.cboCFExtraDivPayInvEntTranx.Name = "cboCFExtraDivPayInvEntTranx"
        Me.cboCFExtraDivPayInvEntTranx.OrderBy = Nothing
        Me.cboCFExtraDivPayInvEntTranx.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivPayInvEntTranx.ReturnValue = Nothing
        Me.cboCFExtraDivPayInvEntTranx.RowsPerPage = 0
        Me.cboCFExtraDivPayInvEntTranx.SetQuerry = Nothing
        Me.cboCFExtraDivPayInvEntTranx.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivPayInvEntTranx.StarRankingField = Nothing
        Me.cboCFExtraDivPayInvEntTranx.TabIndex = 17
        Me.cboCFExtraDivPayInvEntTranx.Tag = ""
        Me.cboCFExtraDivPayInvEntTranx.WhereClause = Nothing
        '
        'lblCFExtraDivPayTranx
        '
        Me.lblCFExtraDivPayTranx.AutoSize = True
        Me.lblCFExtraDivPayTranx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPayTranx.Location = New System.Drawing.Point(19, 152)
        Me.lblCFExtraDivPayTranx.Name = "lblCFExtraDivPayTranx"
        Me.lblCFExtraDivPayTranx.Size = New System.Drawing.Size(131, 15)
        Me.lblCFExtraDivPayTranx.TabIndex = 16
        Me.lblCFExtraDivPayTranx.Text = "Cash Flow Transaction"
        '
        'lblCFExtraDivPayNCI
        '
        Me.lblCFExtraDivPayNCI.AutoSize = True
        Me.lblCFExtraDivPayNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPayNCI.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFExtraDivPayNCI.Location = New System.Drawing.Point(610, 77)
        Me.lblCFExtraDivPayNCI.Name = "lblCFExtraDivPayNCI"
        Me.lblCFExtraDivPayNCI.Size = New System.Drawing.Size(153, 15)
        Me.lblCFExtraDivPayNCI.TabIndex = 9
        Me.lblCFExtraDivPayNCI.Text = "Noncontrolling Interest"
        '
        'lblCFExtraDivPayInvEntity
        '
        Me.lblCFExtraDivPayInvEntity.AutoSize = True
        Me.lblCFExtraDivPayInvEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPayInvEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFExtraDivPayInvEntity.Location = New System.Drawing.Point(337, 77)
        Me.lblCFExtraDivPayInvEntity.Name = "lblCFExtraDivPayInvEntity"
        Me.lblCFExtraDivPayInvEntity.Size = New System.Drawing.Size(103, 15)
        Me.lblCFExtraDivPayInvEntity.TabIndex = 8
        Me.lblCFExtraDivPayInvEntity.Text = "Investing Entity"
        '
        'lblCFExtraDivPayLine
        '
        Me.lblCFExtraDivPayLine.AutoSize = True
        Me.lblCFExtraDivPayLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCFExtraDivPayLine.Location = New System.Drawing.Point(254, 9)
        Me.lblCFExtraDivPayLine.Name = "lblCFExtraDivPayLine"
        Me.lblCFExtraDivPayLine.Size = New System.Drawing.Size(631, 13)
        Me.lblCFExtraDivPayLine.TabIndex = 2
        Me.lblCFExtraDivPayLine.Text = "________________________________________________________________________________________________________"
        '
        'lblCFExtraDivPay
        '
        Me.lblCFExtraDivPay.AutoSize = True
        Me.lblCFExtraDivPay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivPay.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFExtraDivPay.Location = New System.Drawing.Point(13, 7)
        Me.lblCFExtraDivPay.Name = "lblCFExtraDivPay"
        Me.lblCFExtraDivPay.Size = New System.Drawing.Size(235, 15)
        Me.lblCFExtraDivPay.TabIndex = 1
        Me.lblCFExtraDivPay.Text = "CF Source Data - Dividend Payment"
        '
        'TabCFExtraDivRec
        '
        Me.TabCFExtraDivRec.Controls.Add(Me.bpnlCFExtraDivRec)
        Me.TabCFExtraDivRec.Location = New System.Drawing.Point(4, 22)
        Me.TabCFExtraDivRec.Name = "TabCFExtraDivRec"
        Me.TabCFExtraDivRec.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCFExtraDivRec.Size = New System.Drawing.Size(897, 259)
        Me.TabCFExtraDivRec.TabIndex = 3
        Me.TabCFExtraDivRec.Tag = "6"
        Me.TabCFExtraDivRec.Text = "CF Source Data - Div Rec"
        Me.TabCFExtraDivRec.UseVisualStyleBackColor = True
        '
        'bpnlCFExtraDivRec
        '
        Me.bpnlCFExtraDivRec.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.chkCFExtraDivRecInvEntExRate)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.txtCFExtraDivRecInvEntCurDesc)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.txtCFExtraDivRecInvEntCurCode)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.cboCFExtraDivRecAccOne)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRecAcc)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.cboReceivingParty)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblReceivingParty)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.cboCFExtraDivRecIntEntSubCat)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRecSubCat)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.txtCFExtraDivRecInvEntLocalAmt)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.txtCFExtraDivRecInvEntAmt)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.txtCFExtraDivRecInvEntExRate)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRecInvEntLocalAmt)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRecExRate)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRecAmt)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.cboCFExtraDivRecIntEntHeader)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRecHeader)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.cboCFExtraDivRecInvEntTranx)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRecTranx)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRecInvEntity)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRecLine)
        Me.bpnlCFExtraDivRec.Controls.Add(Me.lblCFExtraDivRec)
        Me.bpnlCFExtraDivRec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCFExtraDivRec.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCFExtraDivRec.Name = "bpnlCFExtraDivRec"
        Me.bpnlCFExtraDivRec.Size = New System.Drawing.Size(891, 253)
        Me.bpnlCFExtraDivRec.TabIndex = 1
        '
        'chkCFExtraDivRecInvEntExRate
        '
        Me.chkCFExtraDivRecInvEntExRate.AutoSize = True
        Me.chkCFExtraDivRecInvEntExRate.BackColor = System.Drawing.Color.Transparent
        Me.chkCFExtraDivRecInvEntExRate.Location = New System.Drawing.Point(519, 202)
        Me.chkCFExtraDivRecInvEntExRate.Name = "chkCFExtraDivRecInvEntExRate"
        Me.chkCFExtraDivRecInvEntExRate.Size = New System.Drawing.Size(44, 17)
        Me.chkCFExtraDivRecInvEntExRate.TabIndex = 18
        Me.chkCFExtraDivRecInvEntExRate.Text = "Edit"
        Me.chkCFExtraDivRecInvEntExRate.UseVisualStyleBackColor = False
        '
        'txtCFExtraDivRecInvEntCurDesc
        '
        Me.txtCFExtraDivRecInvEntCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCFExtraDivRecInvEntCurDesc.Enabled = False
        Me.txtCFExtraDivRecInvEntCurDesc.Location = New System.Drawing.Point(821, 51)
        Me.txtCFExtraDivRecInvEntCurDesc.Name = "txtCFExtraDivRecInvEntCurDesc"
        Me.txtCFExtraDivRecInvEntCurDesc.ReadOnly = True
        Me.txtCFExtraDivRecInvEntCurDesc.Size = New System.Drawing.Size(55, 20)
        Me.txtCFExtraDivRecInvEntCurDesc.TabIndex = 38
        Me.txtCFExtraDivRecInvEntCurDesc.TabStop = False
        Me.txtCFExtraDivRecInvEntCurDesc.Visible = False
        '
        'txtCFExtraDivRecInvEntCurCode
        '
        Me.txtCFExtraDivRecInvEntCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCFExtraDivRecInvEntCurCode.Enabled = False
        Me.txtCFExtraDivRecInvEntCurCode.Location = New System.Drawing.Point(821, 27)
    End Sub
End Class
