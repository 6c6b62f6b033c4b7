Partial Class W_PiecemealAssociatedDisposal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_PiecemealAssociatedDisposal))
        Me.lblSelectOCICodeLine.Location = New System.Drawing.Point(442, 96)
        Me.lblSelectOCICodeLine.Name = "lblSelectOCICodeLine"
        Me.lblSelectOCICodeLine.Size = New System.Drawing.Size(314, 14)
        Me.lblSelectOCICodeLine.TabIndex = 8
        Me.lblSelectOCICodeLine.Text = "____________________________________________________"
        '
        'lblOCITitle
        '
        Me.lblOCITitle.AutoSize = True
        Me.lblOCITitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOCITitle.ForeColor = System.Drawing.Color.Black
        Me.lblOCITitle.Location = New System.Drawing.Point(6, 10)
        Me.lblOCITitle.Name = "lblOCITitle"
        Me.lblOCITitle.Size = New System.Drawing.Size(459, 20)
        Me.lblOCITitle.TabIndex = 1
        Me.lblOCITitle.Text = "Please specify other comprehensive income (OCI) items "
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.BlendPanel11)
        Me.Panel19.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel19.Location = New System.Drawing.Point(0, 0)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel19.Size = New System.Drawing.Size(200, 428)
        Me.Panel19.TabIndex = 6
        '
        'BlendPanel11
        '
        Me.BlendPanel11.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel11.Controls.Add(Me.Label95)
        Me.BlendPanel11.Controls.Add(Me.Label102)
        Me.BlendPanel11.Controls.Add(Me.Label108)
        Me.BlendPanel11.Controls.Add(Me.Label115)
        Me.BlendPanel11.Controls.Add(Me.Label116)
        Me.BlendPanel11.Controls.Add(Me.Label118)
        Me.BlendPanel11.Controls.Add(Me.Label119)
        Me.BlendPanel11.Controls.Add(Me.Label120)
        Me.BlendPanel11.Controls.Add(Me.Label121)
        Me.BlendPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel11.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel11.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel11.Name = "BlendPanel11"
        Me.BlendPanel11.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel11.TabIndex = 185
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.BackColor = System.Drawing.Color.Transparent
        Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.Location = New System.Drawing.Point(14, 186)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(56, 13)
        Me.Label95.TabIndex = 30
        Me.Label95.Text = "OCI Item"
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label102.Location = New System.Drawing.Point(14, 159)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(48, 13)
        Me.Label102.TabIndex = 28
        Me.Label102.Text = "Methods"
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.BackColor = System.Drawing.Color.Transparent
        Me.Label108.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label108.Location = New System.Drawing.Point(14, 240)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(46, 13)
        Me.Label108.TabIndex = 27
        Me.Label108.Text = "Finished"
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.BackColor = System.Drawing.Color.Transparent
        Me.Label115.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label115.Location = New System.Drawing.Point(14, 213)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(60, 13)
        Me.Label115.TabIndex = 26
        Me.Label115.Text = "Proccesing"
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.BackColor = System.Drawing.Color.Transparent
        Me.Label116.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label116.Location = New System.Drawing.Point(14, 78)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(100, 13)
        Me.Label116.TabIndex = 25
        Me.Label116.Text = "Cost of Investment"
        '
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.BackColor = System.Drawing.Color.Transparent
        Me.Label118.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label118.Location = New System.Drawing.Point(14, 105)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(115, 13)
        Me.Label118.TabIndex = 24
        Me.Label118.Text = "Journal Entry Selection"
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.BackColor = System.Drawing.Color.Transparent
        Me.Label119.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label119.Location = New System.Drawing.Point(14, 132)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(75, 13)
        Me.Label119.TabIndex = 23
        Me.Label119.Text = "Account Code"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.BackColor = System.Drawing.Color.Transparent
        Me.Label120.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label120.Location = New System.Drawing.Point(14, 51)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(81, 13)
        Me.Label120.TabIndex = 20
        Me.Label120.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label121
        '
        Me.Label121.AutoSize = True
        Me.Label121.BackColor = System.Drawing.Color.Transparent
        Me.Label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label121.Location = New System.Drawing.Point(14, 24)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(63, 13)
        Me.Label121.TabIndex = 21
        Me.Label121.Text = "Introduction"
        '
        'WizardMethod
        '
        Me.WizardMethod.Controls.Add(Me.Panel6)
        Me.WizardMethod.Controls.Add(Me.Panel4)
        Me.WizardMethod.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardMethod.IsFinishPage = False
        Me.WizardMethod.IsValidating = True
        Me.WizardMethod.Location = New System.Drawing.Point(0, 0)
        Me.WizardMethod.Name = "WizardMethod"
        Me.WizardMethod.Size = New System.Drawing.Size(980, 428)
        Me.WizardMethod.TabIndex = 9
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.lblTaxCOA)
        Me.Panel6.Controls.Add(Me.cboTaxCOA)
        Me.Panel6.Controls.Add(Me.lblPNLCOA)
        Me.Panel6.Controls.Add(Me.cboPnlCOA)
        Me.Panel6.Controls.Add(Me.cboInvestmentCOA)
        Me.Panel6.Controls.Add(Me.lblInvestmentCOA)
        Me.Panel6.Controls.Add(Me.rbtnJVEquity)
        Me.Panel6.Controls.Add(Me.rbtnAssociates)
        Me.Panel6.Controls.Add(Me.lblMethodTitle)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(200, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(780, 428)
        Me.Panel6.TabIndex = 6
        '
        'lblTaxCOA
        '
        Me.lblTaxCOA.AutoSize = True
        Me.lblTaxCOA.BackColor = System.Drawing.Color.Transparent
        Me.lblTaxCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxCOA.Location = New System.Drawing.Point(47, 184)
        Me.lblTaxCOA.Name = "lblTaxCOA"
        Me.lblTaxCOA.Size = New System.Drawing.Size(79, 15)
        Me.lblTaxCOA.TabIndex = 8
        Me.lblTaxCOA.Text = "Share of Tax "
        Me.lblTaxCOA.Visible = False
        '
        'cboTaxCOA
        '
        Me.cboTaxCOA.AddFormDescription = Nothing
        Me.cboTaxCOA.AddFormName = Nothing
        Me.cboTaxCOA.AllowTextValidating = True
        Me.cboTaxCOA.assemblyName = Nothing
        Me.cboTaxCOA.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxCOA.ConnectionString = Nothing
        Me.cboTaxCOA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxCOA.DecimalPoint = 0
        Me.cboTaxCOA.IncludeField = Nothing
        Me.cboTaxCOA.IncludeID = False
        Me.cboTaxCOA.Location = New System.Drawing.Point(171, 181)
        Me.cboTaxCOA.LookupDataBinding = Nothing
        Me.cboTaxCOA.MaxLength = Nothing
        Me.cboTaxCOA.Name = "cboTaxCOA"
        Me.cboTaxCOA.OrderBy = Nothing
        Me.cboTaxCOA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxCOA.ReturnValue = Nothing
        Me.cboTaxCOA.RowsPerPage = 0
        Me.cboTaxCOA.SetQuerry = Nothing
        Me.cboTaxCOA.Size = New System.Drawing.Size(212, 21)
        Me.cboTaxCOA.StarRankingField = Nothing
        Me.cboTaxCOA.TabIndex = 9
        Me.cboTaxCOA.TabStop = False
        Me.cboTaxCOA.Tag = ""
        Me.cboTaxCOA.Visible = False
        Me.cboTaxCOA.WhereClause = Nothing
        '
        'lblPNLCOA
        '
        Me.lblPNLCOA.AutoSize = True
        Me.lblPNLCOA.BackColor = System.Drawing.Color.Transparent
        Me.lblPNLCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPNLCOA.Location = New System.Drawing.Point(47, 157)
        Me.lblPNLCOA.Name = "lblPNLCOA"
        Me.lblPNLCOA.Size = New System.Drawing.Size(124, 15)
        Me.lblPNLCOA.TabIndex = 6
        Me.lblPNLCOA.Text = "Share of Profit/(Loss) "
        Me.lblPNLCOA.Visible = False
        '
        'cboPnlCOA
        '
        Me.cboPnlCOA.AddFormDescription = Nothing
        Me.cboPnlCOA.AddFormName = Nothing
        Me.cboPnlCOA.AllowTextValidating = True
        Me.cboPnlCOA.assemblyName = Nothing
        Me.cboPnlCOA.BackColor = System.Drawing.Color.Transparent
        Me.cboPnlCOA.ConnectionString = Nothing
        Me.cboPnlCOA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPnlCOA.DecimalPoint = 0
        Me.cboPnlCOA.IncludeField = Nothing
        Me.cboPnlCOA.IncludeID = False
        Me.cboPnlCOA.Location = New System.Drawing.Point(171, 154)
        Me.cboPnlCOA.LookupDataBinding = Nothing
        Me.cboPnlCOA.MaxLength = Nothing
        Me.cboPnlCOA.Name = "cboPnlCOA"
        Me.cboPnlCOA.OrderBy = Nothing
        Me.cboPnlCOA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPnlCOA.ReturnValue = Nothing
        Me.cboPnlCOA.RowsPerPage = 0
        Me.cboPnlCOA.SetQuerry = Nothing
        Me.cboPnlCOA.Size = New System.Drawing.Size(212, 21)
        Me.cboPnlCOA.StarRankingField = Nothing
        Me.cboPnlCOA.TabIndex = 7
        Me.cboPnlCOA.TabStop = False
        Me.cboPnlCOA.Tag = ""
        Me.cboPnlCOA.Visible = False
        Me.cboPnlCOA.WhereClause = Nothing
        '
        'cboInvestmentCOA
        '
        Me.cboInvestmentCOA.AddFormDescription = Nothing
        Me.cboInvestmentCOA.AddFormName = Nothing
        Me.cboInvestmentCOA.AllowTextValidating = True
        Me.cboInvestmentCOA.assemblyName = Nothing
        Me.cboInvestmentCOA.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentCOA.ConnectionString = Nothing
        Me.cboInvestmentCOA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentCOA.DecimalPoint = 0
        Me.cboInvestmentCOA.IncludeField = Nothing
        Me.cboInvestmentCOA.IncludeID = False
        Me.cboInvestmentCOA.Location = New System.Drawing.Point(171, 127)
        Me.cboInvestmentCOA.LookupDataBinding = Nothing
        Me.cboInvestmentCOA.MaxLength = Nothing
        Me.cboInvestmentCOA.Name = "cboInvestmentCOA"
        Me.cboInvestmentCOA.OrderBy = Nothing
        Me.cboInvestmentCOA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentCOA.ReturnValue = Nothing
        Me.cboInvestmentCOA.RowsPerPage = 0
        Me.cboInvestmentCOA.SetQuerry = Nothing
        Me.cboInvestmentCOA.Size = New System.Drawing.Size(212, 21)
        Me.cboInvestmentCOA.StarRankingField = Nothing
        Me.cboInvestmentCOA.TabIndex = 5
        Me.cboInvestmentCOA.TabStop = False
        Me.cboInvestmentCOA.Tag = ""
        Me.cboInvestmentCOA.Visible = False
        Me.cboInvestmentCOA.WhereClause = Nothing
        '
        'lblInvestmentCOA
        '
        Me.lblInvestmentCOA.AutoSize = True
        Me.lblInvestmentCOA.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestmentCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestmentCOA.Location = New System.Drawing.Point(47, 130)
        Me.lblInvestmentCOA.Name = "lblInvestmentCOA"
        Me.lblInvestmentCOA.Size = New System.Drawing.Size(66, 15)
        Me.lblInvestmentCOA.TabIndex = 4
        Me.lblInvestmentCOA.Text = "Investment"
        Me.lblInvestmentCOA.Visible = False
        '
        'rbtnJVEquity
        '
        Me.rbtnJVEquity.AutoSize = True
        Me.rbtnJVEquity.Location = New System.Drawing.Point(50, 83)
        Me.rbtnJVEquity.Name = "rbtnJVEquity"
        Me.rbtnJVEquity.Size = New System.Drawing.Size(76, 17)
        Me.rbtnJVEquity.TabIndex = 3
        Me.rbtnJVEquity.TabStop = True
        Me.rbtnJVEquity.Text = "JV - Equity"
        Me.rbtnJVEquity.UseVisualStyleBackColor = True
        '
        'rbtnAssociates
        '
        Me.rbtnAssociates.AutoSize = True
        Me.rbtnAssociates.Location = New System.Drawing.Point(50, 56)
        Me.rbtnAssociates.Name = "rbtnAssociates"
        Me.rbtnAssociates.Size = New System.Drawing.Size(76, 17)
        Me.rbtnAssociates.TabIndex = 2
        Me.rbtnAssociates.TabStop = True
        Me.rbtnAssociates.Text = "Associates"
        Me.rbtnAssociates.UseVisualStyleBackColor = True
        '
        'lblMethodTitle
        '
        Me.lblMethodTitle.AutoSize = True
        Me.lblMethodTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMethodTitle.ForeColor = System.Drawing.Color.Black
        Me.lblMethodTitle.Location = New System.Drawing.Point(6, 10)
        Me.lblMethodTitle.Name = "lblMethodTitle"
        Me.lblMethodTitle.Size = New System.Drawing.Size(445, 20)
        Me.lblMethodTitle.TabIndex = 1
        Me.lblMethodTitle.Text = "Please specify method to be used to compute disposal"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BlendPanel4)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel4.Size = New System.Drawing.Size(200, 428)
        Me.Panel4.TabIndex = 5
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label88)
        Me.BlendPanel4.Controls.Add(Me.Label57)
        Me.BlendPanel4.Controls.Add(Me.Label8)
        Me.BlendPanel4.Controls.Add(Me.Label9)
        Me.BlendPanel4.Controls.Add(Me.Label16)
        Me.BlendPanel4.Controls.Add(Me.Label20)
        Me.BlendPanel4.Controls.Add(Me.Label21)
        Me.BlendPanel4.Controls.Add(Me.Label23)
        Me.BlendPanel4.Controls.Add(Me.Label24)
        Me.BlendPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel4.TabIndex = 185
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label88.Location = New System.Drawing.Point(14, 186)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(48, 13)
        Me.Label88.TabIndex = 30
        Me.Label88.Text = "OCI Item"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label57.Location = New System.Drawing.Point(14, 159)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(55, 13)
        Me.Label57.TabIndex = 28
        Me.Label57.Text = "Methods"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.Location = New System.Drawing.Point(14, 240)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Finished"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.Location = New System.Drawing.Point(14, 213)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Proccesing"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 78)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 13)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "Cost of Investment"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label20.Location = New System.Drawing.Point(14, 105)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(115, 13)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "Journal Entry Selection"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(14, 132)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(75, 13)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "Account Code"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(14, 51)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(81, 13)
        Me.Label23.TabIndex = 20
        Me.Label23.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 24)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 13)
        Me.Label24.TabIndex = 21
        Me.Label24.Text = "Introduction"
        '
        'WizardCOA
        '
        Me.WizardCOA.Controls.Add(Me.Panel11)
        Me.WizardCOA.Controls.Add(Me.Panel13)
        Me.WizardCOA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCOA.IsFinishPage = False
        Me.WizardCOA.IsValidating = True
        Me.WizardCOA.Location = New System.Drawing.Point(0, 0)
        Me.WizardCOA.Name = "WizardCOA"
        Me.WizardCOA.Size = New System.Drawing.Size(980, 428)
        Me.WizardCOA.TabIndex = 8
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.cboGain)
        Me.Panel11.Controls.Add(Me.Label61)
        Me.Panel11.Controls.Add(Me.Label76)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(780, 428)
        Me.Panel11.TabIndex = 5
        '
        'cboGain
        '
        Me.cboGain.AddFormDescription = Nothing
        Me.cboGain.AddFormName = Nothing
        Me.cboGain.AllowTextValidating = True
        Me.cboGain.assemblyName = Nothing
        Me.cboGain.BackColor = System.Drawing.Color.Transparent
        Me.cboGain.ConnectionString = Nothing
        Me.cboGain.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGain.DecimalPoint = 0
        Me.cboGain.IncludeField = Nothing
        Me.cboGain.IncludeID = False
        Me.cboGain.Location = New System.Drawing.Point(273, 62)
        Me.cboGain.LookupDataBinding = Nothing
        Me.cboGain.MaxLength = Nothing
        Me.cboGain.Name = "cboGain"
        Me.cboGain.OrderBy = Nothing
        Me.cboGain.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGain.ReturnValue = Nothing
        Me.cboGain.RowsPerPage = 0
        Me.cboGain.SetQuerry = Nothing
        Me.cboGain.Size = New System.Drawing.Size(280, 21)
        Me.cboGain.StarRankingField = Nothing
        Me.cboGain.TabIndex = 2
        Me.cboGain.WhereClause = Nothing
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(36, 65)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(232, 13)
        Me.Label61.TabIndex = 200
        Me.Label61.Text = "Gain/Loss on Disposal of Associates/JV - Equity"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(6, 10)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(640, 20)
        Me.Label76.TabIndex = 182
        Me.Label76.Text = "Please specify account code for the following items for generating journal entry"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.BlendPanel7)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel13.Location = New System.Drawing.Point(0, 0)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel13.Size = New System.Drawing.Size(200, 428)
        Me.Panel13.TabIndex = 4
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label83)
        Me.BlendPanel7.Controls.Add(Me.Label49)
        Me.BlendPanel7.Controls.Add(Me.Label77)
        Me.BlendPanel7.Controls.Add(Me.Label78)
        Me.BlendPanel7.Controls.Add(Me.Label79)
        Me.BlendPanel7.Controls.Add(Me.Label80)
        Me.BlendPanel7.Controls.Add(Me.Label81)
        Me.BlendPanel7.Controls.Add(Me.Label84)
        Me.BlendPanel7.Controls.Add(Me.Label85)
        Me.BlendPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel7.TabIndex = 185
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label83.Location = New System.Drawing.Point(14, 186)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(48, 13)
        Me.Label83.TabIndex = 30
        Me.Label83.Text = "OCI Item"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label49.Location = New System.Drawing.Point(14, 159)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(48, 13)
        Me.Label49.TabIndex = 28
        Me.Label49.Text = "Methods"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label77.Location = New System.Drawing.Point(14, 240)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(46, 13)
        Me.Label77.TabIndex = 27
        Me.Label77.Text = "Finished"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 213)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(60, 13)
        Me.Label78.TabIndex = 26
        Me.Label78.Text = "Proccesing"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(14, 78)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(100, 13)
        Me.Label79.TabIndex = 25
        Me.Label79.Text = "Cost of Investment"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label80.Location = New System.Drawing.Point(14, 105)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(115, 13)
        Me.Label80.TabIndex = 24
        Me.Label80.Text = "Journal Entry Selection"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label81.Location = New System.Drawing.Point(14, 132)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(87, 13)
        Me.Label81.TabIndex = 23
        Me.Label81.Text = "Account Code"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label84.Location = New System.Drawing.Point(14, 51)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(81, 13)
        Me.Label84.TabIndex = 20
        Me.Label84.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.Location = New System.Drawing.Point(14, 24)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(63, 13)
        Me.Label85.TabIndex = 21
        Me.Label85.Text = "Introduction"
        '
        'WizardJournalDispII
        '
        Me.WizardJournalDispII.Controls.Add(Me.Panel17)
        Me.WizardJournalDispII.Controls.Add(Me.Panel18)
        Me.WizardJournalDispII.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardJournalDispII.IsFinishPage = False
        Me.WizardJournalDispII.IsValidating = True
        Me.WizardJournalDispII.Location = New System.Drawing.Point(0, 0)
        Me.WizardJournalDispII.Name = "WizardJournalDispII"
        Me.WizardJournalDispII.Size = New System.Drawing.Size(980, 428)
        Me.WizardJournalDispII.TabIndex = 7
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.dgJournalII)
        Me.Panel17.Controls.Add(Me.Label96)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel17.Location = New System.Drawing.Point(200, 0)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(780, 428)
        Me.Panel17.TabIndex = 13
        '
        'dgJournalII
        '
        Me.dgJournalII.AllowUserToAddRows = False
        Me.dgJournalII.AllowUserToDeleteRows = False
        Me.dgJournalII.AllowUserToResizeColumns = False
        Me.dgJournalII.AllowUserToResizeRows = False
        Me.dgJournalII.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgJournalII.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgJournalII.BackgroundColor = System.Drawing.Color.White
        Me.dgJournalII.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgJournalII.DataGridContextMenu = False
        Me.dgJournalII.Location = New System.Drawing.Point(11, 32)
        Me.dgJournalII.MultiSelect = False
        Me.dgJournalII.Name = "dgJournalII"
        Me.dgJournalII.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgJournalII.Size = New System.Drawing.Size(758, 385)
        Me.dgJournalII.TabIndex = 1
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label96.ForeColor = System.Drawing.Color.Black
        Me.Label96.Location = New System.Drawing.Point(6, 10)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(254, 20)
        Me.Label96.TabIndex = 182
        Me.Label96.Text = "Detail of selected journal entry"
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
        Me.BlendPanel10.Controls.Add(Me.Label82)
        Me.BlendPanel10.Controls.Add(Me.Label40)
        Me.BlendPanel10.Controls.Add(Me.Label97)
        Me.BlendPanel10.Controls.Add(Me.Label98)
        Me.BlendPanel10.Controls.Add(Me.Label99)
        Me.BlendPanel10.Controls.Add(Me.Label100)
        Me.BlendPanel10.Controls.Add(Me.Label101)
        Me.BlendPanel10.Controls.Add(Me.Label103)
        Me.BlendPanel10.Controls.Add(Me.Label104)
        Me.BlendPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel10.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel10.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel10.Name = "BlendPanel10"
        Me.BlendPanel10.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel10.TabIndex = 185
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label82.Location = New System.Drawing.Point(14, 186)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(48, 13)
        Me.Label82.TabIndex = 30
        Me.Label82.Text = "OCI Item"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.Location = New System.Drawing.Point(14, 159)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(48, 13)
        Me.Label40.TabIndex = 28
        Me.Label40.Text = "Methods"
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.BackColor = System.Drawing.Color.Transparent
        Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label97.Location = New System.Drawing.Point(14, 240)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(46, 13)
        Me.Label97.TabIndex = 27
        Me.Label97.Text = "Finished"
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.BackColor = System.Drawing.Color.Transparent
        Me.Label98.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label98.Location = New System.Drawing.Point(14, 213)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(60, 13)
        Me.Label98.TabIndex = 26
        Me.Label98.Text = "Proccesing"
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.BackColor = System.Drawing.Color.Transparent
        Me.Label99.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label99.Location = New System.Drawing.Point(14, 78)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(100, 13)
        Me.Label99.TabIndex = 25
        Me.Label99.Text = "Cost of Investment"
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.BackColor = System.Drawing.Color.Transparent
        Me.Label100.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label100.Location = New System.Drawing.Point(14, 105)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(138, 13)
        Me.Label100.TabIndex = 24
        Me.Label100.Text = "Journal Entry Selection"
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.BackColor = System.Drawing.Color.Transparent
        Me.Label101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label101.Location = New System.Drawing.Point(14, 132)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(75, 13)
        Me.Label101.TabIndex = 23
        Me.Label101.Text = "Account Code"
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.BackColor = System.Drawing.Color.Transparent
        Me.Label103.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label103.Location = New System.Drawing.Point(14, 51)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(81, 13)
        Me.Label103.TabIndex = 20
        Me.Label103.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.BackColor = System.Drawing.Color.Transparent
        Me.Label104.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label104.Location = New System.Drawing.Point(14, 24)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(63, 13)
        Me.Label104.TabIndex = 21
        Me.Label104.Text = "Introduction"
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Disposal of Associates/JV - Equity"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        '
        'btnWorkingOne
        '
        Me.btnWorkingOne.BackColor = System.Drawing.Color.Transparent
        Me.btnWorkingOne.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWorkingOne.Location = New System.Drawing.Point(606, 365)
        Me.btnWorkingOne.Name = "btnWorkingOne"
        Me.btnWorkingOne.NormalImage = CType(resources.GetObject("btnWorkingOne.NormalImage"), System.Drawing.Image)
        Me.btnWorkingOne.Size = New System.Drawing.Size(162, 53)
        Me.btnWorkingOne.SizeMode = VbPowerPack.ImageButtonSizeMode.Stretch
        Me.btnWorkingOne.TabIndex = 9
        Me.btnWorkingOne.TabStop = False
        Me.btnWorkingOne.Text = "Show Report (Details)"
        Me.btnWorkingOne.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnWorkingTwo
        '
        Me.btnWorkingTwo.BackColor = System.Drawing.Color.Transparent
        Me.btnWorkingTwo.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWorkingTwo.Location = New System.Drawing.Point(606, 365)
        Me.btnWorkingTwo.Name = "btnWorkingTwo"
        Me.btnWorkingTwo.NormalImage = CType(resources.GetObject("btnWorkingTwo.NormalImage"), System.Drawing.Image)
        Me.btnWorkingTwo.Size = New System.Drawing.Size(162, 53)
        Me.btnWorkingTwo.SizeMode = VbPowerPack.ImageButtonSizeMode.Stretch
        Me.btnWorkingTwo.TabIndex = 11
        Me.btnWorkingTwo.TabStop = False
        Me.btnWorkingTwo.Text = "Show Report (Details)"
        Me.btnWorkingTwo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'W_PiecemealAssociatedDisposal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_PiecemealAssociatedDisposal"
        Me.Text = "Disposal & Piecemeal Disposal of Associates/JV - Equity"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardJournalDispI.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        CType(Me.dgJournalI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel12.ResumeLayout(False)
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.WizardAcquisitionII.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.dgAcquisitionII, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardAcquisitionI.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.dgAcquisitionI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardInvestment.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.dgDisposal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgInvestment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardSubsi.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardIntro.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlSide.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.WizardProgress.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        CType(Me.dgOCIResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel16.ResumeLayout(False)
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.WizardOCI.ResumeLayout(False)
        Me.Panel23.ResumeLayout(False)
        Me.Panel23.PerformLayout()
        Me.Panel19.ResumeLayout(False)
        Me.BlendPanel11.ResumeLayout(False)
        Me.BlendPanel11.PerformLayout()
        Me.WizardMethod.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardCOA.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.WizardJournalDispII.ResumeLayout(False)
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        CType(Me.dgJournalII, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel18.ResumeLayout(False)
        Me.BlendPanel10.ResumeLayout(False)
        Me.BlendPanel10.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
