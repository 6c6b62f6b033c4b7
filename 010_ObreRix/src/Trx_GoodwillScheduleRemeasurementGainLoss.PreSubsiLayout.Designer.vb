Partial Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits bsForm
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        'numRemainTotalRemeasurementOCI
        '
        Me.numRemainTotalRemeasurementOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainTotalRemeasurementOCI.Location = New System.Drawing.Point(500, 257)
        Me.numRemainTotalRemeasurementOCI.Name = "numRemainTotalRemeasurementOCI"
        Me.numRemainTotalRemeasurementOCI.ReadOnly = True
        Me.numRemainTotalRemeasurementOCI.Size = New System.Drawing.Size(120, 21)
        Me.numRemainTotalRemeasurementOCI.TabIndex = 26
        Me.numRemainTotalRemeasurementOCI.Text = "0"
        Me.numRemainTotalRemeasurementOCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainTotalRemeasurementOCI
        '
        Me.lblRemainTotalRemeasurementOCI.AutoSize = True
        Me.lblRemainTotalRemeasurementOCI.Location = New System.Drawing.Point(14, 261)
        Me.lblRemainTotalRemeasurementOCI.Name = "lblRemainTotalRemeasurementOCI"
        Me.lblRemainTotalRemeasurementOCI.Size = New System.Drawing.Size(206, 13)
        Me.lblRemainTotalRemeasurementOCI.TabIndex = 25
        Me.lblRemainTotalRemeasurementOCI.Text = "Gain/(Loss) on remeasurement before OCI"
        '
        'btnRemainImpairmentGoodwill
        '
        Me.btnRemainImpairmentGoodwill.Location = New System.Drawing.Point(630, 207)
        Me.btnRemainImpairmentGoodwill.Name = "btnRemainImpairmentGoodwill"
        Me.btnRemainImpairmentGoodwill.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainImpairmentGoodwill.TabIndex = 22
        Me.btnRemainImpairmentGoodwill.Text = "Update"
        Me.btnRemainImpairmentGoodwill.UseVisualStyleBackColor = True
        '
        'numRemainFVTPLCompCurYear
        '
        Me.numRemainFVTPLCompCurYear.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainFVTPLCompCurYear.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainFVTPLCompCurYear.DecimalPoint = 0
        Me.numRemainFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainFVTPLCompCurYear.Location = New System.Drawing.Point(500, 82)
        Me.numRemainFVTPLCompCurYear.Name = "numRemainFVTPLCompCurYear"
        Me.numRemainFVTPLCompCurYear.Size = New System.Drawing.Size(120, 21)
        Me.numRemainFVTPLCompCurYear.TabIndex = 9
        Me.numRemainFVTPLCompCurYear.Text = "0"
        Me.numRemainFVTPLCompCurYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainFVTPLCompCurYear
        '
        Me.lblRemainFVTPLCompCurYear.AutoSize = True
        Me.lblRemainFVTPLCompCurYear.Location = New System.Drawing.Point(43, 86)
        Me.lblRemainFVTPLCompCurYear.Name = "lblRemainFVTPLCompCurYear"
        Me.lblRemainFVTPLCompCurYear.Size = New System.Drawing.Size(369, 13)
        Me.lblRemainFVTPLCompCurYear.TabIndex = 8
        Me.lblRemainFVTPLCompCurYear.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
        '
        'numRemainFVTPLCompBF
        '
        Me.numRemainFVTPLCompBF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainFVTPLCompBF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainFVTPLCompBF.DecimalPoint = 0
        Me.numRemainFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainFVTPLCompBF.Location = New System.Drawing.Point(500, 57)
        Me.numRemainFVTPLCompBF.Name = "numRemainFVTPLCompBF"
        Me.numRemainFVTPLCompBF.Size = New System.Drawing.Size(120, 21)
        Me.numRemainFVTPLCompBF.TabIndex = 7
        Me.numRemainFVTPLCompBF.Text = "0"
        Me.numRemainFVTPLCompBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainFVTPLCompBF
        '
        Me.lblRemainFVTPLCompBF.AutoSize = True
        Me.lblRemainFVTPLCompBF.Location = New System.Drawing.Point(43, 61)
        Me.lblRemainFVTPLCompBF.Name = "lblRemainFVTPLCompBF"
        Me.lblRemainFVTPLCompBF.Size = New System.Drawing.Size(312, 13)
        Me.lblRemainFVTPLCompBF.TabIndex = 6
        Me.lblRemainFVTPLCompBF.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level b/f"
        '
        'btnRemainPostAcqReserve
        '
        Me.btnRemainPostAcqReserve.Location = New System.Drawing.Point(630, 155)
        Me.btnRemainPostAcqReserve.Name = "btnRemainPostAcqReserve"
        Me.btnRemainPostAcqReserve.Size = New System.Drawing.Size(75, 23)
        Me.btnRemainPostAcqReserve.TabIndex = 16
        Me.btnRemainPostAcqReserve.Text = "Update"
        Me.btnRemainPostAcqReserve.UseVisualStyleBackColor = True
        '
        'btnFairValueRemain
        '
        Me.btnFairValueRemain.Location = New System.Drawing.Point(630, 6)
        Me.btnFairValueRemain.Name = "btnFairValueRemain"
        Me.btnFairValueRemain.Size = New System.Drawing.Size(75, 23)
        Me.btnFairValueRemain.TabIndex = 3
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
        Me.numRemainTotalRemeasurementCompany.Location = New System.Drawing.Point(500, 132)
        Me.numRemainTotalRemeasurementCompany.Name = "numRemainTotalRemeasurementCompany"
        Me.numRemainTotalRemeasurementCompany.ReadOnly = True
        Me.numRemainTotalRemeasurementCompany.Size = New System.Drawing.Size(120, 21)
        Me.numRemainTotalRemeasurementCompany.TabIndex = 13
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
        Me.numRemainFVTPL.Location = New System.Drawing.Point(500, 232)
        Me.numRemainFVTPL.Name = "numRemainFVTPL"
        Me.numRemainFVTPL.ReadOnly = True
        Me.numRemainFVTPL.Size = New System.Drawing.Size(120, 21)
        Me.numRemainFVTPL.TabIndex = 24
        Me.numRemainFVTPL.Text = "0"
        Me.numRemainFVTPL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainImpairmentGoodwill
        '
        Me.numRemainImpairmentGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainImpairmentGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainImpairmentGoodwill.DecimalPoint = 0
        Me.numRemainImpairmentGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainImpairmentGoodwill.Location = New System.Drawing.Point(500, 207)
        Me.numRemainImpairmentGoodwill.Name = "numRemainImpairmentGoodwill"
        Me.numRemainImpairmentGoodwill.Size = New System.Drawing.Size(120, 21)
        Me.numRemainImpairmentGoodwill.TabIndex = 21
        Me.numRemainImpairmentGoodwill.Text = "0"
        Me.numRemainImpairmentGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainPostAcqReserve
        '
        Me.numRemainPostAcqReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numRemainPostAcqReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainPostAcqReserve.DecimalPoint = 0
        Me.numRemainPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainPostAcqReserve.Location = New System.Drawing.Point(500, 157)
        Me.numRemainPostAcqReserve.Name = "numRemainPostAcqReserve"
        Me.numRemainPostAcqReserve.Size = New System.Drawing.Size(120, 21)
        Me.numRemainPostAcqReserve.TabIndex = 15
        Me.numRemainPostAcqReserve.Text = "0"
        Me.numRemainPostAcqReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numRemainCOI
        '
        Me.numRemainCOI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numRemainCOI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numRemainCOI.DecimalPoint = 0
        Me.numRemainCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRemainCOI.Location = New System.Drawing.Point(500, 32)
        Me.numRemainCOI.Name = "numRemainCOI"
        Me.numRemainCOI.Size = New System.Drawing.Size(120, 21)
        Me.numRemainCOI.TabIndex = 5
        Me.numRemainCOI.Text = "0"
        Me.numRemainCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numFairValueRemain
        '
        Me.numFairValueRemain.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numFairValueRemain.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numFairValueRemain.DecimalPoint = 0
        Me.numFairValueRemain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numFairValueRemain.Location = New System.Drawing.Point(500, 7)
        Me.numFairValueRemain.Name = "numFairValueRemain"
        Me.numFairValueRemain.Size = New System.Drawing.Size(120, 21)
        Me.numFairValueRemain.TabIndex = 2
        Me.numFairValueRemain.Text = "0"
        Me.numFairValueRemain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRemainTotalRemeasurementCompany
        '
        Me.lblRemainTotalRemeasurementCompany.AutoSize = True
        Me.lblRemainTotalRemeasurementCompany.Location = New System.Drawing.Point(14, 136)
        Me.lblRemainTotalRemeasurementCompany.Name = "lblRemainTotalRemeasurementCompany"
        Me.lblRemainTotalRemeasurementCompany.Size = New System.Drawing.Size(272, 13)
        Me.lblRemainTotalRemeasurementCompany.TabIndex = 12
        Me.lblRemainTotalRemeasurementCompany.Text = "Gain/(Loss) on remeasurement at holding company level"
        '
        'lblRemainFVTPL
        '
        Me.lblRemainFVTPL.AutoSize = True
        Me.lblRemainFVTPL.Location = New System.Drawing.Point(43, 235)
        Me.lblRemainFVTPL.Name = "lblRemainFVTPL"
        Me.lblRemainFVTPL.Size = New System.Drawing.Size(278, 13)
        Me.lblRemainFVTPL.TabIndex = 23
        Me.lblRemainFVTPL.Text = "Add: Fair value gain/(loss) (FVTPL) plus fair value reserve"
        '
        'lblRemainImpairmentGoodwill
        '
        Me.lblRemainImpairmentGoodwill.AutoSize = True
        Me.lblRemainImpairmentGoodwill.Location = New System.Drawing.Point(43, 210)
        Me.lblRemainImpairmentGoodwill.Name = "lblRemainImpairmentGoodwill"
        Me.lblRemainImpairmentGoodwill.Size = New System.Drawing.Size(148, 13)
        Me.lblRemainImpairmentGoodwill.TabIndex = 20
        Me.lblRemainImpairmentGoodwill.Text = "Add: Accumulated Impairment"
        '
        'lblRemainPostAcqReserve
        '
        Me.lblRemainPostAcqReserve.AutoSize = True
        Me.lblRemainPostAcqReserve.Location = New System.Drawing.Point(43, 161)
        Me.lblRemainPostAcqReserve.Name = "lblRemainPostAcqReserve"
        Me.lblRemainPostAcqReserve.Size = New System.Drawing.Size(164, 13)
        Me.lblRemainPostAcqReserve.TabIndex = 14
        Me.lblRemainPostAcqReserve.Text = "Less: Post acquisition reserve b/f"
        '
        'lblRemainCOI
        '
        Me.lblRemainCOI.AutoSize = True
        Me.lblRemainCOI.Location = New System.Drawing.Point(43, 36)
        Me.lblRemainCOI.Name = "lblRemainCOI"
        Me.lblRemainCOI.Size = New System.Drawing.Size(122, 13)
        Me.lblRemainCOI.TabIndex = 4
        Me.lblRemainCOI.Text = "Less: Cost of investment"
        '
        'lblFairValueRemain
        '
        Me.lblFairValueRemain.AutoSize = True
        Me.lblFairValueRemain.Location = New System.Drawing.Point(14, 11)
        Me.lblFairValueRemain.Name = "lblFairValueRemain"
        Me.lblFairValueRemain.Size = New System.Drawing.Size(225, 13)
        Me.lblFairValueRemain.TabIndex = 1
        Me.lblFairValueRemain.Text = "Fair value of shares held prior subsidiary status"
        '
        'TabOthPreSubsi
        '
        Me.TabOthPreSubsi.Controls.Add(Me.chkOthRecognisedCompLvl)
        Me.TabOthPreSubsi.Controls.Add(Me.numOthAdjRemeasurementBeforeOCIGrp)
        Me.TabOthPreSubsi.Controls.Add(Me.lblOthAdjRemeasurementBeforeOCIGrp)
        Me.TabOthPreSubsi.Controls.Add(Me.numOthRecognisedCompLvl)
        Me.TabOthPreSubsi.Controls.Add(Me.lblOthRecognisedCompLvl)
        Me.TabOthPreSubsi.Controls.Add(Me.numOthRemainFVReserveCompLvl)
        Me.TabOthPreSubsi.Controls.Add(Me.lblOthRemainFVReserveCompLvl)
        Me.TabOthPreSubsi.Controls.Add(Me.numOthRemainTotalRemeasurementOCI)
        Me.TabOthPreSubsi.Controls.Add(Me.lblOthRemainTotalRemeasurementOCI)
        Me.TabOthPreSubsi.Controls.Add(Me.numOthRemainFVTPLCompCurYear)
        Me.TabOthPreSubsi.Controls.Add(Me.lblOthRemainFVTPLCompCurYear)
        Me.TabOthPreSubsi.Controls.Add(Me.numOthRemainFVTPLCompBF)
        Me.TabOthPreSubsi.Controls.Add(Me.lblOthRemainFVTPLCompBF)
        Me.TabOthPreSubsi.Controls.Add(Me.btnOthFairValueRemain)
        Me.TabOthPreSubsi.Controls.Add(Me.numOthRemainTotalRemeasurementCompany)
        Me.TabOthPreSubsi.Controls.Add(Me.numOthRemainCOI)
        Me.TabOthPreSubsi.Controls.Add(Me.numOthFairValueRemain)
        Me.TabOthPreSubsi.Controls.Add(Me.lblOthRemainTotalRemeasurementCompany)
        Me.TabOthPreSubsi.Controls.Add(Me.lblOthRemainCOI)
        Me.TabOthPreSubsi.Controls.Add(Me.lblOthFairValueRemain)
        Me.TabOthPreSubsi.Location = New System.Drawing.Point(4, 22)
        Me.TabOthPreSubsi.Name = "TabOthPreSubsi"
        Me.TabOthPreSubsi.Size = New System.Drawing.Size(864, 333)
        Me.TabOthPreSubsi.TabIndex = 13
        Me.TabOthPreSubsi.Tag = "6"
        Me.TabOthPreSubsi.Text = "OthPreSubsi"
        Me.TabOthPreSubsi.UseVisualStyleBackColor = True
        '
        'chkOthRecognisedCompLvl
        '
        Me.chkOthRecognisedCompLvl.AutoSize = True
        Me.chkOthRecognisedCompLvl.Location = New System.Drawing.Point(557, 189)
        Me.chkOthRecognisedCompLvl.Name = "chkOthRecognisedCompLvl"
        Me.chkOthRecognisedCompLvl.Size = New System.Drawing.Size(212, 30)
        Me.chkOthRecognisedCompLvl.TabIndex = 18
        Me.chkOthRecognisedCompLvl.Text = "Same as gain/(loss) on remeasurement " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at holding company level"
        Me.chkOthRecognisedCompLvl.UseVisualStyleBackColor = True
        '
        'numOthAdjRemeasurementBeforeOCIGrp
        '
        Me.numOthAdjRemeasurementBeforeOCIGrp.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthAdjRemeasurementBeforeOCIGrp.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthAdjRemeasurementBeforeOCIGrp.DecimalPoint = 0
        Me.numOthAdjRemeasurementBeforeOCIGrp.Enabled = False
        Me.numOthAdjRemeasurementBeforeOCIGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthAdjRemeasurementBeforeOCIGrp.Location = New System.Drawing.Point(426, 220)
        Me.numOthAdjRemeasurementBeforeOCIGrp.Name = "numOthAdjRemeasurementBeforeOCIGrp"
        Me.numOthAdjRemeasurementBeforeOCIGrp.ReadOnly = True
        Me.numOthAdjRemeasurementBeforeOCIGrp.Size = New System.Drawing.Size(120, 21)
        Me.numOthAdjRemeasurementBeforeOCIGrp.TabIndex = 20
        Me.numOthAdjRemeasurementBeforeOCIGrp.Text = "0"
        Me.numOthAdjRemeasurementBeforeOCIGrp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthAdjRemeasurementBeforeOCIGrp
        '
        Me.lblOthAdjRemeasurementBeforeOCIGrp.AutoSize = True
        Me.lblOthAdjRemeasurementBeforeOCIGrp.Location = New System.Drawing.Point(14, 224)
        Me.lblOthAdjRemeasurementBeforeOCIGrp.Name = "lblOthAdjRemeasurementBeforeOCIGrp"
        Me.lblOthAdjRemeasurementBeforeOCIGrp.Size = New System.Drawing.Size(346, 13)
        Me.lblOthAdjRemeasurementBeforeOCIGrp.TabIndex = 19
        Me.lblOthAdjRemeasurementBeforeOCIGrp.Text = "Adjustment to Gain/(Loss) on reameasurement before OCI at group level"
        '
        'numOthRecognisedCompLvl
        '
        Me.numOthRecognisedCompLvl.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRecognisedCompLvl.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRecognisedCompLvl.DecimalPoint = 0
        Me.numOthRecognisedCompLvl.Enabled = False
        Me.numOthRecognisedCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRecognisedCompLvl.Location = New System.Drawing.Point(426, 194)
        Me.numOthRecognisedCompLvl.Name = "numOthRecognisedCompLvl"
        Me.numOthRecognisedCompLvl.ReadOnly = True
        Me.numOthRecognisedCompLvl.Size = New System.Drawing.Size(120, 21)
        Me.numOthRecognisedCompLvl.TabIndex = 17
        Me.numOthRecognisedCompLvl.Text = "0"
        Me.numOthRecognisedCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRecognisedCompLvl
        '
        Me.lblOthRecognisedCompLvl.AutoSize = True
        Me.lblOthRecognisedCompLvl.Location = New System.Drawing.Point(43, 198)
        Me.lblOthRecognisedCompLvl.Name = "lblOthRecognisedCompLvl"
        Me.lblOthRecognisedCompLvl.Size = New System.Drawing.Size(339, 13)
        Me.lblOthRecognisedCompLvl.TabIndex = 16
        Me.lblOthRecognisedCompLvl.Text = "Less: Remeasurement gain/(loss) recognised at holding company level"
        '
        'numOthRemainFVReserveCompLvl
        '
        Me.numOthRemainFVReserveCompLvl.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOthRemainFVReserveCompLvl.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainFVReserveCompLvl.DecimalPoint = 0
        Me.numOthRemainFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainFVReserveCompLvl.Location = New System.Drawing.Point(426, 116)
        Me.numOthRemainFVReserveCompLvl.Name = "numOthRemainFVReserveCompLvl"
        Me.numOthRemainFVReserveCompLvl.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainFVReserveCompLvl.TabIndex = 11
        Me.numOthRemainFVReserveCompLvl.Text = "0"
        Me.numOthRemainFVReserveCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainFVReserveCompLvl
        '
        Me.lblOthRemainFVReserveCompLvl.AutoSize = True
        Me.lblOthRemainFVReserveCompLvl.Location = New System.Drawing.Point(43, 120)
        Me.lblOthRemainFVReserveCompLvl.Name = "lblOthRemainFVReserveCompLvl"
        Me.lblOthRemainFVReserveCompLvl.Size = New System.Drawing.Size(239, 13)
        Me.lblOthRemainFVReserveCompLvl.TabIndex = 10
        Me.lblOthRemainFVReserveCompLvl.Text = "Less: Fair value reserve at holding company level"
        '
        'numOthRemainTotalRemeasurementOCI
        '
        Me.numOthRemainTotalRemeasurementOCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRemainTotalRemeasurementOCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainTotalRemeasurementOCI.DecimalPoint = 0
        Me.numOthRemainTotalRemeasurementOCI.Enabled = False
        Me.numOthRemainTotalRemeasurementOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainTotalRemeasurementOCI.Location = New System.Drawing.Point(426, 168)
        Me.numOthRemainTotalRemeasurementOCI.Name = "numOthRemainTotalRemeasurementOCI"
        Me.numOthRemainTotalRemeasurementOCI.ReadOnly = True
        Me.numOthRemainTotalRemeasurementOCI.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainTotalRemeasurementOCI.TabIndex = 15
        Me.numOthRemainTotalRemeasurementOCI.Text = "0"
        Me.numOthRemainTotalRemeasurementOCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainTotalRemeasurementOCI
        '
        Me.lblOthRemainTotalRemeasurementOCI.AutoSize = True
        Me.lblOthRemainTotalRemeasurementOCI.Location = New System.Drawing.Point(14, 172)
        Me.lblOthRemainTotalRemeasurementOCI.Name = "lblOthRemainTotalRemeasurementOCI"
        Me.lblOthRemainTotalRemeasurementOCI.Size = New System.Drawing.Size(206, 13)
        Me.lblOthRemainTotalRemeasurementOCI.TabIndex = 14
        Me.lblOthRemainTotalRemeasurementOCI.Text = "Gain/(Loss) on remeasurement before OCI"
        '
        'numOthRemainFVTPLCompCurYear
        '
        Me.numOthRemainFVTPLCompCurYear.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRemainFVTPLCompCurYear.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainFVTPLCompCurYear.DecimalPoint = 0
        Me.numOthRemainFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainFVTPLCompCurYear.Location = New System.Drawing.Point(426, 90)
        Me.numOthRemainFVTPLCompCurYear.Name = "numOthRemainFVTPLCompCurYear"
        Me.numOthRemainFVTPLCompCurYear.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainFVTPLCompCurYear.TabIndex = 9
        Me.numOthRemainFVTPLCompCurYear.Text = "0"
        Me.numOthRemainFVTPLCompCurYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainFVTPLCompCurYear
        '
        Me.lblOthRemainFVTPLCompCurYear.AutoSize = True
        Me.lblOthRemainFVTPLCompCurYear.Location = New System.Drawing.Point(43, 94)
        Me.lblOthRemainFVTPLCompCurYear.Name = "lblOthRemainFVTPLCompCurYear"
        Me.lblOthRemainFVTPLCompCurYear.Size = New System.Drawing.Size(369, 13)
        Me.lblOthRemainFVTPLCompCurYear.TabIndex = 8
        Me.lblOthRemainFVTPLCompCurYear.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
        '
        'numOthRemainFVTPLCompBF
        '
        Me.numOthRemainFVTPLCompBF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRemainFVTPLCompBF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainFVTPLCompBF.DecimalPoint = 0
        Me.numOthRemainFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainFVTPLCompBF.Location = New System.Drawing.Point(426, 64)
        Me.numOthRemainFVTPLCompBF.Name = "numOthRemainFVTPLCompBF"
        Me.numOthRemainFVTPLCompBF.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainFVTPLCompBF.TabIndex = 7
        Me.numOthRemainFVTPLCompBF.Text = "0"
        Me.numOthRemainFVTPLCompBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainFVTPLCompBF
        '
        Me.lblOthRemainFVTPLCompBF.AutoSize = True
        Me.lblOthRemainFVTPLCompBF.Location = New System.Drawing.Point(43, 68)
        Me.lblOthRemainFVTPLCompBF.Name = "lblOthRemainFVTPLCompBF"
        Me.lblOthRemainFVTPLCompBF.Size = New System.Drawing.Size(312, 13)
        Me.lblOthRemainFVTPLCompBF.TabIndex = 6
        Me.lblOthRemainFVTPLCompBF.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level b/f"
        '
        'btnOthFairValueRemain
        '
        Me.btnOthFairValueRemain.Location = New System.Drawing.Point(557, 10)
        Me.btnOthFairValueRemain.Name = "btnOthFairValueRemain"
        Me.btnOthFairValueRemain.Size = New System.Drawing.Size(75, 23)
        Me.btnOthFairValueRemain.TabIndex = 3
        Me.btnOthFairValueRemain.Text = "Update"
        Me.btnOthFairValueRemain.UseVisualStyleBackColor = True
        '
        'numOthRemainTotalRemeasurementCompany
        '
        Me.numOthRemainTotalRemeasurementCompany.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOthRemainTotalRemeasurementCompany.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainTotalRemeasurementCompany.DecimalPoint = 0
        Me.numOthRemainTotalRemeasurementCompany.Enabled = False
        Me.numOthRemainTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainTotalRemeasurementCompany.Location = New System.Drawing.Point(426, 142)
        Me.numOthRemainTotalRemeasurementCompany.Name = "numOthRemainTotalRemeasurementCompany"
        Me.numOthRemainTotalRemeasurementCompany.ReadOnly = True
        Me.numOthRemainTotalRemeasurementCompany.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainTotalRemeasurementCompany.TabIndex = 13
        Me.numOthRemainTotalRemeasurementCompany.Text = "0"
        Me.numOthRemainTotalRemeasurementCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthRemainCOI
        '
        Me.numOthRemainCOI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOthRemainCOI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthRemainCOI.DecimalPoint = 0
        Me.numOthRemainCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthRemainCOI.Location = New System.Drawing.Point(426, 38)
        Me.numOthRemainCOI.Name = "numOthRemainCOI"
        Me.numOthRemainCOI.Size = New System.Drawing.Size(120, 21)
        Me.numOthRemainCOI.TabIndex = 5
        Me.numOthRemainCOI.Text = "0"
        Me.numOthRemainCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOthFairValueRemain
        '
        Me.numOthFairValueRemain.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOthFairValueRemain.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOthFairValueRemain.DecimalPoint = 0
        Me.numOthFairValueRemain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthFairValueRemain.Location = New System.Drawing.Point(426, 12)
        Me.numOthFairValueRemain.Name = "numOthFairValueRemain"
        Me.numOthFairValueRemain.Size = New System.Drawing.Size(120, 21)
        Me.numOthFairValueRemain.TabIndex = 2
        Me.numOthFairValueRemain.Text = "0"
        Me.numOthFairValueRemain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthRemainTotalRemeasurementCompany
        '
        Me.lblOthRemainTotalRemeasurementCompany.AutoSize = True
        Me.lblOthRemainTotalRemeasurementCompany.Location = New System.Drawing.Point(14, 146)
        Me.lblOthRemainTotalRemeasurementCompany.Name = "lblOthRemainTotalRemeasurementCompany"
        Me.lblOthRemainTotalRemeasurementCompany.Size = New System.Drawing.Size(272, 13)
        Me.lblOthRemainTotalRemeasurementCompany.TabIndex = 12
        Me.lblOthRemainTotalRemeasurementCompany.Text = "Gain/(Loss) on remeasurement at holding company level"
        '
        'lblOthRemainCOI
        '
        Me.lblOthRemainCOI.AutoSize = True
        Me.lblOthRemainCOI.Location = New System.Drawing.Point(43, 42)
        Me.lblOthRemainCOI.Name = "lblOthRemainCOI"
        Me.lblOthRemainCOI.Size = New System.Drawing.Size(122, 13)
        Me.lblOthRemainCOI.TabIndex = 4
        Me.lblOthRemainCOI.Text = "Less: Cost of investment"
        '
        'lblOthFairValueRemain
        '
        Me.lblOthFairValueRemain.AutoSize = True
        Me.lblOthFairValueRemain.Location = New System.Drawing.Point(14, 15)
        Me.lblOthFairValueRemain.Name = "lblOthFairValueRemain"
        Me.lblOthFairValueRemain.Size = New System.Drawing.Size(225, 13)
        Me.lblOthFairValueRemain.TabIndex = 1
        Me.lblOthFairValueRemain.Text = "Fair value of shares held prior subsidiary status"
        '
        'TabOCIItem
        '
        Me.TabOCIItem.Controls.Add(Me.pnlNCIPL)
        Me.TabOCIItem.Controls.Add(Me.pnlNCIPercentage)
        Me.TabOCIItem.Controls.Add(Me.pnlOCI)
        Me.TabOCIItem.Controls.Add(Me.pnlOCIAggregateCode)
        Me.TabOCIItem.Location = New System.Drawing.Point(4, 22)
        Me.TabOCIItem.Name = "TabOCIItem"
        Me.TabOCIItem.Size = New System.Drawing.Size(864, 333)
        Me.TabOCIItem.TabIndex = 7
        Me.TabOCIItem.Tag = "7"
        Me.TabOCIItem.Text = "OCI Item"
        Me.TabOCIItem.UseVisualStyleBackColor = True
        '
        'pnlNCIPL
        '
        Me.pnlNCIPL.Controls.Add(Me.cboMI_PL)
        Me.pnlNCIPL.Controls.Add(Me.lblMIPL)
        Me.pnlNCIPL.Location = New System.Drawing.Point(3, 68)
        Me.pnlNCIPL.Name = "pnlNCIPL"
        Me.pnlNCIPL.Size = New System.Drawing.Size(858, 30)
        Me.pnlNCIPL.TabIndex = 3
        '
        'cboMI_PL
        '
        Me.cboMI_PL.AddFormDescription = Nothing
        Me.cboMI_PL.AddFormName = Nothing
        Me.cboMI_PL.AllowTextValidating = True
        Me.cboMI_PL.assemblyName = Nothing
        Me.cboMI_PL.BackColor = System.Drawing.Color.Transparent
        Me.cboMI_PL.ConnectionString = Nothing
        Me.cboMI_PL.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMI_PL.DecimalPoint = 0
        Me.cboMI_PL.IncludeField = Nothing
        Me.cboMI_PL.IncludeID = False
        Me.cboMI_PL.Location = New System.Drawing.Point(534, 5)
        Me.cboMI_PL.LookupDataBinding = Nothing
        Me.cboMI_PL.MaxLength = Nothing
        Me.cboMI_PL.Name = "cboMI_PL"
        Me.cboMI_PL.OrderBy = Nothing
        Me.cboMI_PL.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMI_PL.ReturnValue = Nothing
        Me.cboMI_PL.RowsPerPage = 0
        Me.cboMI_PL.SetQuerry = Nothing
        Me.cboMI_PL.Size = New System.Drawing.Size(222, 21)
        Me.cboMI_PL.StarRankingField = Nothing
        Me.cboMI_PL.TabIndex = 2
        Me.cboMI_PL.WhereClause = Nothing
        '
        'lblMIPL
        '
        Me.lblMIPL.AutoSize = True
        Me.lblMIPL.Location = New System.Drawing.Point(15, 9)
        Me.lblMIPL.Name = "lblMIPL"
        Me.lblMIPL.Size = New System.Drawing.Size(208, 13)
        Me.lblMIPL.TabIndex = 1
        Me.lblMIPL.Text = "Noncontrolling Interest (Income Statement)"
        '
        'pnlNCIPercentage
        '
        Me.pnlNCIPercentage.Controls.Add(Me.numOCIPercentage)
        Me.pnlNCIPercentage.Controls.Add(Me.lblPercentageOCI)
        Me.pnlNCIPercentage.Location = New System.Drawing.Point(3, 35)
        Me.pnlNCIPercentage.Name = "pnlNCIPercentage"
        Me.pnlNCIPercentage.Size = New System.Drawing.Size(858, 30)
        Me.pnlNCIPercentage.TabIndex = 2
        '
        'numOCIPercentage
        '
        Me.numOCIPercentage.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOCIPercentage.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCIPercentage.DecimalPoint = 13
        Me.numOCIPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCIPercentage.Location = New System.Drawing.Point(534, 3)
        Me.numOCIPercentage.Name = "numOCIPercentage"
        Me.numOCIPercentage.Size = New System.Drawing.Size(222, 21)
        Me.numOCIPercentage.TabIndex = 2
        Me.numOCIPercentage.Text = "0"
        Me.numOCIPercentage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPercentageOCI
        '
        Me.lblPercentageOCI.AutoSize = True
        Me.lblPercentageOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentageOCI.Location = New System.Drawing.Point(15, 6)
        Me.lblPercentageOCI.Name = "lblPercentageOCI"
        Me.lblPercentageOCI.Size = New System.Drawing.Size(175, 15)
        Me.lblPercentageOCI.TabIndex = 1
        Me.lblPercentageOCI.Text = "OCI Noncontrolling Interest (%)"
        '
        'pnlOCI
        '
        Me.pnlOCI.Controls.Add(Me.pnlOCINCIPercentage)
        Me.pnlOCI.Controls.Add(Me.numOCITaxTotal)
        Me.pnlOCI.Controls.Add(Me.numOCIAmountTotal)
        Me.pnlOCI.Controls.Add(Me.chkOCINCIManualInput)
        Me.pnlOCI.Controls.Add(Me.lblTax)
        Me.pnlOCI.Controls.Add(Me.numOtherGoodwillTax)
        Me.pnlOCI.Controls.Add(Me.numReserveTax)
        Me.pnlOCI.Controls.Add(Me.numWriteOffTax)
        Me.pnlOCI.Controls.Add(Me.lblGainLossNCIPortion)
        Me.pnlOCI.Controls.Add(Me.lblOCISubCat)
        Me.pnlOCI.Controls.Add(Me.cboOtherGoodwillOCISub)
        Me.pnlOCI.Controls.Add(Me.cboReserveOCISub)
        Me.pnlOCI.Controls.Add(Me.cboWriteOffOCISub)
        Me.pnlOCI.Controls.Add(Me.cboOtherGoodwill)
        Me.pnlOCI.Controls.Add(Me.numOtherGoodwill)
        Me.pnlOCI.Controls.Add(Me.numReserve)
        Me.pnlOCI.Controls.Add(Me.numWriteOff)
        Me.pnlOCI.Controls.Add(Me.cboReserve)
        Me.pnlOCI.Controls.Add(Me.lblAccountCode)
        Me.pnlOCI.Controls.Add(Me.cboWriteOff)
        Me.pnlOCI.Location = New System.Drawing.Point(3, 102)
        Me.pnlOCI.Name = "pnlOCI"
        Me.pnlOCI.Size = New System.Drawing.Size(858, 221)
        Me.pnlOCI.TabIndex = 4
        '
        'pnlOCINCIPercentage
        '
        Me.pnlOCINCIPercentage.Controls.Add(Me.lblNCI)
        Me.pnlOCINCIPercentage.Controls.Add(Me.numOCINCITotal)
        Me.pnlOCINCIPercentage.Controls.Add(Me.numWriteOffNCI)
        Me.pnlOCINCIPercentage.Controls.Add(Me.numReserveNCI)
        Me.pnlOCINCIPercentage.Controls.Add(Me.numOtherGoodwillNCI)
        Me.pnlOCINCIPercentage.Location = New System.Drawing.Point(599, 50)
        Me.pnlOCINCIPercentage.Name = "pnlOCINCIPercentage"
        Me.pnlOCINCIPercentage.Size = New System.Drawing.Size(157, 162)
        Me.pnlOCINCIPercentage.TabIndex = 0
        '
        'lblNCI
        '
        Me.lblNCI.AutoSize = True
        Me.lblNCI.Location = New System.Drawing.Point(31, 6)
        Me.lblNCI.Name = "lblNCI"
        Me.lblNCI.Size = New System.Drawing.Size(78, 26)
        Me.lblNCI.TabIndex = 6
        Me.lblNCI.Text = "Noncontrolling " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Interest"
        Me.lblNCI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'numOCINCITotal
        '
        Me.numOCINCITotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCINCITotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCINCITotal.DecimalPoint = 0
        Me.numOCINCITotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCINCITotal.Location = New System.Drawing.Point(12, 135)
        Me.numOCINCITotal.Name = "numOCINCITotal"
        Me.numOCINCITotal.ReadOnly = True
        Me.numOCINCITotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCINCITotal.TabIndex = 24
        Me.numOCINCITotal.Text = "0"
        Me.numOCINCITotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOffNCI
        '
        Me.numWriteOffNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffNCI.DecimalPoint = 0
        Me.numWriteOffNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffNCI.Location = New System.Drawing.Point(12, 54)
        Me.numWriteOffNCI.Name = "numWriteOffNCI"
        Me.numWriteOffNCI.ReadOnly = True
        Me.numWriteOffNCI.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOffNCI.TabIndex = 11
        Me.numWriteOffNCI.Text = "0"
        Me.numWriteOffNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserveNCI
        '
        Me.numReserveNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveNCI.DecimalPoint = 0
        Me.numReserveNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveNCI.Location = New System.Drawing.Point(12, 81)
        Me.numReserveNCI.Name = "numReserveNCI"
        Me.numReserveNCI.ReadOnly = True
        Me.numReserveNCI.Size = New System.Drawing.Size(115, 21)
        Me.numReserveNCI.TabIndex = 16
        Me.numReserveNCI.Text = "0"
        Me.numReserveNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOtherGoodwillNCI
        '
        Me.numOtherGoodwillNCI.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwillNCI.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwillNCI.DecimalPoint = 0
        Me.numOtherGoodwillNCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwillNCI.Location = New System.Drawing.Point(12, 108)
        Me.numOtherGoodwillNCI.Name = "numOtherGoodwillNCI"
        Me.numOtherGoodwillNCI.ReadOnly = True
        Me.numOtherGoodwillNCI.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwillNCI.TabIndex = 21
        Me.numOtherGoodwillNCI.Text = "0"
        Me.numOtherGoodwillNCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOCITaxTotal
        '
        Me.numOCITaxTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCITaxTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCITaxTotal.DecimalPoint = 0
        Me.numOCITaxTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCITaxTotal.Location = New System.Drawing.Point(475, 186)
        Me.numOCITaxTotal.Name = "numOCITaxTotal"
        Me.numOCITaxTotal.ReadOnly = True
        Me.numOCITaxTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCITaxTotal.TabIndex = 23
        Me.numOCITaxTotal.Text = "0"
        Me.numOCITaxTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numOCIAmountTotal
        '
        Me.numOCIAmountTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOCIAmountTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOCIAmountTotal.DecimalPoint = 0
        Me.numOCIAmountTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOCIAmountTotal.Location = New System.Drawing.Point(342, 186)
        Me.numOCIAmountTotal.Name = "numOCIAmountTotal"
        Me.numOCIAmountTotal.ReadOnly = True
        Me.numOCIAmountTotal.Size = New System.Drawing.Size(115, 21)
        Me.numOCIAmountTotal.TabIndex = 22
        Me.numOCIAmountTotal.Text = "0"
        Me.numOCIAmountTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkOCINCIManualInput
        '
        Me.chkOCINCIManualInput.AutoSize = True
        Me.chkOCINCIManualInput.Location = New System.Drawing.Point(539, 16)
        Me.chkOCINCIManualInput.Name = "chkOCINCIManualInput"
        Me.chkOCINCIManualInput.Size = New System.Drawing.Size(184, 17)
        Me.chkOCINCIManualInput.TabIndex = 1
        Me.chkOCINCIManualInput.Text = "Tick for manual input NCI amount"
        Me.chkOCINCIManualInput.UseVisualStyleBackColor = True
        '
        'lblTax
        '
        Me.lblTax.AutoSize = True
        Me.lblTax.Location = New System.Drawing.Point(514, 57)
        Me.lblTax.Name = "lblTax"
        Me.lblTax.Size = New System.Drawing.Size(25, 13)
        Me.lblTax.TabIndex = 5
        Me.lblTax.Text = "Tax"
        Me.lblTax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'numOtherGoodwillTax
        '
        Me.numOtherGoodwillTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numOtherGoodwillTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwillTax.DecimalPoint = 0
        Me.numOtherGoodwillTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwillTax.Location = New System.Drawing.Point(476, 159)
        Me.numOtherGoodwillTax.Name = "numOtherGoodwillTax"
        Me.numOtherGoodwillTax.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwillTax.TabIndex = 20
        Me.numOtherGoodwillTax.Text = "0"
        Me.numOtherGoodwillTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numReserveTax
        '
        Me.numReserveTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numReserveTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserveTax.DecimalPoint = 0
        Me.numReserveTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserveTax.Location = New System.Drawing.Point(476, 132)
        Me.numReserveTax.Name = "numReserveTax"
        Me.numReserveTax.Size = New System.Drawing.Size(115, 21)
        Me.numReserveTax.TabIndex = 15
        Me.numReserveTax.Text = "0"
        Me.numReserveTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numWriteOffTax
        '
        Me.numWriteOffTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numWriteOffTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOffTax.DecimalPoint = 0
        Me.numWriteOffTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOffTax.Location = New System.Drawing.Point(476, 105)
        Me.numWriteOffTax.Name = "numWriteOffTax"
        Me.numWriteOffTax.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOffTax.TabIndex = 10
        Me.numWriteOffTax.Text = "0"
        Me.numWriteOffTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGainLossNCIPortion
        '
        Me.lblGainLossNCIPortion.AutoSize = True
        Me.lblGainLossNCIPortion.Location = New System.Drawing.Point(360, 57)
        Me.lblGainLossNCIPortion.Name = "lblGainLossNCIPortion"
        Me.lblGainLossNCIPortion.Size = New System.Drawing.Size(62, 13)
        Me.lblGainLossNCIPortion.TabIndex = 4
        Me.lblGainLossNCIPortion.Text = "Gain/(Loss)"
        Me.lblGainLossNCIPortion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOCISubCat
        '
        Me.lblOCISubCat.AutoSize = True
        Me.lblOCISubCat.Location = New System.Drawing.Point(204, 57)
        Me.lblOCISubCat.Name = "lblOCISubCat"
        Me.lblOCISubCat.Size = New System.Drawing.Size(92, 13)
        Me.lblOCISubCat.TabIndex = 3
        Me.lblOCISubCat.Text = "OCI Sub Category"
        '
    End Sub
End Class
