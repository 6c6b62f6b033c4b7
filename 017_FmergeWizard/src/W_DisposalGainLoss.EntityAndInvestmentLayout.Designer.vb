Partial Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkShareCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents numShareholding As DrateTix.FMerge_NumberBox
    Friend WithEvents dgShareholding As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label169 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents WizardInvestment As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents numTotalCOIShareAcq As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTotalSubsiSharePurchase As System.Windows.Forms.Label
    Friend WithEvents numSubsiSharePurchase As DrateTix.FMerge_NumberBox
    Friend WithEvents dgSubsidiary As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkSubsiCostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents lblInvSubsiHeader As System.Windows.Forms.Label
    Friend WithEvents lblTotalShareDisposeInfo As System.Windows.Forms.Label
    Friend WithEvents numCost As DrateTix.FMerge_NumberBox
    Friend WithEvents chkCostCheck As System.Windows.Forms.CheckBox
    Friend WithEvents numSharePurchase As DrateTix.FMerge_NumberBox
    Friend WithEvents numInvestmentCost As DrateTix.FMerge_NumberBox
    Friend WithEvents dgInvestment As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label168 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents WizardSubsi As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlEntity As System.Windows.Forms.Panel
    Friend WithEvents txtOCIEntry As DrateTix.FMerge_TextBox
    Friend WithEvents txtJournal As DrateTix.FMerge_TextBox
    Friend WithEvents lblOCI As System.Windows.Forms.Label
    Friend WithEvents lblJournal As System.Windows.Forms.Label
    Friend WithEvents lblAggregateTitle As System.Windows.Forms.Label
    Friend WithEvents Label142 As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label147 As System.Windows.Forms.Label
    Friend WithEvents Label167 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'chkShareCheck
        '
        Me.chkShareCheck.Location = New System.Drawing.Point(639, 13)
        Me.chkShareCheck.Name = "chkShareCheck"
        Me.chkShareCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkShareCheck.TabIndex = 2
        Me.chkShareCheck.Text = "Tick all/Clear all check"
        Me.chkShareCheck.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(490, 407)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(155, 13)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "Total Number of Shares Issued"
        '
        'numShareholding
        '
        Me.numShareholding.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numShareholding.BackColor = System.Drawing.Color.White
        Me.numShareholding.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numShareholding.DecimalPoint = 7
        Me.numShareholding.Enabled = False
        Me.numShareholding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numShareholding.Location = New System.Drawing.Point(651, 402)
        Me.numShareholding.Name = "numShareholding"
        Me.numShareholding.ReadOnly = True
        Me.numShareholding.Size = New System.Drawing.Size(100, 21)
        Me.numShareholding.TabIndex = 5
        Me.numShareholding.Text = "0"
        Me.numShareholding.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgShareholding
        '
        Me.dgShareholding.AllowUserToAddRows = False
        Me.dgShareholding.AllowUserToDeleteRows = False
        Me.dgShareholding.AllowUserToResizeColumns = False
        Me.dgShareholding.AllowUserToResizeRows = False
        Me.dgShareholding.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgShareholding.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgShareholding.BackgroundColor = System.Drawing.Color.White
        Me.dgShareholding.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgShareholding.DataGridContextMenu = False
        Me.dgShareholding.Location = New System.Drawing.Point(10, 36)
        Me.dgShareholding.MultiSelect = False
        Me.dgShareholding.Name = "dgShareholding"
        Me.dgShareholding.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgShareholding.Size = New System.Drawing.Size(758, 362)
        Me.dgShareholding.TabIndex = 3
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(6, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(549, 20)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Select shares issued by subsidiary until the date of current disposal"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BlendPanel4)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel6.Size = New System.Drawing.Size(200, 428)
        Me.Panel6.TabIndex = 6
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label68)
        Me.BlendPanel4.Controls.Add(Me.Label169)
        Me.BlendPanel4.Controls.Add(Me.Label23)
        Me.BlendPanel4.Controls.Add(Me.Label24)
        Me.BlendPanel4.Controls.Add(Me.Label25)
        Me.BlendPanel4.Controls.Add(Me.Label26)
        Me.BlendPanel4.Controls.Add(Me.Label27)
        Me.BlendPanel4.Controls.Add(Me.Label29)
        Me.BlendPanel4.Controls.Add(Me.Label30)
        Me.BlendPanel4.Controls.Add(Me.Label31)
        Me.BlendPanel4.Controls.Add(Me.Label72)
        Me.BlendPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel4.TabIndex = 186
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label68.Location = New System.Drawing.Point(14, 220)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(93, 13)
        Me.Label68.TabIndex = 31
        Me.Label68.Text = "Remaining Shares"
        '
        'Label169
        '
        Me.Label169.AutoSize = True
        Me.Label169.BackColor = System.Drawing.Color.Transparent
        Me.Label169.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label169.Location = New System.Drawing.Point(14, 248)
        Me.Label169.Name = "Label169"
        Me.Label169.Size = New System.Drawing.Size(48, 13)
        Me.Label169.TabIndex = 30
        Me.Label169.Text = "OCI Item"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.Location = New System.Drawing.Point(14, 164)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(112, 13)
        Me.Label23.TabIndex = 28
        Me.Label23.Text = "Disposal Trial Balance"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 304)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(46, 13)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Finished"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 276)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(60, 13)
        Me.Label25.TabIndex = 26
        Me.Label25.Text = "Proccesing"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(14, 80)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(100, 13)
        Me.Label26.TabIndex = 25
        Me.Label26.Text = "Cost of Investment"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label27.Location = New System.Drawing.Point(14, 136)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(123, 13)
        Me.Label27.TabIndex = 24
        Me.Label27.Text = "Acquisition Trial Balance"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 192)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(75, 13)
        Me.Label29.TabIndex = 23
        Me.Label29.Text = "Account Code"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(14, 108)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(119, 13)
        Me.Label30.TabIndex = 22
        Me.Label30.Text = "Total Shares Issued"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 52)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(81, 13)
        Me.Label31.TabIndex = 20
        Me.Label31.Text = "Entity Selection"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(14, 24)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(63, 13)
        Me.Label72.TabIndex = 21
        Me.Label72.Text = "Introduction"
        '
        'WizardInvestment
        '
        Me.WizardInvestment.Controls.Add(Me.Panel3)
        Me.WizardInvestment.Controls.Add(Me.Panel5)
        Me.WizardInvestment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardInvestment.IsFinishPage = False
        Me.WizardInvestment.IsValidating = True
        Me.WizardInvestment.Location = New System.Drawing.Point(0, 0)
        Me.WizardInvestment.Name = "WizardInvestment"
        Me.WizardInvestment.Size = New System.Drawing.Size(980, 428)
        Me.WizardInvestment.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.numTotalCOIShareAcq)
        Me.Panel3.Controls.Add(Me.lblTotalSubsiSharePurchase)
        Me.Panel3.Controls.Add(Me.numSubsiSharePurchase)
        Me.Panel3.Controls.Add(Me.dgSubsidiary)
        Me.Panel3.Controls.Add(Me.chkSubsiCostCheck)
        Me.Panel3.Controls.Add(Me.lblInvSubsiHeader)
        Me.Panel3.Controls.Add(Me.lblTotalShareDisposeInfo)
        Me.Panel3.Controls.Add(Me.numCost)
        Me.Panel3.Controls.Add(Me.chkCostCheck)
        Me.Panel3.Controls.Add(Me.numSharePurchase)
        Me.Panel3.Controls.Add(Me.numInvestmentCost)
        Me.Panel3.Controls.Add(Me.dgInvestment)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(780, 428)
        Me.Panel3.TabIndex = 5
        '
        'numTotalCOIShareAcq
        '
        Me.numTotalCOIShareAcq.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numTotalCOIShareAcq.BackColor = System.Drawing.Color.White
        Me.numTotalCOIShareAcq.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numTotalCOIShareAcq.DecimalPoint = 7
        Me.numTotalCOIShareAcq.Enabled = False
        Me.numTotalCOIShareAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numTotalCOIShareAcq.Location = New System.Drawing.Point(579, 181)
        Me.numTotalCOIShareAcq.Name = "numTotalCOIShareAcq"
        Me.numTotalCOIShareAcq.ReadOnly = True
        Me.numTotalCOIShareAcq.Size = New System.Drawing.Size(100, 21)
        Me.numTotalCOIShareAcq.TabIndex = 6
        Me.numTotalCOIShareAcq.Text = "0"
        Me.numTotalCOIShareAcq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalSubsiSharePurchase
        '
        Me.lblTotalSubsiSharePurchase.AutoSize = True
        Me.lblTotalSubsiSharePurchase.Location = New System.Drawing.Point(7, 186)
        Me.lblTotalSubsiSharePurchase.Name = "lblTotalSubsiSharePurchase"
        Me.lblTotalSubsiSharePurchase.Size = New System.Drawing.Size(31, 13)
        Me.lblTotalSubsiSharePurchase.TabIndex = 4
        Me.lblTotalSubsiSharePurchase.Text = "Total"
        '
        'numSubsiSharePurchase
        '
        Me.numSubsiSharePurchase.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numSubsiSharePurchase.BackColor = System.Drawing.Color.White
        Me.numSubsiSharePurchase.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numSubsiSharePurchase.DecimalPoint = 7
        Me.numSubsiSharePurchase.Enabled = False
        Me.numSubsiSharePurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSubsiSharePurchase.Location = New System.Drawing.Point(318, 181)
        Me.numSubsiSharePurchase.Name = "numSubsiSharePurchase"
        Me.numSubsiSharePurchase.ReadOnly = True
        Me.numSubsiSharePurchase.Size = New System.Drawing.Size(100, 21)
        Me.numSubsiSharePurchase.TabIndex = 5
        Me.numSubsiSharePurchase.Text = "0"
        Me.numSubsiSharePurchase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgSubsidiary
        '
        Me.dgSubsidiary.AllowUserToAddRows = False
        Me.dgSubsidiary.AllowUserToDeleteRows = False
        Me.dgSubsidiary.AllowUserToResizeColumns = False
        Me.dgSubsidiary.AllowUserToResizeRows = False
        Me.dgSubsidiary.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgSubsidiary.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgSubsidiary.BackgroundColor = System.Drawing.Color.White
        Me.dgSubsidiary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSubsidiary.DataGridContextMenu = False
        Me.dgSubsidiary.Location = New System.Drawing.Point(10, 34)
        Me.dgSubsidiary.MultiSelect = False
        Me.dgSubsidiary.Name = "dgSubsidiary"
        Me.dgSubsidiary.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgSubsidiary.Size = New System.Drawing.Size(758, 141)
        Me.dgSubsidiary.TabIndex = 3
        '
        'chkSubsiCostCheck
        '
        Me.chkSubsiCostCheck.AutoSize = True
        Me.chkSubsiCostCheck.Location = New System.Drawing.Point(639, 14)
        Me.chkSubsiCostCheck.Name = "chkSubsiCostCheck"
        Me.chkSubsiCostCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkSubsiCostCheck.TabIndex = 2
        Me.chkSubsiCostCheck.Text = "Tick all/Clear all check"
        Me.chkSubsiCostCheck.UseVisualStyleBackColor = True
        '
        'lblInvSubsiHeader
        '
        Me.lblInvSubsiHeader.AutoSize = True
        Me.lblInvSubsiHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInvSubsiHeader.ForeColor = System.Drawing.Color.Black
        Me.lblInvSubsiHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblInvSubsiHeader.Name = "lblInvSubsiHeader"
        Me.lblInvSubsiHeader.Size = New System.Drawing.Size(418, 20)
        Me.lblInvSubsiHeader.TabIndex = 1
        Me.lblInvSubsiHeader.Text = "Select total number of shares held prior to disposal"
        '
        'lblTotalShareDisposeInfo
        '
        Me.lblTotalShareDisposeInfo.AutoSize = True
        Me.lblTotalShareDisposeInfo.Location = New System.Drawing.Point(7, 405)
        Me.lblTotalShareDisposeInfo.Name = "lblTotalShareDisposeInfo"
        Me.lblTotalShareDisposeInfo.Size = New System.Drawing.Size(31, 13)
        Me.lblTotalShareDisposeInfo.TabIndex = 10
        Me.lblTotalShareDisposeInfo.Text = "Total"
        '
        'numCost
        '
        Me.numCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numCost.BackColor = System.Drawing.Color.White
        Me.numCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCost.DecimalPoint = 7
        Me.numCost.Enabled = False
        Me.numCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCost.Location = New System.Drawing.Point(424, 401)
        Me.numCost.Name = "numCost"
        Me.numCost.ReadOnly = True
        Me.numCost.Size = New System.Drawing.Size(100, 21)
        Me.numCost.TabIndex = 12
        Me.numCost.Text = "0"
        Me.numCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkCostCheck
        '
        Me.chkCostCheck.AutoSize = True
        Me.chkCostCheck.Location = New System.Drawing.Point(639, 208)
        Me.chkCostCheck.Name = "chkCostCheck"
        Me.chkCostCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkCostCheck.TabIndex = 8
        Me.chkCostCheck.Text = "Tick all/Clear all check"
        Me.chkCostCheck.UseVisualStyleBackColor = True
        '
        'numSharePurchase
        '
        Me.numSharePurchase.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numSharePurchase.BackColor = System.Drawing.Color.White
        Me.numSharePurchase.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numSharePurchase.DecimalPoint = 7
        Me.numSharePurchase.Enabled = False
        Me.numSharePurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numSharePurchase.Location = New System.Drawing.Point(318, 401)
        Me.numSharePurchase.Name = "numSharePurchase"
        Me.numSharePurchase.ReadOnly = True
        Me.numSharePurchase.Size = New System.Drawing.Size(100, 21)
        Me.numSharePurchase.TabIndex = 11
        Me.numSharePurchase.Text = "0"
        Me.numSharePurchase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numInvestmentCost
        '
        Me.numInvestmentCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numInvestmentCost.BackColor = System.Drawing.Color.White
        Me.numInvestmentCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numInvestmentCost.DecimalPoint = 7
        Me.numInvestmentCost.Enabled = False
        Me.numInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numInvestmentCost.Location = New System.Drawing.Point(579, 401)
        Me.numInvestmentCost.Name = "numInvestmentCost"
        Me.numInvestmentCost.ReadOnly = True
        Me.numInvestmentCost.Size = New System.Drawing.Size(100, 21)
        Me.numInvestmentCost.TabIndex = 13
        Me.numInvestmentCost.Text = "0"
        Me.numInvestmentCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgInvestment
        '
        Me.dgInvestment.AllowUserToAddRows = False
        Me.dgInvestment.AllowUserToDeleteRows = False
        Me.dgInvestment.AllowUserToResizeColumns = False
        Me.dgInvestment.AllowUserToResizeRows = False
        Me.dgInvestment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgInvestment.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgInvestment.BackgroundColor = System.Drawing.Color.White
        Me.dgInvestment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgInvestment.DataGridContextMenu = False
        Me.dgInvestment.Location = New System.Drawing.Point(10, 228)
        Me.dgInvestment.MultiSelect = False
        Me.dgInvestment.Name = "dgInvestment"
        Me.dgInvestment.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgInvestment.Size = New System.Drawing.Size(758, 167)
        Me.dgInvestment.TabIndex = 9
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(6, 204)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(229, 20)
        Me.Label33.TabIndex = 7
        Me.Label33.Text = "Select investment disposed"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BlendPanel3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel5.Size = New System.Drawing.Size(200, 428)
        Me.Panel5.TabIndex = 4
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label67)
        Me.BlendPanel3.Controls.Add(Me.Label168)
        Me.BlendPanel3.Controls.Add(Me.Label34)
        Me.BlendPanel3.Controls.Add(Me.Label35)
        Me.BlendPanel3.Controls.Add(Me.Label36)
        Me.BlendPanel3.Controls.Add(Me.Label37)
        Me.BlendPanel3.Controls.Add(Me.Label39)
        Me.BlendPanel3.Controls.Add(Me.Label40)
        Me.BlendPanel3.Controls.Add(Me.Label41)
        Me.BlendPanel3.Controls.Add(Me.Label42)
        Me.BlendPanel3.Controls.Add(Me.Label71)
        Me.BlendPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel3.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel3.TabIndex = 186
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label67.Location = New System.Drawing.Point(14, 220)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(93, 13)
        Me.Label67.TabIndex = 31
        Me.Label67.Text = "Remaining Shares"
        '
        'Label168
        '
        Me.Label168.AutoSize = True
        Me.Label168.BackColor = System.Drawing.Color.Transparent
        Me.Label168.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label168.Location = New System.Drawing.Point(14, 248)
        Me.Label168.Name = "Label168"
        Me.Label168.Size = New System.Drawing.Size(48, 13)
        Me.Label168.TabIndex = 30
        Me.Label168.Text = "OCI Item"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label34.Location = New System.Drawing.Point(14, 164)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(112, 13)
        Me.Label34.TabIndex = 28
        Me.Label34.Text = "Disposal Trial Balance"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 304)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(46, 13)
        Me.Label35.TabIndex = 27
        Me.Label35.Text = "Finished"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 276)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(60, 13)
        Me.Label36.TabIndex = 26
        Me.Label36.Text = "Proccesing"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(14, 80)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(116, 13)
        Me.Label37.TabIndex = 25
        Me.Label37.Text = "Cost of Investment"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label39.Location = New System.Drawing.Point(14, 136)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(123, 13)
        Me.Label39.TabIndex = 24
        Me.Label39.Text = "Acquisition Trial Balance"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.Location = New System.Drawing.Point(14, 192)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(75, 13)
        Me.Label40.TabIndex = 23
        Me.Label40.Text = "Account Code"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Location = New System.Drawing.Point(14, 108)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(102, 13)
        Me.Label41.TabIndex = 22
        Me.Label41.Text = "Total Shares Issued"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(14, 52)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(81, 13)
        Me.Label42.TabIndex = 20
        Me.Label42.Text = "Entity Selection"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label71.Location = New System.Drawing.Point(14, 24)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(63, 13)
        Me.Label71.TabIndex = 21
        Me.Label71.Text = "Introduction"
        '
        'WizardSubsi
        '
        Me.WizardSubsi.Controls.Add(Me.Panel1)
        Me.WizardSubsi.Controls.Add(Me.Panel2)
        Me.WizardSubsi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSubsi.IsFinishPage = False
        Me.WizardSubsi.IsValidating = True
        Me.WizardSubsi.Location = New System.Drawing.Point(0, 0)
        Me.WizardSubsi.Name = "WizardSubsi"
        Me.WizardSubsi.Size = New System.Drawing.Size(980, 428)
        Me.WizardSubsi.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlEntity)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 428)
        Me.Panel1.TabIndex = 3
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.txtOCIEntry)
        Me.pnlEntity.Controls.Add(Me.txtJournal)
        Me.pnlEntity.Controls.Add(Me.lblOCI)
        Me.pnlEntity.Controls.Add(Me.lblJournal)
        Me.pnlEntity.Controls.Add(Me.lblAggregateTitle)
        Me.pnlEntity.Controls.Add(Me.Label142)
        Me.pnlEntity.Controls.Add(Me.cboEntity)
        Me.pnlEntity.Controls.Add(Me.lblPeriod)
        Me.pnlEntity.Controls.Add(Me.dtpDate)
        Me.pnlEntity.Controls.Add(Me.lbldate)
        Me.pnlEntity.Controls.Add(Me.Label22)
        Me.pnlEntity.Controls.Add(Me.cboPeriod)
        Me.pnlEntity.Controls.Add(Me.cboGroup)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntity)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntityLine)
        Me.pnlEntity.Controls.Add(Me.lblEntity)
        Me.pnlEntity.Location = New System.Drawing.Point(10, 53)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(591, 365)
        Me.pnlEntity.TabIndex = 2
        '
        'txtOCIEntry
        '
        Me.txtOCIEntry.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtOCIEntry.Location = New System.Drawing.Point(187, 229)
        Me.txtOCIEntry.MaxLength = 100
        Me.txtOCIEntry.Name = "txtOCIEntry"
        Me.txtOCIEntry.Size = New System.Drawing.Size(222, 21)
        Me.txtOCIEntry.TabIndex = 20
        '
        'txtJournal
        '
        Me.txtJournal.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtJournal.Location = New System.Drawing.Point(187, 202)
        Me.txtJournal.MaxLength = 100
        Me.txtJournal.Name = "txtJournal"
        Me.txtJournal.Size = New System.Drawing.Size(222, 21)
        Me.txtJournal.TabIndex = 18
        '
        'lblOCI
        '
        Me.lblOCI.AutoSize = True
        Me.lblOCI.Location = New System.Drawing.Point(24, 232)
        Me.lblOCI.Name = "lblOCI"
        Me.lblOCI.Size = New System.Drawing.Size(55, 13)
        Me.lblOCI.TabIndex = 19
        Me.lblOCI.Text = "OCI Entry"
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = True
        Me.lblJournal.Location = New System.Drawing.Point(24, 205)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(71, 13)
        Me.lblJournal.TabIndex = 17
        Me.lblJournal.Text = "Journal Entry"
        '
        'lblAggregateTitle
        '
        Me.lblAggregateTitle.AutoSize = True
        Me.lblAggregateTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAggregateTitle.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAggregateTitle.Location = New System.Drawing.Point(3, 181)
        Me.lblAggregateTitle.Name = "lblAggregateTitle"
        Me.lblAggregateTitle.Size = New System.Drawing.Size(98, 13)
        Me.lblAggregateTitle.TabIndex = 15
        Me.lblAggregateTitle.Text = "Aggregate Code"
        '
        'Label142
        '
        Me.Label142.ForeColor = System.Drawing.Color.DarkGray
        Me.Label142.Location = New System.Drawing.Point(146, 178)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(423, 14)
        Me.Label142.TabIndex = 16
        Me.Label142.Text = "_______________________________________________________________________________________"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(187, 35)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 6
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(24, 94)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 9
        Me.lblPeriod.Text = "Period"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(187, 116)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 12
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(24, 121)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 11
        Me.lbldate.Text = "Transaction Date"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(24, 66)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 13)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Investing Company"
        Me.Label22.UseWaitCursor = True
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(187, 89)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 10
        Me.cboPeriod.WhereClause = Nothing
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(187, 62)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(222, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 8
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(3, 10)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 3
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(146, 9)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(423, 14)
        Me.lblGroupEntityLine.TabIndex = 4
        Me.lblGroupEntityLine.Text = "_______________________________________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(24, 39)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(6, 10)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(333, 20)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Please select or fill in the following fields"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BlendPanel2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel2.Size = New System.Drawing.Size(200, 428)
        Me.Panel2.TabIndex = 2
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label147)
        Me.BlendPanel2.Controls.Add(Me.Label167)
        Me.BlendPanel2.Controls.Add(Me.Label11)
        Me.BlendPanel2.Controls.Add(Me.Label12)
        Me.BlendPanel2.Controls.Add(Me.Label13)
        Me.BlendPanel2.Controls.Add(Me.Label14)
        Me.BlendPanel2.Controls.Add(Me.Label15)
        Me.BlendPanel2.Controls.Add(Me.Label16)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label18)
        Me.BlendPanel2.Controls.Add(Me.Label69)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel2.TabIndex = 186
        '
        'Label147
        '
        Me.Label147.AutoSize = True
        Me.Label147.BackColor = System.Drawing.Color.Transparent
        Me.Label147.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label147.Location = New System.Drawing.Point(14, 220)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(93, 13)
        Me.Label147.TabIndex = 31
        Me.Label147.Text = "Remaining Shares"
        '
        'Label167
        '
        Me.Label167.AutoSize = True
        Me.Label167.BackColor = System.Drawing.Color.Transparent
        Me.Label167.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label167.Location = New System.Drawing.Point(14, 248)
        Me.Label167.Name = "Label167"
        Me.Label167.Size = New System.Drawing.Size(48, 13)
        Me.Label167.TabIndex = 30
        Me.Label167.Text = "OCI Item"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(112, 13)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Disposal Trial Balance"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 304)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Finished"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 276)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "Proccesing"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(14, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 13)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "Cost of Investment"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    End Sub
End Class
