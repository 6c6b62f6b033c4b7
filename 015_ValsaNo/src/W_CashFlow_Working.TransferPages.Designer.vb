Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CashFlow_Working))
        Me.btnCFTrf3Bottom.Size = New System.Drawing.Size(75, 23)
        Me.btnCFTrf3Bottom.TabIndex = 10
        Me.btnCFTrf3Bottom.Text = "Retrieve all"
        Me.btnCFTrf3Bottom.UseVisualStyleBackColor = True
        Me.btnCFTrf3RemoveTop.Location = New System.Drawing.Point(601, 56)
        Me.btnCFTrf3RemoveTop.Name = "btnCFTrf3RemoveTop"
        Me.btnCFTrf3RemoveTop.Size = New System.Drawing.Size(75, 23)
        Me.btnCFTrf3RemoveTop.TabIndex = 3
        Me.btnCFTrf3RemoveTop.Text = "Remove all"
        Me.btnCFTrf3RemoveTop.UseVisualStyleBackColor = True
        Me.btnCFTrf3Top.Location = New System.Drawing.Point(693, 56)
        Me.btnCFTrf3Top.Name = "btnCFTrf3Top"
        Me.btnCFTrf3Top.Size = New System.Drawing.Size(75, 23)
        Me.btnCFTrf3Top.TabIndex = 4
        Me.btnCFTrf3Top.Text = "Retrieve all"
        Me.btnCFTrf3Top.UseVisualStyleBackColor = True
        Me.dgCFTrf3Bottom.AllowUserToAddRows = False
        Me.dgCFTrf3Bottom.AllowUserToDeleteRows = False
        Me.dgCFTrf3Bottom.AllowUserToResizeColumns = False
        Me.dgCFTrf3Bottom.AllowUserToResizeRows = False
        Me.dgCFTrf3Bottom.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFTrf3Bottom.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFTrf3Bottom.BackgroundColor = System.Drawing.Color.White
        Me.dgCFTrf3Bottom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFTrf3Bottom.DataGridContextMenu = False
        Me.dgCFTrf3Bottom.Location = New System.Drawing.Point(10, 267)
        Me.dgCFTrf3Bottom.MultiSelect = False
        Me.dgCFTrf3Bottom.Name = "dgCFTrf3Bottom"
        Me.dgCFTrf3Bottom.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFTrf3Bottom.Size = New System.Drawing.Size(758, 130)
        Me.dgCFTrf3Bottom.TabIndex = 11
        Me.dgCFTrf3Top.AllowUserToAddRows = False
        Me.dgCFTrf3Top.AllowUserToDeleteRows = False
        Me.dgCFTrf3Top.AllowUserToResizeColumns = False
        Me.dgCFTrf3Top.AllowUserToResizeRows = False
        Me.dgCFTrf3Top.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFTrf3Top.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFTrf3Top.BackgroundColor = System.Drawing.Color.White
        Me.dgCFTrf3Top.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFTrf3Top.DataGridContextMenu = False
        Me.dgCFTrf3Top.Location = New System.Drawing.Point(10, 81)
        Me.dgCFTrf3Top.MultiSelect = False
        Me.dgCFTrf3Top.Name = "dgCFTrf3Top"
        Me.dgCFTrf3Top.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFTrf3Top.Size = New System.Drawing.Size(758, 130)
        Me.dgCFTrf3Top.TabIndex = 5
        Me.lblCFTrf3TopHeader.AutoSize = True
        Me.lblCFTrf3TopHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFTrf3TopHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFTrf3TopHeader.Location = New System.Drawing.Point(6, 34)
        Me.lblCFTrf3TopHeader.Name = "lblCFTrf3TopHeader"
        Me.lblCFTrf3TopHeader.Size = New System.Drawing.Size(345, 20)
        Me.lblCFTrf3TopHeader.TabIndex = 2
        Me.lblCFTrf3TopHeader.Text = "Transfer In/Out 3 - Group Data (Imported)"
        Me.lblCFTrf3BottomHeader.AutoSize = True
        Me.lblCFTrf3BottomHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFTrf3BottomHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFTrf3BottomHeader.Location = New System.Drawing.Point(6, 234)
        Me.lblCFTrf3BottomHeader.Name = "lblCFTrf3BottomHeader"
        Me.lblCFTrf3BottomHeader.Size = New System.Drawing.Size(341, 20)
        Me.lblCFTrf3BottomHeader.TabIndex = 8
        Me.lblCFTrf3BottomHeader.Text = "Transfer In/Out 3 - Entity Data (Imported)"
        Me.Panel17.Controls.Add(Me.BlendPanel9)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel17.Location = New System.Drawing.Point(0, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel17.Size = New System.Drawing.Size(200, 428)
        Me.Panel17.TabIndex = 11
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label139)
        Me.BlendPanel9.Controls.Add(Me.Label140)
        Me.BlendPanel9.Controls.Add(Me.Label141)
        Me.BlendPanel9.Controls.Add(Me.Label143)
        Me.BlendPanel9.Controls.Add(Me.Label144)
        Me.BlendPanel9.Controls.Add(Me.Label146)
        Me.BlendPanel9.Controls.Add(Me.Label147)
        Me.BlendPanel9.Controls.Add(Me.Label148)
        Me.BlendPanel9.Controls.Add(Me.Label150)
        Me.BlendPanel9.Controls.Add(Me.Label151)
        Me.BlendPanel9.Controls.Add(Me.Label152)
        Me.BlendPanel9.Controls.Add(Me.Label153)
        Me.BlendPanel9.Controls.Add(Me.Label154)
        Me.BlendPanel9.Controls.Add(Me.Label155)
        Me.BlendPanel9.Controls.Add(Me.Label156)
        Me.BlendPanel9.Controls.Add(Me.Label269)
        Me.BlendPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel9.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel9.TabIndex = 186
        Me.Label139.AutoSize = True
        Me.Label139.BackColor = System.Drawing.Color.Transparent
        Me.Label139.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label139.Location = New System.Drawing.Point(14, 248)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(87, 13)
        Me.Label139.TabIndex = 38
        Me.Label139.Text = "NCI/Profit/(Loss)"
        Me.Label140.AutoSize = True
        Me.Label140.BackColor = System.Drawing.Color.Transparent
        Me.Label140.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label140.Location = New System.Drawing.Point(14, 270)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(103, 13)
        Me.Label140.TabIndex = 37
        Me.Label140.Text = "Data Entry Summary"
        Me.Label141.AutoSize = True
        Me.Label141.BackColor = System.Drawing.Color.Transparent
        Me.Label141.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label141.Location = New System.Drawing.Point(14, 314)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(42, 13)
        Me.Label141.TabIndex = 36
        Me.Label141.Text = "Posting"
        Me.Label143.AutoSize = True
        Me.Label143.BackColor = System.Drawing.Color.Transparent
        Me.Label143.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label143.Location = New System.Drawing.Point(14, 226)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(99, 13)
        Me.Label143.TabIndex = 34
        Me.Label143.Text = "NCI/Acq/Disp data"
        Me.Label144.AutoSize = True
        Me.Label144.BackColor = System.Drawing.Color.Transparent
        Me.Label144.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label144.Location = New System.Drawing.Point(14, 160)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(106, 13)
        Me.Label144.TabIndex = 33
        Me.Label144.Text = "Transfer In/Out 3"
        Me.Label146.AutoSize = True
        Me.Label146.BackColor = System.Drawing.Color.Transparent
        Me.Label146.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label146.Location = New System.Drawing.Point(14, 138)
        Me.Label146.Name = "Label146"
        Me.Label146.Size = New System.Drawing.Size(89, 13)
        Me.Label146.TabIndex = 32
        Me.Label146.Text = "Transfer In/Out 2"
        Me.Label147.AutoSize = True
        Me.Label147.BackColor = System.Drawing.Color.Transparent
        Me.Label147.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label147.Location = New System.Drawing.Point(14, 182)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(91, 13)
        Me.Label147.TabIndex = 31
        Me.Label147.Text = "Non Cash Items 1"
        Me.Label148.AutoSize = True
        Me.Label148.BackColor = System.Drawing.Color.Transparent
        Me.Label148.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label148.Location = New System.Drawing.Point(14, 204)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(91, 13)
        Me.Label148.TabIndex = 30
        Me.Label148.Text = "Non Cash Items 2"
        Me.Label150.AutoSize = True
        Me.Label150.BackColor = System.Drawing.Color.Transparent
        Me.Label150.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label150.Location = New System.Drawing.Point(14, 336)
        Me.Label150.Name = "Label150"
        Me.Label150.Size = New System.Drawing.Size(46, 13)
        Me.Label150.TabIndex = 27
        Me.Label150.Text = "Finished"
        Me.Label151.AutoSize = True
        Me.Label151.BackColor = System.Drawing.Color.Transparent
        Me.Label151.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label151.Location = New System.Drawing.Point(14, 292)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(107, 13)
        Me.Label151.TabIndex = 26
        Me.Label151.Text = "Reconciliation Result"
        Me.Label152.AutoSize = True
        Me.Label152.BackColor = System.Drawing.Color.Transparent
        Me.Label152.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label152.Location = New System.Drawing.Point(14, 50)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(136, 13)
        Me.Label152.TabIndex = 25
        Me.Label152.Text = "Cash Flow Category Details"
        Me.Label153.AutoSize = True
        Me.Label153.BackColor = System.Drawing.Color.Transparent
        Me.Label153.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label153.Location = New System.Drawing.Point(14, 94)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(118, 13)
        Me.Label153.TabIndex = 24
        Me.Label153.Text = "Cash Flow Movement 2"
        Me.Label154.AutoSize = True
        Me.Label154.BackColor = System.Drawing.Color.Transparent
        Me.Label154.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label154.Location = New System.Drawing.Point(14, 116)
        Me.Label154.Name = "Label154"
        Me.Label154.Size = New System.Drawing.Size(89, 13)
        Me.Label154.TabIndex = 23
        Me.Label154.Text = "Transfer In/Out 1"
        Me.Label155.AutoSize = True
        Me.Label155.BackColor = System.Drawing.Color.Transparent
        Me.Label155.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label155.Location = New System.Drawing.Point(14, 72)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(118, 13)
        Me.Label155.TabIndex = 22
        Me.Label155.Text = "Cash Flow Movement 1"
        Me.Label156.AutoSize = True
        Me.Label156.BackColor = System.Drawing.Color.Transparent
        Me.Label156.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label156.Location = New System.Drawing.Point(14, 28)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(112, 13)
        Me.Label156.TabIndex = 20
        Me.Label156.Text = "CF Category Selection"
        Me.Label269.AutoSize = True
        Me.Label269.BackColor = System.Drawing.Color.Transparent
        Me.Label269.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label269.Location = New System.Drawing.Point(14, 6)
        Me.Label269.Name = "Label269"
        Me.Label269.Size = New System.Drawing.Size(63, 13)
        Me.Label269.TabIndex = 21
        Me.Label269.Text = "Introduction"
        Me.WizardCFTrf2.Controls.Add(Me.Panel24)
        Me.WizardCFTrf2.Controls.Add(Me.Panel10)
        Me.WizardCFTrf2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCFTrf2.IsFinishPage = False
        Me.WizardCFTrf2.IsValidating = True
        Me.WizardCFTrf2.Location = New System.Drawing.Point(0, 0)
        Me.WizardCFTrf2.Name = "WizardCFTrf2"
        Me.WizardCFTrf2.Size = New System.Drawing.Size(980, 428)
        Me.WizardCFTrf2.TabIndex = 6
        Me.Panel24.Controls.Add(Me.txtCFTrd2ForexEquityTotal)
        Me.Panel24.Controls.Add(Me.txtCFTrf2ForexTotal)
        Me.Panel24.Controls.Add(Me.BPanelCFTrf2)
        Me.Panel24.Controls.Add(Me.btnCFTrf2ClearPost)
        Me.Panel24.Controls.Add(Me.lblCFTrf2SubCat)
        Me.Panel24.Controls.Add(Me.lblCFTrf2BottomHeader)
        Me.Panel24.Controls.Add(Me.picBoxCFTrf2)
        Me.Panel24.Controls.Add(Me.txtCFTrf2EquityTotal)
        Me.Panel24.Controls.Add(Me.txtCFTrf2Total)
        Me.Panel24.Controls.Add(Me.lblCFTrf2Total)
        Me.Panel24.Controls.Add(Me.btnCFTrf2)
        Me.Panel24.Controls.Add(Me.dgCFTrf2Bottom)
        Me.Panel24.Controls.Add(Me.dgCFTrf2Top)
        Me.Panel24.Controls.Add(Me.lblCFTrf2TopHeader)
        Me.Panel24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel24.Location = New System.Drawing.Point(200, 0)
        Me.Panel24.Name = "Panel24"
        Me.Panel24.Size = New System.Drawing.Size(780, 428)
        Me.Panel24.TabIndex = 12
        Me.txtCFTrd2ForexEquityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrd2ForexEquityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrd2ForexEquityTotal.DecimalPoint = 0
        Me.txtCFTrd2ForexEquityTotal.Enabled = False
        Me.txtCFTrd2ForexEquityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrd2ForexEquityTotal.Location = New System.Drawing.Point(224, 200)
        Me.txtCFTrd2ForexEquityTotal.Name = "txtCFTrd2ForexEquityTotal"
        Me.txtCFTrd2ForexEquityTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtCFTrd2ForexEquityTotal.TabIndex = 0
        Me.txtCFTrd2ForexEquityTotal.TabStop = False
        Me.txtCFTrd2ForexEquityTotal.Text = "0"
        Me.txtCFTrd2ForexEquityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCFTrd2ForexEquityTotal.Visible = False
        Me.txtCFTrf2ForexTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrf2ForexTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrf2ForexTotal.DecimalPoint = 0
        Me.txtCFTrf2ForexTotal.Enabled = False
        Me.txtCFTrf2ForexTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrf2ForexTotal.Location = New System.Drawing.Point(94, 200)
        Me.txtCFTrf2ForexTotal.Name = "txtCFTrf2ForexTotal"
        Me.txtCFTrf2ForexTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtCFTrf2ForexTotal.TabIndex = 0
        Me.txtCFTrf2ForexTotal.TabStop = False
        Me.txtCFTrf2ForexTotal.Text = "0"
        Me.txtCFTrf2ForexTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCFTrf2ForexTotal.Visible = False
        Me.BPanelCFTrf2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelCFTrf2.Controls.Add(Me.lblHelpCFTrf2)
        Me.BPanelCFTrf2.Location = New System.Drawing.Point(129, 315)
        Me.BPanelCFTrf2.Name = "BPanelCFTrf2"
        Me.BPanelCFTrf2.Size = New System.Drawing.Size(428, 255)
        Me.BPanelCFTrf2.TabIndex = 1
        Me.BPanelCFTrf2.Visible = False
        Me.lblHelpCFTrf2.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFTrf2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFTrf2.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFTrf2.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFTrf2.Name = "lblHelpCFTrf2"
        Me.lblHelpCFTrf2.Size = New System.Drawing.Size(420, 240)
        Me.lblHelpCFTrf2.TabIndex = 1
        Me.lblHelpCFTrf2.Text = resources.GetString("lblHelpCFTrf2.Text")
        Me.btnCFTrf2ClearPost.Location = New System.Drawing.Point(592, 251)
        Me.btnCFTrf2ClearPost.Name = "btnCFTrf2ClearPost"
        Me.btnCFTrf2ClearPost.Size = New System.Drawing.Size(95, 23)
        Me.btnCFTrf2ClearPost.TabIndex = 8
        Me.btnCFTrf2ClearPost.Text = "Clear && Post all"
        Me.btnCFTrf2ClearPost.UseVisualStyleBackColor = True
        Me.lblCFTrf2SubCat.AutoSize = True
        Me.lblCFTrf2SubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFTrf2SubCat.ForeColor = System.Drawing.Color.Red
        Me.lblCFTrf2SubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblCFTrf2SubCat.Name = "lblCFTrf2SubCat"
        Me.lblCFTrf2SubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblCFTrf2SubCat.TabIndex = 1
        Me.lblCFTrf2SubCat.Text = "Sub Category"
        Me.lblCFTrf2BottomHeader.AutoSize = True
        Me.lblCFTrf2BottomHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFTrf2BottomHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFTrf2BottomHeader.Location = New System.Drawing.Point(6, 225)
        Me.lblCFTrf2BottomHeader.Name = "lblCFTrf2BottomHeader"
        Me.lblCFTrf2BottomHeader.Size = New System.Drawing.Size(707, 20)
        Me.lblCFTrf2BottomHeader.TabIndex = 7
        Me.lblCFTrf2BottomHeader.Text = "Transfer In/Out 2 - Entity Data (Corresponding entry from other cash flow sub cat" & _
            "egory)"
        Me.picBoxCFTrf2.Image = Global.ValsaNo.My.Resources.Resources.els_help_48
        Me.picBoxCFTrf2.Location = New System.Drawing.Point(720, 6)
        Me.picBoxCFTrf2.Name = "picBoxCFTrf2"
        Me.picBoxCFTrf2.Size = New System.Drawing.Size(48, 48)
        Me.picBoxCFTrf2.TabIndex = 20
        Me.picBoxCFTrf2.TabStop = False
        Me.txtCFTrf2EquityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrf2EquityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrf2EquityTotal.DecimalPoint = 0
        Me.txtCFTrf2EquityTotal.Enabled = False
        Me.txtCFTrf2EquityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrf2EquityTotal.Location = New System.Drawing.Point(653, 197)
        Me.txtCFTrf2EquityTotal.Name = "txtCFTrf2EquityTotal"
        Me.txtCFTrf2EquityTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCFTrf2EquityTotal.TabIndex = 6
        Me.txtCFTrf2EquityTotal.TabStop = False
        Me.txtCFTrf2EquityTotal.Text = "0"
        Me.txtCFTrf2EquityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCFTrf2Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrf2Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrf2Total.DecimalPoint = 0
        Me.txtCFTrf2Total.Enabled = False
        Me.txtCFTrf2Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrf2Total.Location = New System.Drawing.Point(534, 197)
        Me.txtCFTrf2Total.Name = "txtCFTrf2Total"
        Me.txtCFTrf2Total.Size = New System.Drawing.Size(114, 21)
        Me.txtCFTrf2Total.TabIndex = 5
        Me.txtCFTrf2Total.TabStop = False
        Me.txtCFTrf2Total.Text = "0"
        Me.txtCFTrf2Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblCFTrf2Total.AutoSize = True
        Me.lblCFTrf2Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFTrf2Total.Location = New System.Drawing.Point(420, 200)
        Me.lblCFTrf2Total.Name = "lblCFTrf2Total"
        Me.lblCFTrf2Total.Size = New System.Drawing.Size(108, 15)
        Me.lblCFTrf2Total.TabIndex = 4
        Me.lblCFTrf2Total.Text = "(Debit)/Credit - Net"
        Me.btnCFTrf2.Location = New System.Drawing.Point(693, 251)
        Me.btnCFTrf2.Name = "btnCFTrf2"
        Me.btnCFTrf2.Size = New System.Drawing.Size(75, 23)
        Me.btnCFTrf2.TabIndex = 9
        Me.btnCFTrf2.Text = "Post all"
        Me.btnCFTrf2.UseVisualStyleBackColor = True
        Me.dgCFTrf2Bottom.AllowUserToAddRows = False
        Me.dgCFTrf2Bottom.AllowUserToDeleteRows = False
        Me.dgCFTrf2Bottom.AllowUserToResizeColumns = False
        Me.dgCFTrf2Bottom.AllowUserToResizeRows = False
        Me.dgCFTrf2Bottom.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFTrf2Bottom.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFTrf2Bottom.BackgroundColor = System.Drawing.Color.White
        Me.dgCFTrf2Bottom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFTrf2Bottom.DataGridContextMenu = False
        Me.dgCFTrf2Bottom.Location = New System.Drawing.Point(10, 280)
        Me.dgCFTrf2Bottom.MultiSelect = False
        Me.dgCFTrf2Bottom.Name = "dgCFTrf2Bottom"
        Me.dgCFTrf2Bottom.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFTrf2Bottom.Size = New System.Drawing.Size(758, 135)
        Me.dgCFTrf2Bottom.TabIndex = 10
        Me.dgCFTrf2Top.AllowUserToDeleteRows = False
        Me.dgCFTrf2Top.AllowUserToResizeColumns = False
        Me.dgCFTrf2Top.AllowUserToResizeRows = False
        Me.dgCFTrf2Top.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFTrf2Top.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFTrf2Top.BackgroundColor = System.Drawing.Color.White
        Me.dgCFTrf2Top.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFTrf2Top.DataGridContextMenu = True
        Me.dgCFTrf2Top.Location = New System.Drawing.Point(10, 57)
        Me.dgCFTrf2Top.MultiSelect = False
        Me.dgCFTrf2Top.Name = "dgCFTrf2Top"
        Me.dgCFTrf2Top.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFTrf2Top.Size = New System.Drawing.Size(758, 135)
        Me.dgCFTrf2Top.TabIndex = 3
        Me.lblCFTrf2TopHeader.AutoSize = True
        Me.lblCFTrf2TopHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFTrf2TopHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFTrf2TopHeader.Location = New System.Drawing.Point(6, 34)
        Me.lblCFTrf2TopHeader.Name = "lblCFTrf2TopHeader"
        Me.lblCFTrf2TopHeader.Size = New System.Drawing.Size(374, 20)
        Me.lblCFTrf2TopHeader.TabIndex = 2
        Me.lblCFTrf2TopHeader.Text = "Transfer In/Out 2 - Entity Data (Manual Entry)"
        Me.Panel10.Controls.Add(Me.BlendPanel8)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel10.Size = New System.Drawing.Size(200, 428)
        Me.Panel10.TabIndex = 11
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label115)
        Me.BlendPanel8.Controls.Add(Me.Label116)
        Me.BlendPanel8.Controls.Add(Me.Label117)
        Me.BlendPanel8.Controls.Add(Me.Label119)
        Me.BlendPanel8.Controls.Add(Me.Label120)
        Me.BlendPanel8.Controls.Add(Me.Label121)
        Me.BlendPanel8.Controls.Add(Me.Label122)
        Me.BlendPanel8.Controls.Add(Me.Label126)
        Me.BlendPanel8.Controls.Add(Me.Label132)
        Me.BlendPanel8.Controls.Add(Me.Label133)
        Me.BlendPanel8.Controls.Add(Me.Label134)
        Me.BlendPanel8.Controls.Add(Me.Label135)
        Me.BlendPanel8.Controls.Add(Me.Label136)
        Me.BlendPanel8.Controls.Add(Me.Label137)
        Me.BlendPanel8.Controls.Add(Me.Label138)
        Me.BlendPanel8.Controls.Add(Me.Label268)
        Me.BlendPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel8.TabIndex = 186
        Me.Label115.AutoSize = True
        Me.Label115.BackColor = System.Drawing.Color.Transparent
        Me.Label115.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label115.Location = New System.Drawing.Point(14, 248)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(87, 13)
        Me.Label115.TabIndex = 38
        Me.Label115.Text = "NCI/Profit/(Loss)"
        Me.Label116.AutoSize = True
        Me.Label116.BackColor = System.Drawing.Color.Transparent
        Me.Label116.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label116.Location = New System.Drawing.Point(14, 270)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(103, 13)
        Me.Label116.TabIndex = 37
        Me.Label116.Text = "Data Entry Summary"
        Me.Label117.AutoSize = True
        Me.Label117.BackColor = System.Drawing.Color.Transparent
        Me.Label117.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label117.Location = New System.Drawing.Point(14, 314)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(42, 13)
        Me.Label117.TabIndex = 36
        Me.Label117.Text = "Posting"
        Me.Label119.AutoSize = True
        Me.Label119.BackColor = System.Drawing.Color.Transparent
        Me.Label119.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label119.Location = New System.Drawing.Point(14, 226)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(99, 13)
        Me.Label119.TabIndex = 34
        Me.Label119.Text = "NCI/Acq/Disp data"
        Me.Label120.AutoSize = True
        Me.Label120.BackColor = System.Drawing.Color.Transparent
        Me.Label120.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label120.Location = New System.Drawing.Point(14, 160)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(89, 13)
        Me.Label120.TabIndex = 33
        Me.Label120.Text = "Transfer In/Out 3"
        Me.Label121.AutoSize = True
        Me.Label121.BackColor = System.Drawing.Color.Transparent
        Me.Label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label121.Location = New System.Drawing.Point(14, 138)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(106, 13)
        Me.Label121.TabIndex = 32
        Me.Label121.Text = "Transfer In/Out 2"
        Me.Label122.AutoSize = True
        Me.Label122.BackColor = System.Drawing.Color.Transparent
        Me.Label122.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label122.Location = New System.Drawing.Point(14, 182)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(91, 13)
        Me.Label122.TabIndex = 31
        Me.Label122.Text = "Non Cash Items 1"
        Me.Label126.AutoSize = True
        Me.Label126.BackColor = System.Drawing.Color.Transparent
        Me.Label126.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label126.Location = New System.Drawing.Point(14, 204)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(91, 13)
        Me.Label126.TabIndex = 30
        Me.Label126.Text = "Non Cash Items 2"
        Me.Label132.AutoSize = True
        Me.Label132.BackColor = System.Drawing.Color.Transparent
        Me.Label132.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label132.Location = New System.Drawing.Point(14, 336)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(46, 13)
        Me.Label132.TabIndex = 27
        Me.Label132.Text = "Finished"
        Me.Label133.AutoSize = True
        Me.Label133.BackColor = System.Drawing.Color.Transparent
        Me.Label133.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label133.Location = New System.Drawing.Point(14, 292)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(107, 13)
        Me.Label133.TabIndex = 26
        Me.Label133.Text = "Reconciliation Result"
        Me.Label134.AutoSize = True
        Me.Label134.BackColor = System.Drawing.Color.Transparent
        Me.Label134.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label134.Location = New System.Drawing.Point(14, 50)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(136, 13)
        Me.Label134.TabIndex = 25
        Me.Label134.Text = "Cash Flow Category Details"
        Me.Label135.AutoSize = True
        Me.Label135.BackColor = System.Drawing.Color.Transparent
        Me.Label135.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label135.Location = New System.Drawing.Point(14, 94)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(118, 13)
        Me.Label135.TabIndex = 24
        Me.Label135.Text = "Cash Flow Movement 2"
        Me.Label136.AutoSize = True
        Me.Label136.BackColor = System.Drawing.Color.Transparent
        Me.Label136.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label136.Location = New System.Drawing.Point(14, 116)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(89, 13)
        Me.Label136.TabIndex = 23
        Me.Label136.Text = "Transfer In/Out 1"
        Me.Label137.AutoSize = True
        Me.Label137.BackColor = System.Drawing.Color.Transparent
        Me.Label137.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label137.Location = New System.Drawing.Point(14, 72)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(118, 13)
        Me.Label137.TabIndex = 22
        Me.Label137.Text = "Cash Flow Movement 1"
        Me.Label138.AutoSize = True
        Me.Label138.BackColor = System.Drawing.Color.Transparent
        Me.Label138.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label138.Location = New System.Drawing.Point(14, 28)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(112, 13)
        Me.Label138.TabIndex = 20
        Me.Label138.Text = "CF Category Selection"
        Me.Label268.AutoSize = True
        Me.Label268.BackColor = System.Drawing.Color.Transparent
        Me.Label268.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label268.Location = New System.Drawing.Point(14, 6)
        Me.Label268.Name = "Label268"
        Me.Label268.Size = New System.Drawing.Size(63, 13)
        Me.Label268.TabIndex = 21
        Me.Label268.Text = "Introduction"
        Me.WizardCFTrf1.Controls.Add(Me.Panel18)
        Me.WizardCFTrf1.Controls.Add(Me.Panel9)
        Me.WizardCFTrf1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCFTrf1.IsFinishPage = False
        Me.WizardCFTrf1.IsValidating = True
        Me.WizardCFTrf1.Location = New System.Drawing.Point(0, 0)
        Me.WizardCFTrf1.Name = "WizardCFTrf1"
        Me.WizardCFTrf1.Size = New System.Drawing.Size(980, 428)
        Me.WizardCFTrf1.TabIndex = 5
        Me.Panel18.Controls.Add(Me.BPanelCFTrf1)
        Me.Panel18.Controls.Add(Me.btnCFTrf1ClearPost)
        Me.Panel18.Controls.Add(Me.lblCFTrf1SubCat)
        Me.Panel18.Controls.Add(Me.lblCFTrf1BottomHeader)
        Me.Panel18.Controls.Add(Me.picBoxCFTrf1)
        Me.Panel18.Controls.Add(Me.txtCFTrf1Total)
        Me.Panel18.Controls.Add(Me.lblCFTrf1Total)
        Me.Panel18.Controls.Add(Me.btnCFTrf1)
        Me.Panel18.Controls.Add(Me.dgCFTrf1Bottom)
        Me.Panel18.Controls.Add(Me.dgCFTrf1Top)
        Me.Panel18.Controls.Add(Me.lblCFTrf1TopHeader)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel18.Location = New System.Drawing.Point(200, 0)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(780, 428)
        Me.Panel18.TabIndex = 12
        Me.BPanelCFTrf1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelCFTrf1.Controls.Add(Me.lblHelpCFTrf1)
        Me.BPanelCFTrf1.Location = New System.Drawing.Point(120, 302)
        Me.BPanelCFTrf1.Name = "BPanelCFTrf1"
        Me.BPanelCFTrf1.Size = New System.Drawing.Size(422, 328)
        Me.BPanelCFTrf1.TabIndex = 1
        Me.BPanelCFTrf1.Visible = False
        Me.lblHelpCFTrf1.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFTrf1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFTrf1.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFTrf1.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFTrf1.Name = "lblHelpCFTrf1"
        Me.lblHelpCFTrf1.Size = New System.Drawing.Size(414, 311)
        Me.lblHelpCFTrf1.TabIndex = 1
        Me.lblHelpCFTrf1.Text = resources.GetString("lblHelpCFTrf1.Text")
        Me.btnCFTrf1ClearPost.Location = New System.Drawing.Point(592, 251)
        Me.btnCFTrf1ClearPost.Name = "btnCFTrf1ClearPost"
        Me.btnCFTrf1ClearPost.Size = New System.Drawing.Size(95, 23)
        Me.btnCFTrf1ClearPost.TabIndex = 7
        Me.btnCFTrf1ClearPost.Text = "Clear && Post all"
        Me.btnCFTrf1ClearPost.UseVisualStyleBackColor = True
        Me.lblCFTrf1SubCat.AutoSize = True
        Me.lblCFTrf1SubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFTrf1SubCat.ForeColor = System.Drawing.Color.Red
        Me.lblCFTrf1SubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblCFTrf1SubCat.Name = "lblCFTrf1SubCat"
        Me.lblCFTrf1SubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblCFTrf1SubCat.TabIndex = 1
        Me.lblCFTrf1SubCat.Text = "Sub Category"
        Me.lblCFTrf1BottomHeader.AutoSize = True
        Me.lblCFTrf1BottomHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFTrf1BottomHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFTrf1BottomHeader.Location = New System.Drawing.Point(6, 225)
        Me.lblCFTrf1BottomHeader.Name = "lblCFTrf1BottomHeader"
        Me.lblCFTrf1BottomHeader.Size = New System.Drawing.Size(723, 20)
        Me.lblCFTrf1BottomHeader.TabIndex = 6
        Me.lblCFTrf1BottomHeader.Text = "Transfer In/(Out) 1 - Group Data (Corresponding entry from other cash flow sub ca" & _
            "tegory)"
        Me.picBoxCFTrf1.Image = Global.ValsaNo.My.Resources.Resources.els_help_48
        Me.picBoxCFTrf1.Location = New System.Drawing.Point(720, 6)
        Me.picBoxCFTrf1.Name = "picBoxCFTrf1"
        Me.picBoxCFTrf1.Size = New System.Drawing.Size(48, 48)
        Me.picBoxCFTrf1.TabIndex = 19
        Me.picBoxCFTrf1.TabStop = False
        Me.txtCFTrf1Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCFTrf1Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFTrf1Total.DecimalPoint = 0
        Me.txtCFTrf1Total.Enabled = False
        Me.txtCFTrf1Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFTrf1Total.Location = New System.Drawing.Point(653, 197)
        Me.txtCFTrf1Total.Name = "txtCFTrf1Total"
        Me.txtCFTrf1Total.Size = New System.Drawing.Size(114, 21)
        Me.txtCFTrf1Total.TabIndex = 5
        Me.txtCFTrf1Total.TabStop = False
        Me.txtCFTrf1Total.Text = "0"
        Me.txtCFTrf1Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblCFTrf1Total.AutoSize = True
        Me.lblCFTrf1Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFTrf1Total.Location = New System.Drawing.Point(540, 200)
        Me.lblCFTrf1Total.Name = "lblCFTrf1Total"
        Me.lblCFTrf1Total.Size = New System.Drawing.Size(108, 15)
        Me.lblCFTrf1Total.TabIndex = 4
        Me.lblCFTrf1Total.Text = "(Debit)/Credit - Net"
        Me.btnCFTrf1.Location = New System.Drawing.Point(693, 251)
        Me.btnCFTrf1.Name = "btnCFTrf1"
        Me.btnCFTrf1.Size = New System.Drawing.Size(75, 23)
        Me.btnCFTrf1.TabIndex = 8
        Me.btnCFTrf1.Text = "Post all"
        Me.btnCFTrf1.UseVisualStyleBackColor = True
        Me.dgCFTrf1Bottom.AllowUserToAddRows = False
        Me.dgCFTrf1Bottom.AllowUserToDeleteRows = False
        Me.dgCFTrf1Bottom.AllowUserToResizeColumns = False
        Me.dgCFTrf1Bottom.AllowUserToResizeRows = False
        Me.dgCFTrf1Bottom.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFTrf1Bottom.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFTrf1Bottom.BackgroundColor = System.Drawing.Color.White
        Me.dgCFTrf1Bottom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFTrf1Bottom.DataGridContextMenu = False
        Me.dgCFTrf1Bottom.Location = New System.Drawing.Point(10, 280)
        Me.dgCFTrf1Bottom.MultiSelect = False
        Me.dgCFTrf1Bottom.Name = "dgCFTrf1Bottom"
        Me.dgCFTrf1Bottom.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFTrf1Bottom.Size = New System.Drawing.Size(758, 135)
        Me.dgCFTrf1Bottom.TabIndex = 9
        Me.dgCFTrf1Top.AllowUserToDeleteRows = False
        Me.dgCFTrf1Top.AllowUserToResizeColumns = False
        Me.dgCFTrf1Top.AllowUserToResizeRows = False
        Me.dgCFTrf1Top.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
    End Sub
End Class
