Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        '
        'lblTBBegin
        '
        Me.lblTBBegin.Size = New System.Drawing.Size(142, 15)
        Me.lblTBBegin.TabIndex = 3
        Me.lblTBBegin.Text = "As at beginning of period"
        '
        'lblReconciliationHeader
        '
        Me.lblReconciliationHeader.AutoSize = True
        Me.lblReconciliationHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReconciliationHeader.ForeColor = System.Drawing.Color.Black
        Me.lblReconciliationHeader.Location = New System.Drawing.Point(6, 34)
        Me.lblReconciliationHeader.Name = "lblReconciliationHeader"
        Me.lblReconciliationHeader.Size = New System.Drawing.Size(179, 20)
        Me.lblReconciliationHeader.TabIndex = 2
        Me.lblReconciliationHeader.Text = "Reconciliation Result"
        '
        'Panel22
        '
        Me.Panel22.Controls.Add(Me.BlendPanel15)
        Me.Panel22.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel22.Location = New System.Drawing.Point(0, 0)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel22.Size = New System.Drawing.Size(200, 428)
        Me.Panel22.TabIndex = 5
        '
        'BlendPanel15
        '
        Me.BlendPanel15.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel15.Controls.Add(Me.Label245)
        Me.BlendPanel15.Controls.Add(Me.Label246)
        Me.BlendPanel15.Controls.Add(Me.Label247)
        Me.BlendPanel15.Controls.Add(Me.Label249)
        Me.BlendPanel15.Controls.Add(Me.Label250)
        Me.BlendPanel15.Controls.Add(Me.Label251)
        Me.BlendPanel15.Controls.Add(Me.Label252)
        Me.BlendPanel15.Controls.Add(Me.Label253)
        Me.BlendPanel15.Controls.Add(Me.Label255)
        Me.BlendPanel15.Controls.Add(Me.Label256)
        Me.BlendPanel15.Controls.Add(Me.Label257)
        Me.BlendPanel15.Controls.Add(Me.Label258)
        Me.BlendPanel15.Controls.Add(Me.Label259)
        Me.BlendPanel15.Controls.Add(Me.Label260)
        Me.BlendPanel15.Controls.Add(Me.Label261)
        Me.BlendPanel15.Controls.Add(Me.Label305)
        Me.BlendPanel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel15.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel15.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel15.Name = "BlendPanel15"
        Me.BlendPanel15.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel15.TabIndex = 187
        '
        'Label245
        '
        Me.Label245.AutoSize = True
        Me.Label245.BackColor = System.Drawing.Color.Transparent
        Me.Label245.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label245.Location = New System.Drawing.Point(14, 248)
        Me.Label245.Name = "Label245"
        Me.Label245.Size = New System.Drawing.Size(87, 13)
        Me.Label245.TabIndex = 38
        Me.Label245.Text = "NCI/Profit/(Loss)"
        '
        'Label246
        '
        Me.Label246.AutoSize = True
        Me.Label246.BackColor = System.Drawing.Color.Transparent
        Me.Label246.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label246.Location = New System.Drawing.Point(14, 270)
        Me.Label246.Name = "Label246"
        Me.Label246.Size = New System.Drawing.Size(103, 13)
        Me.Label246.TabIndex = 37
        Me.Label246.Text = "Data Entry Summary"
        '
        'Label247
        '
        Me.Label247.AutoSize = True
        Me.Label247.BackColor = System.Drawing.Color.Transparent
        Me.Label247.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label247.Location = New System.Drawing.Point(14, 314)
        Me.Label247.Name = "Label247"
        Me.Label247.Size = New System.Drawing.Size(42, 13)
        Me.Label247.TabIndex = 36
        Me.Label247.Text = "Posting"
        '
        'Label249
        '
        Me.Label249.AutoSize = True
        Me.Label249.BackColor = System.Drawing.Color.Transparent
        Me.Label249.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label249.Location = New System.Drawing.Point(14, 226)
        Me.Label249.Name = "Label249"
        Me.Label249.Size = New System.Drawing.Size(99, 13)
        Me.Label249.TabIndex = 34
        Me.Label249.Text = "NCI/Acq/Disp data"
        '
        'Label250
        '
        Me.Label250.AutoSize = True
        Me.Label250.BackColor = System.Drawing.Color.Transparent
        Me.Label250.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label250.Location = New System.Drawing.Point(14, 160)
        Me.Label250.Name = "Label250"
        Me.Label250.Size = New System.Drawing.Size(89, 13)
        Me.Label250.TabIndex = 33
        Me.Label250.Text = "Transfer In/Out 3"
        '
        'Label251
        '
        Me.Label251.AutoSize = True
        Me.Label251.BackColor = System.Drawing.Color.Transparent
        Me.Label251.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label251.Location = New System.Drawing.Point(14, 138)
        Me.Label251.Name = "Label251"
        Me.Label251.Size = New System.Drawing.Size(89, 13)
        Me.Label251.TabIndex = 32
        Me.Label251.Text = "Transfer In/Out 2"
        '
        'Label252
        '
        Me.Label252.AutoSize = True
        Me.Label252.BackColor = System.Drawing.Color.Transparent
        Me.Label252.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label252.Location = New System.Drawing.Point(14, 182)
        Me.Label252.Name = "Label252"
        Me.Label252.Size = New System.Drawing.Size(91, 13)
        Me.Label252.TabIndex = 31
        Me.Label252.Text = "Non Cash Items 1"
        '
        'Label253
        '
        Me.Label253.AutoSize = True
        Me.Label253.BackColor = System.Drawing.Color.Transparent
        Me.Label253.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label253.Location = New System.Drawing.Point(14, 204)
        Me.Label253.Name = "Label253"
        Me.Label253.Size = New System.Drawing.Size(91, 13)
        Me.Label253.TabIndex = 30
        Me.Label253.Text = "Non Cash Items 2"
        '
        'Label255
        '
        Me.Label255.AutoSize = True
        Me.Label255.BackColor = System.Drawing.Color.Transparent
        Me.Label255.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label255.Location = New System.Drawing.Point(14, 336)
        Me.Label255.Name = "Label255"
        Me.Label255.Size = New System.Drawing.Size(46, 13)
        Me.Label255.TabIndex = 27
        Me.Label255.Text = "Finished"
        '
        'Label256
        '
        Me.Label256.AutoSize = True
        Me.Label256.BackColor = System.Drawing.Color.Transparent
        Me.Label256.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label256.Location = New System.Drawing.Point(14, 292)
        Me.Label256.Name = "Label256"
        Me.Label256.Size = New System.Drawing.Size(128, 13)
        Me.Label256.TabIndex = 26
        Me.Label256.Text = "Reconciliation Result"
        '
        'Label257
        '
        Me.Label257.AutoSize = True
        Me.Label257.BackColor = System.Drawing.Color.Transparent
        Me.Label257.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label257.Location = New System.Drawing.Point(14, 50)
        Me.Label257.Name = "Label257"
        Me.Label257.Size = New System.Drawing.Size(136, 13)
        Me.Label257.TabIndex = 25
        Me.Label257.Text = "Cash Flow Category Details"
        '
        'Label258
        '
        Me.Label258.AutoSize = True
        Me.Label258.BackColor = System.Drawing.Color.Transparent
        Me.Label258.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label258.Location = New System.Drawing.Point(14, 94)
        Me.Label258.Name = "Label258"
        Me.Label258.Size = New System.Drawing.Size(118, 13)
        Me.Label258.TabIndex = 24
        Me.Label258.Text = "Cash Flow Movement 2"
        '
        'Label259
        '
        Me.Label259.AutoSize = True
        Me.Label259.BackColor = System.Drawing.Color.Transparent
        Me.Label259.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label259.Location = New System.Drawing.Point(14, 116)
        Me.Label259.Name = "Label259"
        Me.Label259.Size = New System.Drawing.Size(89, 13)
        Me.Label259.TabIndex = 23
        Me.Label259.Text = "Transfer In/Out 1"
        '
        'Label260
        '
        Me.Label260.AutoSize = True
        Me.Label260.BackColor = System.Drawing.Color.Transparent
        Me.Label260.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label260.Location = New System.Drawing.Point(14, 72)
        Me.Label260.Name = "Label260"
        Me.Label260.Size = New System.Drawing.Size(118, 13)
        Me.Label260.TabIndex = 22
        Me.Label260.Text = "Cash Flow Movement 1"
        '
        'Label261
        '
        Me.Label261.AutoSize = True
        Me.Label261.BackColor = System.Drawing.Color.Transparent
        Me.Label261.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label261.Location = New System.Drawing.Point(14, 28)
        Me.Label261.Name = "Label261"
        Me.Label261.Size = New System.Drawing.Size(112, 13)
        Me.Label261.TabIndex = 20
        Me.Label261.Text = "CF Category Selection"
        '
        'Label305
        '
        Me.Label305.AutoSize = True
        Me.Label305.BackColor = System.Drawing.Color.Transparent
        Me.Label305.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label305.Location = New System.Drawing.Point(14, 6)
        Me.Label305.Name = "Label305"
        Me.Label305.Size = New System.Drawing.Size(63, 13)
        Me.Label305.TabIndex = 21
        Me.Label305.Text = "Introduction"
        '
        'WizardSummary
        '
        Me.WizardSummary.Controls.Add(Me.Panel30)
        Me.WizardSummary.Controls.Add(Me.Panel29)
        Me.WizardSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSummary.IsFinishPage = False
        Me.WizardSummary.IsValidating = True
        Me.WizardSummary.Location = New System.Drawing.Point(0, 0)
        Me.WizardSummary.Name = "WizardSummary"
        Me.WizardSummary.Size = New System.Drawing.Size(980, 428)
        Me.WizardSummary.TabIndex = 12
        '
        'Panel30
        '
        Me.Panel30.Controls.Add(Me.lblSummaryNCIPLEntity)
        Me.Panel30.Controls.Add(Me.lblSummaryNCIPLGrp)
        Me.Panel30.Controls.Add(Me.txtSummaryNCIPLEntity)
        Me.Panel30.Controls.Add(Me.txtSummaryNCIPLGrp)
        Me.Panel30.Controls.Add(Me.lblSummarySubCat)
        Me.Panel30.Controls.Add(Me.txtSummaryTotal)
        Me.Panel30.Controls.Add(Me.lblSummaryTotal)
        Me.Panel30.Controls.Add(Me.txtSummaryNCIAcqDisp)
        Me.Panel30.Controls.Add(Me.lblSummaryNCIAcqDisp)
        Me.Panel30.Controls.Add(Me.txtSummaryNonCash2)
        Me.Panel30.Controls.Add(Me.lblSummaryNonCash2)
        Me.Panel30.Controls.Add(Me.txtSummaryNonCash1)
        Me.Panel30.Controls.Add(Me.lblSummaryNonCash1)
        Me.Panel30.Controls.Add(Me.txtSummaryCFTrf3Entity)
        Me.Panel30.Controls.Add(Me.lblSummaryCFTrf3Entity)
        Me.Panel30.Controls.Add(Me.txtSummaryCFTrf3Group)
        Me.Panel30.Controls.Add(Me.lblSummaryCFTrf3Group)
        Me.Panel30.Controls.Add(Me.txtSummaryCFTrf2)
        Me.Panel30.Controls.Add(Me.lblSummaryCFTrf2)
        Me.Panel30.Controls.Add(Me.txtSummaryCFTrf1)
        Me.Panel30.Controls.Add(Me.lblSummaryCFTrf1)
        Me.Panel30.Controls.Add(Me.txtSummaryCFMv2)
        Me.Panel30.Controls.Add(Me.lblSummaryCFMv2)
        Me.Panel30.Controls.Add(Me.txtSummaryCFMv1)
        Me.Panel30.Controls.Add(Me.lblSummaryCFMv1)
        Me.Panel30.Controls.Add(Me.lblSummaryHeader)
        Me.Panel30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel30.Location = New System.Drawing.Point(200, 0)
        Me.Panel30.Name = "Panel30"
        Me.Panel30.Size = New System.Drawing.Size(780, 428)
        Me.Panel30.TabIndex = 7
        '
        'lblSummaryNCIPLEntity
        '
        Me.lblSummaryNCIPLEntity.AutoSize = True
        Me.lblSummaryNCIPLEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryNCIPLEntity.Location = New System.Drawing.Point(30, 328)
        Me.lblSummaryNCIPLEntity.Name = "lblSummaryNCIPLEntity"
        Me.lblSummaryNCIPLEntity.Size = New System.Drawing.Size(353, 15)
        Me.lblSummaryNCIPLEntity.TabIndex = 23
        Me.lblSummaryNCIPLEntity.Text = "Current Period Profit or Loss/NCI's Share of Results - Entity Data"
        '
        'lblSummaryNCIPLGrp
        '
        Me.lblSummaryNCIPLGrp.AutoSize = True
        Me.lblSummaryNCIPLGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryNCIPLGrp.Location = New System.Drawing.Point(30, 301)
        Me.lblSummaryNCIPLGrp.Name = "lblSummaryNCIPLGrp"
        Me.lblSummaryNCIPLGrp.Size = New System.Drawing.Size(358, 15)
        Me.lblSummaryNCIPLGrp.TabIndex = 21
        Me.lblSummaryNCIPLGrp.Text = "Current Period Profit or Loss/NCI's Share of Results - Group Data"
        '
        'txtSummaryNCIPLEntity
        '
        Me.txtSummaryNCIPLEntity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryNCIPLEntity.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryNCIPLEntity.DecimalPoint = CType(0, Short)
        Me.txtSummaryNCIPLEntity.Enabled = False
        Me.txtSummaryNCIPLEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryNCIPLEntity.Location = New System.Drawing.Point(619, 324)
        Me.txtSummaryNCIPLEntity.Name = "txtSummaryNCIPLEntity"
        Me.txtSummaryNCIPLEntity.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryNCIPLEntity.TabIndex = 24
        Me.txtSummaryNCIPLEntity.TabStop = False
        Me.txtSummaryNCIPLEntity.Text = "0"
        Me.txtSummaryNCIPLEntity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSummaryNCIPLGrp
        '
        Me.txtSummaryNCIPLGrp.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryNCIPLGrp.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryNCIPLGrp.DecimalPoint = CType(0, Short)
        Me.txtSummaryNCIPLGrp.Enabled = False
        Me.txtSummaryNCIPLGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryNCIPLGrp.Location = New System.Drawing.Point(619, 297)
        Me.txtSummaryNCIPLGrp.Name = "txtSummaryNCIPLGrp"
        Me.txtSummaryNCIPLGrp.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryNCIPLGrp.TabIndex = 22
        Me.txtSummaryNCIPLGrp.TabStop = False
        Me.txtSummaryNCIPLGrp.Text = "0"
        Me.txtSummaryNCIPLGrp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummarySubCat
        '
        Me.lblSummarySubCat.AutoSize = True
        Me.lblSummarySubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSummarySubCat.ForeColor = System.Drawing.Color.Red
        Me.lblSummarySubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblSummarySubCat.Name = "lblSummarySubCat"
        Me.lblSummarySubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblSummarySubCat.TabIndex = 1
        Me.lblSummarySubCat.Text = "Sub Category"
        '
        'txtSummaryTotal
        '
        Me.txtSummaryTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryTotal.DecimalPoint = CType(0, Short)
        Me.txtSummaryTotal.Enabled = False
        Me.txtSummaryTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryTotal.Location = New System.Drawing.Point(619, 351)
        Me.txtSummaryTotal.Name = "txtSummaryTotal"
        Me.txtSummaryTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryTotal.TabIndex = 26
        Me.txtSummaryTotal.TabStop = False
        Me.txtSummaryTotal.Text = "0"
        Me.txtSummaryTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryTotal
        '
        Me.lblSummaryTotal.AutoSize = True
        Me.lblSummaryTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryTotal.Location = New System.Drawing.Point(30, 355)
        Me.lblSummaryTotal.Name = "lblSummaryTotal"
        Me.lblSummaryTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblSummaryTotal.TabIndex = 25
        Me.lblSummaryTotal.Text = "Total"
        '
        'txtSummaryNCIAcqDisp
        '
        Me.txtSummaryNCIAcqDisp.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryNCIAcqDisp.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryNCIAcqDisp.DecimalPoint = CType(0, Short)
        Me.txtSummaryNCIAcqDisp.Enabled = False
        Me.txtSummaryNCIAcqDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryNCIAcqDisp.Location = New System.Drawing.Point(619, 270)
        Me.txtSummaryNCIAcqDisp.Name = "txtSummaryNCIAcqDisp"
        Me.txtSummaryNCIAcqDisp.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryNCIAcqDisp.TabIndex = 20
        Me.txtSummaryNCIAcqDisp.TabStop = False
        Me.txtSummaryNCIAcqDisp.Text = "0"
        Me.txtSummaryNCIAcqDisp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryNCIAcqDisp
        '
        Me.lblSummaryNCIAcqDisp.AutoSize = True
        Me.lblSummaryNCIAcqDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryNCIAcqDisp.Location = New System.Drawing.Point(30, 274)
        Me.lblSummaryNCIAcqDisp.Name = "lblSummaryNCIAcqDisp"
        Me.lblSummaryNCIAcqDisp.Size = New System.Drawing.Size(291, 15)
        Me.lblSummaryNCIAcqDisp.TabIndex = 19
        Me.lblSummaryNCIAcqDisp.Text = "Total of NCI / Acq / Disp / Share of associates' results"
        '
        'txtSummaryNonCash2
        '
        Me.txtSummaryNonCash2.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryNonCash2.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryNonCash2.DecimalPoint = CType(0, Short)
        Me.txtSummaryNonCash2.Enabled = False
        Me.txtSummaryNonCash2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryNonCash2.Location = New System.Drawing.Point(619, 243)
        Me.txtSummaryNonCash2.Name = "txtSummaryNonCash2"
        Me.txtSummaryNonCash2.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryNonCash2.TabIndex = 18
        Me.txtSummaryNonCash2.TabStop = False
        Me.txtSummaryNonCash2.Text = "0"
        Me.txtSummaryNonCash2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryNonCash2
        '
        Me.lblSummaryNonCash2.AutoSize = True
        Me.lblSummaryNonCash2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryNonCash2.Location = New System.Drawing.Point(30, 246)
        Me.lblSummaryNonCash2.Name = "lblSummaryNonCash2"
        Me.lblSummaryNonCash2.Size = New System.Drawing.Size(387, 15)
        Me.lblSummaryNonCash2.TabIndex = 17
        Me.lblSummaryNonCash2.Text = "Non-Cash, Finance && Investment (Income)/Expenses Items - Entity Data"
        '
        'txtSummaryNonCash1
        '
        Me.txtSummaryNonCash1.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryNonCash1.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryNonCash1.DecimalPoint = CType(0, Short)
        Me.txtSummaryNonCash1.Enabled = False
        Me.txtSummaryNonCash1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryNonCash1.Location = New System.Drawing.Point(619, 216)
        Me.txtSummaryNonCash1.Name = "txtSummaryNonCash1"
        Me.txtSummaryNonCash1.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryNonCash1.TabIndex = 16
        Me.txtSummaryNonCash1.TabStop = False
        Me.txtSummaryNonCash1.Text = "0"
        Me.txtSummaryNonCash1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryNonCash1
        '
        Me.lblSummaryNonCash1.AutoSize = True
        Me.lblSummaryNonCash1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryNonCash1.Location = New System.Drawing.Point(30, 220)
        Me.lblSummaryNonCash1.Name = "lblSummaryNonCash1"
        Me.lblSummaryNonCash1.Size = New System.Drawing.Size(400, 15)
        Me.lblSummaryNonCash1.TabIndex = 15
        Me.lblSummaryNonCash1.Text = "Non-Cash, Finance && Investment (Income)/Expenses Items - Group Data"
        '
        'txtSummaryCFTrf3Entity
        '
        Me.txtSummaryCFTrf3Entity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryCFTrf3Entity.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryCFTrf3Entity.DecimalPoint = CType(0, Short)
        Me.txtSummaryCFTrf3Entity.Enabled = False
        Me.txtSummaryCFTrf3Entity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryCFTrf3Entity.Location = New System.Drawing.Point(619, 189)
        Me.txtSummaryCFTrf3Entity.Name = "txtSummaryCFTrf3Entity"
        Me.txtSummaryCFTrf3Entity.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryCFTrf3Entity.TabIndex = 14
        Me.txtSummaryCFTrf3Entity.TabStop = False
        Me.txtSummaryCFTrf3Entity.Text = "0"
        Me.txtSummaryCFTrf3Entity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryCFTrf3Entity
        '
        Me.lblSummaryCFTrf3Entity.AutoSize = True
        Me.lblSummaryCFTrf3Entity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryCFTrf3Entity.Location = New System.Drawing.Point(30, 193)
        Me.lblSummaryCFTrf3Entity.Name = "lblSummaryCFTrf3Entity"
        Me.lblSummaryCFTrf3Entity.Size = New System.Drawing.Size(268, 15)
        Me.lblSummaryCFTrf3Entity.TabIndex = 13
        Me.lblSummaryCFTrf3Entity.Text = "Total of Transfer In/Out 3 - Entity Data (Imported)"
        '
        'txtSummaryCFTrf3Group
        '
        Me.txtSummaryCFTrf3Group.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryCFTrf3Group.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryCFTrf3Group.DecimalPoint = CType(0, Short)
        Me.txtSummaryCFTrf3Group.Enabled = False
        Me.txtSummaryCFTrf3Group.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryCFTrf3Group.Location = New System.Drawing.Point(619, 162)
        Me.txtSummaryCFTrf3Group.Name = "txtSummaryCFTrf3Group"
        Me.txtSummaryCFTrf3Group.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryCFTrf3Group.TabIndex = 12
        Me.txtSummaryCFTrf3Group.TabStop = False
        Me.txtSummaryCFTrf3Group.Text = "0"
        Me.txtSummaryCFTrf3Group.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryCFTrf3Group
        '
        Me.lblSummaryCFTrf3Group.AutoSize = True
        Me.lblSummaryCFTrf3Group.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryCFTrf3Group.Location = New System.Drawing.Point(30, 166)
        Me.lblSummaryCFTrf3Group.Name = "lblSummaryCFTrf3Group"
        Me.lblSummaryCFTrf3Group.Size = New System.Drawing.Size(273, 15)
        Me.lblSummaryCFTrf3Group.TabIndex = 11
        Me.lblSummaryCFTrf3Group.Text = "Total of Transfer In/Out 3 - Group Data (Imported)"
        '
        'txtSummaryCFTrf2
        '
        Me.txtSummaryCFTrf2.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryCFTrf2.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryCFTrf2.DecimalPoint = CType(0, Short)
        Me.txtSummaryCFTrf2.Enabled = False
        Me.txtSummaryCFTrf2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryCFTrf2.Location = New System.Drawing.Point(619, 135)
        Me.txtSummaryCFTrf2.Name = "txtSummaryCFTrf2"
        Me.txtSummaryCFTrf2.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryCFTrf2.TabIndex = 10
        Me.txtSummaryCFTrf2.TabStop = False
        Me.txtSummaryCFTrf2.Text = "0"
        Me.txtSummaryCFTrf2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryCFTrf2
        '
        Me.lblSummaryCFTrf2.AutoSize = True
        Me.lblSummaryCFTrf2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryCFTrf2.Location = New System.Drawing.Point(30, 138)
        Me.lblSummaryCFTrf2.Name = "lblSummaryCFTrf2"
        Me.lblSummaryCFTrf2.Size = New System.Drawing.Size(291, 15)
        Me.lblSummaryCFTrf2.TabIndex = 9
        Me.lblSummaryCFTrf2.Text = "Total of Transfer In/Out 2 - Entity Data (Manual Entry)"
        '
        'txtSummaryCFTrf1
        '
        Me.txtSummaryCFTrf1.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryCFTrf1.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryCFTrf1.DecimalPoint = CType(0, Short)
        Me.txtSummaryCFTrf1.Enabled = False
        Me.txtSummaryCFTrf1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryCFTrf1.Location = New System.Drawing.Point(619, 108)
        Me.txtSummaryCFTrf1.Name = "txtSummaryCFTrf1"
        Me.txtSummaryCFTrf1.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryCFTrf1.TabIndex = 8
        Me.txtSummaryCFTrf1.TabStop = False
        Me.txtSummaryCFTrf1.Text = "0"
        Me.txtSummaryCFTrf1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryCFTrf1
        '
        Me.lblSummaryCFTrf1.AutoSize = True
        Me.lblSummaryCFTrf1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryCFTrf1.Location = New System.Drawing.Point(30, 111)
        Me.lblSummaryCFTrf1.Name = "lblSummaryCFTrf1"
        Me.lblSummaryCFTrf1.Size = New System.Drawing.Size(296, 15)
        Me.lblSummaryCFTrf1.TabIndex = 7
        Me.lblSummaryCFTrf1.Text = "Total of Transfer In/Out 1 - Group Data (Manual Entry)"
        '
        'txtSummaryCFMv2
        '
        Me.txtSummaryCFMv2.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryCFMv2.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryCFMv2.DecimalPoint = CType(0, Short)
        Me.txtSummaryCFMv2.Enabled = False
        Me.txtSummaryCFMv2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryCFMv2.Location = New System.Drawing.Point(619, 81)
        Me.txtSummaryCFMv2.Name = "txtSummaryCFMv2"
        Me.txtSummaryCFMv2.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryCFMv2.TabIndex = 6
        Me.txtSummaryCFMv2.TabStop = False
        Me.txtSummaryCFMv2.Text = "0"
        Me.txtSummaryCFMv2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryCFMv2
        '
        Me.lblSummaryCFMv2.AutoSize = True
        Me.lblSummaryCFMv2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryCFMv2.Location = New System.Drawing.Point(30, 85)
        Me.lblSummaryCFMv2.Name = "lblSummaryCFMv2"
        Me.lblSummaryCFMv2.Size = New System.Drawing.Size(246, 15)
        Me.lblSummaryCFMv2.TabIndex = 5
        Me.lblSummaryCFMv2.Text = "Total of Cash Flow Movement 2 - Entity Data"
        '
        'txtSummaryCFMv1
        '
        Me.txtSummaryCFMv1.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSummaryCFMv1.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtSummaryCFMv1.DecimalPoint = CType(0, Short)
        Me.txtSummaryCFMv1.Enabled = False
        Me.txtSummaryCFMv1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummaryCFMv1.Location = New System.Drawing.Point(619, 54)
        Me.txtSummaryCFMv1.Name = "txtSummaryCFMv1"
        Me.txtSummaryCFMv1.Size = New System.Drawing.Size(114, 21)
        Me.txtSummaryCFMv1.TabIndex = 4
        Me.txtSummaryCFMv1.TabStop = False
        Me.txtSummaryCFMv1.Text = "0"
        Me.txtSummaryCFMv1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSummaryCFMv1
        '
        Me.lblSummaryCFMv1.AutoSize = True
        Me.lblSummaryCFMv1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSummaryCFMv1.Location = New System.Drawing.Point(30, 58)
        Me.lblSummaryCFMv1.Name = "lblSummaryCFMv1"
        Me.lblSummaryCFMv1.Size = New System.Drawing.Size(251, 15)
        Me.lblSummaryCFMv1.TabIndex = 3
        Me.lblSummaryCFMv1.Text = "Total of Cash Flow Movement 1 - Group Data"
        '
        'lblSummaryHeader
        '
        Me.lblSummaryHeader.AutoSize = True
        Me.lblSummaryHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSummaryHeader.ForeColor = System.Drawing.Color.Black
        Me.lblSummaryHeader.Location = New System.Drawing.Point(6, 31)
        Me.lblSummaryHeader.Name = "lblSummaryHeader"
        Me.lblSummaryHeader.Size = New System.Drawing.Size(174, 20)
        Me.lblSummaryHeader.TabIndex = 2
        Me.lblSummaryHeader.Text = "Data Entry Summary"
        '
        'Panel29
        '
        Me.Panel29.Controls.Add(Me.BlendPanel14)
        Me.Panel29.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel29.Location = New System.Drawing.Point(0, 0)
        Me.Panel29.Name = "Panel29"
        Me.Panel29.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel29.Size = New System.Drawing.Size(200, 428)
        Me.Panel29.TabIndex = 6
        '
        'BlendPanel14
        '
        Me.BlendPanel14.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel14.Controls.Add(Me.Label228)
        Me.BlendPanel14.Controls.Add(Me.Label229)
        Me.BlendPanel14.Controls.Add(Me.Label230)
        Me.BlendPanel14.Controls.Add(Me.Label232)
        Me.BlendPanel14.Controls.Add(Me.Label233)
        Me.BlendPanel14.Controls.Add(Me.Label234)
        Me.BlendPanel14.Controls.Add(Me.Label235)
        Me.BlendPanel14.Controls.Add(Me.Label236)
        Me.BlendPanel14.Controls.Add(Me.Label238)
        Me.BlendPanel14.Controls.Add(Me.Label239)
        Me.BlendPanel14.Controls.Add(Me.Label240)
        Me.BlendPanel14.Controls.Add(Me.Label241)
        Me.BlendPanel14.Controls.Add(Me.Label242)
        Me.BlendPanel14.Controls.Add(Me.Label243)
        Me.BlendPanel14.Controls.Add(Me.Label244)
        Me.BlendPanel14.Controls.Add(Me.Label304)
        Me.BlendPanel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel14.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel14.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel14.Name = "BlendPanel14"
        Me.BlendPanel14.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel14.TabIndex = 187
        '
        'Label228
        '
        Me.Label228.AutoSize = True
        Me.Label228.BackColor = System.Drawing.Color.Transparent
        Me.Label228.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label228.Location = New System.Drawing.Point(14, 248)
        Me.Label228.Name = "Label228"
        Me.Label228.Size = New System.Drawing.Size(87, 13)
        Me.Label228.TabIndex = 38
        Me.Label228.Text = "NCI/Profit/(Loss)"
        '
        'Label229
        '
        Me.Label229.AutoSize = True
        Me.Label229.BackColor = System.Drawing.Color.Transparent
        Me.Label229.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label229.Location = New System.Drawing.Point(14, 270)
        Me.Label229.Name = "Label229"
        Me.Label229.Size = New System.Drawing.Size(121, 13)
        Me.Label229.TabIndex = 37
        Me.Label229.Text = "Data Entry Summary"
        '
        'Label230
        '
        Me.Label230.AutoSize = True
        Me.Label230.BackColor = System.Drawing.Color.Transparent
        Me.Label230.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label230.Location = New System.Drawing.Point(14, 314)
        Me.Label230.Name = "Label230"
        Me.Label230.Size = New System.Drawing.Size(42, 13)
        Me.Label230.TabIndex = 36
        Me.Label230.Text = "Posting"
        '
        'Label232
        '
        Me.Label232.AutoSize = True
        Me.Label232.BackColor = System.Drawing.Color.Transparent
        Me.Label232.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label232.Location = New System.Drawing.Point(14, 226)
        Me.Label232.Name = "Label232"
        Me.Label232.Size = New System.Drawing.Size(99, 13)
        Me.Label232.TabIndex = 34
        Me.Label232.Text = "NCI/Acq/Disp data"
        '
        'Label233
        '
        Me.Label233.AutoSize = True
        Me.Label233.BackColor = System.Drawing.Color.Transparent
        Me.Label233.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label233.Location = New System.Drawing.Point(14, 160)
        Me.Label233.Name = "Label233"
        Me.Label233.Size = New System.Drawing.Size(89, 13)
        Me.Label233.TabIndex = 33
        Me.Label233.Text = "Transfer In/Out 3"
        '
        'Label234
        '
        Me.Label234.AutoSize = True
        Me.Label234.BackColor = System.Drawing.Color.Transparent
        Me.Label234.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label234.Location = New System.Drawing.Point(14, 138)
        Me.Label234.Name = "Label234"
        Me.Label234.Size = New System.Drawing.Size(89, 13)
        Me.Label234.TabIndex = 32
        Me.Label234.Text = "Transfer In/Out 2"
        '
        'Label235
        '
        Me.Label235.AutoSize = True
        Me.Label235.BackColor = System.Drawing.Color.Transparent
        Me.Label235.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label235.Location = New System.Drawing.Point(14, 182)
        Me.Label235.Name = "Label235"
        Me.Label235.Size = New System.Drawing.Size(91, 13)
        Me.Label235.TabIndex = 31
        Me.Label235.Text = "Non Cash Items 1"
        '
        'Label236
        '
        Me.Label236.AutoSize = True
        Me.Label236.BackColor = System.Drawing.Color.Transparent
        Me.Label236.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label236.Location = New System.Drawing.Point(14, 204)
        Me.Label236.Name = "Label236"
        Me.Label236.Size = New System.Drawing.Size(91, 13)
        Me.Label236.TabIndex = 30
        Me.Label236.Text = "Non Cash Items 2"
        '
        'Label238
        '
        Me.Label238.AutoSize = True
        Me.Label238.BackColor = System.Drawing.Color.Transparent
        Me.Label238.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label238.Location = New System.Drawing.Point(14, 336)
        Me.Label238.Name = "Label238"
        Me.Label238.Size = New System.Drawing.Size(46, 13)
        Me.Label238.TabIndex = 27
        Me.Label238.Text = "Finished"
        '
        'Label239
        '
        Me.Label239.AutoSize = True
        Me.Label239.BackColor = System.Drawing.Color.Transparent
        Me.Label239.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label239.Location = New System.Drawing.Point(14, 292)
        Me.Label239.Name = "Label239"
        Me.Label239.Size = New System.Drawing.Size(107, 13)
        Me.Label239.TabIndex = 26
        Me.Label239.Text = "Reconciliation Result"
        '
        'Label240
        '
        Me.Label240.AutoSize = True
        Me.Label240.BackColor = System.Drawing.Color.Transparent
        Me.Label240.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label240.Location = New System.Drawing.Point(14, 50)
        Me.Label240.Name = "Label240"
        Me.Label240.Size = New System.Drawing.Size(136, 13)
        Me.Label240.TabIndex = 25
        Me.Label240.Text = "Cash Flow Category Details"
        '
        'Label241
        '
        Me.Label241.AutoSize = True
        Me.Label241.BackColor = System.Drawing.Color.Transparent
        Me.Label241.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label241.Location = New System.Drawing.Point(14, 94)
        Me.Label241.Name = "Label241"
        Me.Label241.Size = New System.Drawing.Size(118, 13)
        Me.Label241.TabIndex = 24
        Me.Label241.Text = "Cash Flow Movement 2"
        '
        'Label242
        '
        Me.Label242.AutoSize = True
        Me.Label242.BackColor = System.Drawing.Color.Transparent
        Me.Label242.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label242.Location = New System.Drawing.Point(14, 116)
        Me.Label242.Name = "Label242"
        Me.Label242.Size = New System.Drawing.Size(89, 13)
        Me.Label242.TabIndex = 23
        Me.Label242.Text = "Transfer In/Out 1"
        '
        'Label243
        '
        Me.Label243.AutoSize = True
        Me.Label243.BackColor = System.Drawing.Color.Transparent
        Me.Label243.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label243.Location = New System.Drawing.Point(14, 72)
        Me.Label243.Name = "Label243"
        Me.Label243.Size = New System.Drawing.Size(118, 13)
        Me.Label243.TabIndex = 22
        Me.Label243.Text = "Cash Flow Movement 1"
        '
        'Label244
        '
        Me.Label244.AutoSize = True
        Me.Label244.BackColor = System.Drawing.Color.Transparent
        Me.Label244.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label244.Location = New System.Drawing.Point(14, 28)
        Me.Label244.Name = "Label244"
        Me.Label244.Size = New System.Drawing.Size(112, 13)
        Me.Label244.TabIndex = 20
        Me.Label244.Text = "CF Category Selection"
        '
        'Label304
        '
        Me.Label304.AutoSize = True
        Me.Label304.BackColor = System.Drawing.Color.Transparent
        Me.Label304.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label304.Location = New System.Drawing.Point(14, 6)
        Me.Label304.Name = "Label304"
        Me.Label304.Size = New System.Drawing.Size(63, 13)
        Me.Label304.TabIndex = 21
        Me.Label304.Text = "Introduction"
        '
        'WizardNCIPL
        '
        Me.WizardNCIPL.Controls.Add(Me.Panel33)
        Me.WizardNCIPL.Controls.Add(Me.Panel32)
        Me.WizardNCIPL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardNCIPL.IsFinishPage = False
        Me.WizardNCIPL.IsValidating = True
        Me.WizardNCIPL.Location = New System.Drawing.Point(0, 0)
        Me.WizardNCIPL.Name = "WizardNCIPL"
        Me.WizardNCIPL.Size = New System.Drawing.Size(980, 428)
        Me.WizardNCIPL.TabIndex = 11
        '
        'Panel33
        '
        Me.Panel33.Controls.Add(Me.BPanelNCIPL)
        Me.Panel33.Controls.Add(Me.lblMIPLSubCat)
        Me.Panel33.Controls.Add(Me.lblMIPLEntityHedaer)
        Me.Panel33.Controls.Add(Me.picBoxCFNCIPL)
        Me.Panel33.Controls.Add(Me.txtCFNCIPLBottomTotal)
        Me.Panel33.Controls.Add(Me.lblCFNCIPLBottomTotal)
        Me.Panel33.Controls.Add(Me.txtCFNCIPLTopTotal)
        Me.Panel33.Controls.Add(Me.lblCFNCIPLTopTotal)
        Me.Panel33.Controls.Add(Me.btnCFNCIPLRemoveBottom)
        Me.Panel33.Controls.Add(Me.btnCFNCIPLBottom)
        Me.Panel33.Controls.Add(Me.btnCFNCIPLRemoveTop)
        Me.Panel33.Controls.Add(Me.btnCFNCIPLTop)
        Me.Panel33.Controls.Add(Me.dgCFNCIPLBottom)
        Me.Panel33.Controls.Add(Me.dgCFNCIPLTop)
        Me.Panel33.Controls.Add(Me.lblMIPLGrpHedaer)
        Me.Panel33.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel33.Location = New System.Drawing.Point(200, 0)
        Me.Panel33.Name = "Panel33"
        Me.Panel33.Size = New System.Drawing.Size(780, 428)
        Me.Panel33.TabIndex = 13
        '
        'BPanelNCIPL
        '
        Me.BPanelNCIPL.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelNCIPL.Controls.Add(Me.lblHelpCFNCIPL)
        Me.BPanelNCIPL.Location = New System.Drawing.Point(27, 280)
        Me.BPanelNCIPL.Name = "BPanelNCIPL"
        Me.BPanelNCIPL.Size = New System.Drawing.Size(510, 270)
        Me.BPanelNCIPL.TabIndex = 22
        Me.BPanelNCIPL.Visible = False
        '
        'lblHelpCFNCIPL
        '
        Me.lblHelpCFNCIPL.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFNCIPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFNCIPL.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFNCIPL.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFNCIPL.Name = "lblHelpCFNCIPL"
        Me.lblHelpCFNCIPL.Size = New System.Drawing.Size(483, 244)
        Me.lblHelpCFNCIPL.TabIndex = 1
    End Sub
End Class
