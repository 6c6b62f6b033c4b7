Partial Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'Label104
        '
        Me.Label104.Size = New System.Drawing.Size(260, 20)
        Me.Label104.TabIndex = 182
        Me.Label104.Text = "Details of disposal trial balance"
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
        Me.BlendPanel10.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel10.Controls.Add(Me.Label151)
        Me.BlendPanel10.Controls.Add(Me.Label173)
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
        'Label151
        '
        Me.Label151.AutoSize = True
        Me.Label151.BackColor = System.Drawing.Color.Transparent
        Me.Label151.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label151.Location = New System.Drawing.Point(14, 220)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(93, 13)
        Me.Label151.TabIndex = 31
        Me.Label151.Text = "Remaining Shares"
        '
        'Label173
        '
        Me.Label173.AutoSize = True
        Me.Label173.BackColor = System.Drawing.Color.Transparent
        Me.Label173.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label173.Location = New System.Drawing.Point(14, 248)
        Me.Label173.Name = "Label173"
        Me.Label173.Size = New System.Drawing.Size(48, 13)
        Me.Label173.TabIndex = 30
        Me.Label173.Text = "OCI Item"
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
        Me.Label106.Location = New System.Drawing.Point(14, 304)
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
        Me.Label107.Location = New System.Drawing.Point(14, 276)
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
        Me.Label110.Location = New System.Drawing.Point(14, 192)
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
        Me.WizardDisposalI.TabIndex = 6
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
        'chkDisposalProceed
        '
        Me.chkDisposalProceed.AutoSize = True
        Me.chkDisposalProceed.Location = New System.Drawing.Point(276, 401)
        Me.chkDisposalProceed.Name = "chkDisposalProceed"
        Me.chkDisposalProceed.Size = New System.Drawing.Size(76, 17)
        Me.chkDisposalProceed.TabIndex = 5
        Me.chkDisposalProceed.Text = "Allow Zero"
        Me.chkDisposalProceed.UseVisualStyleBackColor = True
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.Location = New System.Drawing.Point(7, 402)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(88, 13)
        Me.Label114.TabIndex = 3
        Me.Label114.Text = "Disposal Proceed"
        '
        'numDisposalProceed
        '
        Me.numDisposalProceed.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numDisposalProceed.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.numDisposalProceed.DecimalPoint = 7
        Me.numDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDisposalProceed.Location = New System.Drawing.Point(130, 398)
        Me.numDisposalProceed.Name = "numDisposalProceed"
        Me.numDisposalProceed.Size = New System.Drawing.Size(120, 21)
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
        Me.dgDisposalI.Size = New System.Drawing.Size(758, 359)
        Me.dgDisposalI.TabIndex = 2
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label94.ForeColor = System.Drawing.Color.Black
        Me.Label94.Location = New System.Drawing.Point(6, 10)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(234, 20)
        Me.Label94.TabIndex = 1
        Me.Label94.Text = "Select disposal trial balance"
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
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label150)
        Me.BlendPanel9.Controls.Add(Me.Label172)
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
        Me.BlendPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel9.TabIndex = 186
        '
        'Label150
        '
        Me.Label150.AutoSize = True
        Me.Label150.BackColor = System.Drawing.Color.Transparent
        Me.Label150.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label150.Location = New System.Drawing.Point(14, 220)
        Me.Label150.Name = "Label150"
        Me.Label150.Size = New System.Drawing.Size(93, 13)
        Me.Label150.TabIndex = 31
        Me.Label150.Text = "Remaining Shares"
        '
        'Label172
        '
        Me.Label172.AutoSize = True
        Me.Label172.BackColor = System.Drawing.Color.Transparent
        Me.Label172.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label172.Location = New System.Drawing.Point(14, 248)
        Me.Label172.Name = "Label172"
        Me.Label172.Size = New System.Drawing.Size(48, 13)
        Me.Label172.TabIndex = 30
        Me.Label172.Text = "OCI Item"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.BackColor = System.Drawing.Color.Transparent
        Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label95.Location = New System.Drawing.Point(14, 164)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(134, 13)
        Me.Label95.TabIndex = 28
        Me.Label95.Text = "Disposal Trial Balance"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.BackColor = System.Drawing.Color.Transparent
        Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label96.Location = New System.Drawing.Point(14, 304)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(46, 13)
        Me.Label96.TabIndex = 27
        Me.Label96.Text = "Finished"
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.BackColor = System.Drawing.Color.Transparent
        Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label97.Location = New System.Drawing.Point(14, 276)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(60, 13)
        Me.Label97.TabIndex = 26
        Me.Label97.Text = "Proccesing"
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.BackColor = System.Drawing.Color.Transparent
        Me.Label98.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label98.Location = New System.Drawing.Point(14, 80)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(100, 13)
        Me.Label98.TabIndex = 25
        Me.Label98.Text = "Cost of Investment"
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.BackColor = System.Drawing.Color.Transparent
        Me.Label99.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label99.Location = New System.Drawing.Point(14, 136)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(123, 13)
        Me.Label99.TabIndex = 24
        Me.Label99.Text = "Acquisition Trial Balance"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.BackColor = System.Drawing.Color.Transparent
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label100.Location = New System.Drawing.Point(14, 192)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(75, 13)
        Me.Label100.TabIndex = 23
        Me.Label100.Text = "Account Code"
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.BackColor = System.Drawing.Color.Transparent
        Me.Label101.Location = New System.Drawing.Point(14, 108)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(102, 13)
        Me.Label101.TabIndex = 22
        Me.Label101.Text = "Total Shares Issued"
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label102.Location = New System.Drawing.Point(14, 52)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(81, 13)
        Me.Label102.TabIndex = 20
        Me.Label102.Text = "Entity Selection"
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.BackColor = System.Drawing.Color.Transparent
        Me.Label103.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label103.Location = New System.Drawing.Point(14, 24)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(63, 13)
        Me.Label103.TabIndex = 21
        Me.Label103.Text = "Introduction"
        '
        'WizardAcquisitionII
        '
        Me.WizardAcquisitionII.Controls.Add(Me.Panel9)
        Me.WizardAcquisitionII.Controls.Add(Me.Panel10)
        Me.WizardAcquisitionII.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardAcquisitionII.IsFinishPage = False
        Me.WizardAcquisitionII.IsValidating = True
        Me.WizardAcquisitionII.Location = New System.Drawing.Point(0, 0)
        Me.WizardAcquisitionII.Name = "WizardAcquisitionII"
        Me.WizardAcquisitionII.Size = New System.Drawing.Size(980, 428)
        Me.WizardAcquisitionII.TabIndex = 5
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.lblAcquisitionIINote)
        Me.Panel9.Controls.Add(Me.Label135)
        Me.Panel9.Controls.Add(Me.numAcqAvrRate)
        Me.Panel9.Controls.Add(Me.numAcqAvrDesc)
        Me.Panel9.Controls.Add(Me.numAcqAvrCode)
        Me.Panel9.Controls.Add(Me.Label136)
        Me.Panel9.Controls.Add(Me.numAcqClosingRate)
        Me.Panel9.Controls.Add(Me.numAcqClosingDesc)
        Me.Panel9.Controls.Add(Me.numAcqClosingCode)
        Me.Panel9.Controls.Add(Me.dgAcquisitionII)
        Me.Panel9.Controls.Add(Me.lblAcquisitionIIHeader)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(200, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(780, 428)
        Me.Panel9.TabIndex = 11
        '
        'lblAcquisitionIINote
        '
        Me.lblAcquisitionIINote.AutoSize = True
        Me.lblAcquisitionIINote.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAcquisitionIINote.ForeColor = System.Drawing.Color.Red
        Me.lblAcquisitionIINote.Location = New System.Drawing.Point(7, 402)
        Me.lblAcquisitionIINote.Name = "lblAcquisitionIINote"
        Me.lblAcquisitionIINote.Size = New System.Drawing.Size(280, 16)
        Me.lblAcquisitionIINote.TabIndex = 11
        Me.lblAcquisitionIINote.Text = "Note: You may enter Equity's portion only"
        '
        'Label135
        '
        Me.Label135.AutoSize = True
        Me.Label135.Location = New System.Drawing.Point(7, 55)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(196, 13)
        Me.Label135.TabIndex = 6
        Me.Label135.Text = "Exchange Rate (Income and Expenses)"
        '
        'numAcqAvrRate
        '
        Me.numAcqAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAcqAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.numAcqAvrRate.DecimalPoint = 13
        Me.numAcqAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAcqAvrRate.Location = New System.Drawing.Point(423, 52)
        Me.numAcqAvrRate.Name = "numAcqAvrRate"
        Me.numAcqAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numAcqAvrRate.TabIndex = 9
        Me.numAcqAvrRate.Text = "0"
        Me.numAcqAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAcqAvrDesc
        '
        Me.numAcqAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqAvrDesc.Enabled = False
        Me.numAcqAvrDesc.Location = New System.Drawing.Point(272, 52)
        Me.numAcqAvrDesc.Name = "numAcqAvrDesc"
        Me.numAcqAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numAcqAvrDesc.TabIndex = 8
        Me.numAcqAvrDesc.TabStop = False
        '
        'numAcqAvrCode
        '
        Me.numAcqAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqAvrCode.Enabled = False
        Me.numAcqAvrCode.Location = New System.Drawing.Point(205, 52)
        Me.numAcqAvrCode.Name = "numAcqAvrCode"
        Me.numAcqAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numAcqAvrCode.TabIndex = 7
        Me.numAcqAvrCode.TabStop = False
        '
        'Label136
        '
        Me.Label136.AutoSize = True
        Me.Label136.Location = New System.Drawing.Point(7, 33)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(189, 13)
        Me.Label136.TabIndex = 2
        Me.Label136.Text = "Exchange Rate (Assets and Liabilities)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'numAcqClosingRate
        '
        Me.numAcqClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAcqClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.numAcqClosingRate.DecimalPoint = 13
        Me.numAcqClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAcqClosingRate.Location = New System.Drawing.Point(423, 29)
        Me.numAcqClosingRate.Name = "numAcqClosingRate"
        Me.numAcqClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numAcqClosingRate.TabIndex = 5
        Me.numAcqClosingRate.Text = "0"
        Me.numAcqClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAcqClosingDesc
        '
        Me.numAcqClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqClosingDesc.Enabled = False
        Me.numAcqClosingDesc.Location = New System.Drawing.Point(272, 29)
        Me.numAcqClosingDesc.Name = "numAcqClosingDesc"
        Me.numAcqClosingDesc.Size = New System.Drawing.Size(145, 21)
        Me.numAcqClosingDesc.TabIndex = 4
        Me.numAcqClosingDesc.TabStop = False
        '
        'numAcqClosingCode
        '
        Me.numAcqClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAcqClosingCode.Enabled = False
        Me.numAcqClosingCode.Location = New System.Drawing.Point(205, 29)
        Me.numAcqClosingCode.Name = "numAcqClosingCode"
        Me.numAcqClosingCode.Size = New System.Drawing.Size(61, 21)
        Me.numAcqClosingCode.TabIndex = 3
        Me.numAcqClosingCode.TabStop = False
        '
        'dgAcquisitionII
        '
        Me.dgAcquisitionII.AllowUserToAddRows = False
        Me.dgAcquisitionII.AllowUserToDeleteRows = False
        Me.dgAcquisitionII.AllowUserToResizeColumns = False
        Me.dgAcquisitionII.AllowUserToResizeRows = False
        Me.dgAcquisitionII.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisitionII.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisitionII.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisitionII.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisitionII.DataGridContextMenu = True
        Me.dgAcquisitionII.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgAcquisitionII.Location = New System.Drawing.Point(10, 78)
        Me.dgAcquisitionII.MultiSelect = False
        Me.dgAcquisitionII.Name = "dgAcquisitionII"
        Me.dgAcquisitionII.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisitionII.Size = New System.Drawing.Size(758, 319)
        Me.dgAcquisitionII.TabIndex = 10
        '
        'lblAcquisitionIIHeader
        '
        Me.lblAcquisitionIIHeader.AutoSize = True
        Me.lblAcquisitionIIHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAcquisitionIIHeader.ForeColor = System.Drawing.Color.Black
        Me.lblAcquisitionIIHeader.Location = New System.Drawing.Point(6, 7)
        Me.lblAcquisitionIIHeader.Name = "lblAcquisitionIIHeader"
        Me.lblAcquisitionIIHeader.Size = New System.Drawing.Size(280, 20)
        Me.lblAcquisitionIIHeader.TabIndex = 1
        Me.lblAcquisitionIIHeader.Text = "Details of acquisition trial balance"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.BlendPanel6)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel10.Size = New System.Drawing.Size(200, 428)
        Me.Panel10.TabIndex = 10
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label149)
        Me.BlendPanel6.Controls.Add(Me.Label171)
        Me.BlendPanel6.Controls.Add(Me.Label52)
        Me.BlendPanel6.Controls.Add(Me.Label53)
        Me.BlendPanel6.Controls.Add(Me.Label54)
        Me.BlendPanel6.Controls.Add(Me.Label55)
        Me.BlendPanel6.Controls.Add(Me.Label56)
        Me.BlendPanel6.Controls.Add(Me.Label57)
        Me.BlendPanel6.Controls.Add(Me.Label58)
        Me.BlendPanel6.Controls.Add(Me.Label59)
        Me.BlendPanel6.Controls.Add(Me.Label91)
        Me.BlendPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel6.TabIndex = 186
        '
        'Label149
        '
        Me.Label149.AutoSize = True
        Me.Label149.BackColor = System.Drawing.Color.Transparent
        Me.Label149.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label149.Location = New System.Drawing.Point(14, 220)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(93, 13)
        Me.Label149.TabIndex = 31
        Me.Label149.Text = "Remaining Shares"
        '
        'Label171
        '
        Me.Label171.AutoSize = True
        Me.Label171.BackColor = System.Drawing.Color.Transparent
        Me.Label171.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label171.Location = New System.Drawing.Point(14, 248)
        Me.Label171.Name = "Label171"
        Me.Label171.Size = New System.Drawing.Size(48, 13)
        Me.Label171.TabIndex = 30
        Me.Label171.Text = "OCI Item"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 164)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(112, 13)
        Me.Label52.TabIndex = 28
        Me.Label52.Text = "Disposal Trial Balance"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label53.Location = New System.Drawing.Point(14, 304)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(46, 13)
        Me.Label53.TabIndex = 27
        Me.Label53.Text = "Finished"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label54.Location = New System.Drawing.Point(14, 276)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(60, 13)
        Me.Label54.TabIndex = 26
        Me.Label54.Text = "Proccesing"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(14, 80)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(100, 13)
        Me.Label55.TabIndex = 25
        Me.Label55.Text = "Cost of Investment"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label56.Location = New System.Drawing.Point(14, 136)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(148, 13)
        Me.Label56.TabIndex = 24
        Me.Label56.Text = "Acquisition Trial Balance"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label57.Location = New System.Drawing.Point(14, 192)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(75, 13)
        Me.Label57.TabIndex = 23
        Me.Label57.Text = "Account Code"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Location = New System.Drawing.Point(14, 108)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(96, 13)
        Me.Label58.TabIndex = 22
        Me.Label58.Text = "Total Shares Issue"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(14, 52)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(81, 13)
        Me.Label59.TabIndex = 20
        Me.Label59.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.BackColor = System.Drawing.Color.Transparent
        Me.Label91.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label91.Location = New System.Drawing.Point(14, 24)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(63, 13)
        Me.Label91.TabIndex = 21
        Me.Label91.Text = "Introduction"
        '
        'WizardAcquisitionI
        '
        Me.WizardAcquisitionI.Controls.Add(Me.Panel7)
        Me.WizardAcquisitionI.Controls.Add(Me.Panel8)
        Me.WizardAcquisitionI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardAcquisitionI.IsFinishPage = False
        Me.WizardAcquisitionI.IsValidating = True
        Me.WizardAcquisitionI.Location = New System.Drawing.Point(0, 0)
        Me.WizardAcquisitionI.Name = "WizardAcquisitionI"
        Me.WizardAcquisitionI.Size = New System.Drawing.Size(980, 428)
        Me.WizardAcquisitionI.TabIndex = 4
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label139)
        Me.Panel7.Controls.Add(Me.dgAcquisitionI)
        Me.Panel7.Controls.Add(Me.Label43)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(200, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(780, 428)
        Me.Panel7.TabIndex = 9
        '
        'Label139
        '
        Me.Label139.AutoSize = True
        Me.Label139.Location = New System.Drawing.Point(7, 30)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(465, 13)
        Me.Label139.TabIndex = 206
        Me.Label139.Text = "You may select trial balance from the following table or click Next to enter tria" & _
            "l balance manually"
        '
        'dgAcquisitionI
        '
        Me.dgAcquisitionI.AllowUserToAddRows = False
        Me.dgAcquisitionI.AllowUserToDeleteRows = False
        Me.dgAcquisitionI.AllowUserToResizeColumns = False
        Me.dgAcquisitionI.AllowUserToResizeRows = False
        Me.dgAcquisitionI.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisitionI.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisitionI.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisitionI.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisitionI.DataGridContextMenu = False
        Me.dgAcquisitionI.Location = New System.Drawing.Point(10, 46)
        Me.dgAcquisitionI.MultiSelect = False
        Me.dgAcquisitionI.Name = "dgAcquisitionI"
        Me.dgAcquisitionI.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisitionI.Size = New System.Drawing.Size(758, 379)
        Me.dgAcquisitionI.TabIndex = 1
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(6, 10)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(254, 20)
        Me.Label43.TabIndex = 182
        Me.Label43.Text = "Select acquisition trial balance"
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
        Me.BlendPanel5.Controls.Add(Me.Label148)
        Me.BlendPanel5.Controls.Add(Me.Label170)
        Me.BlendPanel5.Controls.Add(Me.Label44)
        Me.BlendPanel5.Controls.Add(Me.Label45)
        Me.BlendPanel5.Controls.Add(Me.Label46)
        Me.BlendPanel5.Controls.Add(Me.Label47)
        Me.BlendPanel5.Controls.Add(Me.Label48)
        Me.BlendPanel5.Controls.Add(Me.Label49)
        Me.BlendPanel5.Controls.Add(Me.Label50)
        Me.BlendPanel5.Controls.Add(Me.Label51)
        Me.BlendPanel5.Controls.Add(Me.Label74)
        Me.BlendPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel5.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel5.TabIndex = 186
        '
        'Label148
        '
        Me.Label148.AutoSize = True
        Me.Label148.BackColor = System.Drawing.Color.Transparent
        Me.Label148.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label148.Location = New System.Drawing.Point(14, 220)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(93, 13)
        Me.Label148.TabIndex = 31
        Me.Label148.Text = "Remaining Shares"
        '
        'Label170
        '
        Me.Label170.AutoSize = True
        Me.Label170.BackColor = System.Drawing.Color.Transparent
        Me.Label170.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label170.Location = New System.Drawing.Point(14, 248)
        Me.Label170.Name = "Label170"
        Me.Label170.Size = New System.Drawing.Size(48, 13)
        Me.Label170.TabIndex = 30
        Me.Label170.Text = "OCI Item"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label44.Location = New System.Drawing.Point(14, 164)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(112, 13)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Disposal Trial Balance"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label45.Location = New System.Drawing.Point(14, 304)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(46, 13)
        Me.Label45.TabIndex = 27
        Me.Label45.Text = "Finished"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label46.Location = New System.Drawing.Point(14, 276)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(60, 13)
        Me.Label46.TabIndex = 26
        Me.Label46.Text = "Proccesing"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(14, 80)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(100, 13)
        Me.Label47.TabIndex = 25
        Me.Label47.Text = "Cost of Investment"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label48.Location = New System.Drawing.Point(14, 136)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(148, 13)
        Me.Label48.TabIndex = 24
        Me.Label48.Text = "Acquisition Trial Balance"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label49.Location = New System.Drawing.Point(14, 192)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(75, 13)
        Me.Label49.TabIndex = 23
        Me.Label49.Text = "Account Code"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Location = New System.Drawing.Point(14, 108)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(102, 13)
        Me.Label50.TabIndex = 22
        Me.Label50.Text = "Total Shares Issued"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(14, 52)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(81, 13)
        Me.Label51.TabIndex = 20
        Me.Label51.Text = "Entity Selection"
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.BackColor = System.Drawing.Color.Transparent
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(14, 24)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(63, 13)
        Me.Label74.TabIndex = 21
        Me.Label74.Text = "Introduction"
        '
        'WizardShareIssue
        '
        Me.WizardShareIssue.Controls.Add(Me.Panel4)
        Me.WizardShareIssue.Controls.Add(Me.Panel6)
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
    End Sub
End Class
