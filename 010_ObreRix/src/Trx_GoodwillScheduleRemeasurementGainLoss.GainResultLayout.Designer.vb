Partial Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'cboOtherGoodwillOCISub
        '
        Me.cboOtherGoodwillOCISub.AddFormDescription = "OCI Sub Category"
        Me.cboOtherGoodwillOCISub.AddFormName = "Trx_OtherSubCategory"
        Me.cboOtherGoodwillOCISub.AllowTextValidating = True
        Me.cboOtherGoodwillOCISub.assemblyName = "ValsaNo"
        Me.cboOtherGoodwillOCISub.BackColor = System.Drawing.Color.Transparent
        Me.cboOtherGoodwillOCISub.ConnectionString = Nothing
        Me.cboOtherGoodwillOCISub.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOtherGoodwillOCISub.DecimalPoint = 0
        Me.cboOtherGoodwillOCISub.IncludeField = Nothing
        Me.cboOtherGoodwillOCISub.IncludeID = False
        Me.cboOtherGoodwillOCISub.Location = New System.Drawing.Point(182, 159)
        Me.cboOtherGoodwillOCISub.LookupDataBinding = Nothing
        Me.cboOtherGoodwillOCISub.MaxLength = Nothing
        Me.cboOtherGoodwillOCISub.Name = "cboOtherGoodwillOCISub"
        Me.cboOtherGoodwillOCISub.OrderBy = Nothing
        Me.cboOtherGoodwillOCISub.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOtherGoodwillOCISub.ReturnValue = Nothing
        Me.cboOtherGoodwillOCISub.RowsPerPage = 0
        Me.cboOtherGoodwillOCISub.SetQuerry = Nothing
        Me.cboOtherGoodwillOCISub.Size = New System.Drawing.Size(145, 21)
        Me.cboOtherGoodwillOCISub.StarRankingField = Nothing
        Me.cboOtherGoodwillOCISub.TabIndex = 18
        Me.cboOtherGoodwillOCISub.WhereClause = Nothing
        '
        'cboReserveOCISub
        '
        Me.cboReserveOCISub.AddFormDescription = "OCI Sub Category"
        Me.cboReserveOCISub.AddFormName = "Trx_OtherSubCategory"
        Me.cboReserveOCISub.AllowTextValidating = True
        Me.cboReserveOCISub.assemblyName = "ValsaNo"
        Me.cboReserveOCISub.BackColor = System.Drawing.Color.Transparent
        Me.cboReserveOCISub.ConnectionString = Nothing
        Me.cboReserveOCISub.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReserveOCISub.DecimalPoint = 0
        Me.cboReserveOCISub.IncludeField = Nothing
        Me.cboReserveOCISub.IncludeID = False
        Me.cboReserveOCISub.Location = New System.Drawing.Point(182, 132)
        Me.cboReserveOCISub.LookupDataBinding = Nothing
        Me.cboReserveOCISub.MaxLength = Nothing
        Me.cboReserveOCISub.Name = "cboReserveOCISub"
        Me.cboReserveOCISub.OrderBy = Nothing
        Me.cboReserveOCISub.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReserveOCISub.ReturnValue = Nothing
        Me.cboReserveOCISub.RowsPerPage = 0
        Me.cboReserveOCISub.SetQuerry = Nothing
        Me.cboReserveOCISub.Size = New System.Drawing.Size(145, 21)
        Me.cboReserveOCISub.StarRankingField = Nothing
        Me.cboReserveOCISub.TabIndex = 13
        Me.cboReserveOCISub.WhereClause = Nothing
        '
        'cboWriteOffOCISub
        '
        Me.cboWriteOffOCISub.AddFormDescription = "OCI Sub Category"
        Me.cboWriteOffOCISub.AddFormName = "Trx_OtherSubCategory"
        Me.cboWriteOffOCISub.AllowTextValidating = True
        Me.cboWriteOffOCISub.assemblyName = "ValsaNo"
        Me.cboWriteOffOCISub.BackColor = System.Drawing.Color.Transparent
        Me.cboWriteOffOCISub.ConnectionString = Nothing
        Me.cboWriteOffOCISub.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboWriteOffOCISub.DecimalPoint = 0
        Me.cboWriteOffOCISub.IncludeField = Nothing
        Me.cboWriteOffOCISub.IncludeID = False
        Me.cboWriteOffOCISub.Location = New System.Drawing.Point(182, 105)
        Me.cboWriteOffOCISub.LookupDataBinding = Nothing
        Me.cboWriteOffOCISub.MaxLength = Nothing
        Me.cboWriteOffOCISub.Name = "cboWriteOffOCISub"
        Me.cboWriteOffOCISub.OrderBy = Nothing
        Me.cboWriteOffOCISub.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboWriteOffOCISub.ReturnValue = Nothing
        Me.cboWriteOffOCISub.RowsPerPage = 0
        Me.cboWriteOffOCISub.SetQuerry = Nothing
        Me.cboWriteOffOCISub.Size = New System.Drawing.Size(145, 21)
        Me.cboWriteOffOCISub.StarRankingField = Nothing
        Me.cboWriteOffOCISub.TabIndex = 8
        Me.cboWriteOffOCISub.WhereClause = Nothing
        '
        'cboOtherGoodwill
        '
        Me.cboOtherGoodwill.AddFormDescription = "Chart Of Account"
        Me.cboOtherGoodwill.AddFormName = "M_COA_LevelFour"
        Me.cboOtherGoodwill.AllowTextValidating = True
        Me.cboOtherGoodwill.assemblyName = "ObreRix"
        Me.cboOtherGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboOtherGoodwill.ConnectionString = Nothing
        Me.cboOtherGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOtherGoodwill.DecimalPoint = 0
        Me.cboOtherGoodwill.IncludeField = Nothing
        Me.cboOtherGoodwill.IncludeID = False
        Me.cboOtherGoodwill.Location = New System.Drawing.Point(16, 159)
        Me.cboOtherGoodwill.LookupDataBinding = Nothing
        Me.cboOtherGoodwill.MaxLength = Nothing
        Me.cboOtherGoodwill.Name = "cboOtherGoodwill"
        Me.cboOtherGoodwill.OrderBy = Nothing
        Me.cboOtherGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOtherGoodwill.ReturnValue = Nothing
        Me.cboOtherGoodwill.RowsPerPage = 0
        Me.cboOtherGoodwill.SetQuerry = Nothing
        Me.cboOtherGoodwill.Size = New System.Drawing.Size(145, 21)
        Me.cboOtherGoodwill.StarRankingField = Nothing
        Me.cboOtherGoodwill.TabIndex = 17
        Me.cboOtherGoodwill.WhereClause = Nothing
        '
        'numOtherGoodwill
        '
        Me.numOtherGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwill.DecimalPoint = 0
        Me.numOtherGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwill.Location = New System.Drawing.Point(343, 159)
        Me.numOtherGoodwill.Name = "numOtherGoodwill"
        Me.numOtherGoodwill.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwill.TabIndex = 19
        Me.numOtherGoodwill.Text = "0"
        Me.numOtherGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserve
        '
        Me.numReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserve.DecimalPoint = 0
        Me.numReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserve.Location = New System.Drawing.Point(343, 132)
        Me.numReserve.Name = "numReserve"
        Me.numReserve.Size = New System.Drawing.Size(115, 21)
        Me.numReserve.TabIndex = 14
        Me.numReserve.Text = "0"
        Me.numReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOff
        '
        Me.numWriteOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOff.DecimalPoint = 0
        Me.numWriteOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOff.Location = New System.Drawing.Point(343, 105)
        Me.numWriteOff.Name = "numWriteOff"
        Me.numWriteOff.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOff.TabIndex = 9
        Me.numWriteOff.Text = "0"
        Me.numWriteOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboReserve
        '
        Me.cboReserve.AddFormDescription = "Chart Of Account"
        Me.cboReserve.AddFormName = "M_COA_LevelFour"
        Me.cboReserve.AllowTextValidating = True
        Me.cboReserve.assemblyName = "ObreRix"
        Me.cboReserve.BackColor = System.Drawing.Color.Transparent
        Me.cboReserve.ConnectionString = Nothing
        Me.cboReserve.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReserve.DecimalPoint = 0
        Me.cboReserve.IncludeField = Nothing
        Me.cboReserve.IncludeID = False
        Me.cboReserve.Location = New System.Drawing.Point(16, 132)
        Me.cboReserve.LookupDataBinding = Nothing
        Me.cboReserve.MaxLength = Nothing
        Me.cboReserve.Name = "cboReserve"
        Me.cboReserve.OrderBy = Nothing
        Me.cboReserve.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReserve.ReturnValue = Nothing
        Me.cboReserve.RowsPerPage = 0
        Me.cboReserve.SetQuerry = Nothing
        Me.cboReserve.Size = New System.Drawing.Size(145, 21)
        Me.cboReserve.StarRankingField = Nothing
        Me.cboReserve.TabIndex = 12
        Me.cboReserve.WhereClause = Nothing
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Location = New System.Drawing.Point(51, 57)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(75, 13)
        Me.lblAccountCode.TabIndex = 2
        Me.lblAccountCode.Text = "Account Code"
        '
        'cboWriteOff
        '
        Me.cboWriteOff.AddFormDescription = "Chart Of Account"
        Me.cboWriteOff.AddFormName = "M_COA_LevelFour"
        Me.cboWriteOff.AllowTextValidating = True
        Me.cboWriteOff.assemblyName = "ObreRix"
        Me.cboWriteOff.BackColor = System.Drawing.Color.Transparent
        Me.cboWriteOff.ConnectionString = Nothing
        Me.cboWriteOff.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboWriteOff.DecimalPoint = 0
        Me.cboWriteOff.IncludeField = Nothing
        Me.cboWriteOff.IncludeID = False
        Me.cboWriteOff.Location = New System.Drawing.Point(16, 105)
        Me.cboWriteOff.LookupDataBinding = Nothing
        Me.cboWriteOff.MaxLength = Nothing
        Me.cboWriteOff.Name = "cboWriteOff"
        Me.cboWriteOff.OrderBy = Nothing
        Me.cboWriteOff.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboWriteOff.ReturnValue = Nothing
        Me.cboWriteOff.RowsPerPage = 0
        Me.cboWriteOff.SetQuerry = Nothing
        Me.cboWriteOff.Size = New System.Drawing.Size(145, 21)
        Me.cboWriteOff.StarRankingField = Nothing
        Me.cboWriteOff.TabIndex = 7
        Me.cboWriteOff.WhereClause = Nothing
        '
        'pnlOCIAggregateCode
        '
        Me.pnlOCIAggregateCode.Controls.Add(Me.lblOCIAggregateCode)
        Me.pnlOCIAggregateCode.Controls.Add(Me.txtOCIAggregateCode)
        Me.pnlOCIAggregateCode.Location = New System.Drawing.Point(3, 3)
        Me.pnlOCIAggregateCode.Name = "pnlOCIAggregateCode"
        Me.pnlOCIAggregateCode.Size = New System.Drawing.Size(858, 30)
        Me.pnlOCIAggregateCode.TabIndex = 1
        '
        'lblOCIAggregateCode
        '
        Me.lblOCIAggregateCode.AutoSize = True
        Me.lblOCIAggregateCode.Location = New System.Drawing.Point(15, 9)
        Me.lblOCIAggregateCode.Name = "lblOCIAggregateCode"
        Me.lblOCIAggregateCode.Size = New System.Drawing.Size(84, 13)
        Me.lblOCIAggregateCode.TabIndex = 1
        Me.lblOCIAggregateCode.Text = "Aggregate Code"
        '
        'txtOCIAggregateCode
        '
        Me.txtOCIAggregateCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtOCIAggregateCode.Location = New System.Drawing.Point(534, 6)
        Me.txtOCIAggregateCode.MaxLength = 100
        Me.txtOCIAggregateCode.Name = "txtOCIAggregateCode"
        Me.txtOCIAggregateCode.Size = New System.Drawing.Size(222, 20)
        Me.txtOCIAggregateCode.TabIndex = 2
        '
        'TabGainResult
        '
        Me.TabGainResult.Controls.Add(Me.lblResultFVReserveCompLvl)
        Me.TabGainResult.Controls.Add(Me.numResultFVReserveCompLvl)
        Me.TabGainResult.Controls.Add(Me.dgResult3)
        Me.TabGainResult.Controls.Add(Me.numResultCOI)
        Me.TabGainResult.Controls.Add(Me.lblResultRemeasurementShareHeldPriorSubsi)
        Me.TabGainResult.Controls.Add(Me.lblResultImpairmentGoodwill)
        Me.TabGainResult.Controls.Add(Me.lblResultFVTPL)
        Me.TabGainResult.Controls.Add(Me.numResultRemeasurementShareHeldPriorSubsi)
        Me.TabGainResult.Controls.Add(Me.numResultOtherCI)
        Me.TabGainResult.Controls.Add(Me.numResultFVTPL)
        Me.TabGainResult.Controls.Add(Me.numResultImpairmentGoodwill)
        Me.TabGainResult.Controls.Add(Me.numResultPostAcqReserveCurYr)
        Me.TabGainResult.Controls.Add(Me.numResultPostAcqReserve)
        Me.TabGainResult.Controls.Add(Me.numResultTotalRemeasurementCompany)
        Me.TabGainResult.Controls.Add(Me.numResultFVTPLCompCurYear)
        Me.TabGainResult.Controls.Add(Me.numResultFVTPLCompBF)
        Me.TabGainResult.Controls.Add(Me.numFairValueResult)
        Me.TabGainResult.Controls.Add(Me.lblResultFVTPLCompCurYear)
        Me.TabGainResult.Controls.Add(Me.lblResultTotalRemeasurementCompany)
        Me.TabGainResult.Controls.Add(Me.lblResultPostAcqReserve)
        Me.TabGainResult.Controls.Add(Me.lblResultPostAcqReserveCurYr)
        Me.TabGainResult.Controls.Add(Me.lblResultOtherCI)
        Me.TabGainResult.Controls.Add(Me.lblResultFVTPLCompBF)
        Me.TabGainResult.Controls.Add(Me.lblResultCOI)
        Me.TabGainResult.Controls.Add(Me.lblFairValueResult)
        Me.TabGainResult.Location = New System.Drawing.Point(4, 22)
        Me.TabGainResult.Name = "TabGainResult"
        Me.TabGainResult.Size = New System.Drawing.Size(864, 333)
        Me.TabGainResult.TabIndex = 4
        Me.TabGainResult.Tag = "8"
        Me.TabGainResult.Text = "Result3"
        Me.TabGainResult.UseVisualStyleBackColor = True
        '
        'lblResultFVReserveCompLvl
        '
        Me.lblResultFVReserveCompLvl.AutoSize = True
        Me.lblResultFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultFVReserveCompLvl.Location = New System.Drawing.Point(43, 101)
        Me.lblResultFVReserveCompLvl.Name = "lblResultFVReserveCompLvl"
        Me.lblResultFVReserveCompLvl.Size = New System.Drawing.Size(273, 15)
        Me.lblResultFVReserveCompLvl.TabIndex = 9
        Me.lblResultFVReserveCompLvl.Text = "Less: Fair value reserve at holding company level"
        '
        'numResultFVReserveCompLvl
        '
        Me.numResultFVReserveCompLvl.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultFVReserveCompLvl.Enabled = False
        Me.numResultFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultFVReserveCompLvl.Location = New System.Drawing.Point(716, 98)
        Me.numResultFVReserveCompLvl.Name = "numResultFVReserveCompLvl"
        Me.numResultFVReserveCompLvl.Size = New System.Drawing.Size(130, 21)
        Me.numResultFVReserveCompLvl.TabIndex = 10
        Me.numResultFVReserveCompLvl.TabStop = False
        Me.numResultFVReserveCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgResult3
        '
        Me.dgResult3.AllowUserToAddRows = False
        Me.dgResult3.AllowUserToDeleteRows = False
        Me.dgResult3.AllowUserToResizeColumns = False
        Me.dgResult3.AllowUserToResizeRows = False
        Me.dgResult3.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult3.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResult3.BackgroundColor = System.Drawing.Color.White
        Me.dgResult3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult3.DataGridContextMenu = False
        Me.dgResult3.Location = New System.Drawing.Point(16, 286)
        Me.dgResult3.MultiSelect = False
        Me.dgResult3.Name = "dgResult3"
        Me.dgResult3.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult3.Size = New System.Drawing.Size(830, 40)
        Me.dgResult3.TabIndex = 25
        Me.dgResult3.TabStop = False
        Me.dgResult3.Visible = False
        '
        'numResultCOI
        '
        Me.numResultCOI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultCOI.Enabled = False
        Me.numResultCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultCOI.Location = New System.Drawing.Point(716, 29)
        Me.numResultCOI.Name = "numResultCOI"
        Me.numResultCOI.Size = New System.Drawing.Size(130, 21)
        Me.numResultCOI.TabIndex = 4
        Me.numResultCOI.TabStop = False
        Me.numResultCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResultRemeasurementShareHeldPriorSubsi
        '
        Me.lblResultRemeasurementShareHeldPriorSubsi.AutoSize = True
        Me.lblResultRemeasurementShareHeldPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultRemeasurementShareHeldPriorSubsi.Location = New System.Drawing.Point(14, 261)
        Me.lblResultRemeasurementShareHeldPriorSubsi.Name = "lblResultRemeasurementShareHeldPriorSubsi"
        Me.lblResultRemeasurementShareHeldPriorSubsi.Size = New System.Drawing.Size(359, 15)
        Me.lblResultRemeasurementShareHeldPriorSubsi.TabIndex = 23
        Me.lblResultRemeasurementShareHeldPriorSubsi.Text = "Gain on remeasurement on shares held prior to subsidiary status"
        '
        'lblResultImpairmentGoodwill
        '
        Me.lblResultImpairmentGoodwill.AutoSize = True
        Me.lblResultImpairmentGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultImpairmentGoodwill.Location = New System.Drawing.Point(43, 193)
        Me.lblResultImpairmentGoodwill.Name = "lblResultImpairmentGoodwill"
        Me.lblResultImpairmentGoodwill.Size = New System.Drawing.Size(171, 15)
        Me.lblResultImpairmentGoodwill.TabIndex = 17
        Me.lblResultImpairmentGoodwill.Text = "Add: Accumulated Impairment"
        '
        'lblResultFVTPL
        '
        Me.lblResultFVTPL.AutoSize = True
        Me.lblResultFVTPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultFVTPL.Location = New System.Drawing.Point(43, 216)
        Me.lblResultFVTPL.Name = "lblResultFVTPL"
        Me.lblResultFVTPL.Size = New System.Drawing.Size(315, 15)
        Me.lblResultFVTPL.TabIndex = 19
        Me.lblResultFVTPL.Text = "Add: Fair value gain/(loss) (FVTPL) plus fair value reserve"
        '
        'numResultRemeasurementShareHeldPriorSubsi
        '
        Me.numResultRemeasurementShareHeldPriorSubsi.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultRemeasurementShareHeldPriorSubsi.Enabled = False
        Me.numResultRemeasurementShareHeldPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultRemeasurementShareHeldPriorSubsi.Location = New System.Drawing.Point(716, 259)
        Me.numResultRemeasurementShareHeldPriorSubsi.Name = "numResultRemeasurementShareHeldPriorSubsi"
        Me.numResultRemeasurementShareHeldPriorSubsi.Size = New System.Drawing.Size(130, 21)
        Me.numResultRemeasurementShareHeldPriorSubsi.TabIndex = 24
        Me.numResultRemeasurementShareHeldPriorSubsi.TabStop = False
        Me.numResultRemeasurementShareHeldPriorSubsi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResultOtherCI
        '
        Me.numResultOtherCI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultOtherCI.Enabled = False
        Me.numResultOtherCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultOtherCI.Location = New System.Drawing.Point(716, 236)
        Me.numResultOtherCI.Name = "numResultOtherCI"
        Me.numResultOtherCI.Size = New System.Drawing.Size(130, 21)
        Me.numResultOtherCI.TabIndex = 22
        Me.numResultOtherCI.TabStop = False
        Me.numResultOtherCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResultFVTPL
        '
        Me.numResultFVTPL.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultFVTPL.Enabled = False
        Me.numResultFVTPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultFVTPL.Location = New System.Drawing.Point(716, 213)
        Me.numResultFVTPL.Name = "numResultFVTPL"
        Me.numResultFVTPL.Size = New System.Drawing.Size(130, 21)
        Me.numResultFVTPL.TabIndex = 20
        Me.numResultFVTPL.TabStop = False
        Me.numResultFVTPL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResultImpairmentGoodwill
        '
        Me.numResultImpairmentGoodwill.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultImpairmentGoodwill.Enabled = False
        Me.numResultImpairmentGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultImpairmentGoodwill.Location = New System.Drawing.Point(716, 190)
        Me.numResultImpairmentGoodwill.Name = "numResultImpairmentGoodwill"
        Me.numResultImpairmentGoodwill.Size = New System.Drawing.Size(130, 21)
        Me.numResultImpairmentGoodwill.TabIndex = 18
        Me.numResultImpairmentGoodwill.TabStop = False
        Me.numResultImpairmentGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResultPostAcqReserveCurYr
        '
        Me.numResultPostAcqReserveCurYr.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultPostAcqReserveCurYr.Enabled = False
        Me.numResultPostAcqReserveCurYr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultPostAcqReserveCurYr.Location = New System.Drawing.Point(716, 167)
        Me.numResultPostAcqReserveCurYr.Name = "numResultPostAcqReserveCurYr"
        Me.numResultPostAcqReserveCurYr.Size = New System.Drawing.Size(130, 21)
        Me.numResultPostAcqReserveCurYr.TabIndex = 16
        Me.numResultPostAcqReserveCurYr.TabStop = False
        Me.numResultPostAcqReserveCurYr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResultPostAcqReserve
        '
        Me.numResultPostAcqReserve.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultPostAcqReserve.Enabled = False
        Me.numResultPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultPostAcqReserve.Location = New System.Drawing.Point(716, 144)
        Me.numResultPostAcqReserve.Name = "numResultPostAcqReserve"
        Me.numResultPostAcqReserve.Size = New System.Drawing.Size(130, 21)
        Me.numResultPostAcqReserve.TabIndex = 14
        Me.numResultPostAcqReserve.TabStop = False
        Me.numResultPostAcqReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResultTotalRemeasurementCompany
        '
        Me.numResultTotalRemeasurementCompany.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultTotalRemeasurementCompany.Enabled = False
        Me.numResultTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultTotalRemeasurementCompany.Location = New System.Drawing.Point(716, 121)
        Me.numResultTotalRemeasurementCompany.Name = "numResultTotalRemeasurementCompany"
        Me.numResultTotalRemeasurementCompany.Size = New System.Drawing.Size(130, 21)
        Me.numResultTotalRemeasurementCompany.TabIndex = 12
        Me.numResultTotalRemeasurementCompany.TabStop = False
        Me.numResultTotalRemeasurementCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResultFVTPLCompCurYear
        '
        Me.numResultFVTPLCompCurYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultFVTPLCompCurYear.Enabled = False
        Me.numResultFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultFVTPLCompCurYear.Location = New System.Drawing.Point(716, 75)
        Me.numResultFVTPLCompCurYear.Name = "numResultFVTPLCompCurYear"
        Me.numResultFVTPLCompCurYear.Size = New System.Drawing.Size(130, 21)
        Me.numResultFVTPLCompCurYear.TabIndex = 8
        Me.numResultFVTPLCompCurYear.TabStop = False
        Me.numResultFVTPLCompCurYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numResultFVTPLCompBF
        '
        Me.numResultFVTPLCompBF.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultFVTPLCompBF.Enabled = False
        Me.numResultFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultFVTPLCompBF.Location = New System.Drawing.Point(716, 52)
        Me.numResultFVTPLCompBF.Name = "numResultFVTPLCompBF"
        Me.numResultFVTPLCompBF.Size = New System.Drawing.Size(130, 21)
        Me.numResultFVTPLCompBF.TabIndex = 6
        Me.numResultFVTPLCompBF.TabStop = False
        Me.numResultFVTPLCompBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numFairValueResult
        '
        Me.numFairValueResult.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numFairValueResult.Enabled = False
        Me.numFairValueResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numFairValueResult.Location = New System.Drawing.Point(716, 6)
        Me.numFairValueResult.Name = "numFairValueResult"
        Me.numFairValueResult.Size = New System.Drawing.Size(130, 21)
        Me.numFairValueResult.TabIndex = 2
        Me.numFairValueResult.TabStop = False
        Me.numFairValueResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResultFVTPLCompCurYear
        '
        Me.lblResultFVTPLCompCurYear.AutoSize = True
        Me.lblResultFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultFVTPLCompCurYear.Location = New System.Drawing.Point(43, 78)
        Me.lblResultFVTPLCompCurYear.Name = "lblResultFVTPLCompCurYear"
        Me.lblResultFVTPLCompCurYear.Size = New System.Drawing.Size(421, 15)
        Me.lblResultFVTPLCompCurYear.TabIndex = 7
        Me.lblResultFVTPLCompCurYear.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
        '
        'lblResultTotalRemeasurementCompany
        '
        Me.lblResultTotalRemeasurementCompany.AutoSize = True
        Me.lblResultTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultTotalRemeasurementCompany.Location = New System.Drawing.Point(14, 124)
        Me.lblResultTotalRemeasurementCompany.Name = "lblResultTotalRemeasurementCompany"
        Me.lblResultTotalRemeasurementCompany.Size = New System.Drawing.Size(316, 15)
        Me.lblResultTotalRemeasurementCompany.TabIndex = 11
        Me.lblResultTotalRemeasurementCompany.Text = "Gain/(Loss) on remeasurement at holding company level"
        '
        'lblResultPostAcqReserve
        '
        Me.lblResultPostAcqReserve.AutoSize = True
        Me.lblResultPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultPostAcqReserve.Location = New System.Drawing.Point(43, 147)
        Me.lblResultPostAcqReserve.Name = "lblResultPostAcqReserve"
        Me.lblResultPostAcqReserve.Size = New System.Drawing.Size(184, 15)
        Me.lblResultPostAcqReserve.TabIndex = 13
        Me.lblResultPostAcqReserve.Text = "Less: Post acquisition reserve b/f"
        '
        'lblResultPostAcqReserveCurYr
        '
        Me.lblResultPostAcqReserveCurYr.AutoSize = True
        Me.lblResultPostAcqReserveCurYr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultPostAcqReserveCurYr.Location = New System.Drawing.Point(43, 171)
        Me.lblResultPostAcqReserveCurYr.Name = "lblResultPostAcqReserveCurYr"
        Me.lblResultPostAcqReserveCurYr.Size = New System.Drawing.Size(252, 15)
        Me.lblResultPostAcqReserveCurYr.TabIndex = 15
        Me.lblResultPostAcqReserveCurYr.Text = "Less: Post acquisition reserve for current year"
        '
        'lblResultOtherCI
        '
        Me.lblResultOtherCI.AutoSize = True
        Me.lblResultOtherCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultOtherCI.Location = New System.Drawing.Point(43, 239)
        Me.lblResultOtherCI.Name = "lblResultOtherCI"
        Me.lblResultOtherCI.Size = New System.Drawing.Size(228, 15)
        Me.lblResultOtherCI.TabIndex = 21
        Me.lblResultOtherCI.Text = "Add: Other comprehensive income/(loss)"
        '
        'lblResultFVTPLCompBF
        '
        Me.lblResultFVTPLCompBF.AutoSize = True
        Me.lblResultFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultFVTPLCompBF.Location = New System.Drawing.Point(43, 55)
        Me.lblResultFVTPLCompBF.Name = "lblResultFVTPLCompBF"
        Me.lblResultFVTPLCompBF.Size = New System.Drawing.Size(353, 15)
        Me.lblResultFVTPLCompBF.TabIndex = 5
        Me.lblResultFVTPLCompBF.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level b/f"
        '
        'lblResultCOI
        '
        Me.lblResultCOI.AutoSize = True
        Me.lblResultCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultCOI.Location = New System.Drawing.Point(43, 33)
        Me.lblResultCOI.Name = "lblResultCOI"
        Me.lblResultCOI.Size = New System.Drawing.Size(138, 15)
        Me.lblResultCOI.TabIndex = 3
        Me.lblResultCOI.Text = "Less: Cost of investment"
        '
        'lblFairValueResult
        '
        Me.lblFairValueResult.AutoSize = True
        Me.lblFairValueResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFairValueResult.Location = New System.Drawing.Point(14, 9)
        Me.lblFairValueResult.Name = "lblFairValueResult"
        Me.lblFairValueResult.Size = New System.Drawing.Size(261, 15)
        Me.lblFairValueResult.TabIndex = 1
        Me.lblFairValueResult.Text = "Fair value of shares held prior subsidiary status" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TabOthGainResult
        '
        Me.TabOthGainResult.Controls.Add(Me.dgResult4)
        Me.TabOthGainResult.Controls.Add(Me.lblOthResultFVReserveCompLvl)
        Me.TabOthGainResult.Controls.Add(Me.numOthResultFVReserveCompLvl)
        Me.TabOthGainResult.Controls.Add(Me.numOthResultCOI)
        Me.TabOthGainResult.Controls.Add(Me.lblOthResultRemeasurementShareHeldPriorSubsi)
        Me.TabOthGainResult.Controls.Add(Me.numOthResultRemeasurementShareHeldPriorSubsi)
        Me.TabOthGainResult.Controls.Add(Me.numOthResultOtherCI)
        Me.TabOthGainResult.Controls.Add(Me.numOthResultTotalRemeasurementCompany)
        Me.TabOthGainResult.Controls.Add(Me.numOthResultFVTPLCompCurYear)
        Me.TabOthGainResult.Controls.Add(Me.numOthResultFVTPLCompBF)
        Me.TabOthGainResult.Controls.Add(Me.numOthFairValueResult)
        Me.TabOthGainResult.Controls.Add(Me.lblOthResultFVTPLCompCurYear)
        Me.TabOthGainResult.Controls.Add(Me.lblOthResultTotalRemeasurementCompany)
        Me.TabOthGainResult.Controls.Add(Me.lblOthResultOtherCI)
        Me.TabOthGainResult.Controls.Add(Me.lblOthResultFVTPLCompBF)
        Me.TabOthGainResult.Controls.Add(Me.lblOthResultCOI)
        Me.TabOthGainResult.Controls.Add(Me.lblOthFairValueResult)
        Me.TabOthGainResult.Location = New System.Drawing.Point(4, 22)
        Me.TabOthGainResult.Name = "TabOthGainResult"
        Me.TabOthGainResult.Size = New System.Drawing.Size(864, 333)
        Me.TabOthGainResult.TabIndex = 14
        Me.TabOthGainResult.Tag = "9"
        Me.TabOthGainResult.Text = "Result4"
        Me.TabOthGainResult.UseVisualStyleBackColor = True
        '
        'dgResult4
        '
        Me.dgResult4.AllowUserToAddRows = False
        Me.dgResult4.AllowUserToDeleteRows = False
        Me.dgResult4.AllowUserToResizeColumns = False
        Me.dgResult4.AllowUserToResizeRows = False
        Me.dgResult4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult4.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResult4.BackgroundColor = System.Drawing.Color.White
        Me.dgResult4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult4.DataGridContextMenu = False
        Me.dgResult4.Location = New System.Drawing.Point(16, 261)
        Me.dgResult4.MultiSelect = False
        Me.dgResult4.Name = "dgResult4"
        Me.dgResult4.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult4.Size = New System.Drawing.Size(830, 65)
        Me.dgResult4.TabIndex = 17
        Me.dgResult4.TabStop = False
        Me.dgResult4.Visible = False
        '
        'lblOthResultFVReserveCompLvl
        '
        Me.lblOthResultFVReserveCompLvl.AutoSize = True
        Me.lblOthResultFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultFVReserveCompLvl.Location = New System.Drawing.Point(43, 98)
        Me.lblOthResultFVReserveCompLvl.Name = "lblOthResultFVReserveCompLvl"
        Me.lblOthResultFVReserveCompLvl.Size = New System.Drawing.Size(273, 15)
        Me.lblOthResultFVReserveCompLvl.TabIndex = 9
        Me.lblOthResultFVReserveCompLvl.Text = "Less: Fair value reserve at holding company level"
        '
        'numOthResultFVReserveCompLvl
        '
        Me.numOthResultFVReserveCompLvl.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultFVReserveCompLvl.Enabled = False
        Me.numOthResultFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultFVReserveCompLvl.Location = New System.Drawing.Point(647, 94)
        Me.numOthResultFVReserveCompLvl.Name = "numOthResultFVReserveCompLvl"
        Me.numOthResultFVReserveCompLvl.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultFVReserveCompLvl.TabIndex = 10
        Me.numOthResultFVReserveCompLvl.TabStop = False
        Me.numOthResultFVReserveCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultCOI
        '
        Me.numOthResultCOI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultCOI.Enabled = False
        Me.numOthResultCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultCOI.Location = New System.Drawing.Point(647, 28)
        Me.numOthResultCOI.Name = "numOthResultCOI"
        Me.numOthResultCOI.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultCOI.TabIndex = 4
        Me.numOthResultCOI.TabStop = False
        Me.numOthResultCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthResultRemeasurementShareHeldPriorSubsi
        '
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.AutoSize = True
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Location = New System.Drawing.Point(14, 163)
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Name = "lblOthResultRemeasurementShareHeldPriorSubsi"
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Size = New System.Drawing.Size(468, 15)
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.TabIndex = 15
        Me.lblOthResultRemeasurementShareHeldPriorSubsi.Text = "Gain on remeasurement on shares held as other investment prior to subsidiary statu" & _
            "s"
        '
        'numOthResultRemeasurementShareHeldPriorSubsi
        '
        Me.numOthResultRemeasurementShareHeldPriorSubsi.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Enabled = False
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Location = New System.Drawing.Point(647, 161)
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Name = "numOthResultRemeasurementShareHeldPriorSubsi"
        Me.numOthResultRemeasurementShareHeldPriorSubsi.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultRemeasurementShareHeldPriorSubsi.TabIndex = 16
        Me.numOthResultRemeasurementShareHeldPriorSubsi.TabStop = False
        Me.numOthResultRemeasurementShareHeldPriorSubsi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultOtherCI
        '
        Me.numOthResultOtherCI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultOtherCI.Enabled = False
        Me.numOthResultOtherCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultOtherCI.Location = New System.Drawing.Point(647, 139)
        Me.numOthResultOtherCI.Name = "numOthResultOtherCI"
        Me.numOthResultOtherCI.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultOtherCI.TabIndex = 14
        Me.numOthResultOtherCI.TabStop = False
        Me.numOthResultOtherCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultTotalRemeasurementCompany
        '
        Me.numOthResultTotalRemeasurementCompany.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultTotalRemeasurementCompany.Enabled = False
        Me.numOthResultTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultTotalRemeasurementCompany.Location = New System.Drawing.Point(647, 116)
        Me.numOthResultTotalRemeasurementCompany.Name = "numOthResultTotalRemeasurementCompany"
        Me.numOthResultTotalRemeasurementCompany.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultTotalRemeasurementCompany.TabIndex = 12
        Me.numOthResultTotalRemeasurementCompany.TabStop = False
        Me.numOthResultTotalRemeasurementCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultFVTPLCompCurYear
        '
        Me.numOthResultFVTPLCompCurYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultFVTPLCompCurYear.Enabled = False
        Me.numOthResultFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultFVTPLCompCurYear.Location = New System.Drawing.Point(647, 72)
        Me.numOthResultFVTPLCompCurYear.Name = "numOthResultFVTPLCompCurYear"
        Me.numOthResultFVTPLCompCurYear.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultFVTPLCompCurYear.TabIndex = 8
        Me.numOthResultFVTPLCompCurYear.TabStop = False
        Me.numOthResultFVTPLCompCurYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthResultFVTPLCompBF
        '
        Me.numOthResultFVTPLCompBF.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthResultFVTPLCompBF.Enabled = False
        Me.numOthResultFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthResultFVTPLCompBF.Location = New System.Drawing.Point(647, 50)
        Me.numOthResultFVTPLCompBF.Name = "numOthResultFVTPLCompBF"
        Me.numOthResultFVTPLCompBF.Size = New System.Drawing.Size(130, 21)
        Me.numOthResultFVTPLCompBF.TabIndex = 6
        Me.numOthResultFVTPLCompBF.TabStop = False
        Me.numOthResultFVTPLCompBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthFairValueResult
        '
        Me.numOthFairValueResult.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numOthFairValueResult.Enabled = False
    End Sub

End Class
