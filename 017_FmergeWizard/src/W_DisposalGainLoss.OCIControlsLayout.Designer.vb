Partial Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Me.cboMI_PL.Size = New System.Drawing.Size(204, 21)
        Me.cboMI_PL.StarRankingField = Nothing
        Me.cboMI_PL.TabIndex = 6
        Me.cboMI_PL.WhereClause = Nothing
        Me.lblMIPL.AutoSize = True
        Me.lblMIPL.Location = New System.Drawing.Point(13, 74)
        Me.lblMIPL.Name = "lblMIPL"
        Me.lblMIPL.Size = New System.Drawing.Size(216, 13)
        Me.lblMIPL.TabIndex = 5
        Me.lblMIPL.Text = "Noncontrolling Interest (Income Statement)"
        Me.numOCINCITotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCINCITotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCINCITotal.DecimalPoint = 0
        Me.numOCINCITotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCINCITotal.Location = New System.Drawing.Point(639, 310)
        Me.numOCINCITotal.Name = "numOCINCITotal"
        Me.numOCINCITotal.ReadOnly = True
        Me.numOCINCITotal.Size = New System.Drawing.Size(100, 21)
        Me.numOCINCITotal.TabIndex = 38
        Me.numOCINCITotal.Text = "0"
        Me.numOCINCITotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numOCITaxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCITaxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCITaxTotal.DecimalPoint = 0
        Me.numOCITaxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCITaxTotal.Location = New System.Drawing.Point(521, 310)
        Me.numOCITaxTotal.Name = "numOCITaxTotal"
        Me.numOCITaxTotal.ReadOnly = True
        Me.numOCITaxTotal.Size = New System.Drawing.Size(100, 21)
        Me.numOCITaxTotal.TabIndex = 37
        Me.numOCITaxTotal.Text = "0"
        Me.numOCITaxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numOCIAmountTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCIAmountTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCIAmountTotal.DecimalPoint = 0
        Me.numOCIAmountTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCIAmountTotal.Location = New System.Drawing.Point(341, 310)
        Me.numOCIAmountTotal.Name = "numOCIAmountTotal"
        Me.numOCIAmountTotal.ReadOnly = True
        Me.numOCIAmountTotal.Size = New System.Drawing.Size(100, 21)
        Me.numOCIAmountTotal.TabIndex = 36
        Me.numOCIAmountTotal.Text = "0"
        Me.numOCIAmountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chkOverwrite.AutoSize = True
        Me.chkOverwrite.Location = New System.Drawing.Point(522, 46)
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.Size = New System.Drawing.Size(125, 17)
        Me.chkOverwrite.TabIndex = 4
        Me.chkOverwrite.Text = "Tick for manual input"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        Me.numOCIPercentage.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOCIPercentage.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCIPercentage.DecimalPoint = 13
        Me.numOCIPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCIPercentage.Location = New System.Drawing.Point(296, 43)
        Me.numOCIPercentage.Name = "numOCIPercentage"
        Me.numOCIPercentage.ReadOnly = True
        Me.numOCIPercentage.Size = New System.Drawing.Size(204, 21)
        Me.numOCIPercentage.TabIndex = 3
        Me.numOCIPercentage.Text = "0"
        Me.numOCIPercentage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblPercentageOCI.AutoSize = True
        Me.lblPercentageOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentageOCI.Location = New System.Drawing.Point(14, 46)
        Me.lblPercentageOCI.Name = "lblPercentageOCI"
        Me.lblPercentageOCI.Size = New System.Drawing.Size(175, 15)
        Me.lblPercentageOCI.TabIndex = 2
        Me.lblPercentageOCI.Text = "OCI Noncontrolling Interest (%)"
        Me.chkOCINCIManualInput.AutoSize = True
        Me.chkOCINCIManualInput.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkOCINCIManualInput.Location = New System.Drawing.Point(607, 137)
        Me.chkOCINCIManualInput.Name = "chkOCINCIManualInput"
        Me.chkOCINCIManualInput.Size = New System.Drawing.Size(128, 30)
        Me.chkOCINCIManualInput.TabIndex = 9
        Me.chkOCINCIManualInput.Text = "Tick for manual input " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(NCI amount)"
        Me.chkOCINCIManualInput.UseVisualStyleBackColor = True
        Me.btnOtherGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.btnOtherGoodwill.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOtherGoodwill.Location = New System.Drawing.Point(748, 286)
        Me.btnOtherGoodwill.Name = "btnOtherGoodwill"
        Me.btnOtherGoodwill.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnOtherGoodwill.Size = New System.Drawing.Size(16, 16)
        Me.btnOtherGoodwill.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnOtherGoodwill.TabIndex = 35
        Me.btnOtherGoodwill.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReserve.BackColor = System.Drawing.Color.Transparent
        Me.btnReserve.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnReserve.Location = New System.Drawing.Point(748, 258)
        Me.btnReserve.Name = "btnReserve"
        Me.btnReserve.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnReserve.Size = New System.Drawing.Size(16, 16)
        Me.btnReserve.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnReserve.TabIndex = 28
        Me.btnReserve.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnWriteOff.BackColor = System.Drawing.Color.Transparent
        Me.btnWriteOff.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWriteOff.Location = New System.Drawing.Point(748, 229)
        Me.btnWriteOff.Name = "btnWriteOff"
        Me.btnWriteOff.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnWriteOff.Size = New System.Drawing.Size(16, 16)
        Me.btnWriteOff.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnWriteOff.TabIndex = 21
        Me.btnWriteOff.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lblNCI.AutoSize = True
        Me.lblNCI.Location = New System.Drawing.Point(650, 180)
        Me.lblNCI.Name = "lblNCI"
        Me.lblNCI.Size = New System.Drawing.Size(78, 26)
        Me.lblNCI.TabIndex = 14
        Me.lblNCI.Text = "Noncontrolling " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Interest"
        Me.lblNCI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.numOtherGoodwillNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwillNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwillNCI.DecimalPoint = 0
        Me.numOtherGoodwillNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwillNCI.Location = New System.Drawing.Point(639, 282)
        Me.numOtherGoodwillNCI.Name = "numOtherGoodwillNCI"
        Me.numOtherGoodwillNCI.ReadOnly = True
        Me.numOtherGoodwillNCI.Size = New System.Drawing.Size(100, 21)
        Me.numOtherGoodwillNCI.TabIndex = 34
        Me.numOtherGoodwillNCI.Text = "0"
        Me.numOtherGoodwillNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numReserveNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveNCI.DecimalPoint = 0
        Me.numReserveNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveNCI.Location = New System.Drawing.Point(639, 255)
        Me.numReserveNCI.Name = "numReserveNCI"
        Me.numReserveNCI.ReadOnly = True
        Me.numReserveNCI.Size = New System.Drawing.Size(100, 21)
        Me.numReserveNCI.TabIndex = 27
        Me.numReserveNCI.Text = "0"
        Me.numReserveNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numWriteOffNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffNCI.DecimalPoint = 0
        Me.numWriteOffNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffNCI.Location = New System.Drawing.Point(639, 228)
        Me.numWriteOffNCI.Name = "numWriteOffNCI"
        Me.numWriteOffNCI.ReadOnly = True
        Me.numWriteOffNCI.Size = New System.Drawing.Size(100, 21)
        Me.numWriteOffNCI.TabIndex = 20
        Me.numWriteOffNCI.Text = "0"
        Me.numWriteOffNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblTax.AutoSize = True
        Me.lblTax.Location = New System.Drawing.Point(553, 180)
        Me.lblTax.Name = "lblTax"
        Me.lblTax.Size = New System.Drawing.Size(25, 13)
        Me.lblTax.TabIndex = 13
        Me.lblTax.Text = "Tax"
        Me.lblTax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.numOtherGoodwillTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwillTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwillTax.DecimalPoint = 0
        Me.numOtherGoodwillTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwillTax.Location = New System.Drawing.Point(521, 282)
        Me.numOtherGoodwillTax.Name = "numOtherGoodwillTax"
        Me.numOtherGoodwillTax.Size = New System.Drawing.Size(100, 21)
        Me.numOtherGoodwillTax.TabIndex = 33
        Me.numOtherGoodwillTax.Text = "0"
        Me.numOtherGoodwillTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numReserveTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveTax.DecimalPoint = 0
        Me.numReserveTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveTax.Location = New System.Drawing.Point(521, 255)
        Me.numReserveTax.Name = "numReserveTax"
        Me.numReserveTax.Size = New System.Drawing.Size(100, 21)
        Me.numReserveTax.TabIndex = 26
        Me.numReserveTax.Text = "0"
        Me.numReserveTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numWriteOffTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffTax.DecimalPoint = 0
        Me.numWriteOffTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffTax.Location = New System.Drawing.Point(521, 228)
        Me.numWriteOffTax.Name = "numWriteOffTax"
        Me.numWriteOffTax.Size = New System.Drawing.Size(100, 21)
        Me.numWriteOffTax.TabIndex = 19
        Me.numWriteOffTax.Text = "0"
        Me.numWriteOffTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblGainLossNCIPortion.AutoSize = True
        Me.lblGainLossNCIPortion.Location = New System.Drawing.Point(359, 180)
        Me.lblGainLossNCIPortion.Name = "lblGainLossNCIPortion"
        Me.lblGainLossNCIPortion.Size = New System.Drawing.Size(61, 13)
        Me.lblGainLossNCIPortion.TabIndex = 12
        Me.lblGainLossNCIPortion.Text = "Gain/(Loss)"
        Me.lblGainLossNCIPortion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOCISubCat.AutoSize = True
        Me.lblOCISubCat.Location = New System.Drawing.Point(198, 180)
        Me.lblOCISubCat.Name = "lblOCISubCat"
        Me.lblOCISubCat.Size = New System.Drawing.Size(95, 13)
        Me.lblOCISubCat.TabIndex = 11
        Me.lblOCISubCat.Text = "OCI Sub Category"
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
        Me.cboOtherGoodwillOCISub.Location = New System.Drawing.Point(176, 282)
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
        Me.cboOtherGoodwillOCISub.TabIndex = 30
        Me.cboOtherGoodwillOCISub.WhereClause = Nothing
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
        Me.cboReserveOCISub.Location = New System.Drawing.Point(176, 255)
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
        Me.cboReserveOCISub.TabIndex = 23
        Me.cboReserveOCISub.WhereClause = Nothing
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
        Me.cboWriteOffOCISub.Location = New System.Drawing.Point(176, 228)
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
        Me.cboWriteOffOCISub.TabIndex = 16
        Me.cboWriteOffOCISub.WhereClause = Nothing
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
        Me.cboOtherGoodwill.Location = New System.Drawing.Point(10, 282)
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
        Me.cboOtherGoodwill.TabIndex = 29
        Me.cboOtherGoodwill.WhereClause = Nothing
        Me.numOtherGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwill.DecimalPoint = 0
        Me.numOtherGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwill.Location = New System.Drawing.Point(341, 282)
        Me.numOtherGoodwill.Name = "numOtherGoodwill"
        Me.numOtherGoodwill.Size = New System.Drawing.Size(100, 21)
        Me.numOtherGoodwill.TabIndex = 31
        Me.numOtherGoodwill.Text = "0"
        Me.numOtherGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserve.DecimalPoint = 0
        Me.numReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserve.Location = New System.Drawing.Point(341, 255)
        Me.numReserve.Name = "numReserve"
        Me.numReserve.Size = New System.Drawing.Size(100, 21)
        Me.numReserve.TabIndex = 24
        Me.numReserve.Text = "0"
        Me.numReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numWriteOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOff.DecimalPoint = 0
        Me.numWriteOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOff.Location = New System.Drawing.Point(341, 228)
        Me.numWriteOff.Name = "numWriteOff"
        Me.numWriteOff.Size = New System.Drawing.Size(100, 21)
        Me.numWriteOff.TabIndex = 17
        Me.numWriteOff.Text = "0"
        Me.numWriteOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.cboReserve.Location = New System.Drawing.Point(10, 255)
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
        Me.cboReserve.TabIndex = 22
        Me.cboReserve.WhereClause = Nothing
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Location = New System.Drawing.Point(45, 180)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(74, 13)
        Me.lblAccountCode.TabIndex = 10
        Me.lblAccountCode.Text = "Account Code"
        Me.cboGoodwill.AddFormDescription = "Chart Of Account"
        Me.cboGoodwill.AddFormName = "M_COA_LevelFour"
        Me.cboGoodwill.AllowTextValidating = True
        Me.cboGoodwill.assemblyName = "ObreRix"
        Me.cboGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboGoodwill.ConnectionString = Nothing
        Me.cboGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGoodwill.DecimalPoint = 0
        Me.cboGoodwill.IncludeField = Nothing
        Me.cboGoodwill.IncludeID = False
        Me.cboGoodwill.Location = New System.Drawing.Point(10, 228)
        Me.cboGoodwill.LookupDataBinding = Nothing
        Me.cboGoodwill.MaxLength = Nothing
        Me.cboGoodwill.Name = "cboGoodwill"
        Me.cboGoodwill.OrderBy = Nothing
        Me.cboGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGoodwill.ReturnValue = Nothing
        Me.cboGoodwill.RowsPerPage = 0
        Me.cboGoodwill.SetQuerry = Nothing
        Me.cboGoodwill.Size = New System.Drawing.Size(145, 21)
        Me.cboGoodwill.StarRankingField = Nothing
        Me.cboGoodwill.TabIndex = 15
        Me.cboGoodwill.WhereClause = Nothing
        Me.lblSelectOCICode.AutoSize = True
        Me.lblSelectOCICode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectOCICode.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectOCICode.Location = New System.Drawing.Point(7, 117)
        Me.lblSelectOCICode.Name = "lblSelectOCICode"
        Me.lblSelectOCICode.Size = New System.Drawing.Size(429, 13)
        Me.lblSelectOCICode.TabIndex = 7
        Me.lblSelectOCICode.Text = "Select additional accounts for Other Comprehensive Income (If applicable)"
        Me.lblSelectOCICodeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectOCICodeLine.Location = New System.Drawing.Point(442, 116)
        Me.lblSelectOCICodeLine.Name = "lblSelectOCICodeLine"
        Me.lblSelectOCICodeLine.Size = New System.Drawing.Size(314, 14)
        Me.lblSelectOCICodeLine.TabIndex = 8
        Me.lblSelectOCICodeLine.Text = "____________________________________________________"
        Me.lblOCITitle.AutoSize = True
        Me.lblOCITitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOCITitle.ForeColor = System.Drawing.Color.Black
        Me.lblOCITitle.Location = New System.Drawing.Point(6, 10)
        Me.lblOCITitle.Name = "lblOCITitle"
        Me.lblOCITitle.Size = New System.Drawing.Size(648, 20)
        Me.lblOCITitle.TabIndex = 1
        Me.lblOCITitle.Text = "Please specify other comprehensive income (OCI) items (Post-subsidiary status)"
        Me.Panel22.Controls.Add(Me.BlendPanel12)
        Me.Panel22.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel22.Location = New System.Drawing.Point(0, 0)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel22.Size = New System.Drawing.Size(200, 428)
        Me.Panel22.TabIndex = 5
        Me.BlendPanel12.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel12.Controls.Add(Me.Label155)
        Me.BlendPanel12.Controls.Add(Me.Label176)
        Me.BlendPanel12.Controls.Add(Me.Label116)
        Me.BlendPanel12.Controls.Add(Me.Label117)
        Me.BlendPanel12.Controls.Add(Me.Label118)
        Me.BlendPanel12.Controls.Add(Me.Label119)
        Me.BlendPanel12.Controls.Add(Me.Label126)
        Me.BlendPanel12.Controls.Add(Me.Label127)
        Me.BlendPanel12.Controls.Add(Me.Label153)
        Me.BlendPanel12.Controls.Add(Me.Label163)
        Me.BlendPanel12.Controls.Add(Me.Label164)
        Me.BlendPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel12.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel12.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel12.Name = "BlendPanel12"
        Me.BlendPanel12.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel12.TabIndex = 186
        Me.Label155.AutoSize = True
        Me.Label155.BackColor = System.Drawing.Color.Transparent
        Me.Label155.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label155.Location = New System.Drawing.Point(14, 220)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(93, 13)
        Me.Label155.TabIndex = 31
        Me.Label155.Text = "Remaining Shares"
        Me.Label176.AutoSize = True
        Me.Label176.BackColor = System.Drawing.Color.Transparent
        Me.Label176.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label176.Location = New System.Drawing.Point(14, 192)
        Me.Label176.Name = "Label176"
        Me.Label176.Size = New System.Drawing.Size(75, 13)
        Me.Label176.TabIndex = 30
        Me.Label176.Text = "Account Code"
        Me.Label116.AutoSize = True
        Me.Label116.BackColor = System.Drawing.Color.Transparent
        Me.Label116.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label116.Location = New System.Drawing.Point(14, 164)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(112, 13)
        Me.Label116.TabIndex = 28
        Me.Label116.Text = "Disposal Trial Balance"
        Me.Label117.AutoSize = True
        Me.Label117.BackColor = System.Drawing.Color.Transparent
        Me.Label117.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label117.Location = New System.Drawing.Point(14, 304)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(46, 13)
        Me.Label117.TabIndex = 27
        Me.Label117.Text = "Finished"
        Me.Label118.AutoSize = True
        Me.Label118.BackColor = System.Drawing.Color.Transparent
        Me.Label118.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label118.Location = New System.Drawing.Point(14, 276)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(60, 13)
        Me.Label118.TabIndex = 26
        Me.Label118.Text = "Proccesing"
        Me.Label119.AutoSize = True
        Me.Label119.BackColor = System.Drawing.Color.Transparent
        Me.Label119.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label119.Location = New System.Drawing.Point(14, 80)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(100, 13)
        Me.Label119.TabIndex = 25
        Me.Label119.Text = "Cost of Investment"
        Me.Label126.AutoSize = True
        Me.Label126.BackColor = System.Drawing.Color.Transparent
        Me.Label126.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label126.Location = New System.Drawing.Point(14, 136)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(123, 13)
        Me.Label126.TabIndex = 24
        Me.Label126.Text = "Acquisition Trial Balance"
        Me.Label127.AutoSize = True
        Me.Label127.BackColor = System.Drawing.Color.Transparent
        Me.Label127.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label127.Location = New System.Drawing.Point(14, 248)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(56, 13)
        Me.Label127.TabIndex = 23
        Me.Label127.Text = "OCI Item"
        Me.Label153.AutoSize = True
        Me.Label153.BackColor = System.Drawing.Color.Transparent
        Me.Label153.Location = New System.Drawing.Point(14, 108)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(102, 13)
        Me.Label153.TabIndex = 22
        Me.Label153.Text = "Total Shares Issued"
        Me.Label163.AutoSize = True
        Me.Label163.BackColor = System.Drawing.Color.Transparent
        Me.Label163.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label163.Location = New System.Drawing.Point(14, 52)
        Me.Label163.Name = "Label163"
        Me.Label163.Size = New System.Drawing.Size(81, 13)
        Me.Label163.TabIndex = 20
        Me.Label163.Text = "Entity Selection"
        Me.Label164.AutoSize = True
        Me.Label164.BackColor = System.Drawing.Color.Transparent
        Me.Label164.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label164.Location = New System.Drawing.Point(14, 24)
        Me.Label164.Name = "Label164"
        Me.Label164.Size = New System.Drawing.Size(63, 13)
        Me.Label164.TabIndex = 21
        Me.Label164.Text = "Introduction"
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Gain/Loss on Disposal Wizard"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold)
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        Me.numAvrClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAvrClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAvrClosingRate.DecimalPoint = 7
        Me.numAvrClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAvrClosingRate.Location = New System.Drawing.Point(423, 29)
        Me.numAvrClosingRate.Name = "numAvrClosingRate"
        Me.numAvrClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numAvrClosingRate.TabIndex = 3
        Me.numAvrClosingRate.Text = "0"
        Me.numAvrClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.btnRemainGainRecognised.Location = New System.Drawing.Point(609, 218)
        Me.btnRemainGainRecognised.Name = "btnRemainGainRecognised"
        Me.btnRemainGainRecognised.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainGainRecognised.TabIndex = 18
        Me.btnRemainGainRecognised.Text = "Update"
        Me.btnRemainGainRecognised.UseVisualStyleBackColor = True
        Me.numRemainGainRecognised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainGainRecognised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainGainRecognised.DecimalPoint = 0
        Me.numRemainGainRecognised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainGainRecognised.Location = New System.Drawing.Point(448, 219)
        Me.numRemainGainRecognised.Name = "numRemainGainRecognised"
        Me.numRemainGainRecognised.Size = New System.Drawing.Size(146, 21)
        Me.numRemainGainRecognised.TabIndex = 17
        Me.numRemainGainRecognised.Text = "0"
        Me.numRemainGainRecognised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblRemainGainRecognised.AutoSize = True
        Me.lblRemainGainRecognised.Location = New System.Drawing.Point(54, 222)
        Me.lblRemainGainRecognised.Name = "lblRemainGainRecognised"
        Me.lblRemainGainRecognised.Size = New System.Drawing.Size(284, 13)
        Me.lblRemainGainRecognised.TabIndex = 16
        Me.lblRemainGainRecognised.Text = "Remeasurement gain recognised at holding company level"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_DisposalGainLoss"
        Me.Text = "Disposal of Subsidiary - Gain/Loss Wizard"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardRemainShares.ResumeLayout(False)
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.Panel20.ResumeLayout(False)
        Me.BlendPanel11.ResumeLayout(False)
        Me.BlendPanel11.PerformLayout()
        Me.WizardCOA.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel19.ResumeLayout(False)
        Me.Panel19.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardDisposalII.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        CType(Me.dgDisposalII, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel18.ResumeLayout(False)
        Me.BlendPanel10.ResumeLayout(False)
        Me.BlendPanel10.PerformLayout()
        Me.WizardDisposalI.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        CType(Me.dgDisposalI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel15.ResumeLayout(False)
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.WizardAcquisitionII.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.dgAcquisitionII, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardAcquisitionI.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.dgAcquisitionI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardShareIssue.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.dgShareholding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardInvestment.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.dgSubsidiary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardSubsi.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardIntro.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlSide.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.WizardProgress.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        CType(Me.dgOCIResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgJournalEntry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel16.ResumeLayout(False)
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.WizardOCI.ResumeLayout(False)
        Me.Panel23.ResumeLayout(False)
        Me.Panel23.PerformLayout()
        Me.Panel22.ResumeLayout(False)
        Me.BlendPanel12.ResumeLayout(False)
        Me.BlendPanel12.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
