Partial Class M_InterCoDiv_Main
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'txtCFExtraDivRecInvEntCurCode
        '
        Me.txtCFExtraDivRecInvEntCurCode.Name = "txtCFExtraDivRecInvEntCurCode"
        Me.txtCFExtraDivRecInvEntCurCode.ReadOnly = True
        Me.txtCFExtraDivRecInvEntCurCode.Size = New System.Drawing.Size(55, 20)
        Me.txtCFExtraDivRecInvEntCurCode.TabIndex = 37
        Me.txtCFExtraDivRecInvEntCurCode.TabStop = False
        Me.txtCFExtraDivRecInvEntCurCode.Visible = False
        '
        'cboCFExtraDivRecAccOne
        '
        Me.cboCFExtraDivRecAccOne.AddFormDescription = "COA Level Four"
        Me.cboCFExtraDivRecAccOne.AddFormName = "M_COA_LevelFour"
        Me.cboCFExtraDivRecAccOne.AllowTextValidating = True
        Me.cboCFExtraDivRecAccOne.assemblyName = "ObreRix"
        Me.cboCFExtraDivRecAccOne.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivRecAccOne.ConnectionString = Nothing
        Me.cboCFExtraDivRecAccOne.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivRecAccOne.DecimalPoint = 0
        Me.cboCFExtraDivRecAccOne.Enabled = False
        Me.cboCFExtraDivRecAccOne.IncludeField = Nothing
        Me.cboCFExtraDivRecAccOne.IncludeID = False
        Me.cboCFExtraDivRecAccOne.Location = New System.Drawing.Point(268, 50)
        Me.cboCFExtraDivRecAccOne.LookupDataBinding = Nothing
        Me.cboCFExtraDivRecAccOne.MaxLength = Nothing
        Me.cboCFExtraDivRecAccOne.Name = "cboCFExtraDivRecAccOne"
        Me.cboCFExtraDivRecAccOne.OrderBy = Nothing
        Me.cboCFExtraDivRecAccOne.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivRecAccOne.ReturnValue = Nothing
        Me.cboCFExtraDivRecAccOne.RowsPerPage = 0
        Me.cboCFExtraDivRecAccOne.SetQuerry = Nothing
        Me.cboCFExtraDivRecAccOne.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivRecAccOne.StarRankingField = Nothing
        Me.cboCFExtraDivRecAccOne.TabIndex = 6
        Me.cboCFExtraDivRecAccOne.TabStop = False
        Me.cboCFExtraDivRecAccOne.WhereClause = Nothing
        '
        'lblCFExtraDivRecAcc
        '
        Me.lblCFExtraDivRecAcc.AutoSize = True
        Me.lblCFExtraDivRecAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivRecAcc.Location = New System.Drawing.Point(19, 53)
        Me.lblCFExtraDivRecAcc.Name = "lblCFExtraDivRecAcc"
        Me.lblCFExtraDivRecAcc.Size = New System.Drawing.Size(82, 15)
        Me.lblCFExtraDivRecAcc.TabIndex = 5
        Me.lblCFExtraDivRecAcc.Text = "Account Code"
        '
        'cboReceivingParty
        '
        Me.cboReceivingParty.AddFormDescription = "Entity"
        Me.cboReceivingParty.AddFormName = "M_Entity"
        Me.cboReceivingParty.AllowTextValidating = True
        Me.cboReceivingParty.assemblyName = "ObreRix"
        Me.cboReceivingParty.BackColor = System.Drawing.Color.Transparent
        Me.cboReceivingParty.ConnectionString = Nothing
        Me.cboReceivingParty.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReceivingParty.DecimalPoint = 0
        Me.cboReceivingParty.Enabled = False
        Me.cboReceivingParty.IncludeField = Nothing
        Me.cboReceivingParty.IncludeID = False
        Me.cboReceivingParty.Location = New System.Drawing.Point(268, 26)
        Me.cboReceivingParty.LookupDataBinding = Nothing
        Me.cboReceivingParty.MaxLength = Nothing
        Me.cboReceivingParty.Name = "cboReceivingParty"
        Me.cboReceivingParty.OrderBy = Nothing
        Me.cboReceivingParty.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReceivingParty.ReturnValue = Nothing
        Me.cboReceivingParty.RowsPerPage = 0
        Me.cboReceivingParty.SetQuerry = Nothing
        Me.cboReceivingParty.Size = New System.Drawing.Size(239, 21)
        Me.cboReceivingParty.StarRankingField = Nothing
        Me.cboReceivingParty.TabIndex = 4
        Me.cboReceivingParty.TabStop = False
        Me.cboReceivingParty.WhereClause = Nothing
        '
        'lblReceivingParty
        '
        Me.lblReceivingParty.AutoSize = True
        Me.lblReceivingParty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReceivingParty.Location = New System.Drawing.Point(19, 29)
        Me.lblReceivingParty.Name = "lblReceivingParty"
        Me.lblReceivingParty.Size = New System.Drawing.Size(94, 15)
        Me.lblReceivingParty.TabIndex = 3
        Me.lblReceivingParty.Text = "Receiving Party:"
        '
        'cboCFExtraDivRecIntEntSubCat
        '
        Me.cboCFExtraDivRecIntEntSubCat.AddFormDescription = "Sub Category"
        Me.cboCFExtraDivRecIntEntSubCat.AddFormName = "M_SubCategory"
        Me.cboCFExtraDivRecIntEntSubCat.AllowTextValidating = True
        Me.cboCFExtraDivRecIntEntSubCat.assemblyName = "ObreRix"
        Me.cboCFExtraDivRecIntEntSubCat.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivRecIntEntSubCat.ConnectionString = Nothing
        Me.cboCFExtraDivRecIntEntSubCat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivRecIntEntSubCat.DecimalPoint = 0
        Me.cboCFExtraDivRecIntEntSubCat.Enabled = False
        Me.cboCFExtraDivRecIntEntSubCat.IncludeField = Nothing
        Me.cboCFExtraDivRecIntEntSubCat.IncludeID = False
        Me.cboCFExtraDivRecIntEntSubCat.Location = New System.Drawing.Point(268, 99)
        Me.cboCFExtraDivRecIntEntSubCat.LookupDataBinding = Nothing
        Me.cboCFExtraDivRecIntEntSubCat.MaxLength = Nothing
        Me.cboCFExtraDivRecIntEntSubCat.Name = "cboCFExtraDivRecIntEntSubCat"
        Me.cboCFExtraDivRecIntEntSubCat.OrderBy = Nothing
        Me.cboCFExtraDivRecIntEntSubCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivRecIntEntSubCat.ReturnValue = Nothing
        Me.cboCFExtraDivRecIntEntSubCat.RowsPerPage = 0
        Me.cboCFExtraDivRecIntEntSubCat.SetQuerry = Nothing
        Me.cboCFExtraDivRecIntEntSubCat.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivRecIntEntSubCat.StarRankingField = Nothing
        Me.cboCFExtraDivRecIntEntSubCat.TabIndex = 9
        Me.cboCFExtraDivRecIntEntSubCat.TabStop = False
        Me.cboCFExtraDivRecIntEntSubCat.WhereClause = Nothing
        '
        'lblCFExtraDivRecSubCat
        '
        Me.lblCFExtraDivRecSubCat.AutoSize = True
        Me.lblCFExtraDivRecSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivRecSubCat.Location = New System.Drawing.Point(19, 102)
        Me.lblCFExtraDivRecSubCat.Name = "lblCFExtraDivRecSubCat"
        Me.lblCFExtraDivRecSubCat.Size = New System.Drawing.Size(140, 15)
        Me.lblCFExtraDivRecSubCat.TabIndex = 8
        Me.lblCFExtraDivRecSubCat.Text = "Cash Flow Sub Category"
        '
        'txtCFExtraDivRecInvEntLocalAmt
        '
        Me.txtCFExtraDivRecInvEntLocalAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFExtraDivRecInvEntLocalAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFExtraDivRecInvEntLocalAmt.DecimalPoint = 13
        Me.txtCFExtraDivRecInvEntLocalAmt.Enabled = False
        Me.txtCFExtraDivRecInvEntLocalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFExtraDivRecInvEntLocalAmt.Location = New System.Drawing.Point(268, 224)
        Me.txtCFExtraDivRecInvEntLocalAmt.Name = "txtCFExtraDivRecInvEntLocalAmt"
        Me.txtCFExtraDivRecInvEntLocalAmt.ReadOnly = True
        Me.txtCFExtraDivRecInvEntLocalAmt.Size = New System.Drawing.Size(239, 21)
        Me.txtCFExtraDivRecInvEntLocalAmt.TabIndex = 20
        Me.txtCFExtraDivRecInvEntLocalAmt.TabStop = False
        Me.txtCFExtraDivRecInvEntLocalAmt.Text = "0"
        Me.txtCFExtraDivRecInvEntLocalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCFExtraDivRecInvEntAmt
        '
        Me.txtCFExtraDivRecInvEntAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFExtraDivRecInvEntAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFExtraDivRecInvEntAmt.DecimalPoint = 13
        Me.txtCFExtraDivRecInvEntAmt.Enabled = False
        Me.txtCFExtraDivRecInvEntAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFExtraDivRecInvEntAmt.Location = New System.Drawing.Point(268, 174)
        Me.txtCFExtraDivRecInvEntAmt.Name = "txtCFExtraDivRecInvEntAmt"
        Me.txtCFExtraDivRecInvEntAmt.ReadOnly = True
        Me.txtCFExtraDivRecInvEntAmt.Size = New System.Drawing.Size(239, 21)
        Me.txtCFExtraDivRecInvEntAmt.TabIndex = 15
        Me.txtCFExtraDivRecInvEntAmt.TabStop = False
        Me.txtCFExtraDivRecInvEntAmt.Text = "0"
        Me.txtCFExtraDivRecInvEntAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCFExtraDivRecInvEntExRate
        '
        Me.txtCFExtraDivRecInvEntExRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFExtraDivRecInvEntExRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFExtraDivRecInvEntExRate.DecimalPoint = 13
        Me.txtCFExtraDivRecInvEntExRate.Enabled = False
        Me.txtCFExtraDivRecInvEntExRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFExtraDivRecInvEntExRate.Location = New System.Drawing.Point(268, 199)
        Me.txtCFExtraDivRecInvEntExRate.Name = "txtCFExtraDivRecInvEntExRate"
        Me.txtCFExtraDivRecInvEntExRate.ReadOnly = True
        Me.txtCFExtraDivRecInvEntExRate.Size = New System.Drawing.Size(239, 21)
        Me.txtCFExtraDivRecInvEntExRate.TabIndex = 17
        Me.txtCFExtraDivRecInvEntExRate.TabStop = False
        Me.txtCFExtraDivRecInvEntExRate.Text = "0"
        Me.txtCFExtraDivRecInvEntExRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFExtraDivRecInvEntLocalAmt
        '
        Me.lblCFExtraDivRecInvEntLocalAmt.AutoSize = True
        Me.lblCFExtraDivRecInvEntLocalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivRecInvEntLocalAmt.Location = New System.Drawing.Point(19, 227)
        Me.lblCFExtraDivRecInvEntLocalAmt.Name = "lblCFExtraDivRecInvEntLocalAmt"
        Me.lblCFExtraDivRecInvEntLocalAmt.Size = New System.Drawing.Size(82, 15)
        Me.lblCFExtraDivRecInvEntLocalAmt.TabIndex = 19
        Me.lblCFExtraDivRecInvEntLocalAmt.Text = "Local Amount"
        '
        'lblCFExtraDivRecExRate
        '
        Me.lblCFExtraDivRecExRate.AutoSize = True
        Me.lblCFExtraDivRecExRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivRecExRate.Location = New System.Drawing.Point(19, 202)
        Me.lblCFExtraDivRecExRate.Name = "lblCFExtraDivRecExRate"
        Me.lblCFExtraDivRecExRate.Size = New System.Drawing.Size(91, 15)
        Me.lblCFExtraDivRecExRate.TabIndex = 16
        Me.lblCFExtraDivRecExRate.Text = "Exchange Rate"
        '
        'lblCFExtraDivRecAmt
        '
        Me.lblCFExtraDivRecAmt.AutoSize = True
        Me.lblCFExtraDivRecAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivRecAmt.Location = New System.Drawing.Point(19, 177)
        Me.lblCFExtraDivRecAmt.Name = "lblCFExtraDivRecAmt"
        Me.lblCFExtraDivRecAmt.Size = New System.Drawing.Size(128, 15)
        Me.lblCFExtraDivRecAmt.TabIndex = 14
        Me.lblCFExtraDivRecAmt.Text = "Cash Inflow / (Outflow)"
        '
        'cboCFExtraDivRecIntEntHeader
        '
        Me.cboCFExtraDivRecIntEntHeader.AddFormDescription = Nothing
        Me.cboCFExtraDivRecIntEntHeader.AddFormName = Nothing
        Me.cboCFExtraDivRecIntEntHeader.AllowTextValidating = True
        Me.cboCFExtraDivRecIntEntHeader.assemblyName = Nothing
        Me.cboCFExtraDivRecIntEntHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivRecIntEntHeader.ConnectionString = Nothing
        Me.cboCFExtraDivRecIntEntHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivRecIntEntHeader.DecimalPoint = 0
        Me.cboCFExtraDivRecIntEntHeader.IncludeField = Nothing
        Me.cboCFExtraDivRecIntEntHeader.IncludeID = False
        Me.cboCFExtraDivRecIntEntHeader.Location = New System.Drawing.Point(268, 124)
        Me.cboCFExtraDivRecIntEntHeader.LookupDataBinding = Nothing
        Me.cboCFExtraDivRecIntEntHeader.MaxLength = Nothing
        Me.cboCFExtraDivRecIntEntHeader.Name = "cboCFExtraDivRecIntEntHeader"
        Me.cboCFExtraDivRecIntEntHeader.OrderBy = Nothing
        Me.cboCFExtraDivRecIntEntHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivRecIntEntHeader.ReturnValue = Nothing
        Me.cboCFExtraDivRecIntEntHeader.RowsPerPage = 0
        Me.cboCFExtraDivRecIntEntHeader.SetQuerry = Nothing
        Me.cboCFExtraDivRecIntEntHeader.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivRecIntEntHeader.StarRankingField = Nothing
        Me.cboCFExtraDivRecIntEntHeader.TabIndex = 11
        Me.cboCFExtraDivRecIntEntHeader.Tag = ""
        Me.cboCFExtraDivRecIntEntHeader.WhereClause = Nothing
        '
        'lblCFExtraDivRecHeader
        '
        Me.lblCFExtraDivRecHeader.AutoSize = True
        Me.lblCFExtraDivRecHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivRecHeader.Location = New System.Drawing.Point(19, 127)
        Me.lblCFExtraDivRecHeader.Name = "lblCFExtraDivRecHeader"
        Me.lblCFExtraDivRecHeader.Size = New System.Drawing.Size(108, 15)
        Me.lblCFExtraDivRecHeader.TabIndex = 10
        Me.lblCFExtraDivRecHeader.Text = "Cash Flow Header"
        '
        'cboCFExtraDivRecInvEntTranx
        '
        Me.cboCFExtraDivRecInvEntTranx.AddFormDescription = "Cash Flow Transaction"
        Me.cboCFExtraDivRecInvEntTranx.AddFormName = "M_TransactionHeader"
        Me.cboCFExtraDivRecInvEntTranx.AllowTextValidating = True
        Me.cboCFExtraDivRecInvEntTranx.assemblyName = "ObreRix"
        Me.cboCFExtraDivRecInvEntTranx.BackColor = System.Drawing.Color.Transparent
        Me.cboCFExtraDivRecInvEntTranx.ConnectionString = Nothing
        Me.cboCFExtraDivRecInvEntTranx.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFExtraDivRecInvEntTranx.DecimalPoint = 0
        Me.cboCFExtraDivRecInvEntTranx.IncludeField = Nothing
        Me.cboCFExtraDivRecInvEntTranx.IncludeID = False
        Me.cboCFExtraDivRecInvEntTranx.Location = New System.Drawing.Point(268, 149)
        Me.cboCFExtraDivRecInvEntTranx.LookupDataBinding = Nothing
        Me.cboCFExtraDivRecInvEntTranx.MaxLength = Nothing
        Me.cboCFExtraDivRecInvEntTranx.Name = "cboCFExtraDivRecInvEntTranx"
        Me.cboCFExtraDivRecInvEntTranx.OrderBy = Nothing
        Me.cboCFExtraDivRecInvEntTranx.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFExtraDivRecInvEntTranx.ReturnValue = Nothing
        Me.cboCFExtraDivRecInvEntTranx.RowsPerPage = 0
        Me.cboCFExtraDivRecInvEntTranx.SetQuerry = Nothing
        Me.cboCFExtraDivRecInvEntTranx.Size = New System.Drawing.Size(239, 21)
        Me.cboCFExtraDivRecInvEntTranx.StarRankingField = Nothing
        Me.cboCFExtraDivRecInvEntTranx.TabIndex = 13
        Me.cboCFExtraDivRecInvEntTranx.Tag = ""
        Me.cboCFExtraDivRecInvEntTranx.WhereClause = Nothing
        '
        'lblCFExtraDivRecTranx
        '
        Me.lblCFExtraDivRecTranx.AutoSize = True
        Me.lblCFExtraDivRecTranx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivRecTranx.Location = New System.Drawing.Point(19, 152)
        Me.lblCFExtraDivRecTranx.Name = "lblCFExtraDivRecTranx"
        Me.lblCFExtraDivRecTranx.Size = New System.Drawing.Size(131, 15)
        Me.lblCFExtraDivRecTranx.TabIndex = 12
        Me.lblCFExtraDivRecTranx.Text = "Cash Flow Transaction"
        '
        'lblCFExtraDivRecInvEntity
        '
        Me.lblCFExtraDivRecInvEntity.AutoSize = True
        Me.lblCFExtraDivRecInvEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivRecInvEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFExtraDivRecInvEntity.Location = New System.Drawing.Point(337, 77)
        Me.lblCFExtraDivRecInvEntity.Name = "lblCFExtraDivRecInvEntity"
        Me.lblCFExtraDivRecInvEntity.Size = New System.Drawing.Size(103, 15)
        Me.lblCFExtraDivRecInvEntity.TabIndex = 7
        Me.lblCFExtraDivRecInvEntity.Text = "Investing Entity"
        '
        'lblCFExtraDivRecLine
        '
        Me.lblCFExtraDivRecLine.AutoSize = True
        Me.lblCFExtraDivRecLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCFExtraDivRecLine.Location = New System.Drawing.Point(254, 9)
        Me.lblCFExtraDivRecLine.Name = "lblCFExtraDivRecLine"
        Me.lblCFExtraDivRecLine.Size = New System.Drawing.Size(631, 13)
        Me.lblCFExtraDivRecLine.TabIndex = 2
        Me.lblCFExtraDivRecLine.Text = "________________________________________________________________________________________________________"
        '
        'lblCFExtraDivRec
        '
        Me.lblCFExtraDivRec.AutoSize = True
        Me.lblCFExtraDivRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFExtraDivRec.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFExtraDivRec.Location = New System.Drawing.Point(13, 7)
        Me.lblCFExtraDivRec.Name = "lblCFExtraDivRec"
        Me.lblCFExtraDivRec.Size = New System.Drawing.Size(239, 15)
        Me.lblCFExtraDivRec.TabIndex = 1
        Me.lblCFExtraDivRec.Text = "CF Source Data - Dividend Received"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = "Group"
        Me.cboGroup.AddFormName = "M_Entity"
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = "ObreRix"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(136, 123)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(280, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 10
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(20, 127)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 9
        Me.lblGroup.Text = "Group"
        '
        'lblDeclareYear
        '
        Me.lblDeclareYear.AutoSize = True
        Me.lblDeclareYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeclareYear.Location = New System.Drawing.Point(20, 151)
        Me.lblDeclareYear.Name = "lblDeclareYear"
        Me.lblDeclareYear.Size = New System.Drawing.Size(98, 15)
        Me.lblDeclareYear.TabIndex = 11
        Me.lblDeclareYear.Text = "Declaration Year"
        '
        'cboDeclareYear
        '
        Me.cboDeclareYear.AddFormDescription = ""
        Me.cboDeclareYear.AddFormName = ""
        Me.cboDeclareYear.AllowTextValidating = True
        Me.cboDeclareYear.assemblyName = "ObreRix"
        Me.cboDeclareYear.BackColor = System.Drawing.Color.Transparent
        Me.cboDeclareYear.ConnectionString = Nothing
        Me.cboDeclareYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDeclareYear.DecimalPoint = 0
        Me.cboDeclareYear.Enabled = False
        Me.cboDeclareYear.IncludeField = Nothing
        Me.cboDeclareYear.IncludeID = False
        Me.cboDeclareYear.Location = New System.Drawing.Point(136, 147)
        Me.cboDeclareYear.LookupDataBinding = Nothing
        Me.cboDeclareYear.MaxLength = Nothing
        Me.cboDeclareYear.Name = "cboDeclareYear"
        Me.cboDeclareYear.OrderBy = Nothing
        Me.cboDeclareYear.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDeclareYear.ReturnValue = Nothing
        Me.cboDeclareYear.RowsPerPage = 0
        Me.cboDeclareYear.SetQuerry = Nothing
        Me.cboDeclareYear.Size = New System.Drawing.Size(280, 21)
        Me.cboDeclareYear.StarRankingField = Nothing
        Me.cboDeclareYear.TabIndex = 12
        Me.cboDeclareYear.WhereClause = Nothing
        '
        'cboAggregate
        '
        Me.cboAggregate.AddFormDescription = "Entity"
        Me.cboAggregate.AddFormName = "M_Entity"
        Me.cboAggregate.AllowTextValidating = True
        Me.cboAggregate.assemblyName = "ObreRix"
        Me.cboAggregate.BackColor = System.Drawing.Color.Transparent
        Me.cboAggregate.ConnectionString = Nothing
        Me.cboAggregate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAggregate.DecimalPoint = 0
        Me.cboAggregate.IncludeField = Nothing
        Me.cboAggregate.IncludeID = False
        Me.cboAggregate.Location = New System.Drawing.Point(608, 29)
        Me.cboAggregate.LookupDataBinding = Nothing
        Me.cboAggregate.MaxLength = Nothing
        Me.cboAggregate.Name = "cboAggregate"
        Me.cboAggregate.OrderBy = Nothing
        Me.cboAggregate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAggregate.ReturnValue = Nothing
        Me.cboAggregate.RowsPerPage = 0
        Me.cboAggregate.SetQuerry = Nothing
        Me.cboAggregate.Size = New System.Drawing.Size(280, 21)
        Me.cboAggregate.StarRankingField = Nothing
        Me.cboAggregate.TabIndex = 16
        Me.cboAggregate.WhereClause = Nothing
        '
        'lblAggregateCode
        '
        Me.lblAggregateCode.AutoSize = True
        Me.lblAggregateCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode.Location = New System.Drawing.Point(445, 32)
        Me.lblAggregateCode.Name = "lblAggregateCode"
        Me.lblAggregateCode.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode.TabIndex = 15
        Me.lblAggregateCode.Text = "Aggregate Code 1"
        '
        'txtAggregateCode2
        '
        Me.txtAggregateCode2.BackColor = System.Drawing.Color.White
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode2.Location = New System.Drawing.Point(608, 52)
        Me.txtAggregateCode2.MaxLength = 100
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(280, 20)
        Me.txtAggregateCode2.TabIndex = 18
        Me.txtAggregateCode2.Tag = ""
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode2.Location = New System.Drawing.Point(445, 55)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode2.TabIndex = 17
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'lblPercentageOfShareholding
        '
        Me.lblPercentageOfShareholding.AutoSize = True
        Me.lblPercentageOfShareholding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentageOfShareholding.Location = New System.Drawing.Point(445, 78)
        Me.lblPercentageOfShareholding.Name = "lblPercentageOfShareholding"
        Me.lblPercentageOfShareholding.Size = New System.Drawing.Size(152, 15)
        Me.lblPercentageOfShareholding.TabIndex = 19
        Me.lblPercentageOfShareholding.Text = "Noncontrolling Interest (%)"
        '
        'cboPercentageOfShareholding
        '
        Me.cboPercentageOfShareholding.AddFormDescription = "Entity"
        Me.cboPercentageOfShareholding.AddFormName = "M_Entity"
        Me.cboPercentageOfShareholding.AllowTextValidating = True
        Me.cboPercentageOfShareholding.assemblyName = "ObreRix"
        Me.cboPercentageOfShareholding.BackColor = System.Drawing.Color.Transparent
        Me.cboPercentageOfShareholding.ConnectionString = Nothing
        Me.cboPercentageOfShareholding.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPercentageOfShareholding.DecimalPoint = 0
        Me.cboPercentageOfShareholding.IncludeField = Nothing
        Me.cboPercentageOfShareholding.IncludeID = False
        Me.cboPercentageOfShareholding.Location = New System.Drawing.Point(608, 74)
        Me.cboPercentageOfShareholding.LookupDataBinding = Nothing
        Me.cboPercentageOfShareholding.MaxLength = Nothing
        Me.cboPercentageOfShareholding.Name = "cboPercentageOfShareholding"
        Me.cboPercentageOfShareholding.OrderBy = Nothing
        Me.cboPercentageOfShareholding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPercentageOfShareholding.ReturnValue = Nothing
        Me.cboPercentageOfShareholding.RowsPerPage = 0
        Me.cboPercentageOfShareholding.SetQuerry = Nothing
        Me.cboPercentageOfShareholding.Size = New System.Drawing.Size(280, 21)
        Me.cboPercentageOfShareholding.StarRankingField = Nothing
        Me.cboPercentageOfShareholding.TabIndex = 20
        Me.cboPercentageOfShareholding.WhereClause = Nothing
        '
        'cboDivPaymentYear
        '
        Me.cboDivPaymentYear.AddFormDescription = ""
        Me.cboDivPaymentYear.AddFormName = ""
        Me.cboDivPaymentYear.AllowTextValidating = True
        Me.cboDivPaymentYear.assemblyName = "ObreRix"
        Me.cboDivPaymentYear.BackColor = System.Drawing.Color.Transparent
        Me.cboDivPaymentYear.ConnectionString = Nothing
        Me.cboDivPaymentYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDivPaymentYear.DecimalPoint = 0
        Me.cboDivPaymentYear.Enabled = False
        Me.cboDivPaymentYear.IncludeField = Nothing
        Me.cboDivPaymentYear.IncludeID = False
        Me.cboDivPaymentYear.Location = New System.Drawing.Point(186, 3)
        Me.cboDivPaymentYear.LookupDataBinding = Nothing
        Me.cboDivPaymentYear.MaxLength = Nothing
        Me.cboDivPaymentYear.Name = "cboDivPaymentYear"
        Me.cboDivPaymentYear.OrderBy = Nothing
        Me.cboDivPaymentYear.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDivPaymentYear.ReturnValue = Nothing
        Me.cboDivPaymentYear.RowsPerPage = 0
        Me.cboDivPaymentYear.SetQuerry = Nothing
        Me.cboDivPaymentYear.Size = New System.Drawing.Size(280, 21)
        Me.cboDivPaymentYear.StarRankingField = Nothing
        Me.cboDivPaymentYear.TabIndex = 2
        Me.cboDivPaymentYear.WhereClause = Nothing
        '
        'lblDivPaymentYear
        '
        Me.lblDivPaymentYear.AutoSize = True
        Me.lblDivPaymentYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDivPaymentYear.Location = New System.Drawing.Point(23, 6)
        Me.lblDivPaymentYear.Name = "lblDivPaymentYear"
        Me.lblDivPaymentYear.Size = New System.Drawing.Size(134, 15)
        Me.lblDivPaymentYear.TabIndex = 1
        Me.lblDivPaymentYear.Text = "Dividend Payment Year"
        '
        'cboDivPaymentPeriod
        '
        Me.cboDivPaymentPeriod.AddFormDescription = "Financial Year"
        Me.cboDivPaymentPeriod.AddFormName = "M_FinancialSetup"
        Me.cboDivPaymentPeriod.AllowTextValidating = True
        Me.cboDivPaymentPeriod.assemblyName = "ObreRix"
        Me.cboDivPaymentPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboDivPaymentPeriod.ConnectionString = Nothing
        Me.cboDivPaymentPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDivPaymentPeriod.DecimalPoint = 0
        Me.cboDivPaymentPeriod.IncludeField = Nothing
        Me.cboDivPaymentPeriod.IncludeID = False
        Me.cboDivPaymentPeriod.Location = New System.Drawing.Point(186, 26)
        Me.cboDivPaymentPeriod.LookupDataBinding = Nothing
        Me.cboDivPaymentPeriod.MaxLength = Nothing
        Me.cboDivPaymentPeriod.Name = "cboDivPaymentPeriod"
        Me.cboDivPaymentPeriod.OrderBy = Nothing
        Me.cboDivPaymentPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDivPaymentPeriod.ReturnValue = Nothing
        Me.cboDivPaymentPeriod.RowsPerPage = 0
        Me.cboDivPaymentPeriod.SetQuerry = Nothing
        Me.cboDivPaymentPeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboDivPaymentPeriod.StarRankingField = Nothing
        Me.cboDivPaymentPeriod.TabIndex = 4
        Me.cboDivPaymentPeriod.WhereClause = Nothing
        '
        'lblDivPaymentPeriod
        '
        Me.lblDivPaymentPeriod.AutoSize = True
        Me.lblDivPaymentPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDivPaymentPeriod.Location = New System.Drawing.Point(23, 30)
        Me.lblDivPaymentPeriod.Name = "lblDivPaymentPeriod"
        Me.lblDivPaymentPeriod.Size = New System.Drawing.Size(145, 15)
        Me.lblDivPaymentPeriod.TabIndex = 3
        Me.lblDivPaymentPeriod.Text = "Dividend Payment Period"
        '
        'chkDivPayment
        '
        Me.chkDivPayment.AutoSize = True
        Me.chkDivPayment.BackColor = System.Drawing.Color.Transparent
        Me.chkDivPayment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDivPayment.Location = New System.Drawing.Point(445, 104)
        Me.chkDivPayment.Name = "chkDivPayment"
        Me.chkDivPayment.Size = New System.Drawing.Size(125, 19)
        Me.chkDivPayment.TabIndex = 21
        Me.chkDivPayment.Text = "Dividend Payment"
        Me.chkDivPayment.UseVisualStyleBackColor = False
        '
        'cboInvestingCo
        '
        Me.cboInvestingCo.AddFormDescription = "Entity"
        Me.cboInvestingCo.AddFormName = "M_Entity"
        Me.cboInvestingCo.AllowTextValidating = True
        Me.cboInvestingCo.assemblyName = "ObreRix"
        Me.cboInvestingCo.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestingCo.ConnectionString = Nothing
        Me.cboInvestingCo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestingCo.DecimalPoint = 0
        Me.cboInvestingCo.IncludeField = Nothing
        Me.cboInvestingCo.IncludeID = False
        Me.cboInvestingCo.Location = New System.Drawing.Point(136, 99)
        Me.cboInvestingCo.LookupDataBinding = Nothing
        Me.cboInvestingCo.MaxLength = Nothing
        Me.cboInvestingCo.Name = "cboInvestingCo"
        Me.cboInvestingCo.OrderBy = Nothing
        Me.cboInvestingCo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestingCo.ReturnValue = Nothing
        Me.cboInvestingCo.RowsPerPage = 0
        Me.cboInvestingCo.SetQuerry = Nothing
        Me.cboInvestingCo.Size = New System.Drawing.Size(280, 21)
        Me.cboInvestingCo.StarRankingField = Nothing
        Me.cboInvestingCo.TabIndex = 8
        Me.cboInvestingCo.WhereClause = Nothing
        '
        'lblInvestingCo
        '
        Me.lblInvestingCo.AutoSize = True
        Me.lblInvestingCo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestingCo.Location = New System.Drawing.Point(20, 103)
        Me.lblInvestingCo.Name = "lblInvestingCo"
        Me.lblInvestingCo.Size = New System.Drawing.Size(110, 15)
        Me.lblInvestingCo.TabIndex = 7
        Me.lblInvestingCo.Text = "Investing Company"
        '
        'pnlDivPayment
        '
        Me.pnlDivPayment.Controls.Add(Me.cboDivPaymentYear)
        Me.pnlDivPayment.Controls.Add(Me.lblDivPaymentPeriod)
        Me.pnlDivPayment.Controls.Add(Me.cboDivPaymentPeriod)
        Me.pnlDivPayment.Controls.Add(Me.lblDivPaymentYear)
        Me.pnlDivPayment.Location = New System.Drawing.Point(422, 132)
        Me.pnlDivPayment.Name = "pnlDivPayment"
        Me.pnlDivPayment.Size = New System.Drawing.Size(495, 60)
        Me.pnlDivPayment.TabIndex = 22
        '
        'M_InterCoDiv_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 546)
        Me.Name = "M_InterCoDiv_Main"
        Me.Text = "M_InterCoDiv_Main"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabInterCoDiv.ResumeLayout(False)
        Me.TabPropDiv.ResumeLayout(False)
        Me.bpnlPropDiv.ResumeLayout(False)
        Me.bpnlPropDiv.PerformLayout()
        Me.TabDivPayRec.ResumeLayout(False)
        Me.bpnlDivPayRec.ResumeLayout(False)
        Me.bpnlDivPayRec.PerformLayout()
        Me.TabJournalEntry.ResumeLayout(False)
        Me.bpnlJournalEntry.ResumeLayout(False)
        Me.bpnlJournalEntry.PerformLayout()
        CType(Me.dgvJournalEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCFTrfEntity.ResumeLayout(False)
        Me.bpnlCFTrfEntity.ResumeLayout(False)
        Me.bpnlCFTrfEntity.PerformLayout()
        CType(Me.dgvCFTrfEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCFTrfGrroup.ResumeLayout(False)
        Me.bpnlCFTrfGroup.ResumeLayout(False)
        Me.bpnlCFTrfGroup.PerformLayout()
        CType(Me.dgvCFTrfGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCFExtraDivPay.ResumeLayout(False)
        Me.bpnlCFExtraDivPay.ResumeLayout(False)
        Me.bpnlCFExtraDivPay.PerformLayout()
        Me.TabCFExtraDivRec.ResumeLayout(False)
        Me.bpnlCFExtraDivRec.ResumeLayout(False)
        Me.bpnlCFExtraDivRec.PerformLayout()
        Me.pnlDivPayment.ResumeLayout(False)
        Me.pnlDivPayment.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
