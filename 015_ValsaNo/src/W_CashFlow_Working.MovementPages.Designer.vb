Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CashFlow_Working))
        '
        'dgCFTrf1Top
        '
        Me.dgCFTrf1Top.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFTrf1Top.BackgroundColor = System.Drawing.Color.White
        Me.dgCFTrf1Top.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFTrf1Top.DataGridContextMenu = True
        Me.dgCFTrf1Top.Location = New System.Drawing.Point(10, 57)
        Me.dgCFTrf1Top.MultiSelect = False
        Me.dgCFTrf1Top.Name = "dgCFTrf1Top"
        Me.dgCFTrf1Top.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFTrf1Top.Size = New System.Drawing.Size(758, 135)
        Me.dgCFTrf1Top.TabIndex = 3
        '
        'lblCFTrf1TopHeader
        '
        Me.lblCFTrf1TopHeader.AutoSize = True
        Me.lblCFTrf1TopHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFTrf1TopHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFTrf1TopHeader.Location = New System.Drawing.Point(6, 34)
        Me.lblCFTrf1TopHeader.Name = "lblCFTrf1TopHeader"
        Me.lblCFTrf1TopHeader.Size = New System.Drawing.Size(378, 20)
        Me.lblCFTrf1TopHeader.TabIndex = 2
        Me.lblCFTrf1TopHeader.Text = "Transfer In/Out 1 - Group Data (Manual Entry)"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.BlendPanel7)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel9.Size = New System.Drawing.Size(200, 428)
        Me.Panel9.TabIndex = 11
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label98)
        Me.BlendPanel7.Controls.Add(Me.Label99)
        Me.BlendPanel7.Controls.Add(Me.Label100)
        Me.BlendPanel7.Controls.Add(Me.Label102)
        Me.BlendPanel7.Controls.Add(Me.Label103)
        Me.BlendPanel7.Controls.Add(Me.Label104)
        Me.BlendPanel7.Controls.Add(Me.Label105)
        Me.BlendPanel7.Controls.Add(Me.Label106)
        Me.BlendPanel7.Controls.Add(Me.Label108)
        Me.BlendPanel7.Controls.Add(Me.Label109)
        Me.BlendPanel7.Controls.Add(Me.Label110)
        Me.BlendPanel7.Controls.Add(Me.Label111)
        Me.BlendPanel7.Controls.Add(Me.Label112)
        Me.BlendPanel7.Controls.Add(Me.Label113)
        Me.BlendPanel7.Controls.Add(Me.Label114)
        Me.BlendPanel7.Controls.Add(Me.Label131)
        Me.BlendPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel7.TabIndex = 186
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.BackColor = System.Drawing.Color.Transparent
        Me.Label98.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label98.Location = New System.Drawing.Point(14, 248)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(87, 13)
        Me.Label98.TabIndex = 38
        Me.Label98.Text = "NCI/Profit/(Loss)"
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.BackColor = System.Drawing.Color.Transparent
        Me.Label99.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label99.Location = New System.Drawing.Point(14, 270)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(103, 13)
        Me.Label99.TabIndex = 37
        Me.Label99.Text = "Data Entry Summary"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.BackColor = System.Drawing.Color.Transparent
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label100.Location = New System.Drawing.Point(14, 314)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(42, 13)
        Me.Label100.TabIndex = 36
        Me.Label100.Text = "Posting"
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label102.Location = New System.Drawing.Point(14, 226)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(99, 13)
        Me.Label102.TabIndex = 34
        Me.Label102.Text = "NCI/Acq/Disp data"
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.BackColor = System.Drawing.Color.Transparent
        Me.Label103.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label103.Location = New System.Drawing.Point(14, 160)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(89, 13)
        Me.Label103.TabIndex = 33
        Me.Label103.Text = "Transfer In/Out 3"
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.BackColor = System.Drawing.Color.Transparent
        Me.Label104.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label104.Location = New System.Drawing.Point(14, 138)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(89, 13)
        Me.Label104.TabIndex = 32
        Me.Label104.Text = "Transfer In/Out 2"
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.BackColor = System.Drawing.Color.Transparent
        Me.Label105.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label105.Location = New System.Drawing.Point(14, 182)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(91, 13)
        Me.Label105.TabIndex = 31
        Me.Label105.Text = "Non Cash Items 1"
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.BackColor = System.Drawing.Color.Transparent
        Me.Label106.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label106.Location = New System.Drawing.Point(14, 204)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(91, 13)
        Me.Label106.TabIndex = 30
        Me.Label106.Text = "Non Cash Items 2"
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.BackColor = System.Drawing.Color.Transparent
        Me.Label108.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label108.Location = New System.Drawing.Point(14, 336)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(46, 13)
        Me.Label108.TabIndex = 27
        Me.Label108.Text = "Finished"
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.BackColor = System.Drawing.Color.Transparent
        Me.Label109.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label109.Location = New System.Drawing.Point(14, 292)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(107, 13)
        Me.Label109.TabIndex = 26
        Me.Label109.Text = "Reconciliation Result"
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.BackColor = System.Drawing.Color.Transparent
        Me.Label110.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label110.Location = New System.Drawing.Point(14, 50)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(136, 13)
        Me.Label110.TabIndex = 25
        Me.Label110.Text = "Cash Flow Category Details"
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.BackColor = System.Drawing.Color.Transparent
        Me.Label111.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label111.Location = New System.Drawing.Point(14, 94)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(118, 13)
        Me.Label111.TabIndex = 24
        Me.Label111.Text = "Cash Flow Movement 2"
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.BackColor = System.Drawing.Color.Transparent
        Me.Label112.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label112.Location = New System.Drawing.Point(14, 116)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(106, 13)
        Me.Label112.TabIndex = 23
        Me.Label112.Text = "Transfer In/Out 1"
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.BackColor = System.Drawing.Color.Transparent
        Me.Label113.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label113.Location = New System.Drawing.Point(14, 72)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(118, 13)
        Me.Label113.TabIndex = 22
        Me.Label113.Text = "Cash Flow Movement 1"
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.BackColor = System.Drawing.Color.Transparent
        Me.Label114.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label114.Location = New System.Drawing.Point(14, 28)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(112, 13)
        Me.Label114.TabIndex = 20
        Me.Label114.Text = "CF Category Selection"
        '
        'Label131
        '
        Me.Label131.AutoSize = True
        Me.Label131.BackColor = System.Drawing.Color.Transparent
        Me.Label131.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label131.Location = New System.Drawing.Point(14, 6)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(63, 13)
        Me.Label131.TabIndex = 21
        Me.Label131.Text = "Introduction"
        '
        'WizardCFMv2
        '
        Me.WizardCFMv2.Controls.Add(Me.Panel7)
        Me.WizardCFMv2.Controls.Add(Me.Panel8)
        Me.WizardCFMv2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCFMv2.IsFinishPage = False
        Me.WizardCFMv2.IsValidating = True
        Me.WizardCFMv2.Location = New System.Drawing.Point(0, 0)
        Me.WizardCFMv2.Name = "WizardCFMv2"
        Me.WizardCFMv2.Size = New System.Drawing.Size(980, 428)
        Me.WizardCFMv2.TabIndex = 4
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.BPanelCFMv2)
        Me.Panel7.Controls.Add(Me.txtCFMv2ForexEquityTotal)
        Me.Panel7.Controls.Add(Me.txtCFMv2EquityTotal)
        Me.Panel7.Controls.Add(Me.btnCFMv2ClearPost)
        Me.Panel7.Controls.Add(Me.lblCFMV2SubCat)
        Me.Panel7.Controls.Add(Me.picBoxCFMv2)
        Me.Panel7.Controls.Add(Me.lblCFMv2BottomHeader)
        Me.Panel7.Controls.Add(Me.txtCFMv2ForexTotal)
        Me.Panel7.Controls.Add(Me.txtCFMv2Total)
        Me.Panel7.Controls.Add(Me.lblCFMv2Total)
        Me.Panel7.Controls.Add(Me.btnCFMv2)
        Me.Panel7.Controls.Add(Me.dgCFMv2Bottom)
        Me.Panel7.Controls.Add(Me.dgCFMv2Top)
        Me.Panel7.Controls.Add(Me.lblCFMv2TopHeader)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(780, 428)
        Me.Panel7.TabIndex = 9
        '
        'BPanelCFMv2
        '
        Me.BPanelCFMv2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelCFMv2.Controls.Add(Me.lblHelpCFMv2)
        Me.BPanelCFMv2.Location = New System.Drawing.Point(81, 346)
        Me.BPanelCFMv2.Name = "BPanelCFMv2"
        Me.BPanelCFMv2.Size = New System.Drawing.Size(411, 299)
        Me.BPanelCFMv2.TabIndex = 1
        Me.BPanelCFMv2.Visible = False
        '
        'lblHelpCFMv2
        '
        Me.lblHelpCFMv2.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFMv2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFMv2.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFMv2.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFMv2.Name = "lblHelpCFMv2"
        Me.lblHelpCFMv2.Size = New System.Drawing.Size(403, 272)
        Me.lblHelpCFMv2.TabIndex = 1
        Me.lblHelpCFMv2.Text = resources.GetString("lblHelpCFMv2.Text")
        '
        'txtCFMv2ForexEquityTotal
        '
        Me.txtCFMv2ForexEquityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFMv2ForexEquityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFMv2ForexEquityTotal.DecimalPoint = 0
        Me.txtCFMv2ForexEquityTotal.Enabled = False
        Me.txtCFMv2ForexEquityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFMv2ForexEquityTotal.Location = New System.Drawing.Point(180, 212)
        Me.txtCFMv2ForexEquityTotal.Name = "txtCFMv2ForexEquityTotal"
        Me.txtCFMv2ForexEquityTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtCFMv2ForexEquityTotal.TabIndex = 5
        Me.txtCFMv2ForexEquityTotal.TabStop = False
        Me.txtCFMv2ForexEquityTotal.Text = "0"
        Me.txtCFMv2ForexEquityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCFMv2ForexEquityTotal.Visible = False
        '
        'txtCFMv2EquityTotal
        '
        Me.txtCFMv2EquityTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFMv2EquityTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFMv2EquityTotal.DecimalPoint = 0
        Me.txtCFMv2EquityTotal.Enabled = False
        Me.txtCFMv2EquityTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFMv2EquityTotal.Location = New System.Drawing.Point(652, 212)
        Me.txtCFMv2EquityTotal.Name = "txtCFMv2EquityTotal"
        Me.txtCFMv2EquityTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtCFMv2EquityTotal.TabIndex = 8
        Me.txtCFMv2EquityTotal.TabStop = False
        Me.txtCFMv2EquityTotal.Text = "0"
        Me.txtCFMv2EquityTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCFMv2ClearPost
        '
        Me.btnCFMv2ClearPost.Location = New System.Drawing.Point(591, 243)
        Me.btnCFMv2ClearPost.Name = "btnCFMv2ClearPost"
        Me.btnCFMv2ClearPost.Size = New System.Drawing.Size(95, 23)
        Me.btnCFMv2ClearPost.TabIndex = 10
        Me.btnCFMv2ClearPost.Text = "Clear && Post all"
        Me.btnCFMv2ClearPost.UseVisualStyleBackColor = True
        '
        'lblCFMV2SubCat
        '
        Me.lblCFMV2SubCat.AutoSize = True
        Me.lblCFMV2SubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFMV2SubCat.ForeColor = System.Drawing.Color.Red
        Me.lblCFMV2SubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblCFMV2SubCat.Name = "lblCFMV2SubCat"
        Me.lblCFMV2SubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblCFMV2SubCat.TabIndex = 1
        Me.lblCFMV2SubCat.Text = "Sub Category"
        '
        'picBoxCFMv2
        '
        Me.picBoxCFMv2.Image = My.Resources.Resources.els_help_48
        Me.picBoxCFMv2.Location = New System.Drawing.Point(720, 6)
        Me.picBoxCFMv2.Name = "picBoxCFMv2"
        Me.picBoxCFMv2.Size = New System.Drawing.Size(48, 48)
        Me.picBoxCFMv2.TabIndex = 18
        Me.picBoxCFMv2.TabStop = False
        '
        'lblCFMv2BottomHeader
        '
        Me.lblCFMv2BottomHeader.AutoSize = True
        Me.lblCFMv2BottomHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFMv2BottomHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFMv2BottomHeader.Location = New System.Drawing.Point(6, 243)
        Me.lblCFMv2BottomHeader.Name = "lblCFMv2BottomHeader"
        Me.lblCFMv2BottomHeader.Size = New System.Drawing.Size(328, 20)
        Me.lblCFMv2BottomHeader.TabIndex = 9
        Me.lblCFMv2BottomHeader.Text = "Imported Cash Flows Data - Entity Data"
        '
        'txtCFMv2ForexTotal
        '
        Me.txtCFMv2ForexTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFMv2ForexTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFMv2ForexTotal.DecimalPoint = 0
        Me.txtCFMv2ForexTotal.Enabled = False
        Me.txtCFMv2ForexTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFMv2ForexTotal.Location = New System.Drawing.Point(50, 212)
        Me.txtCFMv2ForexTotal.Name = "txtCFMv2ForexTotal"
        Me.txtCFMv2ForexTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtCFMv2ForexTotal.TabIndex = 5
        Me.txtCFMv2ForexTotal.TabStop = False
        Me.txtCFMv2ForexTotal.Text = "0"
        Me.txtCFMv2ForexTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCFMv2ForexTotal.Visible = False
        '
        'txtCFMv2Total
        '
        Me.txtCFMv2Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFMv2Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFMv2Total.DecimalPoint = 0
        Me.txtCFMv2Total.Enabled = False
        Me.txtCFMv2Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFMv2Total.Location = New System.Drawing.Point(546, 212)
        Me.txtCFMv2Total.Name = "txtCFMv2Total"
        Me.txtCFMv2Total.Size = New System.Drawing.Size(100, 21)
        Me.txtCFMv2Total.TabIndex = 7
        Me.txtCFMv2Total.TabStop = False
        Me.txtCFMv2Total.Text = "0"
        Me.txtCFMv2Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFMv2Total
        '
        Me.lblCFMv2Total.AutoSize = True
        Me.lblCFMv2Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFMv2Total.Location = New System.Drawing.Point(306, 215)
        Me.lblCFMv2Total.Name = "lblCFMv2Total"
        Me.lblCFMv2Total.Size = New System.Drawing.Size(34, 15)
        Me.lblCFMv2Total.TabIndex = 6
        Me.lblCFMv2Total.Text = "Total"
        '
        'btnCFMv2
        '
        Me.btnCFMv2.Location = New System.Drawing.Point(692, 243)
        Me.btnCFMv2.Name = "btnCFMv2"
        Me.btnCFMv2.Size = New System.Drawing.Size(75, 23)
        Me.btnCFMv2.TabIndex = 11
        Me.btnCFMv2.Text = "Post all"
        Me.btnCFMv2.UseVisualStyleBackColor = True
        '
        'dgCFMv2Bottom
        '
        Me.dgCFMv2Bottom.AllowUserToAddRows = False
        Me.dgCFMv2Bottom.AllowUserToDeleteRows = False
        Me.dgCFMv2Bottom.AllowUserToResizeColumns = False
        Me.dgCFMv2Bottom.AllowUserToResizeRows = False
        Me.dgCFMv2Bottom.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFMv2Bottom.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFMv2Bottom.BackgroundColor = System.Drawing.Color.White
        Me.dgCFMv2Bottom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFMv2Bottom.DataGridContextMenu = False
        Me.dgCFMv2Bottom.Location = New System.Drawing.Point(10, 270)
        Me.dgCFMv2Bottom.MultiSelect = False
        Me.dgCFMv2Bottom.Name = "dgCFMv2Bottom"
        Me.dgCFMv2Bottom.RowHeadersWidth = 30
        Me.dgCFMv2Bottom.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFMv2Bottom.Size = New System.Drawing.Size(758, 145)
        Me.dgCFMv2Bottom.TabIndex = 12
        '
        'dgCFMv2Top
        '
        Me.dgCFMv2Top.AllowUserToDeleteRows = False
        Me.dgCFMv2Top.AllowUserToResizeColumns = False
        Me.dgCFMv2Top.AllowUserToResizeRows = False
        Me.dgCFMv2Top.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFMv2Top.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFMv2Top.BackgroundColor = System.Drawing.Color.White
        Me.dgCFMv2Top.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFMv2Top.DataGridContextMenu = True
        Me.dgCFMv2Top.Location = New System.Drawing.Point(10, 60)
        Me.dgCFMv2Top.MultiSelect = False
        Me.dgCFMv2Top.Name = "dgCFMv2Top"
        Me.dgCFMv2Top.RowHeadersWidth = 30
        Me.dgCFMv2Top.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFMv2Top.Size = New System.Drawing.Size(758, 145)
        Me.dgCFMv2Top.TabIndex = 3
        '
        'lblCFMv2TopHeader
        '
        Me.lblCFMv2TopHeader.AutoSize = True
        Me.lblCFMv2TopHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFMv2TopHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFMv2TopHeader.Location = New System.Drawing.Point(6, 34)
        Me.lblCFMv2TopHeader.Name = "lblCFMv2TopHeader"
        Me.lblCFMv2TopHeader.Size = New System.Drawing.Size(314, 20)
        Me.lblCFMv2TopHeader.TabIndex = 2
        Me.lblCFMv2TopHeader.Text = "Cash Flows Movement 2 -  Entity Data"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.BlendPanel5)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel8.Size = New System.Drawing.Size(200, 428)
        Me.Panel8.TabIndex = 8
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label61)
        Me.BlendPanel5.Controls.Add(Me.Label62)
        Me.BlendPanel5.Controls.Add(Me.Label65)
        Me.BlendPanel5.Controls.Add(Me.Label67)
        Me.BlendPanel5.Controls.Add(Me.Label68)
        Me.BlendPanel5.Controls.Add(Me.Label69)
        Me.BlendPanel5.Controls.Add(Me.Label70)
        Me.BlendPanel5.Controls.Add(Me.Label71)
        Me.BlendPanel5.Controls.Add(Me.Label73)
        Me.BlendPanel5.Controls.Add(Me.Label74)
        Me.BlendPanel5.Controls.Add(Me.Label75)
        Me.BlendPanel5.Controls.Add(Me.Label77)
        Me.BlendPanel5.Controls.Add(Me.Label78)
        Me.BlendPanel5.Controls.Add(Me.Label79)
        Me.BlendPanel5.Controls.Add(Me.Label80)
        Me.BlendPanel5.Controls.Add(Me.Label129)
        Me.BlendPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel5.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel5.TabIndex = 186
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label61.Location = New System.Drawing.Point(14, 248)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(87, 13)
        Me.Label61.TabIndex = 38
        Me.Label61.Text = "NCI/Profit/(Loss)"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label62.Location = New System.Drawing.Point(14, 270)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(103, 13)
        Me.Label62.TabIndex = 37
        Me.Label62.Text = "Data Entry Summary"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.Location = New System.Drawing.Point(14, 314)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(42, 13)
        Me.Label65.TabIndex = 36
        Me.Label65.Text = "Posting"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label67.Location = New System.Drawing.Point(14, 226)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(99, 13)
        Me.Label67.TabIndex = 34
        Me.Label67.Text = "NCI/Acq/Disp data"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label68.Location = New System.Drawing.Point(14, 160)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(89, 13)
        Me.Label68.TabIndex = 33
        Me.Label68.Text = "Transfer In/Out 3"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label69.Location = New System.Drawing.Point(14, 138)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(89, 13)
        Me.Label69.TabIndex = 32
        Me.Label69.Text = "Transfer In/Out 2"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 182)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(91, 13)
        Me.Label70.TabIndex = 31
        Me.Label70.Text = "Non Cash Items 1"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label71.Location = New System.Drawing.Point(14, 206)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(91, 13)
        Me.Label71.TabIndex = 30
        Me.Label71.Text = "Non Cash Items 2"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.Location = New System.Drawing.Point(14, 336)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(46, 13)
        Me.Label73.TabIndex = 27
        Me.Label73.Text = "Finished"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label74.Location = New System.Drawing.Point(14, 292)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(107, 13)
        Me.Label74.TabIndex = 26
        Me.Label74.Text = "Reconciliation Result"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 50)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(136, 13)
        Me.Label75.TabIndex = 25
        Me.Label75.Text = "Cash Flow Category Details"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.Location = New System.Drawing.Point(14, 94)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(138, 13)
        Me.Label77.TabIndex = 24
        Me.Label77.Text = "Cash Flow Movement 2"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 116)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(89, 13)
        Me.Label78.TabIndex = 23
        Me.Label78.Text = "Transfer In/Out 1"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(14, 72)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(118, 13)
        Me.Label79.TabIndex = 22
        Me.Label79.Text = "Cash Flow Movement 1"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(14, 28)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(112, 13)
        Me.Label80.TabIndex = 20
        Me.Label80.Text = "CF Category Selection"
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.BackColor = System.Drawing.Color.Transparent
        Me.Label129.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label129.Location = New System.Drawing.Point(14, 6)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(63, 13)
        Me.Label129.TabIndex = 21
        Me.Label129.Text = "Introduction"
        '
        'WizardCFMv1
        '
        Me.WizardCFMv1.Controls.Add(Me.Panel4)
        Me.WizardCFMv1.Controls.Add(Me.Panel6)
        Me.WizardCFMv1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCFMv1.IsFinishPage = False
        Me.WizardCFMv1.IsValidating = True
        Me.WizardCFMv1.Location = New System.Drawing.Point(0, 0)
        Me.WizardCFMv1.Name = "WizardCFMv1"
        Me.WizardCFMv1.Size = New System.Drawing.Size(980, 428)
        Me.WizardCFMv1.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BPanelCFMv1)
        Me.Panel4.Controls.Add(Me.btnCFMv1ClearPost)
        Me.Panel4.Controls.Add(Me.lblCFMV1SubCat)
        Me.Panel4.Controls.Add(Me.picBoxCFMv1)
        Me.Panel4.Controls.Add(Me.txtCFMv1Total)
        Me.Panel4.Controls.Add(Me.lblCFMv1Total)
        Me.Panel4.Controls.Add(Me.btnCFMv1)
        Me.Panel4.Controls.Add(Me.dgCFMv1Bottom)
        Me.Panel4.Controls.Add(Me.dgCFMv1Top)
        Me.Panel4.Controls.Add(Me.lblCFMV1TopHeader)
        Me.Panel4.Controls.Add(Me.lblCFMV1BottomHeader)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(200, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(780, 428)
        Me.Panel4.TabIndex = 7
        '
        'BPanelCFMv1
        '
        Me.BPanelCFMv1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelCFMv1.Controls.Add(Me.lblHelpCFMv1)
        Me.BPanelCFMv1.Location = New System.Drawing.Point(160, 356)
        Me.BPanelCFMv1.Name = "BPanelCFMv1"
        Me.BPanelCFMv1.Size = New System.Drawing.Size(390, 356)
        Me.BPanelCFMv1.TabIndex = 1
        Me.BPanelCFMv1.Visible = False
        '
        'lblHelpCFMv1
        '
        Me.lblHelpCFMv1.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFMv1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFMv1.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFMv1.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFMv1.Name = "lblHelpCFMv1"
        Me.lblHelpCFMv1.Size = New System.Drawing.Size(382, 329)
        Me.lblHelpCFMv1.TabIndex = 1
        Me.lblHelpCFMv1.Text = resources.GetString("lblHelpCFMv1.Text")
        '
        'btnCFMv1ClearPost
        '
        Me.btnCFMv1ClearPost.Location = New System.Drawing.Point(591, 238)
        Me.btnCFMv1ClearPost.Name = "btnCFMv1ClearPost"
        Me.btnCFMv1ClearPost.Size = New System.Drawing.Size(95, 23)
        Me.btnCFMv1ClearPost.TabIndex = 7
        Me.btnCFMv1ClearPost.Text = "Clear && Post all"
        Me.btnCFMv1ClearPost.UseVisualStyleBackColor = True
        '
        'lblCFMV1SubCat
        '
        Me.lblCFMV1SubCat.AutoSize = True
        Me.lblCFMV1SubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFMV1SubCat.ForeColor = System.Drawing.Color.Red
        Me.lblCFMV1SubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblCFMV1SubCat.Name = "lblCFMV1SubCat"
        Me.lblCFMV1SubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblCFMV1SubCat.TabIndex = 1
        Me.lblCFMV1SubCat.Text = "Sub Category"
        '
        'picBoxCFMv1
        '
        Me.picBoxCFMv1.Image = My.Resources.Resources.els_help_48
        Me.picBoxCFMv1.Location = New System.Drawing.Point(720, 6)
        Me.picBoxCFMv1.Name = "picBoxCFMv1"
        Me.picBoxCFMv1.Size = New System.Drawing.Size(48, 48)
        Me.picBoxCFMv1.TabIndex = 17
        Me.picBoxCFMv1.TabStop = False
        '
        'txtCFMv1Total
        '
        Me.txtCFMv1Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFMv1Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFMv1Total.DecimalPoint = 0
        Me.txtCFMv1Total.Enabled = False
        Me.txtCFMv1Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFMv1Total.Location = New System.Drawing.Point(653, 211)
        Me.txtCFMv1Total.Name = "txtCFMv1Total"
        Me.txtCFMv1Total.Size = New System.Drawing.Size(114, 21)
        Me.txtCFMv1Total.TabIndex = 5
        Me.txtCFMv1Total.TabStop = False
        Me.txtCFMv1Total.Text = "0"
        Me.txtCFMv1Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFMv1Total
        '
        Me.lblCFMv1Total.AutoSize = True
        Me.lblCFMv1Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFMv1Total.Location = New System.Drawing.Point(614, 214)
        Me.lblCFMv1Total.Name = "lblCFMv1Total"
        Me.lblCFMv1Total.Size = New System.Drawing.Size(34, 15)
        Me.lblCFMv1Total.TabIndex = 4
        Me.lblCFMv1Total.Text = "Total"
        '
        'btnCFMv1
        '
        Me.btnCFMv1.Location = New System.Drawing.Point(692, 238)
        Me.btnCFMv1.Name = "btnCFMv1"
        Me.btnCFMv1.Size = New System.Drawing.Size(75, 23)
        Me.btnCFMv1.TabIndex = 8
        Me.btnCFMv1.Text = "Post all"
        Me.btnCFMv1.UseVisualStyleBackColor = True
        '
        'dgCFMv1Bottom
        '
        Me.dgCFMv1Bottom.AllowUserToAddRows = False
        Me.dgCFMv1Bottom.AllowUserToDeleteRows = False
        Me.dgCFMv1Bottom.AllowUserToResizeColumns = False
        Me.dgCFMv1Bottom.AllowUserToResizeRows = False
        Me.dgCFMv1Bottom.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFMv1Bottom.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFMv1Bottom.BackgroundColor = System.Drawing.Color.White
        Me.dgCFMv1Bottom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFMv1Bottom.DataGridContextMenu = False
        Me.dgCFMv1Bottom.Location = New System.Drawing.Point(10, 270)
        Me.dgCFMv1Bottom.MultiSelect = False
        Me.dgCFMv1Bottom.Name = "dgCFMv1Bottom"
        Me.dgCFMv1Bottom.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFMv1Bottom.Size = New System.Drawing.Size(758, 145)
        Me.dgCFMv1Bottom.TabIndex = 9
        '
        'dgCFMv1Top
        '
        Me.dgCFMv1Top.AllowUserToDeleteRows = False
        Me.dgCFMv1Top.AllowUserToResizeColumns = False
        Me.dgCFMv1Top.AllowUserToResizeRows = False
        Me.dgCFMv1Top.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFMv1Top.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFMv1Top.BackgroundColor = System.Drawing.Color.White
        Me.dgCFMv1Top.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFMv1Top.DataGridContextMenu = True
        Me.dgCFMv1Top.Location = New System.Drawing.Point(10, 60)
        Me.dgCFMv1Top.MultiSelect = False
        Me.dgCFMv1Top.Name = "dgCFMv1Top"
        Me.dgCFMv1Top.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFMv1Top.Size = New System.Drawing.Size(758, 145)
        Me.dgCFMv1Top.TabIndex = 3
        '
        'lblCFMV1TopHeader
        '
        Me.lblCFMV1TopHeader.AutoSize = True
        Me.lblCFMV1TopHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFMV1TopHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFMV1TopHeader.Location = New System.Drawing.Point(6, 34)
        Me.lblCFMV1TopHeader.Name = "lblCFMV1TopHeader"
        Me.lblCFMV1TopHeader.Size = New System.Drawing.Size(313, 20)
        Me.lblCFMV1TopHeader.TabIndex = 2
        Me.lblCFMV1TopHeader.Text = "Cash Flows Movement 1 - Group Data"
        '
        'lblCFMV1BottomHeader
        '
        Me.lblCFMV1BottomHeader.AutoSize = True
        Me.lblCFMV1BottomHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFMV1BottomHeader.ForeColor = System.Drawing.Color.Black
        Me.lblCFMV1BottomHeader.Location = New System.Drawing.Point(6, 238)
        Me.lblCFMV1BottomHeader.Name = "lblCFMV1BottomHeader"
        Me.lblCFMV1BottomHeader.Size = New System.Drawing.Size(332, 20)
        Me.lblCFMV1BottomHeader.TabIndex = 6
        Me.lblCFMV1BottomHeader.Text = "Imported Cash Flows Data - Group Data"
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
        Me.BlendPanel4.Controls.Add(Me.Label45)
        Me.BlendPanel4.Controls.Add(Me.Label46)
        Me.BlendPanel4.Controls.Add(Me.Label47)
        Me.BlendPanel4.Controls.Add(Me.Label49)
        Me.BlendPanel4.Controls.Add(Me.Label50)
        Me.BlendPanel4.Controls.Add(Me.Label51)
        Me.BlendPanel4.Controls.Add(Me.Label52)
        Me.BlendPanel4.Controls.Add(Me.Label53)
        Me.BlendPanel4.Controls.Add(Me.Label55)
        Me.BlendPanel4.Controls.Add(Me.Label56)
        Me.BlendPanel4.Controls.Add(Me.Label57)
        Me.BlendPanel4.Controls.Add(Me.Label58)
        Me.BlendPanel4.Controls.Add(Me.Label59)
        Me.BlendPanel4.Controls.Add(Me.Label60)
        Me.BlendPanel4.Controls.Add(Me.Label125)
        Me.BlendPanel4.Controls.Add(Me.Label128)
        Me.BlendPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
    End Sub

End Class
