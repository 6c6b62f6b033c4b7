Partial Class W_PiecemealDisposalGainLoss
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'Label66
        '
        Me.Label66.TabIndex = 24
        Me.Label66.Text = "Acquisition Trial Balance"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label67.Location = New System.Drawing.Point(14, 220)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(75, 13)
        Me.Label67.TabIndex = 23
        Me.Label67.Text = "Account Code"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Location = New System.Drawing.Point(14, 108)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(102, 13)
        Me.Label68.TabIndex = 22
        Me.Label68.Text = "Total Shares Issued"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(14, 52)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(81, 13)
        Me.Label73.TabIndex = 20
        Me.Label73.Text = "Entity Selection"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(14, 24)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(63, 13)
        Me.Label83.TabIndex = 21
        Me.Label83.Text = "Introduction"
        '
        'WizardProgress
        '
        Me.WizardProgress.Controls.Add(Me.Panel14)
        Me.WizardProgress.Controls.Add(Me.Panel16)
        Me.WizardProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardProgress.IsFinishPage = False
        Me.WizardProgress.IsValidating = True
        Me.WizardProgress.Location = New System.Drawing.Point(0, 0)
        Me.WizardProgress.Name = "WizardProgress"
        Me.WizardProgress.Size = New System.Drawing.Size(980, 428)
        Me.WizardProgress.TabIndex = 8
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.pnlResultGainLoss)
        Me.Panel14.Controls.Add(Me.Label140)
        Me.Panel14.Controls.Add(Me.txtAcquisition)
        Me.Panel14.Controls.Add(Me.Label128)
        Me.Panel14.Controls.Add(Me.Label125)
        Me.Panel14.Controls.Add(Me.Label124)
        Me.Panel14.Controls.Add(Me.txtDisposalCompany)
        Me.Panel14.Controls.Add(Me.txtCostofInvestment)
        Me.Panel14.Controls.Add(Me.txtDisposalProceed)
        Me.Panel14.Controls.Add(Me.Label123)
        Me.Panel14.Controls.Add(Me.Label117)
        Me.Panel14.Controls.Add(Me.txtTotalCredit)
        Me.Panel14.Controls.Add(Me.txtTotalDebit)
        Me.Panel14.Controls.Add(Me.lblTotal)
        Me.Panel14.Controls.Add(Me.dgResult)
        Me.Panel14.Controls.Add(Me.pnlReultEquity)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Location = New System.Drawing.Point(200, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(780, 428)
        Me.Panel14.TabIndex = 7
        '
        'pnlResultGainLoss
        '
        Me.pnlResultGainLoss.Controls.Add(Me.txtAmortised)
        Me.pnlResultGainLoss.Controls.Add(Me.txtDisposalGroup)
        Me.pnlResultGainLoss.Controls.Add(Me.Label130)
        Me.pnlResultGainLoss.Controls.Add(Me.Label132)
        Me.pnlResultGainLoss.Location = New System.Drawing.Point(6, 129)
        Me.pnlResultGainLoss.Name = "pnlResultGainLoss"
        Me.pnlResultGainLoss.Size = New System.Drawing.Size(771, 62)
        Me.pnlResultGainLoss.TabIndex = 10
        Me.pnlResultGainLoss.Visible = False
        '
        'txtAmortised
        '
        Me.txtAmortised.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAmortised.Enabled = False
        Me.txtAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmortised.Location = New System.Drawing.Point(515, 1)
        Me.txtAmortised.Name = "txtAmortised"
        Me.txtAmortised.Size = New System.Drawing.Size(247, 21)
        Me.txtAmortised.TabIndex = 2
        Me.txtAmortised.TabStop = False
        Me.txtAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDisposalGroup
        '
        Me.txtDisposalGroup.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisposalGroup.Enabled = False
        Me.txtDisposalGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalGroup.Location = New System.Drawing.Point(515, 27)
        Me.txtDisposalGroup.Name = "txtDisposalGroup"
        Me.txtDisposalGroup.Size = New System.Drawing.Size(247, 21)
        Me.txtDisposalGroup.TabIndex = 4
        Me.txtDisposalGroup.TabStop = False
        Me.txtDisposalGroup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label130
        '
        Me.Label130.AutoSize = True
        Me.Label130.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label130.Location = New System.Drawing.Point(15, 4)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(164, 15)
        Me.Label130.TabIndex = 1
        Me.Label130.Text = "Add:  Impairment of Goodwill"
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label132.Location = New System.Drawing.Point(15, 30)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(273, 15)
        Me.Label132.TabIndex = 3
        Me.Label132.Text = "Gain/(Loss) on piecemeal disposal at group level"
        '
        'Label140
        '
        Me.Label140.AutoSize = True
        Me.Label140.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label140.Location = New System.Drawing.Point(21, 107)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(168, 15)
        Me.Label140.TabIndex = 8
        Me.Label140.Text = "Less: Post acquisition reserve"
        '
        'txtAcquisition
        '
        Me.txtAcquisition.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAcquisition.Enabled = False
        Me.txtAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcquisition.Location = New System.Drawing.Point(521, 103)
        Me.txtAcquisition.Name = "txtAcquisition"
        Me.txtAcquisition.Size = New System.Drawing.Size(247, 21)
        Me.txtAcquisition.TabIndex = 9
        Me.txtAcquisition.TabStop = False
        Me.txtAcquisition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label128.Location = New System.Drawing.Point(21, 55)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(138, 15)
        Me.Label128.TabIndex = 4
        Me.Label128.Text = "Less: Cost of investment"
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label125.Location = New System.Drawing.Point(21, 81)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(335, 15)
        Me.Label125.TabIndex = 6
        Me.Label125.Text = "Gain/(Loss) on piecemeal disposal at holding company level"
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label124.Location = New System.Drawing.Point(21, 28)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(103, 15)
        Me.Label124.TabIndex = 2
        Me.Label124.Text = "Disposal proceed"
        '
        'txtDisposalCompany
        '
        Me.txtDisposalCompany.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisposalCompany.Enabled = False
        Me.txtDisposalCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalCompany.Location = New System.Drawing.Point(521, 77)
        Me.txtDisposalCompany.Name = "txtDisposalCompany"
        Me.txtDisposalCompany.Size = New System.Drawing.Size(247, 21)
        Me.txtDisposalCompany.TabIndex = 7
        Me.txtDisposalCompany.TabStop = False
        Me.txtDisposalCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCostofInvestment
        '
        Me.txtCostofInvestment.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCostofInvestment.Enabled = False
        Me.txtCostofInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCostofInvestment.Location = New System.Drawing.Point(521, 51)
        Me.txtCostofInvestment.Name = "txtCostofInvestment"
        Me.txtCostofInvestment.Size = New System.Drawing.Size(247, 21)
        Me.txtCostofInvestment.TabIndex = 5
        Me.txtCostofInvestment.TabStop = False
        Me.txtCostofInvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDisposalProceed
        '
        Me.txtDisposalProceed.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisposalProceed.Enabled = False
        Me.txtDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalProceed.Location = New System.Drawing.Point(521, 25)
        Me.txtDisposalProceed.Name = "txtDisposalProceed"
        Me.txtDisposalProceed.Size = New System.Drawing.Size(247, 21)
        Me.txtDisposalProceed.TabIndex = 3
        Me.txtDisposalProceed.TabStop = False
        Me.txtDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label123.ForeColor = System.Drawing.Color.Black
        Me.Label123.Location = New System.Drawing.Point(6, 221)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(267, 20)
        Me.Label123.TabIndex = 13
        Me.Label123.Text = "Result of Gain/Loss on Disposal"
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label117.ForeColor = System.Drawing.Color.Black
        Me.Label117.Location = New System.Drawing.Point(6, 2)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(243, 20)
        Me.Label117.TabIndex = 1
        Me.Label117.Text = "Result of Piecemeal Disposal"
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(635, 400)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 17
        Me.txtTotalCredit.TabStop = False
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(493, 400)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 16
        Me.txtTotalDebit.TabStop = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(453, 403)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 15
        Me.lblTotal.Text = "Total"
        '
        'dgResult
        '
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResult.BackgroundColor = System.Drawing.Color.White
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = False
        Me.dgResult.Location = New System.Drawing.Point(10, 244)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(758, 150)
        Me.dgResult.TabIndex = 14
        '
        'pnlReultEquity
        '
        Me.pnlReultEquity.Controls.Add(Me.txtEquityResultRemeasureGainLoss)
        Me.pnlReultEquity.Controls.Add(Me.Label122)
        Me.pnlReultEquity.Controls.Add(Me.txtEquityResultGoodwill)
        Me.pnlReultEquity.Controls.Add(Me.txtAcceretion)
        Me.pnlReultEquity.Controls.Add(Me.Label60)
        Me.pnlReultEquity.Controls.Add(Me.Label61)
        Me.pnlReultEquity.Location = New System.Drawing.Point(6, 133)
        Me.pnlReultEquity.Name = "pnlReultEquity"
        Me.pnlReultEquity.Size = New System.Drawing.Size(771, 80)
        Me.pnlReultEquity.TabIndex = 11
        Me.pnlReultEquity.Visible = False
        '
        'txtEquityResultRemeasureGainLoss
        '
        Me.txtEquityResultRemeasureGainLoss.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEquityResultRemeasureGainLoss.Enabled = False
        Me.txtEquityResultRemeasureGainLoss.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEquityResultRemeasureGainLoss.Location = New System.Drawing.Point(515, 26)
        Me.txtEquityResultRemeasureGainLoss.Name = "txtEquityResultRemeasureGainLoss"
        Me.txtEquityResultRemeasureGainLoss.Size = New System.Drawing.Size(247, 21)
        Me.txtEquityResultRemeasureGainLoss.TabIndex = 4
        Me.txtEquityResultRemeasureGainLoss.TabStop = False
        Me.txtEquityResultRemeasureGainLoss.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label122
        '
        Me.Label122.AutoSize = True
        Me.Label122.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label122.Location = New System.Drawing.Point(15, 29)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(193, 15)
        Me.Label122.TabIndex = 3
        Me.Label122.Text = "Add: Remeasurement Gain/(Loss)"
        '
        'txtEquityResultGoodwill
        '
        Me.txtEquityResultGoodwill.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEquityResultGoodwill.Enabled = False
        Me.txtEquityResultGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEquityResultGoodwill.Location = New System.Drawing.Point(515, 1)
        Me.txtEquityResultGoodwill.Name = "txtEquityResultGoodwill"
        Me.txtEquityResultGoodwill.Size = New System.Drawing.Size(247, 21)
        Me.txtEquityResultGoodwill.TabIndex = 2
        Me.txtEquityResultGoodwill.TabStop = False
        Me.txtEquityResultGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAcceretion
        '
        Me.txtAcceretion.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAcceretion.Enabled = False
        Me.txtAcceretion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcceretion.Location = New System.Drawing.Point(515, 52)
        Me.txtAcceretion.Name = "txtAcceretion"
        Me.txtAcceretion.Size = New System.Drawing.Size(247, 21)
        Me.txtAcceretion.TabIndex = 6
        Me.txtAcceretion.TabStop = False
        Me.txtAcceretion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(15, 4)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(161, 15)
        Me.Label60.TabIndex = 1
        Me.Label60.Text = "Add: Impairment of Goodwill"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(15, 55)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(193, 15)
        Me.Label61.TabIndex = 5
        Me.Label61.Text = "Acceretion/(Dilution) at group level"
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.BlendPanel8)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel16.Size = New System.Drawing.Size(200, 428)
        Me.Panel16.TabIndex = 6
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label150)
        Me.BlendPanel8.Controls.Add(Me.Label65)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label75)
        Me.BlendPanel8.Controls.Add(Me.Label86)
        Me.BlendPanel8.Controls.Add(Me.Label87)
        Me.BlendPanel8.Controls.Add(Me.Label88)
        Me.BlendPanel8.Controls.Add(Me.Label89)
        Me.BlendPanel8.Controls.Add(Me.Label90)
        Me.BlendPanel8.Controls.Add(Me.Label93)
        Me.BlendPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel8.TabIndex = 186
        '
        'Label150
        '
        Me.Label150.AutoSize = True
        Me.Label150.BackColor = System.Drawing.Color.Transparent
        Me.Label150.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label150.Location = New System.Drawing.Point(14, 192)
        Me.Label150.Name = "Label150"
        Me.Label150.Size = New System.Drawing.Size(48, 13)
        Me.Label150.TabIndex = 29
        Me.Label150.Text = "Methods"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.Location = New System.Drawing.Point(14, 164)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(112, 13)
        Me.Label65.TabIndex = 28
        Me.Label65.Text = "Disposal Trial Balance"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 276)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(46, 13)
        Me.Label70.TabIndex = 27
        Me.Label70.Text = "Finished"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 248)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(70, 13)
        Me.Label75.TabIndex = 26
        Me.Label75.Text = "Proccesing"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 80)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(100, 13)
        Me.Label86.TabIndex = 25
        Me.Label86.Text = "Cost of Investment"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label87.Location = New System.Drawing.Point(14, 136)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(123, 13)
        Me.Label87.TabIndex = 24
        Me.Label87.Text = "Acquisition Trial Balance"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label88.Location = New System.Drawing.Point(14, 220)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(75, 13)
        Me.Label88.TabIndex = 23
        Me.Label88.Text = "Account Code"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Location = New System.Drawing.Point(14, 108)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(102, 13)
        Me.Label89.TabIndex = 22
        Me.Label89.Text = "Total Shares Issued"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 52)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(81, 13)
        Me.Label90.TabIndex = 20
        Me.Label90.Text = "Entity Selection"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(14, 24)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(63, 13)
        Me.Label93.TabIndex = 21
        Me.Label93.Text = "Introduction"
        '
        'WizardDisposalII
        '
        Me.WizardDisposalII.Controls.Add(Me.Panel17)
        Me.WizardDisposalII.Controls.Add(Me.Panel18)
        Me.WizardDisposalII.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardDisposalII.IsFinishPage = False
        Me.WizardDisposalII.IsValidating = True
        Me.WizardDisposalII.Location = New System.Drawing.Point(0, 0)
        Me.WizardDisposalII.Name = "WizardDisposalII"
        Me.WizardDisposalII.Size = New System.Drawing.Size(980, 428)
        Me.WizardDisposalII.TabIndex = 10
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.Label137)
        Me.Panel17.Controls.Add(Me.numDispAvrRate)
        Me.Panel17.Controls.Add(Me.numDispAvrDesc)
        Me.Panel17.Controls.Add(Me.numDispAvrCode)
        Me.Panel17.Controls.Add(Me.Label138)
        Me.Panel17.Controls.Add(Me.numDispClosingRate)
        Me.Panel17.Controls.Add(Me.numDispClosingDesc)
        Me.Panel17.Controls.Add(Me.numDispClosingCode)
        Me.Panel17.Controls.Add(Me.dgDisposalII)
        Me.Panel17.Controls.Add(Me.Label104)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel17.Location = New System.Drawing.Point(200, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(780, 428)
        Me.Panel17.TabIndex = 13
        '
        'Label137
        '
        Me.Label137.AutoSize = True
        Me.Label137.Location = New System.Drawing.Point(10, 59)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(196, 13)
        Me.Label137.TabIndex = 238
        Me.Label137.Text = "Exchange Rate (Income and Expenses)"
        '
        'numDispAvrRate
        '
        Me.numDispAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numDispAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDispAvrRate.DecimalPoint = 13
        Me.numDispAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDispAvrRate.Location = New System.Drawing.Point(426, 56)
        Me.numDispAvrRate.Name = "numDispAvrRate"
        Me.numDispAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numDispAvrRate.TabIndex = 6
        Me.numDispAvrRate.Text = "0"
        Me.numDispAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numDispAvrDesc
        '
        Me.numDispAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispAvrDesc.Enabled = False
        Me.numDispAvrDesc.Location = New System.Drawing.Point(275, 56)
        Me.numDispAvrDesc.Name = "numDispAvrDesc"
        Me.numDispAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numDispAvrDesc.TabIndex = 5
        Me.numDispAvrDesc.TabStop = False
        '
        'numDispAvrCode
        '
        Me.numDispAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispAvrCode.Enabled = False
        Me.numDispAvrCode.Location = New System.Drawing.Point(208, 56)
        Me.numDispAvrCode.Name = "numDispAvrCode"
        Me.numDispAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numDispAvrCode.TabIndex = 4
        Me.numDispAvrCode.TabStop = False
        '
        'Label138
        '
        Me.Label138.AutoSize = True
        Me.Label138.Location = New System.Drawing.Point(10, 37)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(171, 13)
        Me.Label138.TabIndex = 237
        Me.Label138.Text = "Exchange Rate (Assets && Liability)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'numDispClosingRate
        '
        Me.numDispClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numDispClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDispClosingRate.DecimalPoint = 13
        Me.numDispClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDispClosingRate.Location = New System.Drawing.Point(426, 33)
        Me.numDispClosingRate.Name = "numDispClosingRate"
        Me.numDispClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numDispClosingRate.TabIndex = 3
        Me.numDispClosingRate.Text = "0"
        Me.numDispClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numDispClosingDesc
        '
        Me.numDispClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispClosingDesc.Enabled = False
        Me.numDispClosingDesc.Location = New System.Drawing.Point(275, 33)
        Me.numDispClosingDesc.Name = "numDispClosingDesc"
        Me.numDispClosingDesc.Size = New System.Drawing.Size(145, 21)
        Me.numDispClosingDesc.TabIndex = 2
        Me.numDispClosingDesc.TabStop = False
        '
        'numDispClosingCode
        '
        Me.numDispClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispClosingCode.Enabled = False
        Me.numDispClosingCode.Location = New System.Drawing.Point(208, 33)
        Me.numDispClosingCode.Name = "numDispClosingCode"
        Me.numDispClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.numDispClosingCode.TabIndex = 1
        Me.numDispClosingCode.TabStop = False
        '
        'dgDisposalII
        '
        Me.dgDisposalII.AllowUserToAddRows = False
        Me.dgDisposalII.AllowUserToDeleteRows = False
        Me.dgDisposalII.AllowUserToResizeColumns = False
        Me.dgDisposalII.AllowUserToResizeRows = False
        Me.dgDisposalII.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDisposalII.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgDisposalII.BackgroundColor = System.Drawing.Color.White
        Me.dgDisposalII.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDisposalII.DataGridContextMenu = False
        Me.dgDisposalII.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgDisposalII.Location = New System.Drawing.Point(10, 80)
        Me.dgDisposalII.MultiSelect = False
        Me.dgDisposalII.Name = "dgDisposalII"
        Me.dgDisposalII.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDisposalII.Size = New System.Drawing.Size(758, 345)
        Me.dgDisposalII.TabIndex = 7
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label104.ForeColor = System.Drawing.Color.Black
        Me.Label104.Location = New System.Drawing.Point(6, 10)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(346, 20)
        Me.Label104.TabIndex = 182
        Me.Label104.Text = "Details of piecemeal disposal trial balance"
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.BlendPanel10)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel18.Location = New System.Drawing.Point(0, 0)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel18.Size = New System.Drawing.Size(200, 428)
        Me.Panel18.TabIndex = 12
        '
        'BlendPanel10
        '
        Me.BlendPanel10.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel10.Controls.Add(Me.Label147)
        Me.BlendPanel10.Controls.Add(Me.Label105)
        Me.BlendPanel10.Controls.Add(Me.Label106)
        Me.BlendPanel10.Controls.Add(Me.Label107)
        Me.BlendPanel10.Controls.Add(Me.Label108)
        Me.BlendPanel10.Controls.Add(Me.Label109)
        Me.BlendPanel10.Controls.Add(Me.Label110)
        Me.BlendPanel10.Controls.Add(Me.Label111)
        Me.BlendPanel10.Controls.Add(Me.Label112)
        Me.BlendPanel10.Controls.Add(Me.Label113)
        Me.BlendPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel10.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel10.Name = "BlendPanel10"
        Me.BlendPanel10.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel10.TabIndex = 186
        '
        'Label147
        '
        Me.Label147.AutoSize = True
        Me.Label147.BackColor = System.Drawing.Color.Transparent
        Me.Label147.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label147.Location = New System.Drawing.Point(14, 192)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(48, 13)
        Me.Label147.TabIndex = 29
        Me.Label147.Text = "Methods"
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.BackColor = System.Drawing.Color.Transparent
        Me.Label105.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label105.Location = New System.Drawing.Point(14, 164)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(134, 13)
        Me.Label105.TabIndex = 28
        Me.Label105.Text = "Disposal Trial Balance"
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.BackColor = System.Drawing.Color.Transparent
        Me.Label106.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label106.Location = New System.Drawing.Point(14, 276)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(46, 13)
        Me.Label106.TabIndex = 27
        Me.Label106.Text = "Finished"
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.BackColor = System.Drawing.Color.Transparent
        Me.Label107.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label107.Location = New System.Drawing.Point(14, 248)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(60, 13)
        Me.Label107.TabIndex = 26
        Me.Label107.Text = "Proccesing"
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.BackColor = System.Drawing.Color.Transparent
        Me.Label108.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label108.Location = New System.Drawing.Point(14, 80)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(100, 13)
        Me.Label108.TabIndex = 25
        Me.Label108.Text = "Cost of Investment"
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.BackColor = System.Drawing.Color.Transparent
        Me.Label109.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label109.Location = New System.Drawing.Point(14, 136)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(123, 13)
        Me.Label109.TabIndex = 24
        Me.Label109.Text = "Acquisition Trial Balance"
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.BackColor = System.Drawing.Color.Transparent
        Me.Label110.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label110.Location = New System.Drawing.Point(14, 220)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(75, 13)
        Me.Label110.TabIndex = 23
        Me.Label110.Text = "Account Code"
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.BackColor = System.Drawing.Color.Transparent
        Me.Label111.Location = New System.Drawing.Point(14, 108)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(102, 13)
        Me.Label111.TabIndex = 22
        Me.Label111.Text = "Total Shares Issued"
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.BackColor = System.Drawing.Color.Transparent
        Me.Label112.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label112.Location = New System.Drawing.Point(14, 52)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(81, 13)
        Me.Label112.TabIndex = 20
        Me.Label112.Text = "Entity Selection"
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.BackColor = System.Drawing.Color.Transparent
        Me.Label113.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label113.Location = New System.Drawing.Point(14, 24)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(63, 13)
        Me.Label113.TabIndex = 21
        Me.Label113.Text = "Introduction"
        '
        'WizardDisposalI
        '
        Me.WizardDisposalI.Controls.Add(Me.Panel12)
        Me.WizardDisposalI.Controls.Add(Me.Panel15)
        Me.WizardDisposalI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardDisposalI.IsFinishPage = False
        Me.WizardDisposalI.IsValidating = True
        Me.WizardDisposalI.Location = New System.Drawing.Point(0, 0)
        Me.WizardDisposalI.Name = "WizardDisposalI"
        Me.WizardDisposalI.Size = New System.Drawing.Size(980, 428)
        Me.WizardDisposalI.TabIndex = 9
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.chkDisposalProceed)
        Me.Panel12.Controls.Add(Me.Label114)
        Me.Panel12.Controls.Add(Me.numDisposalProceed)
        Me.Panel12.Controls.Add(Me.dgDisposalI)
        Me.Panel12.Controls.Add(Me.Label94)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel12.Location = New System.Drawing.Point(200, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(780, 428)
        Me.Panel12.TabIndex = 11
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.Location = New System.Drawing.Point(453, 405)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(88, 13)
        Me.Label114.TabIndex = 3
        Me.Label114.Text = "Disposal Proceed"
        '
        'numDisposalProceed
        '
        Me.numDisposalProceed.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numDisposalProceed.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDisposalProceed.DecimalPoint = 7
        Me.numDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDisposalProceed.Location = New System.Drawing.Point(555, 400)
        Me.numDisposalProceed.Name = "numDisposalProceed"
        Me.numDisposalProceed.Size = New System.Drawing.Size(100, 21)
        Me.numDisposalProceed.TabIndex = 4
        Me.numDisposalProceed.Text = "0"
        Me.numDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgDisposalI
        '
        Me.dgDisposalI.AllowUserToAddRows = False
        Me.dgDisposalI.AllowUserToDeleteRows = False
        Me.dgDisposalI.AllowUserToResizeColumns = False
        Me.dgDisposalI.AllowUserToResizeRows = False
        Me.dgDisposalI.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDisposalI.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgDisposalI.BackgroundColor = System.Drawing.Color.White
        Me.dgDisposalI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDisposalI.DataGridContextMenu = False
        Me.dgDisposalI.Location = New System.Drawing.Point(10, 33)
        Me.dgDisposalI.MultiSelect = False
        Me.dgDisposalI.Name = "dgDisposalI"
        Me.dgDisposalI.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDisposalI.Size = New System.Drawing.Size(758, 364)
        Me.dgDisposalI.TabIndex = 2
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label94.ForeColor = System.Drawing.Color.Black
        Me.Label94.Location = New System.Drawing.Point(6, 10)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(320, 20)
        Me.Label94.TabIndex = 1
        Me.Label94.Text = "Select piecemeal disposal trial balance"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.BlendPanel9)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel15.Location = New System.Drawing.Point(0, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel15.Size = New System.Drawing.Size(200, 428)
        Me.Panel15.TabIndex = 10
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label146)
        Me.BlendPanel9.Controls.Add(Me.Label95)
        Me.BlendPanel9.Controls.Add(Me.Label96)
        Me.BlendPanel9.Controls.Add(Me.Label97)
        Me.BlendPanel9.Controls.Add(Me.Label98)
        Me.BlendPanel9.Controls.Add(Me.Label99)
        Me.BlendPanel9.Controls.Add(Me.Label100)
        Me.BlendPanel9.Controls.Add(Me.Label101)
        Me.BlendPanel9.Controls.Add(Me.Label102)
        Me.BlendPanel9.Controls.Add(Me.Label103)
        Me.BlendPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel9.Location = New System.Drawing.Point(10, 10)
    End Sub
End Class
