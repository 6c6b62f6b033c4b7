Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart9()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CashFlow_Working))
        Me.dgCFNonCash2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFNonCash2.Size = New System.Drawing.Size(758, 300)
        Me.dgCFNonCash2.TabIndex = 5
        '
        'lblCFNonCash2Header
        '
        Me.lblCFNonCash2Header.AutoSize = True
        Me.lblCFNonCash2Header.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFNonCash2Header.ForeColor = System.Drawing.Color.Black
        Me.lblCFNonCash2Header.Location = New System.Drawing.Point(6, 34)
        Me.lblCFNonCash2Header.Name = "lblCFNonCash2Header"
        Me.lblCFNonCash2Header.Size = New System.Drawing.Size(588, 20)
        Me.lblCFNonCash2Header.TabIndex = 2
        Me.lblCFNonCash2Header.Text = "Non-Cash, Finance && Investment (Income)/Expenses Items - Entity Data"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.BlendPanel12)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel13.Location = New System.Drawing.Point(0, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel13.Size = New System.Drawing.Size(200, 428)
        Me.Panel13.TabIndex = 4
        '
        'BlendPanel12
        '
        Me.BlendPanel12.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel12.Controls.Add(Me.Label192)
        Me.BlendPanel12.Controls.Add(Me.Label193)
        Me.BlendPanel12.Controls.Add(Me.Label194)
        Me.BlendPanel12.Controls.Add(Me.Label196)
        Me.BlendPanel12.Controls.Add(Me.Label197)
        Me.BlendPanel12.Controls.Add(Me.Label198)
        Me.BlendPanel12.Controls.Add(Me.Label199)
        Me.BlendPanel12.Controls.Add(Me.Label200)
        Me.BlendPanel12.Controls.Add(Me.Label202)
        Me.BlendPanel12.Controls.Add(Me.Label203)
        Me.BlendPanel12.Controls.Add(Me.Label204)
        Me.BlendPanel12.Controls.Add(Me.Label205)
        Me.BlendPanel12.Controls.Add(Me.Label206)
        Me.BlendPanel12.Controls.Add(Me.Label207)
        Me.BlendPanel12.Controls.Add(Me.Label208)
        Me.BlendPanel12.Controls.Add(Me.Label284)
        Me.BlendPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel12.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel12.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel12.Name = "BlendPanel12"
        Me.BlendPanel12.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel12.TabIndex = 186
        '
        'Label192
        '
        Me.Label192.AutoSize = True
        Me.Label192.BackColor = System.Drawing.Color.Transparent
        Me.Label192.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label192.Location = New System.Drawing.Point(14, 248)
        Me.Label192.Name = "Label192"
        Me.Label192.Size = New System.Drawing.Size(87, 13)
        Me.Label192.TabIndex = 38
        Me.Label192.Text = "NCI/Profit/(Loss)"
        '
        'Label193
        '
        Me.Label193.AutoSize = True
        Me.Label193.BackColor = System.Drawing.Color.Transparent
        Me.Label193.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label193.Location = New System.Drawing.Point(14, 270)
        Me.Label193.Name = "Label193"
        Me.Label193.Size = New System.Drawing.Size(103, 13)
        Me.Label193.TabIndex = 37
        Me.Label193.Text = "Data Entry Summary"
        '
        'Label194
        '
        Me.Label194.AutoSize = True
        Me.Label194.BackColor = System.Drawing.Color.Transparent
        Me.Label194.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label194.Location = New System.Drawing.Point(14, 314)
        Me.Label194.Name = "Label194"
        Me.Label194.Size = New System.Drawing.Size(42, 13)
        Me.Label194.TabIndex = 36
        Me.Label194.Text = "Posting"
        '
        'Label196
        '
        Me.Label196.AutoSize = True
        Me.Label196.BackColor = System.Drawing.Color.Transparent
        Me.Label196.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label196.Location = New System.Drawing.Point(14, 226)
        Me.Label196.Name = "Label196"
        Me.Label196.Size = New System.Drawing.Size(99, 13)
        Me.Label196.TabIndex = 34
        Me.Label196.Text = "NCI/Acq/Disp data"
        '
        'Label197
        '
        Me.Label197.AutoSize = True
        Me.Label197.BackColor = System.Drawing.Color.Transparent
        Me.Label197.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label197.Location = New System.Drawing.Point(14, 160)
        Me.Label197.Name = "Label197"
        Me.Label197.Size = New System.Drawing.Size(89, 13)
        Me.Label197.TabIndex = 33
        Me.Label197.Text = "Transfer In/Out 3"
        '
        'Label198
        '
        Me.Label198.AutoSize = True
        Me.Label198.BackColor = System.Drawing.Color.Transparent
        Me.Label198.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label198.Location = New System.Drawing.Point(14, 138)
        Me.Label198.Name = "Label198"
        Me.Label198.Size = New System.Drawing.Size(89, 13)
        Me.Label198.TabIndex = 32
        Me.Label198.Text = "Transfer In/Out 2"
        '
        'Label199
        '
        Me.Label199.AutoSize = True
        Me.Label199.BackColor = System.Drawing.Color.Transparent
        Me.Label199.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label199.Location = New System.Drawing.Point(14, 182)
        Me.Label199.Name = "Label199"
        Me.Label199.Size = New System.Drawing.Size(91, 13)
        Me.Label199.TabIndex = 31
        Me.Label199.Text = "Non Cash Items 1"
        '
        'Label200
        '
        Me.Label200.AutoSize = True
        Me.Label200.BackColor = System.Drawing.Color.Transparent
        Me.Label200.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label200.Location = New System.Drawing.Point(14, 204)
        Me.Label200.Name = "Label200"
        Me.Label200.Size = New System.Drawing.Size(107, 13)
        Me.Label200.TabIndex = 30
        Me.Label200.Text = "Non Cash Items 2"
        '
        'Label202
        '
        Me.Label202.AutoSize = True
        Me.Label202.BackColor = System.Drawing.Color.Transparent
        Me.Label202.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label202.Location = New System.Drawing.Point(14, 336)
        Me.Label202.Name = "Label202"
        Me.Label202.Size = New System.Drawing.Size(46, 13)
        Me.Label202.TabIndex = 27
        Me.Label202.Text = "Finished"
        '
        'Label203
        '
        Me.Label203.AutoSize = True
        Me.Label203.BackColor = System.Drawing.Color.Transparent
        Me.Label203.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label203.Location = New System.Drawing.Point(14, 292)
        Me.Label203.Name = "Label203"
        Me.Label203.Size = New System.Drawing.Size(107, 13)
        Me.Label203.TabIndex = 26
        Me.Label203.Text = "Reconciliation Result"
        '
        'Label204
        '
        Me.Label204.AutoSize = True
        Me.Label204.BackColor = System.Drawing.Color.Transparent
        Me.Label204.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label204.Location = New System.Drawing.Point(14, 50)
        Me.Label204.Name = "Label204"
        Me.Label204.Size = New System.Drawing.Size(136, 13)
        Me.Label204.TabIndex = 25
        Me.Label204.Text = "Cash Flow Category Details"
        '
        'Label205
        '
        Me.Label205.AutoSize = True
        Me.Label205.BackColor = System.Drawing.Color.Transparent
        Me.Label205.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label205.Location = New System.Drawing.Point(14, 94)
        Me.Label205.Name = "Label205"
        Me.Label205.Size = New System.Drawing.Size(118, 13)
        Me.Label205.TabIndex = 24
        Me.Label205.Text = "Cash Flow Movement 2"
        '
        'Label206
        '
        Me.Label206.AutoSize = True
        Me.Label206.BackColor = System.Drawing.Color.Transparent
        Me.Label206.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label206.Location = New System.Drawing.Point(14, 116)
        Me.Label206.Name = "Label206"
        Me.Label206.Size = New System.Drawing.Size(89, 13)
        Me.Label206.TabIndex = 23
        Me.Label206.Text = "Transfer In/Out 1"
        '
        'Label207
        '
        Me.Label207.AutoSize = True
        Me.Label207.BackColor = System.Drawing.Color.Transparent
        Me.Label207.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label207.Location = New System.Drawing.Point(14, 72)
        Me.Label207.Name = "Label207"
        Me.Label207.Size = New System.Drawing.Size(118, 13)
        Me.Label207.TabIndex = 22
        Me.Label207.Text = "Cash Flow Movement 1"
        '
        'Label208
        '
        Me.Label208.AutoSize = True
        Me.Label208.BackColor = System.Drawing.Color.Transparent
        Me.Label208.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label208.Location = New System.Drawing.Point(14, 28)
        Me.Label208.Name = "Label208"
        Me.Label208.Size = New System.Drawing.Size(112, 13)
        Me.Label208.TabIndex = 20
        Me.Label208.Text = "CF Category Selection"
        '
        'Label284
        '
        Me.Label284.AutoSize = True
        Me.Label284.BackColor = System.Drawing.Color.Transparent
        Me.Label284.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label284.Location = New System.Drawing.Point(14, 6)
        Me.Label284.Name = "Label284"
        Me.Label284.Size = New System.Drawing.Size(63, 13)
        Me.Label284.TabIndex = 21
        Me.Label284.Text = "Introduction"
        '
        'WizardCFNonCash1
        '
        Me.WizardCFNonCash1.Controls.Add(Me.Panel27)
        Me.WizardCFNonCash1.Controls.Add(Me.Panel26)
        Me.WizardCFNonCash1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCFNonCash1.IsFinishPage = False
        Me.WizardCFNonCash1.IsValidating = True
        Me.WizardCFNonCash1.Location = New System.Drawing.Point(0, 0)
        Me.WizardCFNonCash1.Name = "WizardCFNonCash1"
        Me.WizardCFNonCash1.Size = New System.Drawing.Size(980, 428)
        Me.WizardCFNonCash1.TabIndex = 8
        '
        'Panel27
        '
        Me.Panel27.Controls.Add(Me.lblCFNonCash1SubCat)
        Me.Panel27.Controls.Add(Me.BPanelCFNonCash1)
        Me.Panel27.Controls.Add(Me.picBoxCFNonCash1)
        Me.Panel27.Controls.Add(Me.txtCFNonCash1Total)
        Me.Panel27.Controls.Add(Me.lblCFNonCash1Total)
        Me.Panel27.Controls.Add(Me.btnCFNonCash1Remove)
        Me.Panel27.Controls.Add(Me.btnCFNonCash1)
        Me.Panel27.Controls.Add(Me.dgCFNonCash1)
        Me.Panel27.Controls.Add(Me.lblCFNonCash1Header)
        Me.Panel27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel27.Location = New System.Drawing.Point(200, 0)
        Me.Panel27.Name = "Panel27"
        Me.Panel27.Size = New System.Drawing.Size(780, 428)
        Me.Panel27.TabIndex = 13
        '
        'lblCFNonCash1SubCat
        '
        Me.lblCFNonCash1SubCat.AutoSize = True
        Me.lblCFNonCash1SubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFNonCash1SubCat.ForeColor = System.Drawing.Color.Red
        Me.lblCFNonCash1SubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblCFNonCash1SubCat.Name = "lblCFNonCash1SubCat"
        Me.lblCFNonCash1SubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblCFNonCash1SubCat.TabIndex = 1
        Me.lblCFNonCash1SubCat.Text = "Sub Category"
        '
        'BPanelCFNonCash1
        '
        Me.BPanelCFNonCash1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelCFNonCash1.Controls.Add(Me.lblHelpCFNonCash1)
        Me.BPanelCFNonCash1.Location = New System.Drawing.Point(87, 227)
        Me.BPanelCFNonCash1.Name = "BPanelCFNonCash1"
        Me.BPanelCFNonCash1.Size = New System.Drawing.Size(433, 191)
        Me.BPanelCFNonCash1.TabIndex = 1
        Me.BPanelCFNonCash1.Visible = False
        '
        'lblHelpCFNonCash1
        '
        Me.lblHelpCFNonCash1.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFNonCash1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFNonCash1.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFNonCash1.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFNonCash1.Name = "lblHelpCFNonCash1"
        Me.lblHelpCFNonCash1.Size = New System.Drawing.Size(425, 159)
        Me.lblHelpCFNonCash1.TabIndex = 1
        Me.lblHelpCFNonCash1.Text = resources.GetString("lblHelpCFNonCash1.Text")
        '
        'picBoxCFNonCash1
        '
        Me.picBoxCFNonCash1.Image = My.Resources.Resources.els_help_48
        Me.picBoxCFNonCash1.Location = New System.Drawing.Point(720, 6)
        Me.picBoxCFNonCash1.Name = "picBoxCFNonCash1"
        Me.picBoxCFNonCash1.Size = New System.Drawing.Size(48, 48)
        Me.picBoxCFNonCash1.TabIndex = 23
        Me.picBoxCFNonCash1.TabStop = False
        '
        'txtCFNonCash1Total
        '
        Me.txtCFNonCash1Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFNonCash1Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFNonCash1Total.DecimalPoint = 0
        Me.txtCFNonCash1Total.Enabled = False
        Me.txtCFNonCash1Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFNonCash1Total.Location = New System.Drawing.Point(654, 393)
        Me.txtCFNonCash1Total.Name = "txtCFNonCash1Total"
        Me.txtCFNonCash1Total.Size = New System.Drawing.Size(114, 21)
        Me.txtCFNonCash1Total.TabIndex = 7
        Me.txtCFNonCash1Total.TabStop = False
        Me.txtCFNonCash1Total.Text = "0"
        Me.txtCFNonCash1Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFNonCash1Total
        '
        Me.lblCFNonCash1Total.AutoSize = True
        Me.lblCFNonCash1Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFNonCash1Total.Location = New System.Drawing.Point(615, 396)
        Me.lblCFNonCash1Total.Name = "lblCFNonCash1Total"
        Me.lblCFNonCash1Total.Size = New System.Drawing.Size(34, 15)
        Me.lblCFNonCash1Total.TabIndex = 6
        Me.lblCFNonCash1Total.Text = "Total"
        '
        'btnCFNonCash1Remove
        '
        Me.btnCFNonCash1Remove.Location = New System.Drawing.Point(601, 58)
        Me.btnCFNonCash1Remove.Name = "btnCFNonCash1Remove"
        Me.btnCFNonCash1Remove.Size = New System.Drawing.Size(75, 23)
        Me.btnCFNonCash1Remove.TabIndex = 3
        Me.btnCFNonCash1Remove.Text = "Remove all"
        Me.btnCFNonCash1Remove.UseVisualStyleBackColor = True
        '
        'btnCFNonCash1
        '
        Me.btnCFNonCash1.Location = New System.Drawing.Point(693, 58)
        Me.btnCFNonCash1.Name = "btnCFNonCash1"
        Me.btnCFNonCash1.Size = New System.Drawing.Size(75, 23)
        Me.btnCFNonCash1.TabIndex = 4
        Me.btnCFNonCash1.Text = "Retrieve all"
        Me.btnCFNonCash1.UseVisualStyleBackColor = True
        '
        'dgCFNonCash1
        '
        Me.dgCFNonCash1.AllowUserToAddRows = False
        Me.dgCFNonCash1.AllowUserToDeleteRows = False
        Me.dgCFNonCash1.AllowUserToResizeColumns = False
        Me.dgCFNonCash1.AllowUserToResizeRows = False
        Me.dgCFNonCash1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFNonCash1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFNonCash1.BackgroundColor = System.Drawing.Color.White
        Me.dgCFNonCash1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFNonCash1.DataGridContextMenu = False
        Me.dgCFNonCash1.Location = New System.Drawing.Point(10, 87)
        Me.dgCFNonCash1.MultiSelect = False
        Me.dgCFNonCash1.Name = "dgCFNonCash1"
        Me.dgCFNonCash1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFNonCash1.Size = New System.Drawing.Size(758, 300)
        Me.dgCFNonCash1.TabIndex = 5
        '
        'lblCFNonCash1Header
        '
        Me.lblCFNonCash1Header.AutoSize = True
        Me.lblCFNonCash1Header.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFNonCash1Header.ForeColor = System.Drawing.Color.Black
        Me.lblCFNonCash1Header.Location = New System.Drawing.Point(6, 34)
        Me.lblCFNonCash1Header.Name = "lblCFNonCash1Header"
        Me.lblCFNonCash1Header.Size = New System.Drawing.Size(592, 20)
        Me.lblCFNonCash1Header.TabIndex = 2
        Me.lblCFNonCash1Header.Text = "Non-Cash, Finance && Investment (Income)/Expenses Items - Group Data"
        '
        'Panel26
        '
        Me.Panel26.Controls.Add(Me.BlendPanel11)
        Me.Panel26.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel26.Location = New System.Drawing.Point(0, 0)
        Me.Panel26.Name = "Panel26"
        Me.Panel26.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel26.Size = New System.Drawing.Size(200, 428)
        Me.Panel26.TabIndex = 12
        '
        'BlendPanel11
        '
        Me.BlendPanel11.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel11.Controls.Add(Me.Label175)
        Me.BlendPanel11.Controls.Add(Me.Label176)
        Me.BlendPanel11.Controls.Add(Me.Label177)
        Me.BlendPanel11.Controls.Add(Me.Label179)
        Me.BlendPanel11.Controls.Add(Me.Label180)
        Me.BlendPanel11.Controls.Add(Me.Label181)
        Me.BlendPanel11.Controls.Add(Me.Label182)
        Me.BlendPanel11.Controls.Add(Me.Label183)
        Me.BlendPanel11.Controls.Add(Me.Label185)
        Me.BlendPanel11.Controls.Add(Me.Label186)
        Me.BlendPanel11.Controls.Add(Me.Label187)
        Me.BlendPanel11.Controls.Add(Me.Label188)
        Me.BlendPanel11.Controls.Add(Me.Label189)
        Me.BlendPanel11.Controls.Add(Me.Label190)
        Me.BlendPanel11.Controls.Add(Me.Label191)
        Me.BlendPanel11.Controls.Add(Me.Label283)
        Me.BlendPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel11.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel11.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel11.Name = "BlendPanel11"
        Me.BlendPanel11.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel11.TabIndex = 186
        '
        'Label175
        '
        Me.Label175.AutoSize = True
        Me.Label175.BackColor = System.Drawing.Color.Transparent
        Me.Label175.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label175.Location = New System.Drawing.Point(14, 248)
        Me.Label175.Name = "Label175"
        Me.Label175.Size = New System.Drawing.Size(87, 13)
        Me.Label175.TabIndex = 38
        Me.Label175.Text = "NCI/Profit/(Loss)"
        '
        'Label176
        '
        Me.Label176.AutoSize = True
        Me.Label176.BackColor = System.Drawing.Color.Transparent
        Me.Label176.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label176.Location = New System.Drawing.Point(14, 270)
        Me.Label176.Name = "Label176"
        Me.Label176.Size = New System.Drawing.Size(103, 13)
        Me.Label176.TabIndex = 37
        Me.Label176.Text = "Data Entry Summary"
        '
        'Label177
        '
        Me.Label177.AutoSize = True
        Me.Label177.BackColor = System.Drawing.Color.Transparent
        Me.Label177.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label177.Location = New System.Drawing.Point(14, 314)
        Me.Label177.Name = "Label177"
        Me.Label177.Size = New System.Drawing.Size(42, 13)
        Me.Label177.TabIndex = 36
        Me.Label177.Text = "Posting"
        '
        'Label179
        '
        Me.Label179.AutoSize = True
        Me.Label179.BackColor = System.Drawing.Color.Transparent
        Me.Label179.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label179.Location = New System.Drawing.Point(14, 226)
        Me.Label179.Name = "Label179"
        Me.Label179.Size = New System.Drawing.Size(99, 13)
        Me.Label179.TabIndex = 34
        Me.Label179.Text = "NCI/Acq/Disp data"
        '
        'Label180
        '
        Me.Label180.AutoSize = True
        Me.Label180.BackColor = System.Drawing.Color.Transparent
        Me.Label180.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label180.Location = New System.Drawing.Point(14, 160)
        Me.Label180.Name = "Label180"
        Me.Label180.Size = New System.Drawing.Size(89, 13)
        Me.Label180.TabIndex = 33
        Me.Label180.Text = "Transfer In/Out 3"
        '
        'Label181
        '
        Me.Label181.AutoSize = True
        Me.Label181.BackColor = System.Drawing.Color.Transparent
        Me.Label181.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label181.Location = New System.Drawing.Point(14, 138)
        Me.Label181.Name = "Label181"
        Me.Label181.Size = New System.Drawing.Size(89, 13)
        Me.Label181.TabIndex = 32
        Me.Label181.Text = "Transfer In/Out 2"
        '
        'Label182
        '
        Me.Label182.AutoSize = True
        Me.Label182.BackColor = System.Drawing.Color.Transparent
        Me.Label182.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label182.Location = New System.Drawing.Point(14, 182)
        Me.Label182.Name = "Label182"
        Me.Label182.Size = New System.Drawing.Size(107, 13)
        Me.Label182.TabIndex = 31
        Me.Label182.Text = "Non Cash Items 1"
        '
        'Label183
        '
        Me.Label183.AutoSize = True
        Me.Label183.BackColor = System.Drawing.Color.Transparent
        Me.Label183.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label183.Location = New System.Drawing.Point(14, 204)
        Me.Label183.Name = "Label183"
        Me.Label183.Size = New System.Drawing.Size(91, 13)
        Me.Label183.TabIndex = 30
        Me.Label183.Text = "Non Cash Items 2"
        '
        'Label185
        '
        Me.Label185.AutoSize = True
        Me.Label185.BackColor = System.Drawing.Color.Transparent
        Me.Label185.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label185.Location = New System.Drawing.Point(14, 336)
        Me.Label185.Name = "Label185"
        Me.Label185.Size = New System.Drawing.Size(46, 13)
        Me.Label185.TabIndex = 27
        Me.Label185.Text = "Finished"
        '
        'Label186
        '
        Me.Label186.AutoSize = True
        Me.Label186.BackColor = System.Drawing.Color.Transparent
        Me.Label186.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label186.Location = New System.Drawing.Point(14, 292)
        Me.Label186.Name = "Label186"
        Me.Label186.Size = New System.Drawing.Size(107, 13)
        Me.Label186.TabIndex = 26
        Me.Label186.Text = "Reconciliation Result"
        '
        'Label187
        '
        Me.Label187.AutoSize = True
        Me.Label187.BackColor = System.Drawing.Color.Transparent
        Me.Label187.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label187.Location = New System.Drawing.Point(14, 50)
        Me.Label187.Name = "Label187"
        Me.Label187.Size = New System.Drawing.Size(136, 13)
        Me.Label187.TabIndex = 25
        Me.Label187.Text = "Cash Flow Category Details"
        '
        'Label188
        '
        Me.Label188.AutoSize = True
        Me.Label188.BackColor = System.Drawing.Color.Transparent
        Me.Label188.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label188.Location = New System.Drawing.Point(14, 94)
        Me.Label188.Name = "Label188"
        Me.Label188.Size = New System.Drawing.Size(118, 13)
        Me.Label188.TabIndex = 24
        Me.Label188.Text = "Cash Flow Movement 2"
        '
        'Label189
        '
        Me.Label189.AutoSize = True
        Me.Label189.BackColor = System.Drawing.Color.Transparent
        Me.Label189.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label189.Location = New System.Drawing.Point(14, 116)
        Me.Label189.Name = "Label189"
        Me.Label189.Size = New System.Drawing.Size(89, 13)
        Me.Label189.TabIndex = 23
        Me.Label189.Text = "Transfer In/Out 1"
        '
        'Label190
        '
        Me.Label190.AutoSize = True
        Me.Label190.BackColor = System.Drawing.Color.Transparent
        Me.Label190.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label190.Location = New System.Drawing.Point(14, 72)
        Me.Label190.Name = "Label190"
        Me.Label190.Size = New System.Drawing.Size(118, 13)
        Me.Label190.TabIndex = 22
        Me.Label190.Text = "Cash Flow Movement 1"
        '
        'Label191
        '
        Me.Label191.AutoSize = True
        Me.Label191.BackColor = System.Drawing.Color.Transparent
        Me.Label191.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label191.Location = New System.Drawing.Point(14, 28)
        Me.Label191.Name = "Label191"
        Me.Label191.Size = New System.Drawing.Size(112, 13)
        Me.Label191.TabIndex = 20
        Me.Label191.Text = "CF Category Selection"
        '
        'Label283
        '
        Me.Label283.AutoSize = True
        Me.Label283.BackColor = System.Drawing.Color.Transparent
        Me.Label283.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label283.Location = New System.Drawing.Point(14, 6)
        Me.Label283.Name = "Label283"
        Me.Label283.Size = New System.Drawing.Size(63, 13)
        Me.Label283.TabIndex = 21
        Me.Label283.Text = "Introduction"
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Cash Flow Data Entry Wizard"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold)
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        '
        'numAvrClosingRate
        '
        Me.numAvrClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numAvrClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAvrClosingRate.DecimalPoint = 7
        Me.numAvrClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAvrClosingRate.Location = New System.Drawing.Point(423, 29)
        Me.numAvrClosingRate.Name = "numAvrClosingRate"
        Me.numAvrClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numAvrClosingRate.TabIndex = 3
        Me.numAvrClosingRate.Text = "0"
        Me.numAvrClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'W_CashFlow_Working
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_CashFlow_Working"
        Me.Text = "Cash Flow Data Entry Wizard"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardCFTrf3.ResumeLayout(False)
        Me.Panel25.ResumeLayout(False)
        Me.Panel25.PerformLayout()
        Me.BPanelCFTrf3.ResumeLayout(False)
        CType(Me.picBoxCFTrf3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFTrf3Bottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFTrf3Top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel17.ResumeLayout(False)
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.WizardCFTrf2.ResumeLayout(False)
        Me.Panel24.ResumeLayout(False)
        Me.Panel24.PerformLayout()
        Me.BPanelCFTrf2.ResumeLayout(False)
        CType(Me.picBoxCFTrf2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFTrf2Bottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFTrf2Top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.WizardCFTrf1.ResumeLayout(False)
        Me.Panel18.ResumeLayout(False)
        Me.Panel18.PerformLayout()
        Me.BPanelCFTrf1.ResumeLayout(False)
        CType(Me.picBoxCFTrf1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFTrf1Bottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFTrf1Top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardCFMv2.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.BPanelCFMv2.ResumeLayout(False)
        CType(Me.picBoxCFMv2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFMv2Bottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFMv2Top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardCFMv1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.BPanelCFMv1.ResumeLayout(False)
        CType(Me.picBoxCFMv1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFMv1Bottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFMv1Top, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardCFCatDetails.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.BPanelCFCatDetails.ResumeLayout(False)
        CType(Me.picBoxCFCatDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgSubCatDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardSubsi.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.BPanelSubsi.ResumeLayout(False)
        CType(Me.picBoxSubsi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardIntro.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.Panel31.ResumeLayout(False)
        Me.Panel31.PerformLayout()
        CType(Me.picBoxIntroInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBoxIntroHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSide.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.WizardProgress.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.BlendPanel16.ResumeLayout(False)
        Me.BlendPanel16.PerformLayout()
        Me.WizardReconciliation.ResumeLayout(False)
        Me.Panel23.ResumeLayout(False)
        Me.Panel23.PerformLayout()
        Me.BPanelReconciliationHelp.ResumeLayout(False)
        Me.BPanelReconciliationInfo.ResumeLayout(False)
        CType(Me.picBoxReconciliationHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBoxReconciliationInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel22.ResumeLayout(False)
        Me.BlendPanel15.ResumeLayout(False)
        Me.BlendPanel15.PerformLayout()
        Me.WizardSummary.ResumeLayout(False)
        Me.Panel30.ResumeLayout(False)
        Me.Panel30.PerformLayout()
        Me.Panel29.ResumeLayout(False)
        Me.BlendPanel14.ResumeLayout(False)
        Me.BlendPanel14.PerformLayout()
        Me.WizardNCIPL.ResumeLayout(False)
        Me.Panel33.ResumeLayout(False)
        Me.Panel33.PerformLayout()
        Me.BPanelNCIPL.ResumeLayout(False)
        CType(Me.picBoxCFNCIPL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFNCIPLBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFNCIPLTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel32.ResumeLayout(False)
        Me.BlendPanel17.ResumeLayout(False)
        Me.BlendPanel17.PerformLayout()
        Me.WizardNCIAcqDisp.ResumeLayout(False)
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.BPanelNCIAcqDisp.ResumeLayout(False)
        CType(Me.picBoxNCIAcqDisp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgMIAcqDisp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel20.ResumeLayout(False)
        Me.BlendPanel13.ResumeLayout(False)
        Me.BlendPanel13.PerformLayout()
        Me.WizardCFNonCash2.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.BPanelCFNonCash2.ResumeLayout(False)
        CType(Me.picBoxCFNonCash2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFNonCash2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel13.ResumeLayout(False)
        Me.BlendPanel12.ResumeLayout(False)
        Me.BlendPanel12.PerformLayout()
        Me.WizardCFNonCash1.ResumeLayout(False)
        Me.Panel27.ResumeLayout(False)
        Me.Panel27.PerformLayout()
        Me.BPanelCFNonCash1.ResumeLayout(False)
        CType(Me.picBoxCFNonCash1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCFNonCash1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel26.ResumeLayout(False)
        Me.BlendPanel11.ResumeLayout(False)
        Me.BlendPanel11.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
