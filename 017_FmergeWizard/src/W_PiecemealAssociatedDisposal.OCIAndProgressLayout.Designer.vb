Partial Class W_PiecemealAssociatedDisposal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()

        '
        'pnlSide
        '
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSide.Location = New System.Drawing.Point(0, 0)
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlSide.Size = New System.Drawing.Size(200, 428)
        Me.pnlSide.TabIndex = 0
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label10)
        Me.BlendPanel1.Controls.Add(Me.Label25)
        Me.BlendPanel1.Controls.Add(Me.Label3)
        Me.BlendPanel1.Controls.Add(Me.Label2)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label28)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel1.TabIndex = 185
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.Location = New System.Drawing.Point(14, 186)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 13)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "OCI Item"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 159)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(48, 13)
        Me.Label25.TabIndex = 28
        Me.Label25.Text = "Methods"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 240)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Finished"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 213)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Proccesing"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Cost of Investment"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(115, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Journal Entry Selection"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 132)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Account Code"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(14, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(81, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(14, 24)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(75, 13)
        Me.Label38.TabIndex = 21
        Me.Label38.Text = "Introduction"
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
        Me.WizardProgress.TabIndex = 11
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.dgOCIResult)
        Me.Panel14.Controls.Add(Me.lblResultOCI)
        Me.Panel14.Controls.Add(Me.txtResultOCI)
        Me.Panel14.Controls.Add(Me.lblResultLine)
        Me.Panel14.Controls.Add(Me.lblResultPostAcq)
        Me.Panel14.Controls.Add(Me.txtAcquisition)
        Me.Panel14.Controls.Add(Me.lblResultGroupLevel)
        Me.Panel14.Controls.Add(Me.lblResultCOI)
        Me.Panel14.Controls.Add(Me.txtResultCompLevel)
        Me.Panel14.Controls.Add(Me.lblResultDisposalProceed)
        Me.Panel14.Controls.Add(Me.txtDisposalGroup)
        Me.Panel14.Controls.Add(Me.txtDisposalCompany)
        Me.Panel14.Controls.Add(Me.txtCostofInvestment)
        Me.Panel14.Controls.Add(Me.txtDisposalProceed)
        Me.Panel14.Controls.Add(Me.lblResultHeader)
        Me.Panel14.Controls.Add(Me.dgResult)
        Me.Panel14.Controls.Add(Me.lblResultJEHeaser)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Location = New System.Drawing.Point(200, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(780, 428)
        Me.Panel14.TabIndex = 7
        '
        'dgOCIResult
        '
        Me.dgOCIResult.AllowUserToAddRows = False
        Me.dgOCIResult.AllowUserToDeleteRows = False
        Me.dgOCIResult.AllowUserToResizeColumns = False
        Me.dgOCIResult.AllowUserToResizeRows = False
        Me.dgOCIResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgOCIResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgOCIResult.BackgroundColor = System.Drawing.Color.White
        Me.dgOCIResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOCIResult.DataGridContextMenu = False
        Me.dgOCIResult.Location = New System.Drawing.Point(11, 398)
        Me.dgOCIResult.MultiSelect = False
        Me.dgOCIResult.Name = "dgOCIResult"
        Me.dgOCIResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgOCIResult.Size = New System.Drawing.Size(213, 20)
        Me.dgOCIResult.TabIndex = 17
        Me.dgOCIResult.TabStop = False
        Me.dgOCIResult.Visible = False
        '
        'lblResultOCI
        '
        Me.lblResultOCI.AutoSize = True
        Me.lblResultOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultOCI.Location = New System.Drawing.Point(8, 128)
        Me.lblResultOCI.Name = "lblResultOCI"
        Me.lblResultOCI.Size = New System.Drawing.Size(228, 15)
        Me.lblResultOCI.TabIndex = 10
        Me.lblResultOCI.Text = "Add: Other comprehensive income/(loss)"
        '
        'txtResultOCI
        '
        Me.txtResultOCI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtResultOCI.Enabled = False
        Me.txtResultOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultOCI.Location = New System.Drawing.Point(522, 125)
        Me.txtResultOCI.Name = "txtResultOCI"
        Me.txtResultOCI.Size = New System.Drawing.Size(247, 21)
        Me.txtResultOCI.TabIndex = 11
        Me.txtResultOCI.TabStop = False
        Me.txtResultOCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResultLine
        '
        Me.lblResultLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblResultLine.Location = New System.Drawing.Point(10, 179)
        Me.lblResultLine.Name = "lblResultLine"
        Me.lblResultLine.Size = New System.Drawing.Size(761, 17)
        Me.lblResultLine.TabIndex = 14
        Me.lblResultLine.Text = "___________________________________________________________________________________________________________________________________________"
        '
        'lblResultPostAcq
        '
        Me.lblResultPostAcq.AutoSize = True
        Me.lblResultPostAcq.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultPostAcq.Location = New System.Drawing.Point(8, 104)
        Me.lblResultPostAcq.Name = "lblResultPostAcq"
        Me.lblResultPostAcq.Size = New System.Drawing.Size(168, 15)
        Me.lblResultPostAcq.TabIndex = 8
        Me.lblResultPostAcq.Text = "Less: Post acquisition reserve"
        '
        'txtAcquisition
        '
        Me.txtAcquisition.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAcquisition.Enabled = False
        Me.txtAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcquisition.Location = New System.Drawing.Point(522, 101)
        Me.txtAcquisition.Name = "txtAcquisition"
        Me.txtAcquisition.Size = New System.Drawing.Size(247, 21)
        Me.txtAcquisition.TabIndex = 9
        Me.txtAcquisition.TabStop = False
        Me.txtAcquisition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResultGroupLevel
        '
        Me.lblResultGroupLevel.AutoSize = True
        Me.lblResultGroupLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultGroupLevel.Location = New System.Drawing.Point(8, 152)
        Me.lblResultGroupLevel.Name = "lblResultGroupLevel"
        Me.lblResultGroupLevel.Size = New System.Drawing.Size(353, 15)
        Me.lblResultGroupLevel.TabIndex = 12
        Me.lblResultGroupLevel.Text = "Gain/(Loss) on Disposal of Associates/JV - Equity at Group Level"
        '
        'lblResultCOI
        '
        Me.lblResultCOI.AutoSize = True
        Me.lblResultCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultCOI.Location = New System.Drawing.Point(8, 55)
        Me.lblResultCOI.Name = "lblResultCOI"
        Me.lblResultCOI.Size = New System.Drawing.Size(138, 15)
        Me.lblResultCOI.TabIndex = 4
        Me.lblResultCOI.Text = "Less: Cost of Investment"
        '
        'txtResultCompLevel
        '
        Me.txtResultCompLevel.AutoSize = True
        Me.txtResultCompLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResultCompLevel.Location = New System.Drawing.Point(8, 80)
        Me.txtResultCompLevel.Name = "txtResultCompLevel"
        Me.txtResultCompLevel.Size = New System.Drawing.Size(371, 15)
        Me.txtResultCompLevel.TabIndex = 6
        Me.txtResultCompLevel.Text = "Gain/(Loss) on Disposal of Associates/JV - Equity at Company Level"
        '
        'lblResultDisposalProceed
        '
        Me.lblResultDisposalProceed.AutoSize = True
        Me.lblResultDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultDisposalProceed.Location = New System.Drawing.Point(8, 33)
        Me.lblResultDisposalProceed.Name = "lblResultDisposalProceed"
        Me.lblResultDisposalProceed.Size = New System.Drawing.Size(104, 15)
        Me.lblResultDisposalProceed.TabIndex = 2
        Me.lblResultDisposalProceed.Text = "Disposal Proceed"
        '
        'txtDisposalGroup
        '
        Me.txtDisposalGroup.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisposalGroup.Enabled = False
        Me.txtDisposalGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalGroup.Location = New System.Drawing.Point(522, 149)
        Me.txtDisposalGroup.Name = "txtDisposalGroup"
        Me.txtDisposalGroup.Size = New System.Drawing.Size(247, 21)
        Me.txtDisposalGroup.TabIndex = 13
        Me.txtDisposalGroup.TabStop = False
        Me.txtDisposalGroup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDisposalCompany
        '
        Me.txtDisposalCompany.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisposalCompany.Enabled = False
        Me.txtDisposalCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalCompany.Location = New System.Drawing.Point(522, 77)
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
        Me.txtCostofInvestment.Location = New System.Drawing.Point(522, 53)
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
        Me.txtDisposalProceed.Location = New System.Drawing.Point(522, 29)
        Me.txtDisposalProceed.Name = "txtDisposalProceed"
        Me.txtDisposalProceed.Size = New System.Drawing.Size(247, 21)
        Me.txtDisposalProceed.TabIndex = 3
        Me.txtDisposalProceed.TabStop = False
        Me.txtDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblResultHeader
        '
        Me.lblResultHeader.AutoSize = True
        Me.lblResultHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblResultHeader.ForeColor = System.Drawing.Color.Black
        Me.lblResultHeader.Location = New System.Drawing.Point(7, 6)
        Me.lblResultHeader.Name = "lblResultHeader"
        Me.lblResultHeader.Size = New System.Drawing.Size(221, 20)
        Me.lblResultHeader.TabIndex = 1
        Me.lblResultHeader.Text = "Gain/Loss Disposal Result"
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
        Me.dgResult.Location = New System.Drawing.Point(11, 223)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(758, 169)
        Me.dgResult.TabIndex = 16
        '
        'lblResultJEHeaser
        '
        Me.lblResultJEHeaser.AutoSize = True
        Me.lblResultJEHeaser.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblResultJEHeaser.ForeColor = System.Drawing.Color.Black
        Me.lblResultJEHeaser.Location = New System.Drawing.Point(7, 196)
        Me.lblResultJEHeaser.Name = "lblResultJEHeaser"
        Me.lblResultJEHeaser.Size = New System.Drawing.Size(342, 20)
        Me.lblResultJEHeaser.TabIndex = 15
        Me.lblResultJEHeaser.Text = "Result of disposal of associated company"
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
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label92)
        Me.BlendPanel8.Controls.Add(Me.Label62)
        Me.BlendPanel8.Controls.Add(Me.Label65)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label75)
        Me.BlendPanel8.Controls.Add(Me.Label86)
        Me.BlendPanel8.Controls.Add(Me.Label87)
        Me.BlendPanel8.Controls.Add(Me.Label89)
        Me.BlendPanel8.Controls.Add(Me.Label90)
        Me.BlendPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel8.TabIndex = 185
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.BackColor = System.Drawing.Color.Transparent
        Me.Label92.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label92.Location = New System.Drawing.Point(14, 186)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(48, 13)
        Me.Label92.TabIndex = 30
        Me.Label92.Text = "OCI Item"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label62.Location = New System.Drawing.Point(14, 159)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(48, 13)
        Me.Label62.TabIndex = 28
        Me.Label62.Text = "Methods"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.Location = New System.Drawing.Point(14, 240)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(46, 13)
        Me.Label65.TabIndex = 27
        Me.Label65.Text = "Finished"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 213)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(70, 13)
        Me.Label70.TabIndex = 26
        Me.Label70.Text = "Proccesing"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 78)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(100, 13)
        Me.Label75.TabIndex = 25
        Me.Label75.Text = "Cost of Investment"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 105)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(115, 13)
        Me.Label86.TabIndex = 24
        Me.Label86.Text = "Journal Entry Selection"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label87.Location = New System.Drawing.Point(14, 132)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(75, 13)
        Me.Label87.TabIndex = 23
        Me.Label87.Text = "Account Code"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label89.Location = New System.Drawing.Point(14, 51)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(81, 13)
        Me.Label89.TabIndex = 20
        Me.Label89.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 24)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(63, 13)
        Me.Label90.TabIndex = 21
        Me.Label90.Text = "Introduction"
        '
        'WizardOCI
        '
        Me.WizardOCI.Controls.Add(Me.Panel23)
        Me.WizardOCI.Controls.Add(Me.Panel19)
        Me.WizardOCI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardOCI.IsFinishPage = False
        Me.WizardOCI.IsValidating = True
        Me.WizardOCI.Location = New System.Drawing.Point(0, 0)
        Me.WizardOCI.Name = "WizardOCI"
        Me.WizardOCI.Size = New System.Drawing.Size(980, 428)
        Me.WizardOCI.TabIndex = 10
        '
        'Panel23
        '
        Me.Panel23.Controls.Add(Me.numOCITaxTotal)
        Me.Panel23.Controls.Add(Me.numOCIAmountTotal)
        Me.Panel23.Controls.Add(Me.btnOtherGoodwill)
        Me.Panel23.Controls.Add(Me.btnReserve)
        Me.Panel23.Controls.Add(Me.btnWriteOff)
        Me.Panel23.Controls.Add(Me.lblTax)
        Me.Panel23.Controls.Add(Me.numOtherGoodwillTax)
        Me.Panel23.Controls.Add(Me.numReserveTax)
        Me.Panel23.Controls.Add(Me.numWriteOffTax)
        Me.Panel23.Controls.Add(Me.lblGainLossNCIPortion)
        Me.Panel23.Controls.Add(Me.lblOCISubCat)
        Me.Panel23.Controls.Add(Me.cboOtherGoodwillOCISub)
        Me.Panel23.Controls.Add(Me.cboReserveOCISub)
        Me.Panel23.Controls.Add(Me.cboWriteOffOCISub)
        Me.Panel23.Controls.Add(Me.cboOtherGoodwill)
        Me.Panel23.Controls.Add(Me.numOtherGoodwill)
        Me.Panel23.Controls.Add(Me.numReserve)
        Me.Panel23.Controls.Add(Me.numWriteOff)
        Me.Panel23.Controls.Add(Me.cboReserve)
        Me.Panel23.Controls.Add(Me.lblAccountCode)
        Me.Panel23.Controls.Add(Me.cboGoodwill)
        Me.Panel23.Controls.Add(Me.lblSelectOCICode)
        Me.Panel23.Controls.Add(Me.lblSelectOCICodeLine)
        Me.Panel23.Controls.Add(Me.lblOCITitle)
        Me.Panel23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel23.Location = New System.Drawing.Point(200, 0)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(780, 428)
        Me.Panel23.TabIndex = 19
        '
        'numOCITaxTotal
        '
        Me.numOCITaxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCITaxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCITaxTotal.DecimalPoint = 0
        Me.numOCITaxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCITaxTotal.Location = New System.Drawing.Point(474, 289)
        Me.numOCITaxTotal.Name = "numOCITaxTotal"
        Me.numOCITaxTotal.ReadOnly = True
        Me.numOCITaxTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCITaxTotal.TabIndex = 34
        Me.numOCITaxTotal.Text = "0"
        Me.numOCITaxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOCIAmountTotal
        '
        Me.numOCIAmountTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCIAmountTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCIAmountTotal.DecimalPoint = 0
        Me.numOCIAmountTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCIAmountTotal.Location = New System.Drawing.Point(341, 289)
        Me.numOCIAmountTotal.Name = "numOCIAmountTotal"
        Me.numOCIAmountTotal.ReadOnly = True
        Me.numOCIAmountTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCIAmountTotal.TabIndex = 33
        Me.numOCIAmountTotal.Text = "0"
        Me.numOCIAmountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnOtherGoodwill
        '
        Me.btnOtherGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.btnOtherGoodwill.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOtherGoodwill.Location = New System.Drawing.Point(601, 266)
        Me.btnOtherGoodwill.Name = "btnOtherGoodwill"
        Me.btnOtherGoodwill.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnOtherGoodwill.Size = New System.Drawing.Size(16, 16)
        Me.btnOtherGoodwill.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnOtherGoodwill.TabIndex = 32
        Me.btnOtherGoodwill.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnReserve
        '
        Me.btnReserve.BackColor = System.Drawing.Color.Transparent
        Me.btnReserve.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnReserve.Location = New System.Drawing.Point(601, 238)
        Me.btnReserve.Name = "btnReserve"
        Me.btnReserve.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnReserve.Size = New System.Drawing.Size(16, 16)
        Me.btnReserve.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnReserve.TabIndex = 26
        Me.btnReserve.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnWriteOff
        '
        Me.btnWriteOff.BackColor = System.Drawing.Color.Transparent
        Me.btnWriteOff.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWriteOff.Location = New System.Drawing.Point(601, 209)
        Me.btnWriteOff.Name = "btnWriteOff"
        Me.btnWriteOff.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnWriteOff.Size = New System.Drawing.Size(16, 16)
        Me.btnWriteOff.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnWriteOff.TabIndex = 20
        Me.btnWriteOff.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblTax
        '
        Me.lblTax.AutoSize = True
        Me.lblTax.Location = New System.Drawing.Point(512, 160)
        Me.lblTax.Name = "lblTax"
        Me.lblTax.Size = New System.Drawing.Size(25, 13)
        Me.lblTax.TabIndex = 13
        Me.lblTax.Text = "Tax"
        Me.lblTax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'numOtherGoodwillTax
        '
        Me.numOtherGoodwillTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwillTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwillTax.DecimalPoint = 0
        Me.numOtherGoodwillTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwillTax.Location = New System.Drawing.Point(474, 262)
        Me.numOtherGoodwillTax.Name = "numOtherGoodwillTax"
        Me.numOtherGoodwillTax.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwillTax.TabIndex = 30
        Me.numOtherGoodwillTax.Text = "0"
        Me.numOtherGoodwillTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserveTax
        '
        Me.numReserveTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveTax.DecimalPoint = 0
        Me.numReserveTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveTax.Location = New System.Drawing.Point(474, 235)
        Me.numReserveTax.Name = "numReserveTax"
        Me.numReserveTax.Size = New System.Drawing.Size(115, 21)
        Me.numReserveTax.TabIndex = 24
        Me.numReserveTax.Text = "0"
        Me.numReserveTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOffTax
        '
        Me.numWriteOffTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffTax.DecimalPoint = 0
        Me.numWriteOffTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffTax.Location = New System.Drawing.Point(474, 208)
        Me.numWriteOffTax.Name = "numWriteOffTax"
        Me.numWriteOffTax.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOffTax.TabIndex = 18
        Me.numWriteOffTax.Text = "0"
        Me.numWriteOffTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGainLossNCIPortion
        '
        Me.lblGainLossNCIPortion.AutoSize = True
        Me.lblGainLossNCIPortion.Location = New System.Drawing.Point(358, 160)
        Me.lblGainLossNCIPortion.Name = "lblGainLossNCIPortion"
        Me.lblGainLossNCIPortion.Size = New System.Drawing.Size(61, 13)
        Me.lblGainLossNCIPortion.TabIndex = 12
        Me.lblGainLossNCIPortion.Text = "Gain/(Loss)"
        Me.lblGainLossNCIPortion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOCISubCat
        '
        Me.lblOCISubCat.AutoSize = True
        Me.lblOCISubCat.Location = New System.Drawing.Point(198, 160)
        Me.lblOCISubCat.Name = "lblOCISubCat"
        Me.lblOCISubCat.Size = New System.Drawing.Size(95, 13)
        Me.lblOCISubCat.TabIndex = 11
        Me.lblOCISubCat.Text = "OCI Sub Category"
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
        Me.cboOtherGoodwillOCISub.Location = New System.Drawing.Point(176, 262)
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
        Me.cboOtherGoodwillOCISub.TabIndex = 28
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
        Me.cboReserveOCISub.Location = New System.Drawing.Point(176, 235)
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
        Me.cboReserveOCISub.TabIndex = 22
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
        Me.cboWriteOffOCISub.Location = New System.Drawing.Point(176, 208)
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
        Me.cboOtherGoodwill.Location = New System.Drawing.Point(10, 262)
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
        Me.cboOtherGoodwill.TabIndex = 27
        Me.cboOtherGoodwill.WhereClause = Nothing
        '
        'numOtherGoodwill
        '
        Me.numOtherGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwill.DecimalPoint = 0
        Me.numOtherGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwill.Location = New System.Drawing.Point(341, 262)
        Me.numOtherGoodwill.Name = "numOtherGoodwill"
        Me.numOtherGoodwill.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwill.TabIndex = 29
        Me.numOtherGoodwill.Text = "0"
        Me.numOtherGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserve
        '
        Me.numReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserve.DecimalPoint = 0
        Me.numReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserve.Location = New System.Drawing.Point(341, 235)
        Me.numReserve.Name = "numReserve"
        Me.numReserve.Size = New System.Drawing.Size(115, 21)
        Me.numReserve.TabIndex = 23
        Me.numReserve.Text = "0"
        Me.numReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOff
        '
        Me.numWriteOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOff.DecimalPoint = 0
        Me.numWriteOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOff.Location = New System.Drawing.Point(341, 208)
        Me.numWriteOff.Name = "numWriteOff"
        Me.numWriteOff.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOff.TabIndex = 17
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
        Me.cboReserve.Location = New System.Drawing.Point(10, 235)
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
        Me.cboReserve.TabIndex = 21
        Me.cboReserve.WhereClause = Nothing
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Location = New System.Drawing.Point(45, 160)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(74, 13)
        Me.lblAccountCode.TabIndex = 10
        Me.lblAccountCode.Text = "Account Code"
        '
        'cboGoodwill
        '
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
        Me.cboGoodwill.Location = New System.Drawing.Point(10, 208)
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
        '
        'lblSelectOCICode
        '
        Me.lblSelectOCICode.AutoSize = True
        Me.lblSelectOCICode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectOCICode.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectOCICode.Location = New System.Drawing.Point(7, 97)
        Me.lblSelectOCICode.Name = "lblSelectOCICode"
        Me.lblSelectOCICode.Size = New System.Drawing.Size(429, 13)
        Me.lblSelectOCICode.TabIndex = 7
        Me.lblSelectOCICode.Text = "Select additional accounts for Other Comprehensive Income (If applicable)"
        '
        'lblSelectOCICodeLine
        '
        Me.lblSelectOCICodeLine.ForeColor = System.Drawing.Color.DarkGray

    End Sub
End Class
