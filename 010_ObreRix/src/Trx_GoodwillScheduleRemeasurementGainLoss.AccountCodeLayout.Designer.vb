Partial Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'TabAccountCode
        '
        Me.TabAccountCode.Name = "TabAccountCode"
        Me.TabAccountCode.Size = New System.Drawing.Size(864, 333)
        Me.TabAccountCode.TabIndex = 2
        Me.TabAccountCode.Tag = "3"
        Me.TabAccountCode.Text = "Account Code Selection"
        Me.TabAccountCode.UseVisualStyleBackColor = True
        '
        'pnlRemeasurementGainLossAccount
        '
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblShareOfResultSign)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblInvestmentSubsidiarySign)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblInvestmentAssociatesSign)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblGainLossDisposalSign)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblSignRemark)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblShareOfTax)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.cboShareOfTax)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblInvestmentSubsidiary)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.cboInvestmentSubsidiary)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblOCIAccCode)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.cboOCIAccCode)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblSelectPreSubsiOCICOA)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblSelectPreSubsiOCICOALine)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblShareOfResult)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.cboShareOfResult)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblSelectShareResult)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblSelectShareResultLine)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblFairValueGainLoss)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.cboFairValueGainLoss)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblInvestmentAssociates)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.cboInvestmentAssociates)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblRemainSharesSelectAcc)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblRemainSharesSelectAccLine)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblSelectPreSubsiCOA)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblSelectPreSubsiCOALine)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblGainLossDisposal)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.cboOtherIncome)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblImpairmentGoodwill)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.cboAccImpairment)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblSelectOtherCOA)
        Me.pnlRemeasurementGainLossAccount.Controls.Add(Me.lblSelectOtherCOALine)
        Me.pnlRemeasurementGainLossAccount.Location = New System.Drawing.Point(7, 3)
        Me.pnlRemeasurementGainLossAccount.Name = "pnlRemeasurementGainLossAccount"
        Me.pnlRemeasurementGainLossAccount.Size = New System.Drawing.Size(847, 327)
        Me.pnlRemeasurementGainLossAccount.TabIndex = 0
        '
        'lblShareOfResultSign
        '
        Me.lblShareOfResultSign.AutoSize = True
        Me.lblShareOfResultSign.ForeColor = System.Drawing.Color.Red
        Me.lblShareOfResultSign.Location = New System.Drawing.Point(31, 165)
        Me.lblShareOfResultSign.Name = "lblShareOfResultSign"
        Me.lblShareOfResultSign.Size = New System.Drawing.Size(11, 13)
        Me.lblShareOfResultSign.TabIndex = 18
        Me.lblShareOfResultSign.Text = "*"
        '
        'lblInvestmentSubsidiarySign
        '
        Me.lblInvestmentSubsidiarySign.AutoSize = True
        Me.lblInvestmentSubsidiarySign.ForeColor = System.Drawing.Color.Red
        Me.lblInvestmentSubsidiarySign.Location = New System.Drawing.Point(31, 116)
        Me.lblInvestmentSubsidiarySign.Name = "lblInvestmentSubsidiarySign"
        Me.lblInvestmentSubsidiarySign.Size = New System.Drawing.Size(11, 13)
        Me.lblInvestmentSubsidiarySign.TabIndex = 13
        Me.lblInvestmentSubsidiarySign.Text = "*"
        '
        'lblInvestmentAssociatesSign
        '
        Me.lblInvestmentAssociatesSign.AutoSize = True
        Me.lblInvestmentAssociatesSign.ForeColor = System.Drawing.Color.Red
        Me.lblInvestmentAssociatesSign.Location = New System.Drawing.Point(31, 91)
        Me.lblInvestmentAssociatesSign.Name = "lblInvestmentAssociatesSign"
        Me.lblInvestmentAssociatesSign.Size = New System.Drawing.Size(11, 13)
        Me.lblInvestmentAssociatesSign.TabIndex = 10
        Me.lblInvestmentAssociatesSign.Text = "*"
        '
        'lblGainLossDisposalSign
        '
        Me.lblGainLossDisposalSign.AutoSize = True
        Me.lblGainLossDisposalSign.ForeColor = System.Drawing.Color.Red
        Me.lblGainLossDisposalSign.Location = New System.Drawing.Point(31, 27)
        Me.lblGainLossDisposalSign.Name = "lblGainLossDisposalSign"
        Me.lblGainLossDisposalSign.Size = New System.Drawing.Size(11, 13)
        Me.lblGainLossDisposalSign.TabIndex = 3
        Me.lblGainLossDisposalSign.Text = "*"
        '
        'lblSignRemark
        '
        Me.lblSignRemark.AutoSize = True
        Me.lblSignRemark.ForeColor = System.Drawing.Color.Red
        Me.lblSignRemark.Location = New System.Drawing.Point(15, 301)
        Me.lblSignRemark.Name = "lblSignRemark"
        Me.lblSignRemark.Size = New System.Drawing.Size(89, 13)
        Me.lblSignRemark.TabIndex = 31
        Me.lblSignRemark.Text = "* compulsory field"
        '
        'lblShareOfTax
        '
        Me.lblShareOfTax.AutoSize = True
        Me.lblShareOfTax.Location = New System.Drawing.Point(46, 189)
        Me.lblShareOfTax.Name = "lblShareOfTax"
        Me.lblShareOfTax.Size = New System.Drawing.Size(183, 13)
        Me.lblShareOfTax.TabIndex = 21
        Me.lblShareOfTax.Text = "Share of results/fair value gain/loss 2"
        '
        'cboShareOfTax
        '
        Me.cboShareOfTax.AddFormDescription = "Chart Of Account"
        Me.cboShareOfTax.AddFormName = "M_COA_LevelFour"
        Me.cboShareOfTax.AllowTextValidating = True
        Me.cboShareOfTax.assemblyName = "ObreRix"
        Me.cboShareOfTax.BackColor = System.Drawing.Color.Transparent
        Me.cboShareOfTax.ConnectionString = Nothing
        Me.cboShareOfTax.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboShareOfTax.DecimalPoint = 0
        Me.cboShareOfTax.IncludeField = Nothing
        Me.cboShareOfTax.IncludeID = False
        Me.cboShareOfTax.Location = New System.Drawing.Point(426, 185)
        Me.cboShareOfTax.LookupDataBinding = Nothing
        Me.cboShareOfTax.MaxLength = Nothing
        Me.cboShareOfTax.Name = "cboShareOfTax"
        Me.cboShareOfTax.OrderBy = Nothing
        Me.cboShareOfTax.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboShareOfTax.ReturnValue = Nothing
        Me.cboShareOfTax.RowsPerPage = 0
        Me.cboShareOfTax.SetQuerry = Nothing
        Me.cboShareOfTax.Size = New System.Drawing.Size(269, 21)
        Me.cboShareOfTax.StarRankingField = Nothing
        Me.cboShareOfTax.TabIndex = 22
        Me.cboShareOfTax.WhereClause = Nothing
        '
        'lblInvestmentSubsidiary
        '
        Me.lblInvestmentSubsidiary.AutoSize = True
        Me.lblInvestmentSubsidiary.Location = New System.Drawing.Point(46, 120)
        Me.lblInvestmentSubsidiary.Name = "lblInvestmentSubsidiary"
        Me.lblInvestmentSubsidiary.Size = New System.Drawing.Size(121, 13)
        Me.lblInvestmentSubsidiary.TabIndex = 14
        Me.lblInvestmentSubsidiary.Text = "Investment in Subsidiary"
        '
        'cboInvestmentSubsidiary
        '
        Me.cboInvestmentSubsidiary.AddFormDescription = "Chart Of Account"
        Me.cboInvestmentSubsidiary.AddFormName = "M_COA_LevelFour"
        Me.cboInvestmentSubsidiary.AllowTextValidating = True
        Me.cboInvestmentSubsidiary.assemblyName = "ObreRix"
        Me.cboInvestmentSubsidiary.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentSubsidiary.ConnectionString = Nothing
        Me.cboInvestmentSubsidiary.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentSubsidiary.DecimalPoint = 0
        Me.cboInvestmentSubsidiary.IncludeField = Nothing
        Me.cboInvestmentSubsidiary.IncludeID = False
        Me.cboInvestmentSubsidiary.Location = New System.Drawing.Point(426, 116)
        Me.cboInvestmentSubsidiary.LookupDataBinding = Nothing
        Me.cboInvestmentSubsidiary.MaxLength = Nothing
        Me.cboInvestmentSubsidiary.Name = "cboInvestmentSubsidiary"
        Me.cboInvestmentSubsidiary.OrderBy = Nothing
        Me.cboInvestmentSubsidiary.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentSubsidiary.ReturnValue = Nothing
        Me.cboInvestmentSubsidiary.RowsPerPage = 0
        Me.cboInvestmentSubsidiary.SetQuerry = Nothing
        Me.cboInvestmentSubsidiary.Size = New System.Drawing.Size(269, 21)
        Me.cboInvestmentSubsidiary.StarRankingField = Nothing
        Me.cboInvestmentSubsidiary.TabIndex = 15
        Me.cboInvestmentSubsidiary.WhereClause = Nothing
        '
        'lblOCIAccCode
        '
        Me.lblOCIAccCode.AutoSize = True
        Me.lblOCIAccCode.Location = New System.Drawing.Point(46, 280)
        Me.lblOCIAccCode.Name = "lblOCIAccCode"
        Me.lblOCIAccCode.Size = New System.Drawing.Size(263, 13)
        Me.lblOCIAccCode.TabIndex = 29
        Me.lblOCIAccCode.Text = "Other comprehensive income / Gain/Loss on Disposal"
        '
        'cboOCIAccCode
        '
        Me.cboOCIAccCode.AddFormDescription = "Chart Of Account"
        Me.cboOCIAccCode.AddFormName = "M_COA_LevelFour"
        Me.cboOCIAccCode.AllowTextValidating = True
        Me.cboOCIAccCode.assemblyName = "ObreRix"
        Me.cboOCIAccCode.BackColor = System.Drawing.Color.Transparent
        Me.cboOCIAccCode.ConnectionString = Nothing
        Me.cboOCIAccCode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOCIAccCode.DecimalPoint = 0
        Me.cboOCIAccCode.IncludeField = Nothing
        Me.cboOCIAccCode.IncludeID = False
        Me.cboOCIAccCode.Location = New System.Drawing.Point(426, 276)
        Me.cboOCIAccCode.LookupDataBinding = Nothing
        Me.cboOCIAccCode.MaxLength = Nothing
        Me.cboOCIAccCode.Name = "cboOCIAccCode"
        Me.cboOCIAccCode.OrderBy = Nothing
        Me.cboOCIAccCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOCIAccCode.ReturnValue = Nothing
        Me.cboOCIAccCode.RowsPerPage = 0
        Me.cboOCIAccCode.SetQuerry = Nothing
        Me.cboOCIAccCode.Size = New System.Drawing.Size(269, 21)
        Me.cboOCIAccCode.StarRankingField = Nothing
        Me.cboOCIAccCode.TabIndex = 30
        Me.cboOCIAccCode.WhereClause = Nothing
        '
        'lblSelectPreSubsiOCICOA
        '
        Me.lblSelectPreSubsiOCICOA.AutoSize = True
        Me.lblSelectPreSubsiOCICOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPreSubsiOCICOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectPreSubsiOCICOA.Location = New System.Drawing.Point(7, 257)
        Me.lblSelectPreSubsiOCICOA.Name = "lblSelectPreSubsiOCICOA"
        Me.lblSelectPreSubsiOCICOA.Size = New System.Drawing.Size(460, 13)
        Me.lblSelectPreSubsiOCICOA.TabIndex = 27
        Me.lblSelectPreSubsiOCICOA.Text = "Select account code for recycling OCI at holding company level for current year"
        '
        'lblSelectPreSubsiOCICOALine
        '
        Me.lblSelectPreSubsiOCICOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectPreSubsiOCICOALine.Location = New System.Drawing.Point(394, 251)
        Me.lblSelectPreSubsiOCICOALine.Name = "lblSelectPreSubsiOCICOALine"
        Me.lblSelectPreSubsiOCICOALine.Size = New System.Drawing.Size(437, 14)
        Me.lblSelectPreSubsiOCICOALine.TabIndex = 28
        Me.lblSelectPreSubsiOCICOALine.Text = "_________________________________________________________________________"
        '
        'lblShareOfResult
        '
        Me.lblShareOfResult.AutoSize = True
        Me.lblShareOfResult.Location = New System.Drawing.Point(46, 165)
        Me.lblShareOfResult.Name = "lblShareOfResult"
        Me.lblShareOfResult.Size = New System.Drawing.Size(200, 13)
        Me.lblShareOfResult.TabIndex = 19
        Me.lblShareOfResult.Text = "Share of results of associates/JV - Equity"
        '
        'cboShareOfResult
        '
        Me.cboShareOfResult.AddFormDescription = "Chart Of Account"
        Me.cboShareOfResult.AddFormName = "M_COA_LevelFour"
        Me.cboShareOfResult.AllowTextValidating = True
        Me.cboShareOfResult.assemblyName = "ObreRix"
        Me.cboShareOfResult.BackColor = System.Drawing.Color.Transparent
        Me.cboShareOfResult.ConnectionString = Nothing
        Me.cboShareOfResult.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboShareOfResult.DecimalPoint = 0
        Me.cboShareOfResult.IncludeField = Nothing
        Me.cboShareOfResult.IncludeID = False
        Me.cboShareOfResult.Location = New System.Drawing.Point(426, 161)
        Me.cboShareOfResult.LookupDataBinding = Nothing
        Me.cboShareOfResult.MaxLength = Nothing
        Me.cboShareOfResult.Name = "cboShareOfResult"
        Me.cboShareOfResult.OrderBy = Nothing
        Me.cboShareOfResult.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboShareOfResult.ReturnValue = Nothing
        Me.cboShareOfResult.RowsPerPage = 0
        Me.cboShareOfResult.SetQuerry = Nothing
        Me.cboShareOfResult.Size = New System.Drawing.Size(269, 21)
        Me.cboShareOfResult.StarRankingField = Nothing
        Me.cboShareOfResult.TabIndex = 20
        Me.cboShareOfResult.WhereClause = Nothing
        '
        'lblSelectShareResult
        '
        Me.lblSelectShareResult.AutoSize = True
        Me.lblSelectShareResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectShareResult.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectShareResult.Location = New System.Drawing.Point(7, 142)
        Me.lblSelectShareResult.Name = "lblSelectShareResult"
        Me.lblSelectShareResult.Size = New System.Drawing.Size(573, 13)
        Me.lblSelectShareResult.TabIndex = 16
        Me.lblSelectShareResult.Text = "Select account code for share of results/fair value gain/loss (FVTPL) at group l" & _
            "evel for current year"
        '
        'lblSelectShareResultLine
        '
        Me.lblSelectShareResultLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectShareResultLine.Location = New System.Drawing.Point(394, 141)
        Me.lblSelectShareResultLine.Name = "lblSelectShareResultLine"
        Me.lblSelectShareResultLine.Size = New System.Drawing.Size(437, 14)
        Me.lblSelectShareResultLine.TabIndex = 17
        Me.lblSelectShareResultLine.Text = "_________________________________________________________________________"
        '
        'lblFairValueGainLoss
        '
        Me.lblFairValueGainLoss.AutoSize = True
        Me.lblFairValueGainLoss.Location = New System.Drawing.Point(46, 234)
        Me.lblFairValueGainLoss.Name = "lblFairValueGainLoss"
        Me.lblFairValueGainLoss.Size = New System.Drawing.Size(105, 13)
        Me.lblFairValueGainLoss.TabIndex = 25
        Me.lblFairValueGainLoss.Text = "Fair value gain/(loss)"
        '
        'cboFairValueGainLoss
        '
        Me.cboFairValueGainLoss.AddFormDescription = "Chart Of Account"
        Me.cboFairValueGainLoss.AddFormName = "M_COA_LevelFour"
        Me.cboFairValueGainLoss.AllowTextValidating = True
        Me.cboFairValueGainLoss.assemblyName = "ObreRix"
        Me.cboFairValueGainLoss.BackColor = System.Drawing.Color.Transparent
        Me.cboFairValueGainLoss.ConnectionString = Nothing
        Me.cboFairValueGainLoss.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFairValueGainLoss.DecimalPoint = 0
        Me.cboFairValueGainLoss.IncludeField = Nothing
        Me.cboFairValueGainLoss.IncludeID = False
        Me.cboFairValueGainLoss.Location = New System.Drawing.Point(426, 230)
        Me.cboFairValueGainLoss.LookupDataBinding = Nothing
        Me.cboFairValueGainLoss.MaxLength = Nothing
        Me.cboFairValueGainLoss.Name = "cboFairValueGainLoss"
        Me.cboFairValueGainLoss.OrderBy = Nothing
        Me.cboFairValueGainLoss.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFairValueGainLoss.ReturnValue = Nothing
        Me.cboFairValueGainLoss.RowsPerPage = 0
        Me.cboFairValueGainLoss.SetQuerry = Nothing
        Me.cboFairValueGainLoss.Size = New System.Drawing.Size(269, 21)
        Me.cboFairValueGainLoss.StarRankingField = Nothing
        Me.cboFairValueGainLoss.TabIndex = 26
        Me.cboFairValueGainLoss.WhereClause = Nothing
        '
        'lblInvestmentAssociates
        '
        Me.lblInvestmentAssociates.AutoSize = True
        Me.lblInvestmentAssociates.Location = New System.Drawing.Point(46, 95)
        Me.lblInvestmentAssociates.Name = "lblInvestmentAssociates"
        Me.lblInvestmentAssociates.Size = New System.Drawing.Size(277, 13)
        Me.lblInvestmentAssociates.TabIndex = 11
        Me.lblInvestmentAssociates.Text = "Investment in Associates / JV (Equity) / Other Investment"
        '
        'cboInvestmentAssociates
        '
        Me.cboInvestmentAssociates.AddFormDescription = "Chart Of Account"
        Me.cboInvestmentAssociates.AddFormName = "M_COA_LevelFour"
        Me.cboInvestmentAssociates.AllowTextValidating = True
        Me.cboInvestmentAssociates.assemblyName = "ObreRix"
        Me.cboInvestmentAssociates.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentAssociates.ConnectionString = Nothing
        Me.cboInvestmentAssociates.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentAssociates.DecimalPoint = 0
        Me.cboInvestmentAssociates.IncludeField = Nothing
        Me.cboInvestmentAssociates.IncludeID = False
        Me.cboInvestmentAssociates.Location = New System.Drawing.Point(426, 91)
        Me.cboInvestmentAssociates.LookupDataBinding = Nothing
        Me.cboInvestmentAssociates.MaxLength = Nothing
        Me.cboInvestmentAssociates.Name = "cboInvestmentAssociates"
        Me.cboInvestmentAssociates.OrderBy = Nothing
        Me.cboInvestmentAssociates.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentAssociates.ReturnValue = Nothing
        Me.cboInvestmentAssociates.RowsPerPage = 0
        Me.cboInvestmentAssociates.SetQuerry = Nothing
        Me.cboInvestmentAssociates.Size = New System.Drawing.Size(269, 21)
        Me.cboInvestmentAssociates.StarRankingField = Nothing
        Me.cboInvestmentAssociates.TabIndex = 12
        Me.cboInvestmentAssociates.WhereClause = Nothing
        '
        'lblRemainSharesSelectAcc
        '
        Me.lblRemainSharesSelectAcc.AutoSize = True
        Me.lblRemainSharesSelectAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRemainSharesSelectAcc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblRemainSharesSelectAcc.Location = New System.Drawing.Point(7, 73)
        Me.lblRemainSharesSelectAcc.Name = "lblRemainSharesSelectAcc"
        Me.lblRemainSharesSelectAcc.Size = New System.Drawing.Size(351, 13)
        Me.lblRemainSharesSelectAcc.TabIndex = 8
        Me.lblRemainSharesSelectAcc.Text = "Select account code for shares held pior to subsidiary status"
        '
        'lblRemainSharesSelectAccLine
        '
        Me.lblRemainSharesSelectAccLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblRemainSharesSelectAccLine.Location = New System.Drawing.Point(154, 68)
        Me.lblRemainSharesSelectAccLine.Name = "lblRemainSharesSelectAccLine"
        Me.lblRemainSharesSelectAccLine.Size = New System.Drawing.Size(677, 14)
        Me.lblRemainSharesSelectAccLine.TabIndex = 9
        Me.lblRemainSharesSelectAccLine.Text = "_________________________________________________________________________________________________________________"
        '
        'lblSelectPreSubsiCOA
        '
        Me.lblSelectPreSubsiCOA.AutoSize = True
        Me.lblSelectPreSubsiCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPreSubsiCOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectPreSubsiCOA.Location = New System.Drawing.Point(7, 212)
        Me.lblSelectPreSubsiCOA.Name = "lblSelectPreSubsiCOA"
        Me.lblSelectPreSubsiCOA.Size = New System.Drawing.Size(551, 13)
        Me.lblSelectPreSubsiCOA.TabIndex = 23
        Me.lblSelectPreSubsiCOA.Text = "Select account code for fair value gain/(loss) (FVTPL) at holding company level f" & _
            "or current year"
        '
        'lblSelectPreSubsiCOALine
        '
        Me.lblSelectPreSubsiCOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectPreSubsiCOALine.Location = New System.Drawing.Point(394, 211)
        Me.lblSelectPreSubsiCOALine.Name = "lblSelectPreSubsiCOALine"
        Me.lblSelectPreSubsiCOALine.Size = New System.Drawing.Size(437, 14)
        Me.lblSelectPreSubsiCOALine.TabIndex = 24
        Me.lblSelectPreSubsiCOALine.Text = "____________________________________________________________________________________"
        '
        'lblGainLossDisposal
        '
        Me.lblGainLossDisposal.AutoSize = True
        Me.lblGainLossDisposal.Location = New System.Drawing.Point(47, 28)
        Me.lblGainLossDisposal.Name = "lblGainLossDisposal"
        Me.lblGainLossDisposal.Size = New System.Drawing.Size(359, 13)
        Me.lblGainLossDisposal.TabIndex = 4
        Me.lblGainLossDisposal.Text = "Gain/Loss on disposal / Gain on Remeasurement of previously held shares"
        '
        'cboOtherIncome
        '
        Me.cboOtherIncome.AddFormDescription = "Chart Of Account"
        Me.cboOtherIncome.AddFormName = "M_COA_LevelFour"
        Me.cboOtherIncome.AllowTextValidating = True
        Me.cboOtherIncome.assemblyName = "ObreRix"
        Me.cboOtherIncome.BackColor = System.Drawing.Color.Transparent
        Me.cboOtherIncome.ConnectionString = Nothing
        Me.cboOtherIncome.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOtherIncome.DecimalPoint = 0
        Me.cboOtherIncome.IncludeField = Nothing
        Me.cboOtherIncome.IncludeID = False
        Me.cboOtherIncome.Location = New System.Drawing.Point(426, 23)
        Me.cboOtherIncome.LookupDataBinding = Nothing
        Me.cboOtherIncome.MaxLength = Nothing
        Me.cboOtherIncome.Name = "cboOtherIncome"
        Me.cboOtherIncome.OrderBy = Nothing
        Me.cboOtherIncome.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOtherIncome.ReturnValue = Nothing
        Me.cboOtherIncome.RowsPerPage = 0
        Me.cboOtherIncome.SetQuerry = Nothing
        Me.cboOtherIncome.Size = New System.Drawing.Size(269, 21)
        Me.cboOtherIncome.StarRankingField = Nothing
        Me.cboOtherIncome.TabIndex = 5
        Me.cboOtherIncome.WhereClause = Nothing
        '
        'lblImpairmentGoodwill
        '
        Me.lblImpairmentGoodwill.AutoSize = True
        Me.lblImpairmentGoodwill.Location = New System.Drawing.Point(47, 51)
        Me.lblImpairmentGoodwill.Name = "lblImpairmentGoodwill"
        Me.lblImpairmentGoodwill.Size = New System.Drawing.Size(123, 13)
        Me.lblImpairmentGoodwill.TabIndex = 6
        Me.lblImpairmentGoodwill.Text = "Accumulated Impairment"
        '
        'cboAccImpairment
        '
        Me.cboAccImpairment.AddFormDescription = "Chart Of Account"
        Me.cboAccImpairment.AddFormName = "M_COA_LevelFour"
        Me.cboAccImpairment.AllowTextValidating = True
        Me.cboAccImpairment.assemblyName = "ObreRix"
        Me.cboAccImpairment.BackColor = System.Drawing.Color.Transparent
        Me.cboAccImpairment.ConnectionString = Nothing
        Me.cboAccImpairment.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAccImpairment.DecimalPoint = 0
        Me.cboAccImpairment.IncludeField = Nothing
        Me.cboAccImpairment.IncludeID = False
        Me.cboAccImpairment.Location = New System.Drawing.Point(426, 47)
        Me.cboAccImpairment.LookupDataBinding = Nothing
        Me.cboAccImpairment.MaxLength = Nothing
        Me.cboAccImpairment.Name = "cboAccImpairment"
        Me.cboAccImpairment.OrderBy = Nothing
        Me.cboAccImpairment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccImpairment.ReturnValue = Nothing
        Me.cboAccImpairment.RowsPerPage = 0
        Me.cboAccImpairment.SetQuerry = Nothing
        Me.cboAccImpairment.Size = New System.Drawing.Size(269, 21)
        Me.cboAccImpairment.StarRankingField = Nothing
        Me.cboAccImpairment.TabIndex = 7
        Me.cboAccImpairment.WhereClause = Nothing
        '
        'lblSelectOtherCOA
        '
        Me.lblSelectOtherCOA.AutoSize = True
        Me.lblSelectOtherCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectOtherCOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectOtherCOA.Location = New System.Drawing.Point(7, 7)
        Me.lblSelectOtherCOA.Name = "lblSelectOtherCOA"
        Me.lblSelectOtherCOA.Size = New System.Drawing.Size(131, 13)
        Me.lblSelectOtherCOA.TabIndex = 1
        Me.lblSelectOtherCOA.Text = "Select account codes"
        '
        'lblSelectOtherCOALine
        '
        Me.lblSelectOtherCOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectOtherCOALine.Location = New System.Drawing.Point(136, 2)
        Me.lblSelectOtherCOALine.Name = "lblSelectOtherCOALine"
        Me.lblSelectOtherCOALine.Size = New System.Drawing.Size(695, 14)
        Me.lblSelectOtherCOALine.TabIndex = 2
        Me.lblSelectOtherCOALine.Text = "_________________________________________________________________________________________________________________________________"
        '
        'TabOthAccountCode
        '
        Me.TabOthAccountCode.Controls.Add(Me.pnlOthRemeasurementGainLossAccount)
        Me.TabOthAccountCode.Location = New System.Drawing.Point(4, 22)
        Me.TabOthAccountCode.Name = "TabOthAccountCode"
        Me.TabOthAccountCode.Size = New System.Drawing.Size(864, 333)
        Me.TabOthAccountCode.TabIndex = 12
        Me.TabOthAccountCode.Tag = "4"
        Me.TabOthAccountCode.Text = "Account Code Selection"
        Me.TabOthAccountCode.UseVisualStyleBackColor = True
        '
        'pnlOthRemeasurementGainLossAccount
        '
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthSignRemark)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthSelectOtherCOA)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthInvestmentSubsidiarySign)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthSelectOtherCOALine)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthInvestmentAssociatesSign)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.cboOthOtherIncome)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthInvestmentSubsidiary)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthGainLossDisposalSign)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.cboOthInvestmentSubsidiary)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthGainLossDisposal)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthInvestmentAssociates)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthRemainSharesSelectAcc)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.cboOthInvestmentAssociates)
        Me.pnlOthRemeasurementGainLossAccount.Controls.Add(Me.lblOthRemainSharesSelectAccLine)
        Me.pnlOthRemeasurementGainLossAccount.Location = New System.Drawing.Point(7, 3)
        Me.pnlOthRemeasurementGainLossAccount.Name = "pnlOthRemeasurementGainLossAccount"
        Me.pnlOthRemeasurementGainLossAccount.Size = New System.Drawing.Size(851, 327)
        Me.pnlOthRemeasurementGainLossAccount.TabIndex = 0
        '
        'lblOthSignRemark
        '
        Me.lblOthSignRemark.AutoSize = True
        Me.lblOthSignRemark.ForeColor = System.Drawing.Color.Red
        Me.lblOthSignRemark.Location = New System.Drawing.Point(15, 301)
        Me.lblOthSignRemark.Name = "lblOthSignRemark"
        Me.lblOthSignRemark.Size = New System.Drawing.Size(89, 13)
        Me.lblOthSignRemark.TabIndex = 14
        Me.lblOthSignRemark.Text = "* compulsory field"
        '
        'lblOthSelectOtherCOA
        '
        Me.lblOthSelectOtherCOA.AutoSize = True
        Me.lblOthSelectOtherCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOthSelectOtherCOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblOthSelectOtherCOA.Location = New System.Drawing.Point(7, 9)
        Me.lblOthSelectOtherCOA.Name = "lblOthSelectOtherCOA"
        Me.lblOthSelectOtherCOA.Size = New System.Drawing.Size(131, 13)
        Me.lblOthSelectOtherCOA.TabIndex = 1
        Me.lblOthSelectOtherCOA.Text = "Select account codes"
        '
        'lblOthInvestmentSubsidiarySign
        '
        Me.lblOthInvestmentSubsidiarySign.AutoSize = True
        Me.lblOthInvestmentSubsidiarySign.ForeColor = System.Drawing.Color.Red
        Me.lblOthInvestmentSubsidiarySign.Location = New System.Drawing.Point(31, 116)
        Me.lblOthInvestmentSubsidiarySign.Name = "lblOthInvestmentSubsidiarySign"
        Me.lblOthInvestmentSubsidiarySign.Size = New System.Drawing.Size(11, 13)
        Me.lblOthInvestmentSubsidiarySign.TabIndex = 11
        Me.lblOthInvestmentSubsidiarySign.Text = "*"
        '
        'lblOthSelectOtherCOALine
        '
        Me.lblOthSelectOtherCOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblOthSelectOtherCOALine.Location = New System.Drawing.Point(136, 4)
        Me.lblOthSelectOtherCOALine.Name = "lblOthSelectOtherCOALine"
        Me.lblOthSelectOtherCOALine.Size = New System.Drawing.Size(504, 14)
        Me.lblOthSelectOtherCOALine.TabIndex = 2
        Me.lblOthSelectOtherCOALine.Text = "________________________________________________________________________________________"
        '
        'lblOthInvestmentAssociatesSign
        '
        Me.lblOthInvestmentAssociatesSign.AutoSize = True
        Me.lblOthInvestmentAssociatesSign.ForeColor = System.Drawing.Color.Red
        Me.lblOthInvestmentAssociatesSign.Location = New System.Drawing.Point(31, 89)
        Me.lblOthInvestmentAssociatesSign.Name = "lblOthInvestmentAssociatesSign"
        Me.lblOthInvestmentAssociatesSign.Size = New System.Drawing.Size(11, 13)
        Me.lblOthInvestmentAssociatesSign.TabIndex = 8
        Me.lblOthInvestmentAssociatesSign.Text = "*"
        '
        'cboOthOtherIncome
        '
        Me.cboOthOtherIncome.AddFormDescription = "Chart Of Account"
        Me.cboOthOtherIncome.AddFormName = "M_COA_LevelFour"
        Me.cboOthOtherIncome.AllowTextValidating = True
        Me.cboOthOtherIncome.assemblyName = "ObreRix"
        Me.cboOthOtherIncome.BackColor = System.Drawing.Color.Transparent
        Me.cboOthOtherIncome.ConnectionString = Nothing
        Me.cboOthOtherIncome.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOthOtherIncome.DecimalPoint = 0
        Me.cboOthOtherIncome.IncludeField = Nothing
        Me.cboOthOtherIncome.IncludeID = False
        Me.cboOthOtherIncome.Location = New System.Drawing.Point(360, 25)
        Me.cboOthOtherIncome.LookupDataBinding = Nothing
        Me.cboOthOtherIncome.MaxLength = Nothing
        Me.cboOthOtherIncome.Name = "cboOthOtherIncome"
        Me.cboOthOtherIncome.OrderBy = Nothing
        Me.cboOthOtherIncome.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOthOtherIncome.ReturnValue = Nothing
        Me.cboOthOtherIncome.RowsPerPage = 0
        Me.cboOthOtherIncome.SetQuerry = Nothing
        Me.cboOthOtherIncome.Size = New System.Drawing.Size(269, 21)
        Me.cboOthOtherIncome.StarRankingField = Nothing
        Me.cboOthOtherIncome.TabIndex = 5
        Me.cboOthOtherIncome.WhereClause = Nothing
        '
        'lblOthInvestmentSubsidiary
        '
        Me.lblOthInvestmentSubsidiary.AutoSize = True
        Me.lblOthInvestmentSubsidiary.Location = New System.Drawing.Point(47, 117)
        Me.lblOthInvestmentSubsidiary.Name = "lblOthInvestmentSubsidiary"
        Me.lblOthInvestmentSubsidiary.Size = New System.Drawing.Size(121, 13)
        Me.lblOthInvestmentSubsidiary.TabIndex = 12
        Me.lblOthInvestmentSubsidiary.Text = "Investment in Subsidiary"
        '
        'lblOthGainLossDisposalSign
        '
        Me.lblOthGainLossDisposalSign.AutoSize = True
        Me.lblOthGainLossDisposalSign.ForeColor = System.Drawing.Color.Red
        Me.lblOthGainLossDisposalSign.Location = New System.Drawing.Point(31, 29)
        Me.lblOthGainLossDisposalSign.Name = "lblOthGainLossDisposalSign"
        Me.lblOthGainLossDisposalSign.Size = New System.Drawing.Size(11, 13)
        Me.lblOthGainLossDisposalSign.TabIndex = 3
        Me.lblOthGainLossDisposalSign.Text = "*"
        '
        'cboOthInvestmentSubsidiary
        '
        Me.cboOthInvestmentSubsidiary.AddFormDescription = "Chart Of Account"
        Me.cboOthInvestmentSubsidiary.AddFormName = "M_COA_LevelFour"
        Me.cboOthInvestmentSubsidiary.AllowTextValidating = True
        Me.cboOthInvestmentSubsidiary.assemblyName = "ObreRix"
        Me.cboOthInvestmentSubsidiary.BackColor = System.Drawing.Color.Transparent
        Me.cboOthInvestmentSubsidiary.ConnectionString = Nothing
        Me.cboOthInvestmentSubsidiary.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOthInvestmentSubsidiary.DecimalPoint = 0
        Me.cboOthInvestmentSubsidiary.IncludeField = Nothing
        Me.cboOthInvestmentSubsidiary.IncludeID = False
        Me.cboOthInvestmentSubsidiary.Location = New System.Drawing.Point(360, 113)
        Me.cboOthInvestmentSubsidiary.LookupDataBinding = Nothing
        Me.cboOthInvestmentSubsidiary.MaxLength = Nothing
        Me.cboOthInvestmentSubsidiary.Name = "cboOthInvestmentSubsidiary"
        Me.cboOthInvestmentSubsidiary.OrderBy = Nothing
        Me.cboOthInvestmentSubsidiary.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOthInvestmentSubsidiary.ReturnValue = Nothing
        Me.cboOthInvestmentSubsidiary.RowsPerPage = 0
        Me.cboOthInvestmentSubsidiary.SetQuerry = Nothing
        Me.cboOthInvestmentSubsidiary.Size = New System.Drawing.Size(269, 21)
        Me.cboOthInvestmentSubsidiary.StarRankingField = Nothing
        Me.cboOthInvestmentSubsidiary.TabIndex = 13
        Me.cboOthInvestmentSubsidiary.WhereClause = Nothing
        '
        'lblOthGainLossDisposal
        '
        Me.lblOthGainLossDisposal.AutoSize = True
        Me.lblOthGainLossDisposal.Location = New System.Drawing.Point(47, 30)
        Me.lblOthGainLossDisposal.Name = "lblOthGainLossDisposal"
        Me.lblOthGainLossDisposal.Size = New System.Drawing.Size(136, 13)
        Me.lblOthGainLossDisposal.TabIndex = 4
        Me.lblOthGainLossDisposal.Text = "Remeasurement Gain/Loss"
        '
        'lblOthInvestmentAssociates
        '
        Me.lblOthInvestmentAssociates.AutoSize = True
        Me.lblOthInvestmentAssociates.Location = New System.Drawing.Point(47, 90)
        Me.lblOthInvestmentAssociates.Name = "lblOthInvestmentAssociates"
        Me.lblOthInvestmentAssociates.Size = New System.Drawing.Size(277, 13)
        Me.lblOthInvestmentAssociates.TabIndex = 9
        Me.lblOthInvestmentAssociates.Text = "Investment in Associates / JV (Equity) / Other Investment"
        '
        'lblOthRemainSharesSelectAcc
        '
        Me.lblOthRemainSharesSelectAcc.AutoSize = True
        Me.lblOthRemainSharesSelectAcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOthRemainSharesSelectAcc.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblOthRemainSharesSelectAcc.Location = New System.Drawing.Point(6, 60)
        Me.lblOthRemainSharesSelectAcc.Name = "lblOthRemainSharesSelectAcc"
        Me.lblOthRemainSharesSelectAcc.Size = New System.Drawing.Size(351, 13)
        Me.lblOthRemainSharesSelectAcc.TabIndex = 6
        Me.lblOthRemainSharesSelectAcc.Text = "Select account code for shares held pior to subsidiary status"
        '
        'cboOthInvestmentAssociates
        '
        Me.cboOthInvestmentAssociates.AddFormDescription = "Chart Of Account"
        Me.cboOthInvestmentAssociates.AddFormName = "M_COA_LevelFour"
        Me.cboOthInvestmentAssociates.AllowTextValidating = True
        Me.cboOthInvestmentAssociates.assemblyName = "ObreRix"
        Me.cboOthInvestmentAssociates.BackColor = System.Drawing.Color.Transparent
        Me.cboOthInvestmentAssociates.ConnectionString = Nothing
        Me.cboOthInvestmentAssociates.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOthInvestmentAssociates.DecimalPoint = 0
        Me.cboOthInvestmentAssociates.IncludeField = Nothing
        Me.cboOthInvestmentAssociates.IncludeID = False
        Me.cboOthInvestmentAssociates.Location = New System.Drawing.Point(360, 86)
        Me.cboOthInvestmentAssociates.LookupDataBinding = Nothing
        Me.cboOthInvestmentAssociates.MaxLength = Nothing
        Me.cboOthInvestmentAssociates.Name = "cboOthInvestmentAssociates"
        Me.cboOthInvestmentAssociates.OrderBy = Nothing
        Me.cboOthInvestmentAssociates.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOthInvestmentAssociates.ReturnValue = Nothing
        Me.cboOthInvestmentAssociates.RowsPerPage = 0
        Me.cboOthInvestmentAssociates.SetQuerry = Nothing
        Me.cboOthInvestmentAssociates.Size = New System.Drawing.Size(269, 21)
        Me.cboOthInvestmentAssociates.StarRankingField = Nothing
        Me.cboOthInvestmentAssociates.TabIndex = 10
        Me.cboOthInvestmentAssociates.WhereClause = Nothing
        '
        'lblOthRemainSharesSelectAccLine
        '
        Me.lblOthRemainSharesSelectAccLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblOthRemainSharesSelectAccLine.Location = New System.Drawing.Point(154, 60)
        Me.lblOthRemainSharesSelectAccLine.Name = "lblOthRemainSharesSelectAccLine"
        Me.lblOthRemainSharesSelectAccLine.Size = New System.Drawing.Size(486, 14)
        Me.lblOthRemainSharesSelectAccLine.TabIndex = 7
        Me.lblOthRemainSharesSelectAccLine.Text = "________________________________________________________________________________________"
        '
        'TabPreSubsi
        '
        Me.TabPreSubsi.Controls.Add(Me.chkRecognisedCompLvl)
        Me.TabPreSubsi.Controls.Add(Me.numAdjRemeasurementBeforeOCIGrp)
        Me.TabPreSubsi.Controls.Add(Me.lblAdjRemeasurementBeforeOCIGrp)
        Me.TabPreSubsi.Controls.Add(Me.numRecognisedCompLvl)
        Me.TabPreSubsi.Controls.Add(Me.lblRecognisedCompLvl)
        Me.TabPreSubsi.Controls.Add(Me.numRemainFVReserveCompLvl)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainFVReserveCompLvl)
        Me.TabPreSubsi.Controls.Add(Me.btnRemainPostAcqReserveCurYr)
        Me.TabPreSubsi.Controls.Add(Me.numRemainPostAcqReserveCurYr)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainPostAcqReserveCurYr)
        Me.TabPreSubsi.Controls.Add(Me.numRemainTotalRemeasurementOCI)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainTotalRemeasurementOCI)
        Me.TabPreSubsi.Controls.Add(Me.btnRemainImpairmentGoodwill)
        Me.TabPreSubsi.Controls.Add(Me.numRemainFVTPLCompCurYear)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainFVTPLCompCurYear)
        Me.TabPreSubsi.Controls.Add(Me.numRemainFVTPLCompBF)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainFVTPLCompBF)
        Me.TabPreSubsi.Controls.Add(Me.btnRemainPostAcqReserve)
        Me.TabPreSubsi.Controls.Add(Me.btnFairValueRemain)
        Me.TabPreSubsi.Controls.Add(Me.numRemainTotalRemeasurementCompany)
        Me.TabPreSubsi.Controls.Add(Me.numRemainFVTPL)
        Me.TabPreSubsi.Controls.Add(Me.numRemainImpairmentGoodwill)
        Me.TabPreSubsi.Controls.Add(Me.numRemainPostAcqReserve)
        Me.TabPreSubsi.Controls.Add(Me.numRemainCOI)
        Me.TabPreSubsi.Controls.Add(Me.numFairValueRemain)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainTotalRemeasurementCompany)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainFVTPL)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainImpairmentGoodwill)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainPostAcqReserve)
        Me.TabPreSubsi.Controls.Add(Me.lblRemainCOI)
        Me.TabPreSubsi.Controls.Add(Me.lblFairValueRemain)
        Me.TabPreSubsi.Location = New System.Drawing.Point(4, 22)
        Me.TabPreSubsi.Name = "TabPreSubsi"
        Me.TabPreSubsi.Size = New System.Drawing.Size(864, 333)
        Me.TabPreSubsi.TabIndex = 9
        Me.TabPreSubsi.Tag = "5"
        Me.TabPreSubsi.Text = "Pre-Subsi"
        Me.TabPreSubsi.UseVisualStyleBackColor = True
        '
        'chkRecognisedCompLvl
        '
        Me.chkRecognisedCompLvl.AutoSize = True
        Me.chkRecognisedCompLvl.Location = New System.Drawing.Point(630, 278)
        Me.chkRecognisedCompLvl.Name = "chkRecognisedCompLvl"
        Me.chkRecognisedCompLvl.Size = New System.Drawing.Size(168, 30)
        Me.chkRecognisedCompLvl.TabIndex = 29
        Me.chkRecognisedCompLvl.Text = "Same as remeasurement gain " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at holding company level"
        Me.chkRecognisedCompLvl.UseVisualStyleBackColor = True
        '
        'numAdjRemeasurementBeforeOCIGrp
        '
        Me.numAdjRemeasurementBeforeOCIGrp.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAdjRemeasurementBeforeOCIGrp.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAdjRemeasurementBeforeOCIGrp.DecimalPoint = 0
        Me.numAdjRemeasurementBeforeOCIGrp.Enabled = False
        Me.numAdjRemeasurementBeforeOCIGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAdjRemeasurementBeforeOCIGrp.Location = New System.Drawing.Point(500, 307)
        Me.numAdjRemeasurementBeforeOCIGrp.Name = "numAdjRemeasurementBeforeOCIGrp"
        Me.numAdjRemeasurementBeforeOCIGrp.ReadOnly = True
        Me.numAdjRemeasurementBeforeOCIGrp.Size = New System.Drawing.Size(120, 21)
        Me.numAdjRemeasurementBeforeOCIGrp.TabIndex = 31
        Me.numAdjRemeasurementBeforeOCIGrp.Text = "0"
        Me.numAdjRemeasurementBeforeOCIGrp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAdjRemeasurementBeforeOCIGrp
        '
        Me.lblAdjRemeasurementBeforeOCIGrp.AutoSize = True
        Me.lblAdjRemeasurementBeforeOCIGrp.Location = New System.Drawing.Point(14, 311)
        Me.lblAdjRemeasurementBeforeOCIGrp.Name = "lblAdjRemeasurementBeforeOCIGrp"
        Me.lblAdjRemeasurementBeforeOCIGrp.Size = New System.Drawing.Size(340, 13)
        Me.lblAdjRemeasurementBeforeOCIGrp.TabIndex = 30
        Me.lblAdjRemeasurementBeforeOCIGrp.Text = "Adjustment to Gain/(Loss) on remeasurement before OCI at group level"
        '
        'numRecognisedCompLvl
        '
        Me.numRecognisedCompLvl.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRecognisedCompLvl.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRecognisedCompLvl.DecimalPoint = 0
        Me.numRecognisedCompLvl.Enabled = False
        Me.numRecognisedCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRecognisedCompLvl.Location = New System.Drawing.Point(500, 282)
        Me.numRecognisedCompLvl.Name = "numRecognisedCompLvl"
        Me.numRecognisedCompLvl.ReadOnly = True
        Me.numRecognisedCompLvl.Size = New System.Drawing.Size(120, 21)
        Me.numRecognisedCompLvl.TabIndex = 28
        Me.numRecognisedCompLvl.Text = "0"
        Me.numRecognisedCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRecognisedCompLvl
        '
        Me.lblRecognisedCompLvl.AutoSize = True
        Me.lblRecognisedCompLvl.Location = New System.Drawing.Point(43, 286)
        Me.lblRecognisedCompLvl.Name = "lblRecognisedCompLvl"
        Me.lblRecognisedCompLvl.Size = New System.Drawing.Size(339, 13)
        Me.lblRecognisedCompLvl.TabIndex = 27
        Me.lblRecognisedCompLvl.Text = "Less: Remeasurement gain/(loss) recognised at holding company level"
        '
        'numRemainFVReserveCompLvl
        '
        Me.numRemainFVReserveCompLvl.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainFVReserveCompLvl.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainFVReserveCompLvl.DecimalPoint = 0
        Me.numRemainFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainFVReserveCompLvl.Location = New System.Drawing.Point(500, 107)
        Me.numRemainFVReserveCompLvl.Name = "numRemainFVReserveCompLvl"
        Me.numRemainFVReserveCompLvl.Size = New System.Drawing.Size(120, 21)
        Me.numRemainFVReserveCompLvl.TabIndex = 11
        Me.numRemainFVReserveCompLvl.Text = "0"
        Me.numRemainFVReserveCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainFVReserveCompLvl
        '
        Me.lblRemainFVReserveCompLvl.AutoSize = True
        Me.lblRemainFVReserveCompLvl.Location = New System.Drawing.Point(43, 111)
        Me.lblRemainFVReserveCompLvl.Name = "lblRemainFVReserveCompLvl"
        Me.lblRemainFVReserveCompLvl.Size = New System.Drawing.Size(239, 13)
        Me.lblRemainFVReserveCompLvl.TabIndex = 10
        Me.lblRemainFVReserveCompLvl.Text = "Less: Fair value reserve at holding company level"
        '
        'btnRemainPostAcqReserveCurYr
        '
        Me.btnRemainPostAcqReserveCurYr.Location = New System.Drawing.Point(630, 181)
        Me.btnRemainPostAcqReserveCurYr.Name = "btnRemainPostAcqReserveCurYr"
        Me.btnRemainPostAcqReserveCurYr.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainPostAcqReserveCurYr.TabIndex = 19
        Me.btnRemainPostAcqReserveCurYr.Text = "Update"
        Me.btnRemainPostAcqReserveCurYr.UseVisualStyleBackColor = True
        '
        'numRemainPostAcqReserveCurYr
        '
        Me.numRemainPostAcqReserveCurYr.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainPostAcqReserveCurYr.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainPostAcqReserveCurYr.DecimalPoint = 0
        Me.numRemainPostAcqReserveCurYr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainPostAcqReserveCurYr.Location = New System.Drawing.Point(500, 182)
        Me.numRemainPostAcqReserveCurYr.Name = "numRemainPostAcqReserveCurYr"
        Me.numRemainPostAcqReserveCurYr.Size = New System.Drawing.Size(120, 21)
        Me.numRemainPostAcqReserveCurYr.TabIndex = 18
        Me.numRemainPostAcqReserveCurYr.Text = "0"
        Me.numRemainPostAcqReserveCurYr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainPostAcqReserveCurYr
        '
        Me.lblRemainPostAcqReserveCurYr.AutoSize = True
        Me.lblRemainPostAcqReserveCurYr.Location = New System.Drawing.Point(43, 186)
        Me.lblRemainPostAcqReserveCurYr.Name = "lblRemainPostAcqReserveCurYr"
        Me.lblRemainPostAcqReserveCurYr.Size = New System.Drawing.Size(221, 13)
        Me.lblRemainPostAcqReserveCurYr.TabIndex = 17
        Me.lblRemainPostAcqReserveCurYr.Text = "Less: Post acquisition reserve for current year"
        '
        'numRemainTotalRemeasurementOCI
        '
        Me.numRemainTotalRemeasurementOCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainTotalRemeasurementOCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainTotalRemeasurementOCI.DecimalPoint = 0
        Me.numRemainTotalRemeasurementOCI.Enabled = False
    End Sub

End Class
