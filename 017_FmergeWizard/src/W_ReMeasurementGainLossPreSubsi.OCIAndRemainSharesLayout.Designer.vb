Partial Class W_ReMeasurementGainLossPreSubsi
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'Label82
        '
        Me.Label82.Location = New System.Drawing.Point(14, 136)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(87, 13)
        Me.Label82.TabIndex = 23
        Me.Label82.Text = "Account Code"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Location = New System.Drawing.Point(14, 108)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(102, 13)
        Me.Label84.TabIndex = 22
        Me.Label84.Text = "Total Shares Issued"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.Location = New System.Drawing.Point(14, 52)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(81, 13)
        Me.Label85.TabIndex = 20
        Me.Label85.Text = "Entity Selection"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.BackColor = System.Drawing.Color.Transparent
        Me.Label92.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label92.Location = New System.Drawing.Point(14, 24)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(63, 13)
        Me.Label92.TabIndex = 21
        Me.Label92.Text = "Introduction"
        '
        'WizardRemainShares
        '
        Me.WizardRemainShares.Controls.Add(Me.Panel21)
        Me.WizardRemainShares.Controls.Add(Me.Panel20)
        Me.WizardRemainShares.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardRemainShares.IsFinishPage = False
        Me.WizardRemainShares.IsValidating = True
        Me.WizardRemainShares.Location = New System.Drawing.Point(0, 0)
        Me.WizardRemainShares.Name = "WizardRemainShares"
        Me.WizardRemainShares.Size = New System.Drawing.Size(980, 428)
        Me.WizardRemainShares.TabIndex = 9
        '
        'Panel21
        '
        Me.Panel21.Controls.Add(Me.chkRecognisedCompLvl)
        Me.Panel21.Controls.Add(Me.numAdjRemeasurementBeforeOCIGrp)
        Me.Panel21.Controls.Add(Me.lblAdjRemeasurementBeforeOCIGrp)
        Me.Panel21.Controls.Add(Me.numRecognisedCompLvl)
        Me.Panel21.Controls.Add(Me.lblRecognisedCompLvl)
        Me.Panel21.Controls.Add(Me.numRemainFVReserveCompLvl)
        Me.Panel21.Controls.Add(Me.lblRemainFVReserveCompLvl)
        Me.Panel21.Controls.Add(Me.btnRemainPostAcqReserveCurYr)
        Me.Panel21.Controls.Add(Me.numRemainPostAcqReserveCurYr)
        Me.Panel21.Controls.Add(Me.lblRemainPostAcqReserveCurYr)
        Me.Panel21.Controls.Add(Me.numRemainTotalRemeasurementOCI)
        Me.Panel21.Controls.Add(Me.lblRemainTotalRemeasurementOCI)
        Me.Panel21.Controls.Add(Me.btnRemainImpairmentGoodwill)
        Me.Panel21.Controls.Add(Me.numRemainFVTPLCompCurYear)
        Me.Panel21.Controls.Add(Me.lblRemainFVTPLCompCurYear)
        Me.Panel21.Controls.Add(Me.numRemainFVTPLCompBF)
        Me.Panel21.Controls.Add(Me.lblRemainFVTPLCompBF)
        Me.Panel21.Controls.Add(Me.btnRemainPostAcqReserve)
        Me.Panel21.Controls.Add(Me.btnFairValueRemain)
        Me.Panel21.Controls.Add(Me.numRemainTotalRemeasurementCompany)
        Me.Panel21.Controls.Add(Me.numRemainFVTPL)
        Me.Panel21.Controls.Add(Me.numRemainImpairmentGoodwill)
        Me.Panel21.Controls.Add(Me.numRemainPostAcqReserve)
        Me.Panel21.Controls.Add(Me.numRemainCOI)
        Me.Panel21.Controls.Add(Me.numFairValueRemain)
        Me.Panel21.Controls.Add(Me.lblRemainTotalRemeasurementCompany)
        Me.Panel21.Controls.Add(Me.lblRemainFVTPL)
        Me.Panel21.Controls.Add(Me.lblRemainImpairmentGoodwill)
        Me.Panel21.Controls.Add(Me.lblRemainPostAcqReserve)
        Me.Panel21.Controls.Add(Me.lblRemainCOI)
        Me.Panel21.Controls.Add(Me.lblFairValueRemain)
        Me.Panel21.Controls.Add(Me.lblRemainSharesText)
        Me.Panel21.Controls.Add(Me.lblRemainSharesHeader)
        Me.Panel21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel21.Location = New System.Drawing.Point(200, 0)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(780, 428)
        Me.Panel21.TabIndex = 12
        '
        'chkRecognisedCompLvl
        '
        Me.chkRecognisedCompLvl.AutoSize = True
        Me.chkRecognisedCompLvl.Location = New System.Drawing.Point(563, 356)
        Me.chkRecognisedCompLvl.Name = "chkRecognisedCompLvl"
        Me.chkRecognisedCompLvl.Size = New System.Drawing.Size(170, 30)
        Me.chkRecognisedCompLvl.TabIndex = 31
        Me.chkRecognisedCompLvl.Text = "Same as remeasurement gain " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at holding company level"
        Me.chkRecognisedCompLvl.UseVisualStyleBackColor = True
        '
        'numAdjRemeasurementBeforeOCIGrp
        '
        Me.numAdjRemeasurementBeforeOCIGrp.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numAdjRemeasurementBeforeOCIGrp.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAdjRemeasurementBeforeOCIGrp.DecimalPoint = 0
        Me.numAdjRemeasurementBeforeOCIGrp.Enabled = False
        Me.numAdjRemeasurementBeforeOCIGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAdjRemeasurementBeforeOCIGrp.Location = New System.Drawing.Point(432, 387)
        Me.numAdjRemeasurementBeforeOCIGrp.Name = "numAdjRemeasurementBeforeOCIGrp"
        Me.numAdjRemeasurementBeforeOCIGrp.ReadOnly = True
        Me.numAdjRemeasurementBeforeOCIGrp.Size = New System.Drawing.Size(120, 21)
        Me.numAdjRemeasurementBeforeOCIGrp.TabIndex = 33
        Me.numAdjRemeasurementBeforeOCIGrp.Text = "0"
        Me.numAdjRemeasurementBeforeOCIGrp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAdjRemeasurementBeforeOCIGrp
        '
        Me.lblAdjRemeasurementBeforeOCIGrp.AutoSize = True
        Me.lblAdjRemeasurementBeforeOCIGrp.Location = New System.Drawing.Point(20, 391)
        Me.lblAdjRemeasurementBeforeOCIGrp.Name = "lblAdjRemeasurementBeforeOCIGrp"
        Me.lblAdjRemeasurementBeforeOCIGrp.Size = New System.Drawing.Size(357, 13)
        Me.lblAdjRemeasurementBeforeOCIGrp.TabIndex = 32
        Me.lblAdjRemeasurementBeforeOCIGrp.Text = "Adjustment to Gain/(Loss) on reameasurement before OCI at group level"
        '
        'numRecognisedCompLvl
        '
        Me.numRecognisedCompLvl.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRecognisedCompLvl.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRecognisedCompLvl.DecimalPoint = 0
        Me.numRecognisedCompLvl.Enabled = False
        Me.numRecognisedCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRecognisedCompLvl.Location = New System.Drawing.Point(432, 361)
        Me.numRecognisedCompLvl.Name = "numRecognisedCompLvl"
        Me.numRecognisedCompLvl.ReadOnly = True
        Me.numRecognisedCompLvl.Size = New System.Drawing.Size(120, 21)
        Me.numRecognisedCompLvl.TabIndex = 30
        Me.numRecognisedCompLvl.Text = "0"
        Me.numRecognisedCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRecognisedCompLvl
        '
        Me.lblRecognisedCompLvl.AutoSize = True
        Me.lblRecognisedCompLvl.Location = New System.Drawing.Point(49, 365)
        Me.lblRecognisedCompLvl.Name = "lblRecognisedCompLvl"
        Me.lblRecognisedCompLvl.Size = New System.Drawing.Size(342, 13)
        Me.lblRecognisedCompLvl.TabIndex = 29
        Me.lblRecognisedCompLvl.Text = "Less: Remeasurement gain/(loss) recognised at holding company level"
        '
        'numRemainFVReserveCompLvl
        '
        Me.numRemainFVReserveCompLvl.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainFVReserveCompLvl.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainFVReserveCompLvl.DecimalPoint = 0
        Me.numRemainFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainFVReserveCompLvl.Location = New System.Drawing.Point(432, 179)
        Me.numRemainFVReserveCompLvl.Name = "numRemainFVReserveCompLvl"
        Me.numRemainFVReserveCompLvl.Size = New System.Drawing.Size(120, 21)
        Me.numRemainFVReserveCompLvl.TabIndex = 13
        Me.numRemainFVReserveCompLvl.Text = "0"
        Me.numRemainFVReserveCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainFVReserveCompLvl
        '
        Me.lblRemainFVReserveCompLvl.AutoSize = True
        Me.lblRemainFVReserveCompLvl.Location = New System.Drawing.Point(49, 183)
        Me.lblRemainFVReserveCompLvl.Name = "lblRemainFVReserveCompLvl"
        Me.lblRemainFVReserveCompLvl.Size = New System.Drawing.Size(243, 13)
        Me.lblRemainFVReserveCompLvl.TabIndex = 12
        Me.lblRemainFVReserveCompLvl.Text = "Less: Fair value reserve at holding company level"
        '
        'btnRemainPostAcqReserveCurYr
        '
        Me.btnRemainPostAcqReserveCurYr.Location = New System.Drawing.Point(563, 257)
        Me.btnRemainPostAcqReserveCurYr.Name = "btnRemainPostAcqReserveCurYr"
        Me.btnRemainPostAcqReserveCurYr.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainPostAcqReserveCurYr.TabIndex = 21
        Me.btnRemainPostAcqReserveCurYr.Text = "Update"
        Me.btnRemainPostAcqReserveCurYr.UseVisualStyleBackColor = True
        '
        'numRemainPostAcqReserveCurYr
        '
        Me.numRemainPostAcqReserveCurYr.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainPostAcqReserveCurYr.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainPostAcqReserveCurYr.DecimalPoint = 0
        Me.numRemainPostAcqReserveCurYr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainPostAcqReserveCurYr.Location = New System.Drawing.Point(432, 257)
        Me.numRemainPostAcqReserveCurYr.Name = "numRemainPostAcqReserveCurYr"
        Me.numRemainPostAcqReserveCurYr.Size = New System.Drawing.Size(120, 21)
        Me.numRemainPostAcqReserveCurYr.TabIndex = 20
        Me.numRemainPostAcqReserveCurYr.Text = "0"
        Me.numRemainPostAcqReserveCurYr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainPostAcqReserveCurYr
        '
        Me.lblRemainPostAcqReserveCurYr.AutoSize = True
        Me.lblRemainPostAcqReserveCurYr.Location = New System.Drawing.Point(49, 261)
        Me.lblRemainPostAcqReserveCurYr.Name = "lblRemainPostAcqReserveCurYr"
        Me.lblRemainPostAcqReserveCurYr.Size = New System.Drawing.Size(229, 13)
        Me.lblRemainPostAcqReserveCurYr.TabIndex = 19
        Me.lblRemainPostAcqReserveCurYr.Text = "Less: Post acquisition reserve for current year"
        '
        'numRemainTotalRemeasurementOCI
        '
        Me.numRemainTotalRemeasurementOCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainTotalRemeasurementOCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainTotalRemeasurementOCI.DecimalPoint = 0
        Me.numRemainTotalRemeasurementOCI.Enabled = False
        Me.numRemainTotalRemeasurementOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainTotalRemeasurementOCI.Location = New System.Drawing.Point(432, 335)
        Me.numRemainTotalRemeasurementOCI.Name = "numRemainTotalRemeasurementOCI"
        Me.numRemainTotalRemeasurementOCI.ReadOnly = True
        Me.numRemainTotalRemeasurementOCI.Size = New System.Drawing.Size(120, 21)
        Me.numRemainTotalRemeasurementOCI.TabIndex = 28
        Me.numRemainTotalRemeasurementOCI.Text = "0"
        Me.numRemainTotalRemeasurementOCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainTotalRemeasurementOCI
        '
        Me.lblRemainTotalRemeasurementOCI.AutoSize = True
        Me.lblRemainTotalRemeasurementOCI.Location = New System.Drawing.Point(20, 339)
        Me.lblRemainTotalRemeasurementOCI.Name = "lblRemainTotalRemeasurementOCI"
        Me.lblRemainTotalRemeasurementOCI.Size = New System.Drawing.Size(211, 13)
        Me.lblRemainTotalRemeasurementOCI.TabIndex = 27
        Me.lblRemainTotalRemeasurementOCI.Text = "Gain/(Loss) on remeasurement before OCI"
        '
        'btnRemainImpairmentGoodwill
        '
        Me.btnRemainImpairmentGoodwill.Location = New System.Drawing.Point(563, 283)
        Me.btnRemainImpairmentGoodwill.Name = "btnRemainImpairmentGoodwill"
        Me.btnRemainImpairmentGoodwill.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainImpairmentGoodwill.TabIndex = 24
        Me.btnRemainImpairmentGoodwill.Text = "Update"
        Me.btnRemainImpairmentGoodwill.UseVisualStyleBackColor = True
        '
        'numRemainFVTPLCompCurYear
        '
        Me.numRemainFVTPLCompCurYear.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainFVTPLCompCurYear.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainFVTPLCompCurYear.DecimalPoint = 0
        Me.numRemainFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainFVTPLCompCurYear.Location = New System.Drawing.Point(432, 153)
        Me.numRemainFVTPLCompCurYear.Name = "numRemainFVTPLCompCurYear"
        Me.numRemainFVTPLCompCurYear.Size = New System.Drawing.Size(120, 21)
        Me.numRemainFVTPLCompCurYear.TabIndex = 11
        Me.numRemainFVTPLCompCurYear.Text = "0"
        Me.numRemainFVTPLCompCurYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainFVTPLCompCurYear
        '
        Me.lblRemainFVTPLCompCurYear.AutoSize = True
        Me.lblRemainFVTPLCompCurYear.Location = New System.Drawing.Point(49, 157)
        Me.lblRemainFVTPLCompCurYear.Name = "lblRemainFVTPLCompCurYear"
        Me.lblRemainFVTPLCompCurYear.Size = New System.Drawing.Size(376, 13)
        Me.lblRemainFVTPLCompCurYear.TabIndex = 10
        Me.lblRemainFVTPLCompCurYear.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
        '
        'numRemainFVTPLCompBF
        '
        Me.numRemainFVTPLCompBF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainFVTPLCompBF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainFVTPLCompBF.DecimalPoint = 0
        Me.numRemainFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainFVTPLCompBF.Location = New System.Drawing.Point(432, 127)
        Me.numRemainFVTPLCompBF.Name = "numRemainFVTPLCompBF"
        Me.numRemainFVTPLCompBF.Size = New System.Drawing.Size(120, 21)
        Me.numRemainFVTPLCompBF.TabIndex = 9
        Me.numRemainFVTPLCompBF.Text = "0"
        Me.numRemainFVTPLCompBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainFVTPLCompBF
        '
        Me.lblRemainFVTPLCompBF.AutoSize = True
        Me.lblRemainFVTPLCompBF.Location = New System.Drawing.Point(49, 131)
        Me.lblRemainFVTPLCompBF.Name = "lblRemainFVTPLCompBF"
        Me.lblRemainFVTPLCompBF.Size = New System.Drawing.Size(313, 13)
        Me.lblRemainFVTPLCompBF.TabIndex = 8
        Me.lblRemainFVTPLCompBF.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level b/f"
        '
        'btnRemainPostAcqReserve
        '
        Me.btnRemainPostAcqReserve.Location = New System.Drawing.Point(563, 231)
        Me.btnRemainPostAcqReserve.Name = "btnRemainPostAcqReserve"
        Me.btnRemainPostAcqReserve.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainPostAcqReserve.TabIndex = 18
        Me.btnRemainPostAcqReserve.Text = "Update"
        Me.btnRemainPostAcqReserve.UseVisualStyleBackColor = True
        '
        'btnFairValueRemain
        '
        Me.btnFairValueRemain.Location = New System.Drawing.Point(563, 73)
        Me.btnFairValueRemain.Name = "btnFairValueRemain"
        Me.btnFairValueRemain.Size = New System.Drawing.Size(75, 23)
        Me.btnFairValueRemain.TabIndex = 5
        Me.btnFairValueRemain.Text = "Update"
        Me.btnFairValueRemain.UseVisualStyleBackColor = True
        '
        'numRemainTotalRemeasurementCompany
        '
        Me.numRemainTotalRemeasurementCompany.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainTotalRemeasurementCompany.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainTotalRemeasurementCompany.DecimalPoint = 0
        Me.numRemainTotalRemeasurementCompany.Enabled = False
        Me.numRemainTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainTotalRemeasurementCompany.Location = New System.Drawing.Point(432, 205)
        Me.numRemainTotalRemeasurementCompany.Name = "numRemainTotalRemeasurementCompany"
        Me.numRemainTotalRemeasurementCompany.ReadOnly = True
        Me.numRemainTotalRemeasurementCompany.Size = New System.Drawing.Size(120, 21)
        Me.numRemainTotalRemeasurementCompany.TabIndex = 15
        Me.numRemainTotalRemeasurementCompany.Text = "0"
        Me.numRemainTotalRemeasurementCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainFVTPL
        '
        Me.numRemainFVTPL.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainFVTPL.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainFVTPL.DecimalPoint = 0
        Me.numRemainFVTPL.Enabled = False
        Me.numRemainFVTPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainFVTPL.Location = New System.Drawing.Point(432, 309)
        Me.numRemainFVTPL.Name = "numRemainFVTPL"
        Me.numRemainFVTPL.ReadOnly = True
        Me.numRemainFVTPL.Size = New System.Drawing.Size(120, 21)
        Me.numRemainFVTPL.TabIndex = 26
        Me.numRemainFVTPL.Text = "0"
        Me.numRemainFVTPL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainImpairmentGoodwill
        '
        Me.numRemainImpairmentGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainImpairmentGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainImpairmentGoodwill.DecimalPoint = 0
        Me.numRemainImpairmentGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainImpairmentGoodwill.Location = New System.Drawing.Point(432, 283)
        Me.numRemainImpairmentGoodwill.Name = "numRemainImpairmentGoodwill"
        Me.numRemainImpairmentGoodwill.Size = New System.Drawing.Size(120, 21)
        Me.numRemainImpairmentGoodwill.TabIndex = 23
        Me.numRemainImpairmentGoodwill.Text = "0"
        Me.numRemainImpairmentGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainPostAcqReserve
        '
        Me.numRemainPostAcqReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainPostAcqReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainPostAcqReserve.DecimalPoint = 0
        Me.numRemainPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainPostAcqReserve.Location = New System.Drawing.Point(432, 231)
        Me.numRemainPostAcqReserve.Name = "numRemainPostAcqReserve"
        Me.numRemainPostAcqReserve.Size = New System.Drawing.Size(120, 21)
        Me.numRemainPostAcqReserve.TabIndex = 17
        Me.numRemainPostAcqReserve.Text = "0"
        Me.numRemainPostAcqReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainCOI
        '
        Me.numRemainCOI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainCOI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainCOI.DecimalPoint = 0
        Me.numRemainCOI.Enabled = False
        Me.numRemainCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainCOI.Location = New System.Drawing.Point(432, 101)
        Me.numRemainCOI.Name = "numRemainCOI"
        Me.numRemainCOI.ReadOnly = True
        Me.numRemainCOI.Size = New System.Drawing.Size(120, 21)
        Me.numRemainCOI.TabIndex = 7
        Me.numRemainCOI.Text = "0"
        Me.numRemainCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numFairValueRemain
        '
        Me.numFairValueRemain.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numFairValueRemain.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numFairValueRemain.DecimalPoint = 0
        Me.numFairValueRemain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numFairValueRemain.Location = New System.Drawing.Point(432, 75)
        Me.numFairValueRemain.Name = "numFairValueRemain"
        Me.numFairValueRemain.Size = New System.Drawing.Size(120, 21)
        Me.numFairValueRemain.TabIndex = 4
        Me.numFairValueRemain.Text = "0"
        Me.numFairValueRemain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainTotalRemeasurementCompany
        '
        Me.lblRemainTotalRemeasurementCompany.AutoSize = True
        Me.lblRemainTotalRemeasurementCompany.Location = New System.Drawing.Point(20, 209)
        Me.lblRemainTotalRemeasurementCompany.Name = "lblRemainTotalRemeasurementCompany"
        Me.lblRemainTotalRemeasurementCompany.Size = New System.Drawing.Size(275, 13)
        Me.lblRemainTotalRemeasurementCompany.TabIndex = 14
        Me.lblRemainTotalRemeasurementCompany.Text = "Gain/(Loss) on remeasurement at holding company level"
        '
        'lblRemainFVTPL
        '
        Me.lblRemainFVTPL.AutoSize = True
        Me.lblRemainFVTPL.Location = New System.Drawing.Point(49, 313)
        Me.lblRemainFVTPL.Name = "lblRemainFVTPL"
        Me.lblRemainFVTPL.Size = New System.Drawing.Size(283, 13)
        Me.lblRemainFVTPL.TabIndex = 25
        Me.lblRemainFVTPL.Text = "Add: Fair value gain/(loss) (FVTPL) plus fair value reserve"
        '
        'lblRemainImpairmentGoodwill
        '
        Me.lblRemainImpairmentGoodwill.AutoSize = True
        Me.lblRemainImpairmentGoodwill.Location = New System.Drawing.Point(49, 287)
        Me.lblRemainImpairmentGoodwill.Name = "lblRemainImpairmentGoodwill"
        Me.lblRemainImpairmentGoodwill.Size = New System.Drawing.Size(151, 13)
        Me.lblRemainImpairmentGoodwill.TabIndex = 22
        Me.lblRemainImpairmentGoodwill.Text = "Add: Accumulated Impairment"
        '
        'lblRemainPostAcqReserve
        '
        Me.lblRemainPostAcqReserve.AutoSize = True
        Me.lblRemainPostAcqReserve.Location = New System.Drawing.Point(49, 235)
        Me.lblRemainPostAcqReserve.Name = "lblRemainPostAcqReserve"
        Me.lblRemainPostAcqReserve.Size = New System.Drawing.Size(166, 13)
        Me.lblRemainPostAcqReserve.TabIndex = 16
        Me.lblRemainPostAcqReserve.Text = "Less: Post acquisition reserve b/f"
        '
        'lblRemainCOI
        '
        Me.lblRemainCOI.AutoSize = True
        Me.lblRemainCOI.Location = New System.Drawing.Point(49, 105)
        Me.lblRemainCOI.Name = "lblRemainCOI"
        Me.lblRemainCOI.Size = New System.Drawing.Size(126, 13)
        Me.lblRemainCOI.TabIndex = 6
        Me.lblRemainCOI.Text = "Less: Cost of investment"
        '
        'lblFairValueRemain
        '
        Me.lblFairValueRemain.AutoSize = True
        Me.lblFairValueRemain.Location = New System.Drawing.Point(20, 78)
        Me.lblFairValueRemain.Name = "lblFairValueRemain"
        Me.lblFairValueRemain.Size = New System.Drawing.Size(234, 13)
        Me.lblFairValueRemain.TabIndex = 3
        Me.lblFairValueRemain.Text = "Fair value of shares held prior subsidiary status"
        '
        'lblRemainSharesText
        '
        Me.lblRemainSharesText.AutoSize = True
        Me.lblRemainSharesText.Location = New System.Drawing.Point(7, 54)
        Me.lblRemainSharesText.Name = "lblRemainSharesText"
        Me.lblRemainSharesText.Size = New System.Drawing.Size(364, 13)
        Me.lblRemainSharesText.TabIndex = 2
        Me.lblRemainSharesText.Text = "This computation is only applicable to shares held prior to subsidiary status"
        '
        'lblRemainSharesHeader
        '
        Me.lblRemainSharesHeader.AutoSize = True
        Me.lblRemainSharesHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRemainSharesHeader.ForeColor = System.Drawing.Color.Black
        Me.lblRemainSharesHeader.Location = New System.Drawing.Point(6, 10)
        Me.lblRemainSharesHeader.Name = "lblRemainSharesHeader"
        Me.lblRemainSharesHeader.Size = New System.Drawing.Size(741, 40)
        Me.lblRemainSharesHeader.TabIndex = 1
        Me.lblRemainSharesHeader.Text = "Computation of Remeasurement Gain/(Loss) before OCI of Shares Held Prior to Subsi" & _
            "diary " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Status"
        '
        'Panel20
        '
        Me.Panel20.Controls.Add(Me.BlendPanel11)
        Me.Panel20.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel20.Location = New System.Drawing.Point(0, 0)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel20.Size = New System.Drawing.Size(200, 428)
        Me.Panel20.TabIndex = 5
        '
        'BlendPanel11
        '
        Me.BlendPanel11.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel11.Controls.Add(Me.Label154)
        Me.BlendPanel11.Controls.Add(Me.Label9)
        Me.BlendPanel11.Controls.Add(Me.Label61)
        Me.BlendPanel11.Controls.Add(Me.Label73)
        Me.BlendPanel11.Controls.Add(Me.Label83)
        Me.BlendPanel11.Controls.Add(Me.Label120)
        Me.BlendPanel11.Controls.Add(Me.Label134)
        Me.BlendPanel11.Controls.Add(Me.Label143)
        Me.BlendPanel11.Controls.Add(Me.Label144)
        Me.BlendPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel11.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel11.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel11.Name = "BlendPanel11"
        Me.BlendPanel11.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel11.TabIndex = 186
        '
        'Label154
        '
        Me.Label154.AutoSize = True
        Me.Label154.BackColor = System.Drawing.Color.Transparent
        Me.Label154.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label154.Location = New System.Drawing.Point(14, 136)
        Me.Label154.Name = "Label154"
        Me.Label154.Size = New System.Drawing.Size(75, 13)
        Me.Label154.TabIndex = 31
        Me.Label154.Text = "Account Code"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.Location = New System.Drawing.Point(14, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "OCI Item"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label61.Location = New System.Drawing.Point(14, 248)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(46, 13)
        Me.Label61.TabIndex = 27
        Me.Label61.Text = "Finished"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.Location = New System.Drawing.Point(14, 220)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(60, 13)
        Me.Label73.TabIndex = 26
        Me.Label73.Text = "Proccesing"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(14, 80)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(100, 13)
        Me.Label83.TabIndex = 25
        Me.Label83.Text = "Cost of Investment"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.BackColor = System.Drawing.Color.Transparent
        Me.Label120.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label120.Location = New System.Drawing.Point(14, 164)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(134, 13)
        Me.Label120.TabIndex = 23
        Me.Label120.Text = "Piecemeal Acq Shares"
        '
        'Label134
        '
        Me.Label134.AutoSize = True
        Me.Label134.BackColor = System.Drawing.Color.Transparent
        Me.Label134.Location = New System.Drawing.Point(14, 108)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(102, 13)
        Me.Label134.TabIndex = 22
        Me.Label134.Text = "Total Shares Issued"
        '
        'Label143
        '
        Me.Label143.AutoSize = True
        Me.Label143.BackColor = System.Drawing.Color.Transparent
        Me.Label143.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label143.Location = New System.Drawing.Point(14, 52)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(81, 13)
        Me.Label143.TabIndex = 20
        Me.Label143.Text = "Entity Selection"
        '
        'Label144
        '
        Me.Label144.AutoSize = True
        Me.Label144.BackColor = System.Drawing.Color.Transparent
        Me.Label144.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label144.Location = New System.Drawing.Point(14, 24)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(63, 13)
        Me.Label144.TabIndex = 21
        Me.Label144.Text = "Introduction"
        '
        'WizardOCI
        '
        Me.WizardOCI.Controls.Add(Me.Panel23)
        Me.WizardOCI.Controls.Add(Me.Panel22)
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
        Me.Panel23.TabIndex = 18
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
        Me.btnOtherGoodwill.SizeMode = VbPowerPack.ImageButtonSizeMode.Centered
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
        Me.btnReserve.SizeMode = VbPowerPack.ImageButtonSizeMode.Centered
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
        Me.btnWriteOff.SizeMode = VbPowerPack.ImageButtonSizeMode.Centered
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
    End Sub

End Class
