Partial Class W_ReMeasurementGainLossPreSubsi
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        WizardShareIssue.Controls.Add(Me.Panel4)
        WizardShareIssue.Controls.Add(Me.Panel6)
        Me.WizardShareIssue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardShareIssue.IsFinishPage = False
        Me.WizardShareIssue.IsValidating = True
        Me.WizardShareIssue.Location = New System.Drawing.Point(0, 0)
        Me.WizardShareIssue.Name = "WizardShareIssue"
        Me.WizardShareIssue.Size = New System.Drawing.Size(980, 428)
        Me.WizardShareIssue.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkShareCheck)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.numShareholding)
        Me.Panel4.Controls.Add(Me.dgShareholding)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(200, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(780, 428)
        Me.Panel4.TabIndex = 7
        '
        'chkShareCheck
        '
        Me.chkShareCheck.AutoSize = True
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
        Me.Label21.Size = New System.Drawing.Size(346, 20)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Select shares issued by subsidiary to date"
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
        Me.BlendPanel4.Controls.Add(Me.Label24)
        Me.BlendPanel4.Controls.Add(Me.Label25)
        Me.BlendPanel4.Controls.Add(Me.Label26)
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
        Me.Label68.Location = New System.Drawing.Point(14, 164)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(114, 13)
        Me.Label68.TabIndex = 31
        Me.Label68.Text = "Piecemeal Acq Shares"
        '
        'Label169
        '
        Me.Label169.AutoSize = True
        Me.Label169.BackColor = System.Drawing.Color.Transparent
        Me.Label169.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label169.Location = New System.Drawing.Point(14, 192)
        Me.Label169.Name = "Label169"
        Me.Label169.Size = New System.Drawing.Size(48, 13)
        Me.Label169.TabIndex = 30
        Me.Label169.Text = "OCI Item"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 248)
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
        Me.Label25.Location = New System.Drawing.Point(14, 220)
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
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 136)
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
        'lblTotalShareDisposeInfo
        '
        Me.lblTotalShareDisposeInfo.AutoSize = True
        Me.lblTotalShareDisposeInfo.Location = New System.Drawing.Point(7, 405)
        Me.lblTotalShareDisposeInfo.Name = "lblTotalShareDisposeInfo"
        Me.lblTotalShareDisposeInfo.Size = New System.Drawing.Size(31, 13)
        Me.lblTotalShareDisposeInfo.TabIndex = 4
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
        Me.numCost.TabIndex = 6
        Me.numCost.Text = "0"
        Me.numCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkCostCheck
        '
        Me.chkCostCheck.AutoSize = True
        Me.chkCostCheck.Location = New System.Drawing.Point(639, 17)
        Me.chkCostCheck.Name = "chkCostCheck"
        Me.chkCostCheck.Size = New System.Drawing.Size(129, 17)
        Me.chkCostCheck.TabIndex = 2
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
        Me.numSharePurchase.TabIndex = 5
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
        Me.numInvestmentCost.TabIndex = 7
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
        Me.dgInvestment.Location = New System.Drawing.Point(10, 36)
        Me.dgInvestment.MultiSelect = False
        Me.dgInvestment.Name = "dgInvestment"
        Me.dgInvestment.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgInvestment.Size = New System.Drawing.Size(758, 359)
        Me.dgInvestment.TabIndex = 3
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(6, 13)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(365, 20)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Select shares held prior to subsidiary status "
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
        Me.BlendPanel3.Controls.Add(Me.Label35)
        Me.BlendPanel3.Controls.Add(Me.Label36)
        Me.BlendPanel3.Controls.Add(Me.Label37)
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
        Me.Label67.Location = New System.Drawing.Point(14, 164)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(114, 13)
        Me.Label67.TabIndex = 31
        Me.Label67.Text = "Piecemeal Acq Shares"
        '
        'Label168
        '
        Me.Label168.AutoSize = True
        Me.Label168.BackColor = System.Drawing.Color.Transparent
        Me.Label168.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label168.Location = New System.Drawing.Point(14, 192)
        Me.Label168.Name = "Label168"
        Me.Label168.Size = New System.Drawing.Size(48, 13)
        Me.Label168.TabIndex = 30
        Me.Label168.Text = "OCI Item"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 248)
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
        Me.Label36.Location = New System.Drawing.Point(14, 220)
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
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.Location = New System.Drawing.Point(14, 136)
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
        Me.Panel1.Controls.Add(Me.cboEntity)
        Me.Panel1.Controls.Add(Me.txtOCIEntry)
        Me.Panel1.Controls.Add(Me.lblPeriod)
        Me.Panel1.Controls.Add(Me.dtpDate)
        Me.Panel1.Controls.Add(Me.txtJournal)
        Me.Panel1.Controls.Add(Me.lbldate)
        Me.Panel1.Controls.Add(Me.lblSelectionHeader)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.lblOCI)
        Me.Panel1.Controls.Add(Me.cboPeriod)
        Me.Panel1.Controls.Add(Me.lblAggregateTitle)
        Me.Panel1.Controls.Add(Me.cboGroup)
        Me.Panel1.Controls.Add(Me.lblJournal)
        Me.Panel1.Controls.Add(Me.lblGroupEntity)
        Me.Panel1.Controls.Add(Me.lblGroupEntityLine)
        Me.Panel1.Controls.Add(Me.lblAggregateTitleLine)
        Me.Panel1.Controls.Add(Me.lblEntity)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 428)
        Me.Panel1.TabIndex = 3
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
        Me.cboEntity.Location = New System.Drawing.Point(207, 87)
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
        Me.cboEntity.TabIndex = 5
        Me.cboEntity.WhereClause = Nothing
        '
        'txtOCIEntry
        '
        Me.txtOCIEntry.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtOCIEntry.Location = New System.Drawing.Point(207, 287)
        Me.txtOCIEntry.MaxLength = 100
        Me.txtOCIEntry.Name = "txtOCIEntry"
        Me.txtOCIEntry.Size = New System.Drawing.Size(222, 21)
        Me.txtOCIEntry.TabIndex = 17
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(44, 146)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 8
        Me.lblPeriod.Text = "Period"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(207, 168)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 11
        '
        'txtJournal
        '
        Me.txtJournal.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtJournal.Location = New System.Drawing.Point(207, 260)
        Me.txtJournal.MaxLength = 100
        Me.txtJournal.Name = "txtJournal"
        Me.txtJournal.Size = New System.Drawing.Size(222, 21)
        Me.txtJournal.TabIndex = 15
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(44, 173)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 10
        Me.lbldate.Text = "Transaction Date"
        '
        'lblSelectionHeader
        '
        Me.lblSelectionHeader.AutoSize = True
        Me.lblSelectionHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectionHeader.ForeColor = System.Drawing.Color.Black
        Me.lblSelectionHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblSelectionHeader.Name = "lblSelectionHeader"
        Me.lblSelectionHeader.Size = New System.Drawing.Size(333, 20)
        Me.lblSelectionHeader.TabIndex = 1
        Me.lblSelectionHeader.Text = "Please select or fill in the following fields"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(44, 118)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 13)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "Investing Company"
        Me.Label22.UseWaitCursor = True
        '
        'lblOCI
        '
        Me.lblOCI.AutoSize = True
        Me.lblOCI.Location = New System.Drawing.Point(44, 290)
        Me.lblOCI.Name = "lblOCI"
        Me.lblOCI.Size = New System.Drawing.Size(55, 13)
        Me.lblOCI.TabIndex = 16
        Me.lblOCI.Text = "OCI Entry"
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
        Me.cboPeriod.Location = New System.Drawing.Point(207, 141)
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
        Me.cboPeriod.TabIndex = 9
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblAggregateTitle
        '
        Me.lblAggregateTitle.AutoSize = True
        Me.lblAggregateTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAggregateTitle.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAggregateTitle.Location = New System.Drawing.Point(23, 239)
        Me.lblAggregateTitle.Name = "lblAggregateTitle"
        Me.lblAggregateTitle.Size = New System.Drawing.Size(109, 13)
        Me.lblAggregateTitle.TabIndex = 12
        Me.lblAggregateTitle.Text = "Aggregate Code 2"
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
        Me.cboGroup.Location = New System.Drawing.Point(207, 114)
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
        Me.cboGroup.TabIndex = 7
        Me.cboGroup.WhereClause = Nothing
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = True
        Me.lblJournal.Location = New System.Drawing.Point(44, 263)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(71, 13)
        Me.lblJournal.TabIndex = 14
        Me.lblJournal.Text = "Journal Entry"
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(23, 62)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 2
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(166, 61)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(423, 14)
        Me.lblGroupEntityLine.TabIndex = 3
        Me.lblGroupEntityLine.Text = "_______________________________________________________________________________________"
        '
        'lblAggregateTitleLine
        '
        Me.lblAggregateTitleLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblAggregateTitleLine.Location = New System.Drawing.Point(166, 236)
        Me.lblAggregateTitleLine.Name = "lblAggregateTitleLine"
        Me.lblAggregateTitleLine.Size = New System.Drawing.Size(423, 14)
        Me.lblAggregateTitleLine.TabIndex = 13
        Me.lblAggregateTitleLine.Text = "_______________________________________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(44, 91)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 4
        Me.lblEntity.Text = "Entity"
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
        Me.BlendPanel2.Controls.Add(Me.Label12)
        Me.BlendPanel2.Controls.Add(Me.Label13)
        Me.BlendPanel2.Controls.Add(Me.Label14)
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
        Me.Label147.Location = New System.Drawing.Point(14, 164)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(114, 13)
        Me.Label147.TabIndex = 31
        Me.Label147.Text = "Piecemeal Acq Shares"
        '
        'Label167
        '
        Me.Label167.AutoSize = True
        Me.Label167.BackColor = System.Drawing.Color.Transparent
        Me.Label167.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label167.Location = New System.Drawing.Point(14, 192)
        Me.Label167.Name = "Label167"
        Me.Label167.Size = New System.Drawing.Size(48, 13)
        Me.Label167.TabIndex = 30
        Me.Label167.Text = "OCI Item"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 248)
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
        Me.Label13.Location = New System.Drawing.Point(14, 220)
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
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 136)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(75, 13)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Account Code"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(14, 108)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 13)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Total Shares Issued"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 52)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 13)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Entity Selection"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(14, 24)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(63, 13)
        Me.Label69.TabIndex = 21
        Me.Label69.Text = "Introduction"
        '
        'WizardIntro
        '
        Me.WizardIntro.Controls.Add(Me.pnlMain)
        Me.WizardIntro.Controls.Add(Me.pnlSide)
        Me.WizardIntro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardIntro.IsFinishPage = False
        Me.WizardIntro.IsValidating = True
        Me.WizardIntro.Location = New System.Drawing.Point(0, 0)
        Me.WizardIntro.Name = "WizardIntro"
        Me.WizardIntro.Size = New System.Drawing.Size(980, 428)
        Me.WizardIntro.TabIndex = 0
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.Label6)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(780, 428)
        Me.pnlMain.TabIndex = 1
    End Sub

End Class
