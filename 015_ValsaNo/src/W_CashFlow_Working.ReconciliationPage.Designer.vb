Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CashFlow_Working))
        '
        'Panel23
        '
        Me.Panel23.Controls.Add(Me.txtTBForex)
        Me.Panel23.Controls.Add(Me.lblTBForex)
        Me.Panel23.Controls.Add(Me.lblEndMinus)
        Me.Panel23.Controls.Add(Me.lblEndPlus2)
        Me.Panel23.Controls.Add(Me.lblEndPlus1)
        Me.Panel23.Controls.Add(Me.lblEndPreAcq)
        Me.Panel23.Controls.Add(Me.txtEndPreAcq)
        Me.Panel23.Controls.Add(Me.lblTotalEnd)
        Me.Panel23.Controls.Add(Me.lblDisposal)
        Me.Panel23.Controls.Add(Me.lblTBEnd)
        Me.Panel23.Controls.Add(Me.txtTotalEnd)
        Me.Panel23.Controls.Add(Me.txtDisposal)
        Me.Panel23.Controls.Add(Me.lblJournalEntriesEnd)
        Me.Panel23.Controls.Add(Me.txtJournalEntriesEnd)
        Me.Panel23.Controls.Add(Me.txtVariance)
        Me.Panel23.Controls.Add(Me.lblVariance)
        Me.Panel23.Controls.Add(Me.txtTBEndPeriod)
        Me.Panel23.Controls.Add(Me.lblTBEndPeriod)
        Me.Panel23.Controls.Add(Me.txtReconciliationAmt)
        Me.Panel23.Controls.Add(Me.lblOpeningMinus)
        Me.Panel23.Controls.Add(Me.lblOpeningPlus2)
        Me.Panel23.Controls.Add(Me.lblOpeningPlus1)
        Me.Panel23.Controls.Add(Me.lblBeginDisposal)
        Me.Panel23.Controls.Add(Me.txtDisposalBegin)
        Me.Panel23.Controls.Add(Me.lblOpeningTotal)
        Me.Panel23.Controls.Add(Me.lblOpenPreAcq)
        Me.Panel23.Controls.Add(Me.lblOpeningTB)
        Me.Panel23.Controls.Add(Me.txtPreAcqBegin)
        Me.Panel23.Controls.Add(Me.txtTotalBegin)
        Me.Panel23.Controls.Add(Me.txtJournalEntries)
        Me.Panel23.Controls.Add(Me.lblOpenJournalEntries)
        Me.Panel23.Controls.Add(Me.txtTBBegin)
        Me.Panel23.Controls.Add(Me.lblTBBegin)
        Me.Panel23.Controls.Add(Me.lblReconciliationHeader)
        Me.Panel23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel23.Location = New System.Drawing.Point(200, 0)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(780, 428)
        Me.Panel23.TabIndex = 1
        '
        'BPanelReconciliationHelp
        '
        Me.BPanelReconciliationHelp.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelReconciliationHelp.Controls.Add(Me.lblHelpCFReconciliation)
        Me.BPanelReconciliationHelp.Location = New System.Drawing.Point(646, 412)
        Me.BPanelReconciliationHelp.Name = "BPanelReconciliationHelp"
        Me.BPanelReconciliationHelp.Size = New System.Drawing.Size(433, 258)
        Me.BPanelReconciliationHelp.TabIndex = 62
        Me.BPanelReconciliationHelp.Visible = False
        '
        'lblHelpCFReconciliation
        '
        Me.lblHelpCFReconciliation.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFReconciliation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFReconciliation.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFReconciliation.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFReconciliation.Name = "lblHelpCFReconciliation"
        Me.lblHelpCFReconciliation.Size = New System.Drawing.Size(425, 243)
        Me.lblHelpCFReconciliation.TabIndex = 1
        Me.lblHelpCFReconciliation.Text = resources.GetString("lblHelpCFReconciliation.Text")
        '
        'BPanelReconciliationInfo
        '
        Me.BPanelReconciliationInfo.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelReconciliationInfo.Controls.Add(Me.lblInfoCFReconciliation)
        Me.BPanelReconciliationInfo.Location = New System.Drawing.Point(16, 408)
        Me.BPanelReconciliationInfo.Name = "BPanelReconciliationInfo"
        Me.BPanelReconciliationInfo.Size = New System.Drawing.Size(589, 358)
        Me.BPanelReconciliationInfo.TabIndex = 63
        Me.BPanelReconciliationInfo.Visible = False
        '
        'lblInfoCFReconciliation
        '
        Me.lblInfoCFReconciliation.BackColor = System.Drawing.Color.Transparent
        Me.lblInfoCFReconciliation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInfoCFReconciliation.ForeColor = System.Drawing.Color.Black
        Me.lblInfoCFReconciliation.Location = New System.Drawing.Point(4, 4)
        Me.lblInfoCFReconciliation.Name = "lblInfoCFReconciliation"
        Me.lblInfoCFReconciliation.Size = New System.Drawing.Size(578, 339)
        Me.lblInfoCFReconciliation.TabIndex = 1
        Me.lblInfoCFReconciliation.Text = resources.GetString("lblInfoCFReconciliation.Text")
        '
        'btnAdjustedForexManual
        '
        Me.btnAdjustedForexManual.Location = New System.Drawing.Point(518, 290)
        Me.btnAdjustedForexManual.Name = "btnAdjustedForexManual"
        Me.btnAdjustedForexManual.Size = New System.Drawing.Size(75, 23)
        Me.btnAdjustedForexManual.TabIndex = 45
        Me.btnAdjustedForexManual.Text = "Update"
        Me.btnAdjustedForexManual.UseVisualStyleBackColor = True
        '
        'btnAdjForexEquityReport
        '
        Me.btnAdjForexEquityReport.BackColor = System.Drawing.Color.Transparent
        Me.btnAdjForexEquityReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAdjForexEquityReport.Location = New System.Drawing.Point(424, 288)
        Me.btnAdjForexEquityReport.Name = "btnAdjForexEquityReport"
        Me.btnAdjForexEquityReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnAdjForexEquityReport.Size = New System.Drawing.Size(16, 16)
        Me.btnAdjForexEquityReport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnAdjForexEquityReport.TabIndex = 44
        Me.btnAdjForexEquityReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txtAdjustedEquityForex
        '
        Me.txtAdjustedEquityForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAdjustedEquityForex.BackColor = System.Drawing.Color.White
        Me.txtAdjustedEquityForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAdjustedEquityForex.DecimalPoint = 0
        Me.txtAdjustedEquityForex.Enabled = False
        Me.txtAdjustedEquityForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdjustedEquityForex.Location = New System.Drawing.Point(389, 264)
        Me.txtAdjustedEquityForex.Name = "txtAdjustedEquityForex"
        Me.txtAdjustedEquityForex.ReadOnly = True
        Me.txtAdjustedEquityForex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdjustedEquityForex.Size = New System.Drawing.Size(100, 21)
        Me.txtAdjustedEquityForex.TabIndex = 37
        Me.txtAdjustedEquityForex.Text = "0"
        Me.txtAdjustedEquityForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAdjustedEquityForex
        '
        Me.lblAdjustedEquityForex.AutoSize = True
        Me.lblAdjustedEquityForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjustedEquityForex.Location = New System.Drawing.Point(386, 231)
        Me.lblAdjustedEquityForex.Name = "lblAdjustedEquityForex"
        Me.lblAdjustedEquityForex.Size = New System.Drawing.Size(102, 30)
        Me.lblAdjustedEquityForex.TabIndex = 31
        Me.lblAdjustedEquityForex.Text = "Adj CF Forex Diff " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Equity Item Auto)"
        '
        'btnCFSubGroupForexReport
        '
        Me.btnCFSubGroupForexReport.BackColor = System.Drawing.Color.Transparent
        Me.btnCFSubGroupForexReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCFSubGroupForexReport.Location = New System.Drawing.Point(752, 191)
        Me.btnCFSubGroupForexReport.Name = "btnCFSubGroupForexReport"
        Me.btnCFSubGroupForexReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnCFSubGroupForexReport.Size = New System.Drawing.Size(16, 16)
        Me.btnCFSubGroupForexReport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnCFSubGroupForexReport.TabIndex = 27
        Me.btnCFSubGroupForexReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblSignCashFlowSubGroupForex
        '
        Me.lblSignCashFlowSubGroupForex.AutoSize = True
        Me.lblSignCashFlowSubGroupForex.Location = New System.Drawing.Point(628, 192)
        Me.lblSignCashFlowSubGroupForex.Name = "lblSignCashFlowSubGroupForex"
        Me.lblSignCashFlowSubGroupForex.Size = New System.Drawing.Size(15, 13)
        Me.lblSignCashFlowSubGroupForex.TabIndex = 25
        Me.lblSignCashFlowSubGroupForex.Text = "+"
        '
        'txtCashFlowSubGroupForex
        '
        Me.txtCashFlowSubGroupForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCashFlowSubGroupForex.BackColor = System.Drawing.Color.White
        Me.txtCashFlowSubGroupForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCashFlowSubGroupForex.DecimalPoint = 0
        Me.txtCashFlowSubGroupForex.Enabled = False
        Me.txtCashFlowSubGroupForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCashFlowSubGroupForex.Location = New System.Drawing.Point(645, 189)
        Me.txtCashFlowSubGroupForex.Name = "txtCashFlowSubGroupForex"
        Me.txtCashFlowSubGroupForex.Size = New System.Drawing.Size(100, 21)
        Me.txtCashFlowSubGroupForex.TabIndex = 26
        Me.txtCashFlowSubGroupForex.TabStop = False
        Me.txtCashFlowSubGroupForex.Text = "0"
        Me.txtCashFlowSubGroupForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCashFlowSubGroupForex
        '
        Me.lblCashFlowSubGroupForex.AutoSize = True
        Me.lblCashFlowSubGroupForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowSubGroupForex.Location = New System.Drawing.Point(12, 193)
        Me.lblCashFlowSubGroupForex.Name = "lblCashFlowSubGroupForex"
        Me.lblCashFlowSubGroupForex.Size = New System.Drawing.Size(220, 15)
        Me.lblCashFlowSubGroupForex.TabIndex = 24
        Me.lblCashFlowSubGroupForex.Text = "Cash Flow Sub-Group Forex Difference"
        '
        'btnAdjForexReport
        '
        Me.btnAdjForexReport.BackColor = System.Drawing.Color.Transparent
        Me.btnAdjForexReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAdjForexReport.Location = New System.Drawing.Point(300, 288)
        Me.btnAdjForexReport.Name = "btnAdjForexReport"
        Me.btnAdjForexReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnAdjForexReport.Size = New System.Drawing.Size(16, 16)
        Me.btnAdjForexReport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnAdjForexReport.TabIndex = 43
        Me.btnAdjForexReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnWAvgForexReport
        '
        Me.btnWAvgForexReport.BackColor = System.Drawing.Color.Transparent
        Me.btnWAvgForexReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWAvgForexReport.Location = New System.Drawing.Point(174, 288)
        Me.btnWAvgForexReport.Name = "btnWAvgForexReport"
        Me.btnWAvgForexReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnWAvgForexReport.Size = New System.Drawing.Size(16, 16)
        Me.btnWAvgForexReport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnWAvgForexReport.TabIndex = 42
        Me.btnWAvgForexReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnCFForexReport
        '
        Me.btnCFForexReport.BackColor = System.Drawing.Color.Transparent
        Me.btnCFForexReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCFForexReport.Location = New System.Drawing.Point(54, 288)
        Me.btnCFForexReport.Name = "btnCFForexReport"
        Me.btnCFForexReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnCFForexReport.Size = New System.Drawing.Size(16, 16)
        Me.btnCFForexReport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnCFForexReport.TabIndex = 41
        Me.btnCFForexReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnTBForexReport
        '
        Me.btnTBForexReport.BackColor = System.Drawing.Color.Transparent
        Me.btnTBForexReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnTBForexReport.Location = New System.Drawing.Point(753, 166)
        Me.btnTBForexReport.Name = "btnTBForexReport"
        Me.btnTBForexReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnTBForexReport.Size = New System.Drawing.Size(16, 16)
        Me.btnTBForexReport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnTBForexReport.TabIndex = 23
        Me.btnTBForexReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnReconciliationReport
        '
        Me.btnReconciliationReport.BackColor = System.Drawing.Color.Transparent
        Me.btnReconciliationReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnReconciliationReport.Location = New System.Drawing.Point(753, 373)
        Me.btnReconciliationReport.Name = "btnReconciliationReport"
        Me.btnReconciliationReport.NormalImage = My.Resources.Resources.Export_16
        Me.btnReconciliationReport.Size = New System.Drawing.Size(16, 16)
        Me.btnReconciliationReport.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnReconciliationReport.TabIndex = 63
        Me.btnReconciliationReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblReconciliationSubCat
        '
        Me.lblReconciliationSubCat.AutoSize = True
        Me.lblReconciliationSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReconciliationSubCat.ForeColor = System.Drawing.Color.Red
        Me.lblReconciliationSubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblReconciliationSubCat.Name = "lblReconciliationSubCat"
        Me.lblReconciliationSubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblReconciliationSubCat.TabIndex = 1
        Me.lblReconciliationSubCat.Text = "Sub Category"
        '
        'lblEndSign
        '
        Me.lblEndSign.AutoSize = True
        Me.lblEndSign.Location = New System.Drawing.Point(629, 352)
        Me.lblEndSign.Name = "lblEndSign"
        Me.lblEndSign.Size = New System.Drawing.Size(11, 13)
        Me.lblEndSign.TabIndex = 59
        Me.lblEndSign.Text = "-"
        '
        'lblCFEntryTotalSign
        '
        Me.lblCFEntryTotalSign.AutoSize = True
        Me.lblCFEntryTotalSign.Location = New System.Drawing.Point(629, 141)
        Me.lblCFEntryTotalSign.Name = "lblCFEntryTotalSign"
        Me.lblCFEntryTotalSign.Size = New System.Drawing.Size(11, 13)
        Me.lblCFEntryTotalSign.TabIndex = 18
        Me.lblCFEntryTotalSign.Text = "-"
        '
        'lblCFForexSign
        '
        Me.lblCFForexSign.AutoSize = True
        Me.lblCFForexSign.Location = New System.Drawing.Point(629, 268)
        Me.lblCFForexSign.Name = "lblCFForexSign"
        Me.lblCFForexSign.Size = New System.Drawing.Size(15, 13)
        Me.lblCFForexSign.TabIndex = 39
        Me.lblCFForexSign.Text = "+"
        '
        'lblTBForexSign
        '
        Me.lblTBForexSign.AutoSize = True
        Me.lblTBForexSign.Location = New System.Drawing.Point(629, 167)
        Me.lblTBForexSign.Name = "lblTBForexSign"
        Me.lblTBForexSign.Size = New System.Drawing.Size(15, 13)
        Me.lblTBForexSign.TabIndex = 21
        Me.lblTBForexSign.Text = "+"
        '
        'txtAdjustedForexManual
        '
        Me.txtAdjustedForexManual.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAdjustedForexManual.BackColor = System.Drawing.Color.White
        Me.txtAdjustedForexManual.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAdjustedForexManual.DecimalPoint = 0
        Me.txtAdjustedForexManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdjustedForexManual.Location = New System.Drawing.Point(504, 264)
        Me.txtAdjustedForexManual.Name = "txtAdjustedForexManual"
        Me.txtAdjustedForexManual.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdjustedForexManual.Size = New System.Drawing.Size(100, 21)
        Me.txtAdjustedForexManual.TabIndex = 38
        Me.txtAdjustedForexManual.Text = "0"
        Me.txtAdjustedForexManual.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAdjustedForexManual
        '
        Me.lblAdjustedForexManual.AutoSize = True
        Me.lblAdjustedForexManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjustedForexManual.Location = New System.Drawing.Point(501, 231)
        Me.lblAdjustedForexManual.Name = "lblAdjustedForexManual"
        Me.lblAdjustedForexManual.Size = New System.Drawing.Size(100, 30)
        Me.lblAdjustedForexManual.TabIndex = 32
        Me.lblAdjustedForexManual.Text = "Adj CF Forex Diff " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Manual)"
        '
        'picBoxReconciliationHelp
        '
        Me.picBoxReconciliationHelp.Image = My.Resources.Resources.els_help_48
        Me.picBoxReconciliationHelp.Location = New System.Drawing.Point(660, 6)
        Me.picBoxReconciliationHelp.Name = "picBoxReconciliationHelp"
        Me.picBoxReconciliationHelp.Size = New System.Drawing.Size(48, 48)
        Me.picBoxReconciliationHelp.TabIndex = 53
        Me.picBoxReconciliationHelp.TabStop = False
        '
        'picBoxReconciliationInfo
        '
        Me.picBoxReconciliationInfo.Image = My.Resources.Resources.els_info_48
        Me.picBoxReconciliationInfo.Location = New System.Drawing.Point(720, 6)
        Me.picBoxReconciliationInfo.Name = "picBoxReconciliationInfo"
        Me.picBoxReconciliationInfo.Size = New System.Drawing.Size(48, 48)
        Me.picBoxReconciliationInfo.TabIndex = 52
        Me.picBoxReconciliationInfo.TabStop = False
        '
        'lblCFEntryTotal
        '
        Me.lblCFEntryTotal.AutoSize = True
        Me.lblCFEntryTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFEntryTotal.Location = New System.Drawing.Point(13, 140)
        Me.lblCFEntryTotal.Name = "lblCFEntryTotal"
        Me.lblCFEntryTotal.Size = New System.Drawing.Size(124, 15)
        Me.lblCFEntryTotal.TabIndex = 17
        Me.lblCFEntryTotal.Text = "Cash Flow Entry Total"
        '
        'txtNonCashWeightedAverage
        '
        Me.txtNonCashWeightedAverage.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtNonCashWeightedAverage.BackColor = System.Drawing.Color.White
        Me.txtNonCashWeightedAverage.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtNonCashWeightedAverage.DecimalPoint = 0
        Me.txtNonCashWeightedAverage.Enabled = False
        Me.txtNonCashWeightedAverage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNonCashWeightedAverage.Location = New System.Drawing.Point(137, 264)
        Me.txtNonCashWeightedAverage.Name = "txtNonCashWeightedAverage"
        Me.txtNonCashWeightedAverage.ReadOnly = True
        Me.txtNonCashWeightedAverage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNonCashWeightedAverage.Size = New System.Drawing.Size(100, 21)
        Me.txtNonCashWeightedAverage.TabIndex = 35
        Me.txtNonCashWeightedAverage.Text = "0"
        Me.txtNonCashWeightedAverage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNonCashWeightedForex
        '
        Me.lblNonCashWeightedForex.AutoSize = True
        Me.lblNonCashWeightedForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNonCashWeightedForex.Location = New System.Drawing.Point(134, 231)
        Me.lblNonCashWeightedForex.Name = "lblNonCashWeightedForex"
        Me.lblNonCashWeightedForex.Size = New System.Drawing.Size(98, 15)
        Me.lblNonCashWeightedForex.TabIndex = 29
        Me.lblNonCashWeightedForex.Text = "W. Avg Forex Diff"
        '
        'txtAdjustedForex
        '
        Me.txtAdjustedForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAdjustedForex.BackColor = System.Drawing.Color.White
        Me.txtAdjustedForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAdjustedForex.DecimalPoint = 0
        Me.txtAdjustedForex.Enabled = False
        Me.txtAdjustedForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAdjustedForex.Location = New System.Drawing.Point(262, 264)
        Me.txtAdjustedForex.Name = "txtAdjustedForex"
        Me.txtAdjustedForex.ReadOnly = True
        Me.txtAdjustedForex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAdjustedForex.Size = New System.Drawing.Size(100, 21)
        Me.txtAdjustedForex.TabIndex = 36
        Me.txtAdjustedForex.Text = "0"
        Me.txtAdjustedForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAdjustedForex
        '
        Me.lblAdjustedForex.AutoSize = True
        Me.lblAdjustedForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjustedForex.Location = New System.Drawing.Point(259, 231)
        Me.lblAdjustedForex.Name = "lblAdjustedForex"
        Me.lblAdjustedForex.Size = New System.Drawing.Size(100, 30)
        Me.lblAdjustedForex.TabIndex = 30
        Me.lblAdjustedForex.Text = "Adj CF Forex Diff " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Auto)"
        '
        'txtCashFlowForex
        '
        Me.txtCashFlowForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCashFlowForex.BackColor = System.Drawing.Color.White
        Me.txtCashFlowForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCashFlowForex.DecimalPoint = 0
        Me.txtCashFlowForex.Enabled = False
        Me.txtCashFlowForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCashFlowForex.Location = New System.Drawing.Point(16, 264)
        Me.txtCashFlowForex.Name = "txtCashFlowForex"
        Me.txtCashFlowForex.ReadOnly = True
        Me.txtCashFlowForex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCashFlowForex.Size = New System.Drawing.Size(100, 21)
        Me.txtCashFlowForex.TabIndex = 34
        Me.txtCashFlowForex.Text = "0"
        Me.txtCashFlowForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtForexTotal
        '
        Me.txtForexTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtForexTotal.BackColor = System.Drawing.Color.White
        Me.txtForexTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtForexTotal.DecimalPoint = 0
        Me.txtForexTotal.Enabled = False
        Me.txtForexTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForexTotal.Location = New System.Drawing.Point(646, 264)
        Me.txtForexTotal.Name = "txtForexTotal"
        Me.txtForexTotal.Size = New System.Drawing.Size(100, 21)
        Me.txtForexTotal.TabIndex = 40
        Me.txtForexTotal.TabStop = False
        Me.txtForexTotal.Text = "0"
        Me.txtForexTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblForexToTal
        '
        Me.lblForexToTal.AutoSize = True
        Me.lblForexToTal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForexToTal.Location = New System.Drawing.Point(681, 231)
        Me.lblForexToTal.Name = "lblForexToTal"
        Me.lblForexToTal.Size = New System.Drawing.Size(34, 15)
        Me.lblForexToTal.TabIndex = 33
        Me.lblForexToTal.Text = "Total"
        '
        'lblCashFlowForex
        '
        Me.lblCashFlowForex.AutoSize = True
        Me.lblCashFlowForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowForex.Location = New System.Drawing.Point(13, 231)
        Me.lblCashFlowForex.Name = "lblCashFlowForex"
        Me.lblCashFlowForex.Size = New System.Drawing.Size(77, 15)
        Me.lblCashFlowForex.TabIndex = 28
        Me.lblCashFlowForex.Text = "CF Forex Diff"
        '
        'txtTBForex
        '
        Me.txtTBForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTBForex.BackColor = System.Drawing.Color.White
        Me.txtTBForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBForex.DecimalPoint = 0
        Me.txtTBForex.Enabled = False
        Me.txtTBForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBForex.Location = New System.Drawing.Point(646, 164)
        Me.txtTBForex.Name = "txtTBForex"
        Me.txtTBForex.Size = New System.Drawing.Size(100, 21)
        Me.txtTBForex.TabIndex = 22
        Me.txtTBForex.TabStop = False
        Me.txtTBForex.Text = "0"
        Me.txtTBForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTBForex
        '
        Me.lblTBForex.AutoSize = True
        Me.lblTBForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBForex.Location = New System.Drawing.Point(13, 168)
        Me.lblTBForex.Name = "lblTBForex"
        Me.lblTBForex.Size = New System.Drawing.Size(115, 15)
        Me.lblTBForex.TabIndex = 20
        Me.lblTBForex.Text = "TB Forex Difference"
        '
        'lblEndMinus
        '
        Me.lblEndMinus.AutoSize = True
        Me.lblEndMinus.Location = New System.Drawing.Point(243, 353)
        Me.lblEndMinus.Name = "lblEndMinus"
        Me.lblEndMinus.Size = New System.Drawing.Size(11, 13)
        Me.lblEndMinus.TabIndex = 55
        Me.lblEndMinus.Text = "-"
        '
        'lblEndPlus2
        '
        Me.lblEndPlus2.AutoSize = True
        Me.lblEndPlus2.Location = New System.Drawing.Point(371, 353)
        Me.lblEndPlus2.Name = "lblEndPlus2"
        Me.lblEndPlus2.Size = New System.Drawing.Size(15, 13)
        Me.lblEndPlus2.TabIndex = 57
        Me.lblEndPlus2.Text = "+"
        '
        'lblEndPlus1
        '
        Me.lblEndPlus1.AutoSize = True
        Me.lblEndPlus1.Location = New System.Drawing.Point(120, 353)
        Me.lblEndPlus1.Name = "lblEndPlus1"
        Me.lblEndPlus1.Size = New System.Drawing.Size(15, 13)
        Me.lblEndPlus1.TabIndex = 53
        Me.lblEndPlus1.Text = "+"
        '
        'lblEndPreAcq
        '
        Me.lblEndPreAcq.AutoSize = True
        Me.lblEndPreAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndPreAcq.Location = New System.Drawing.Point(259, 332)
        Me.lblEndPreAcq.Name = "lblEndPreAcq"
        Me.lblEndPreAcq.Size = New System.Drawing.Size(66, 15)
        Me.lblEndPreAcq.TabIndex = 49
        Me.lblEndPreAcq.Text = "Acquisition"
        '
        'txtEndPreAcq
        '
        Me.txtEndPreAcq.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtEndPreAcq.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEndPreAcq.DecimalPoint = 0
        Me.txtEndPreAcq.Enabled = False
        Me.txtEndPreAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEndPreAcq.Location = New System.Drawing.Point(262, 348)
        Me.txtEndPreAcq.Name = "txtEndPreAcq"
        Me.txtEndPreAcq.Size = New System.Drawing.Size(100, 21)
        Me.txtEndPreAcq.TabIndex = 56
        Me.txtEndPreAcq.TabStop = False
        Me.txtEndPreAcq.Text = "0"
        Me.txtEndPreAcq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalEnd
        '
        Me.lblTotalEnd.AutoSize = True
        Me.lblTotalEnd.Location = New System.Drawing.Point(689, 332)
        Me.lblTotalEnd.Name = "lblTotalEnd"
        Me.lblTotalEnd.Size = New System.Drawing.Size(31, 13)
        Me.lblTotalEnd.TabIndex = 51
        Me.lblTotalEnd.Text = "Total"
        '
        'lblDisposal
        '
        Me.lblDisposal.AutoSize = True
        Me.lblDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisposal.Location = New System.Drawing.Point(386, 332)
        Me.lblDisposal.Name = "lblDisposal"
        Me.lblDisposal.Size = New System.Drawing.Size(55, 15)
        Me.lblDisposal.TabIndex = 50
        Me.lblDisposal.Text = "Disposal"
        '
        'lblTBEnd
        '
        Me.lblTBEnd.AutoSize = True
        Me.lblTBEnd.Location = New System.Drawing.Point(9, 332)
        Me.lblTBEnd.Name = "lblTBEnd"
        Me.lblTBEnd.Size = New System.Drawing.Size(70, 13)
        Me.lblTBEnd.TabIndex = 47
        Me.lblTBEnd.Text = "Trial Balance "
        '
        'txtTotalEnd
        '
        Me.txtTotalEnd.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalEnd.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalEnd.DecimalPoint = 0
        Me.txtTotalEnd.Enabled = False
        Me.txtTotalEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalEnd.Location = New System.Drawing.Point(646, 348)
        Me.txtTotalEnd.Name = "txtTotalEnd"
        Me.txtTotalEnd.Size = New System.Drawing.Size(100, 21)
        Me.txtTotalEnd.TabIndex = 60
        Me.txtTotalEnd.TabStop = False
        Me.txtTotalEnd.Text = "0"
        Me.txtTotalEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDisposal
        '
        Me.txtDisposal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDisposal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDisposal.DecimalPoint = 0
        Me.txtDisposal.Enabled = False
        Me.txtDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposal.Location = New System.Drawing.Point(389, 348)
        Me.txtDisposal.Name = "txtDisposal"
        Me.txtDisposal.Size = New System.Drawing.Size(100, 21)
        Me.txtDisposal.TabIndex = 58
        Me.txtDisposal.TabStop = False
        Me.txtDisposal.Text = "0"
        Me.txtDisposal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblJournalEntriesEnd
        '
        Me.lblJournalEntriesEnd.AutoSize = True
        Me.lblJournalEntriesEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournalEntriesEnd.Location = New System.Drawing.Point(134, 332)
        Me.lblJournalEntriesEnd.Name = "lblJournalEntriesEnd"
        Me.lblJournalEntriesEnd.Size = New System.Drawing.Size(89, 15)
        Me.lblJournalEntriesEnd.TabIndex = 48
        Me.lblJournalEntriesEnd.Text = "Journal Entries"
        '
        'txtJournalEntriesEnd
        '
        Me.txtJournalEntriesEnd.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtJournalEntriesEnd.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtJournalEntriesEnd.DecimalPoint = 0
        Me.txtJournalEntriesEnd.Enabled = False
        Me.txtJournalEntriesEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJournalEntriesEnd.Location = New System.Drawing.Point(137, 348)
        Me.txtJournalEntriesEnd.Name = "txtJournalEntriesEnd"
        Me.txtJournalEntriesEnd.Size = New System.Drawing.Size(100, 21)
        Me.txtJournalEntriesEnd.TabIndex = 54
        Me.txtJournalEntriesEnd.TabStop = False
        Me.txtJournalEntriesEnd.Text = "0"
        Me.txtJournalEntriesEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtVariance
        '
        Me.txtVariance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtVariance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtVariance.DecimalPoint = 0
        Me.txtVariance.Enabled = False
        Me.txtVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariance.Location = New System.Drawing.Point(646, 371)
        Me.txtVariance.Name = "txtVariance"
        Me.txtVariance.Size = New System.Drawing.Size(100, 21)
        Me.txtVariance.TabIndex = 62
        Me.txtVariance.TabStop = False
        Me.txtVariance.Text = "0"
        Me.txtVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVariance
        '
        Me.lblVariance.AutoSize = True
        Me.lblVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVariance.Location = New System.Drawing.Point(9, 374)
        Me.lblVariance.Name = "lblVariance"
        Me.lblVariance.Size = New System.Drawing.Size(288, 15)
        Me.lblVariance.TabIndex = 61
        Me.lblVariance.Text = "Variance/ Net Increase/Decrease In Working Capital"
        '
        'txtTBEndPeriod
        '
        Me.txtTBEndPeriod.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTBEndPeriod.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBEndPeriod.DecimalPoint = 0
        Me.txtTBEndPeriod.Enabled = False
        Me.txtTBEndPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBEndPeriod.Location = New System.Drawing.Point(16, 348)
        Me.txtTBEndPeriod.Name = "txtTBEndPeriod"
        Me.txtTBEndPeriod.Size = New System.Drawing.Size(100, 21)
        Me.txtTBEndPeriod.TabIndex = 52
        Me.txtTBEndPeriod.TabStop = False
        Me.txtTBEndPeriod.Text = "0"
        Me.txtTBEndPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTBEndPeriod
        '
        Me.lblTBEndPeriod.AutoSize = True
        Me.lblTBEndPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBEndPeriod.Location = New System.Drawing.Point(13, 313)
        Me.lblTBEndPeriod.Name = "lblTBEndPeriod"
        Me.lblTBEndPeriod.Size = New System.Drawing.Size(108, 15)
        Me.lblTBEndPeriod.TabIndex = 46
        Me.lblTBEndPeriod.Text = "As at end of period"
        '
        'txtReconciliationAmt
        '
        Me.txtReconciliationAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtReconciliationAmt.BackColor = System.Drawing.Color.White
        Me.txtReconciliationAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtReconciliationAmt.DecimalPoint = 0
        Me.txtReconciliationAmt.Enabled = False
        Me.txtReconciliationAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReconciliationAmt.Location = New System.Drawing.Point(646, 137)
        Me.txtReconciliationAmt.Name = "txtReconciliationAmt"
        Me.txtReconciliationAmt.ReadOnly = True
        Me.txtReconciliationAmt.Size = New System.Drawing.Size(100, 21)
        Me.txtReconciliationAmt.TabIndex = 19
        Me.txtReconciliationAmt.TabStop = False
        Me.txtReconciliationAmt.Text = "0"
        Me.txtReconciliationAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOpeningMinus
        '
        Me.lblOpeningMinus.AutoSize = True
        Me.lblOpeningMinus.Location = New System.Drawing.Point(243, 115)
        Me.lblOpeningMinus.Name = "lblOpeningMinus"
        Me.lblOpeningMinus.Size = New System.Drawing.Size(11, 13)
        Me.lblOpeningMinus.TabIndex = 12
        Me.lblOpeningMinus.Text = "-"
        '
        'lblOpeningPlus2
        '
        Me.lblOpeningPlus2.AutoSize = True
        Me.lblOpeningPlus2.Location = New System.Drawing.Point(370, 115)
        Me.lblOpeningPlus2.Name = "lblOpeningPlus2"
        Me.lblOpeningPlus2.Size = New System.Drawing.Size(15, 13)
        Me.lblOpeningPlus2.TabIndex = 14
        Me.lblOpeningPlus2.Text = "+"
        '
        'lblOpeningPlus1
        '
        Me.lblOpeningPlus1.AutoSize = True
        Me.lblOpeningPlus1.Location = New System.Drawing.Point(121, 115)
        Me.lblOpeningPlus1.Name = "lblOpeningPlus1"
        Me.lblOpeningPlus1.Size = New System.Drawing.Size(15, 13)
        Me.lblOpeningPlus1.TabIndex = 10
        Me.lblOpeningPlus1.Text = "+"
        '
        'lblBeginDisposal
        '
        Me.lblBeginDisposal.AutoSize = True
        Me.lblBeginDisposal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeginDisposal.Location = New System.Drawing.Point(386, 93)
        Me.lblBeginDisposal.Name = "lblBeginDisposal"
        Me.lblBeginDisposal.Size = New System.Drawing.Size(55, 15)
        Me.lblBeginDisposal.TabIndex = 7
        Me.lblBeginDisposal.Text = "Disposal"
        '
        'txtDisposalBegin
        '
        Me.txtDisposalBegin.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDisposalBegin.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDisposalBegin.DecimalPoint = 0
        Me.txtDisposalBegin.Enabled = False
        Me.txtDisposalBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalBegin.Location = New System.Drawing.Point(389, 110)
        Me.txtDisposalBegin.Name = "txtDisposalBegin"
        Me.txtDisposalBegin.Size = New System.Drawing.Size(100, 21)
        Me.txtDisposalBegin.TabIndex = 15
        Me.txtDisposalBegin.TabStop = False
        Me.txtDisposalBegin.Text = "0"
        Me.txtDisposalBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOpeningTotal
        '
        Me.lblOpeningTotal.AutoSize = True
        Me.lblOpeningTotal.Location = New System.Drawing.Point(681, 96)
        Me.lblOpeningTotal.Name = "lblOpeningTotal"
        Me.lblOpeningTotal.Size = New System.Drawing.Size(31, 13)
        Me.lblOpeningTotal.TabIndex = 8
        Me.lblOpeningTotal.Text = "Total"
        '
        'lblOpenPreAcq
        '
        Me.lblOpenPreAcq.AutoSize = True
        Me.lblOpenPreAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenPreAcq.Location = New System.Drawing.Point(259, 94)
        Me.lblOpenPreAcq.Name = "lblOpenPreAcq"
        Me.lblOpenPreAcq.Size = New System.Drawing.Size(66, 15)
        Me.lblOpenPreAcq.TabIndex = 6
        Me.lblOpenPreAcq.Text = "Acquisition"
        '
        'lblOpeningTB
        '
        Me.lblOpeningTB.AutoSize = True
        Me.lblOpeningTB.Location = New System.Drawing.Point(9, 96)
        Me.lblOpeningTB.Name = "lblOpeningTB"
        Me.lblOpeningTB.Size = New System.Drawing.Size(73, 13)
        Me.lblOpeningTB.TabIndex = 4
        Me.lblOpeningTB.Text = " Trial Balance "
        '
        'txtPreAcqBegin
        '
        Me.txtPreAcqBegin.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPreAcqBegin.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPreAcqBegin.DecimalPoint = 0
        Me.txtPreAcqBegin.Enabled = False
        Me.txtPreAcqBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreAcqBegin.Location = New System.Drawing.Point(262, 110)
        Me.txtPreAcqBegin.Name = "txtPreAcqBegin"
        Me.txtPreAcqBegin.Size = New System.Drawing.Size(100, 21)
        Me.txtPreAcqBegin.TabIndex = 13
        Me.txtPreAcqBegin.TabStop = False
        Me.txtPreAcqBegin.Text = "0"
        Me.txtPreAcqBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalBegin
        '
        Me.txtTotalBegin.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalBegin.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalBegin.DecimalPoint = 0
        Me.txtTotalBegin.Enabled = False
        Me.txtTotalBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalBegin.Location = New System.Drawing.Point(646, 110)
        Me.txtTotalBegin.Name = "txtTotalBegin"
        Me.txtTotalBegin.Size = New System.Drawing.Size(100, 21)
        Me.txtTotalBegin.TabIndex = 16
        Me.txtTotalBegin.TabStop = False
        Me.txtTotalBegin.Text = "0"
        Me.txtTotalBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtJournalEntries
        '
        Me.txtJournalEntries.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtJournalEntries.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtJournalEntries.DecimalPoint = 0
        Me.txtJournalEntries.Enabled = False
        Me.txtJournalEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJournalEntries.Location = New System.Drawing.Point(137, 110)
        Me.txtJournalEntries.Name = "txtJournalEntries"
        Me.txtJournalEntries.Size = New System.Drawing.Size(100, 21)
        Me.txtJournalEntries.TabIndex = 11
        Me.txtJournalEntries.TabStop = False
        Me.txtJournalEntries.Text = "0"
        Me.txtJournalEntries.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOpenJournalEntries
        '
        Me.lblOpenJournalEntries.AutoSize = True
        Me.lblOpenJournalEntries.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenJournalEntries.Location = New System.Drawing.Point(134, 94)
        Me.lblOpenJournalEntries.Name = "lblOpenJournalEntries"
        Me.lblOpenJournalEntries.Size = New System.Drawing.Size(89, 15)
        Me.lblOpenJournalEntries.TabIndex = 5
        Me.lblOpenJournalEntries.Text = "Journal Entries"
        '
        'txtTBBegin
        '
        Me.txtTBBegin.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTBBegin.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTBBegin.DecimalPoint = 0
        Me.txtTBBegin.Enabled = False
        Me.txtTBBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBBegin.Location = New System.Drawing.Point(16, 110)
        Me.txtTBBegin.Name = "txtTBBegin"
        Me.txtTBBegin.Size = New System.Drawing.Size(100, 21)
        Me.txtTBBegin.TabIndex = 9
        Me.txtTBBegin.TabStop = False
        Me.txtTBBegin.Text = "0"
        Me.txtTBBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTBBegin
        '
        Me.lblTBBegin.AutoSize = True
        Me.lblTBBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBBegin.Location = New System.Drawing.Point(13, 74)
        Me.lblTBBegin.Name = "lblTBBegin"
    End Sub
End Class
