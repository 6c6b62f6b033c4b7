Partial Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        '
        'BlendPanel11
        '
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
        Me.Label154.Location = New System.Drawing.Point(14, 192)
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
        Me.Label9.Location = New System.Drawing.Point(14, 248)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "OCI Item"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label60.Location = New System.Drawing.Point(14, 164)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(112, 13)
        Me.Label60.TabIndex = 28
        Me.Label60.Text = "Disposal Trial Balance"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label61.Location = New System.Drawing.Point(14, 304)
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
        Me.Label73.Location = New System.Drawing.Point(14, 276)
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
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.BackColor = System.Drawing.Color.Transparent
        Me.Label115.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label115.Location = New System.Drawing.Point(14, 136)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(123, 13)
        Me.Label115.TabIndex = 24
        Me.Label115.Text = "Acquisition Trial Balance"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.BackColor = System.Drawing.Color.Transparent
        Me.Label120.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label120.Location = New System.Drawing.Point(14, 220)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(109, 13)
        Me.Label120.TabIndex = 23
        Me.Label120.Text = "Remaining Shares"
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
        Me.Panel11.Controls.Add(Me.rbtnManual)
        Me.Panel11.Controls.Add(Me.rbtnAuto)
        Me.Panel11.Controls.Add(Me.Panel19)
        Me.Panel11.Controls.Add(Me.Label76)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(780, 428)
        Me.Panel11.TabIndex = 5
        '
        'rbtnManual
        '
        Me.rbtnManual.AutoSize = True
        Me.rbtnManual.Location = New System.Drawing.Point(718, 6)
        Me.rbtnManual.Name = "rbtnManual"
        Me.rbtnManual.Size = New System.Drawing.Size(59, 17)
        Me.rbtnManual.TabIndex = 3
        Me.rbtnManual.Text = "Manual"
        Me.rbtnManual.UseVisualStyleBackColor = True
        Me.rbtnManual.Visible = False
        '
        'rbtnAuto
        '
        Me.rbtnAuto.AutoSize = True
        Me.rbtnAuto.Location = New System.Drawing.Point(664, 6)
        Me.rbtnAuto.Name = "rbtnAuto"
        Me.rbtnAuto.Size = New System.Drawing.Size(48, 17)
        Me.rbtnAuto.TabIndex = 2
        Me.rbtnAuto.Text = "Auto"
        Me.rbtnAuto.UseVisualStyleBackColor = True
        Me.rbtnAuto.Visible = False
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.lblGainLossInvestmentSubsiSign)
        Me.Panel19.Controls.Add(Me.lblGainLossDisposalSign)
        Me.Panel19.Controls.Add(Me.btnGoodwillAcqReport)
        Me.Panel19.Controls.Add(Me.lblGainLossInvestmentSubsi)
        Me.Panel19.Controls.Add(Me.cboGainLossInvestmentSubsi)
        Me.Panel19.Controls.Add(Me.lblAmortisationReserveConsolidation)
        Me.Panel19.Controls.Add(Me.lblTotalGoodwillAcq)
        Me.Panel19.Controls.Add(Me.lblAccImpairmentGoodwill)
        Me.Panel19.Controls.Add(Me.lblGoodwillAcqCode)
        Me.Panel19.Controls.Add(Me.cboAccImpairmentGoodwill)
        Me.Panel19.Controls.Add(Me.cboGoodwillAcq)
        Me.Panel19.Controls.Add(Me.btnUpdatePostAcqIncome)
        Me.Panel19.Controls.Add(Me.btnUpdateGainRemeasurement)
        Me.Panel19.Controls.Add(Me.txtGoodwillOnAcquisition)
        Me.Panel19.Controls.Add(Me.lblGoodwillAcquisition)
        Me.Panel19.Controls.Add(Me.txtPostAcqEquityInterest)
        Me.Panel19.Controls.Add(Me.txtGainLossRemeaurement)
        Me.Panel19.Controls.Add(Me.lblPostAcqEquityInterest)
        Me.Panel19.Controls.Add(Me.lblGainLossRemeasurement)
        Me.Panel19.Controls.Add(Me.lblSelectPreSubsiCOA)
        Me.Panel19.Controls.Add(Me.lblSelectPreSubsiCOALine)
        Me.Panel19.Controls.Add(Me.lblRealisedDisposal)
        Me.Panel19.Controls.Add(Me.cboRealised)
        Me.Panel19.Controls.Add(Me.lblGainLossDisposal)
        Me.Panel19.Controls.Add(Me.cboOtherIncome)
        Me.Panel19.Controls.Add(Me.numAmortised)
        Me.Panel19.Controls.Add(Me.lblImpairmentGoodwill)
        Me.Panel19.Controls.Add(Me.cboAmortised)
        Me.Panel19.Controls.Add(Me.lblSelectOtherCOA)
        Me.Panel19.Controls.Add(Me.lblSelectOtherCOALine)
        Me.Panel19.Controls.Add(Me.lblSelecAdditionalCOA)
        Me.Panel19.Controls.Add(Me.lblSelecAdditionalCOALine)
        Me.Panel19.Location = New System.Drawing.Point(10, 34)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(758, 384)
        Me.Panel19.TabIndex = 4
        '
        'lblGainLossInvestmentSubsiSign
        '
        Me.lblGainLossInvestmentSubsiSign.AutoSize = True
        Me.lblGainLossInvestmentSubsiSign.ForeColor = System.Drawing.Color.Red
        Me.lblGainLossInvestmentSubsiSign.Location = New System.Drawing.Point(5, 272)
        Me.lblGainLossInvestmentSubsiSign.Name = "lblGainLossInvestmentSubsiSign"
        Me.lblGainLossInvestmentSubsiSign.Size = New System.Drawing.Size(13, 13)
        Me.lblGainLossInvestmentSubsiSign.TabIndex = 24
        Me.lblGainLossInvestmentSubsiSign.Text = "*"
        '
        'lblGainLossDisposalSign
        '
        Me.lblGainLossDisposalSign.AutoSize = True
        Me.lblGainLossDisposalSign.ForeColor = System.Drawing.Color.Red
        Me.lblGainLossDisposalSign.Location = New System.Drawing.Point(5, 33)
        Me.lblGainLossDisposalSign.Name = "lblGainLossDisposalSign"
        Me.lblGainLossDisposalSign.Size = New System.Drawing.Size(13, 13)
        Me.lblGainLossDisposalSign.TabIndex = 3
        Me.lblGainLossDisposalSign.Text = "*"
        '
        'btnGoodwillAcqReport
        '
        Me.btnGoodwillAcqReport.BackColor = System.Drawing.Color.Transparent
        Me.btnGoodwillAcqReport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnGoodwillAcqReport.Location = New System.Drawing.Point(661, 220)
        Me.btnGoodwillAcqReport.Name = "btnGoodwillAcqReport"
        Me.btnGoodwillAcqReport.NormalImage = My.Resources.Resources.PreviewRpt
        Me.btnGoodwillAcqReport.Size = New System.Drawing.Size(16, 16)
        Me.btnGoodwillAcqReport.SizeMode = VbPowerPack.ImageButtonSizeMode.Zoom
        Me.btnGoodwillAcqReport.TabIndex = 21
        Me.btnGoodwillAcqReport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblGainLossInvestmentSubsi
        '
        Me.lblGainLossInvestmentSubsi.AutoSize = True
        Me.lblGainLossInvestmentSubsi.Location = New System.Drawing.Point(32, 276)
        Me.lblGainLossInvestmentSubsi.Name = "lblGainLossInvestmentSubsi"
        Me.lblGainLossInvestmentSubsi.Size = New System.Drawing.Size(125, 13)
        Me.lblGainLossInvestmentSubsi.TabIndex = 25
        Me.lblGainLossInvestmentSubsi.Text = "Investment in Subsidiary"
        '
        'cboGainLossInvestmentSubsi
        '
        Me.cboGainLossInvestmentSubsi.AddFormDescription = "Chart Of Account"
        Me.cboGainLossInvestmentSubsi.AddFormName = "M_COA_LevelFour"
        Me.cboGainLossInvestmentSubsi.AllowTextValidating = True
        Me.cboGainLossInvestmentSubsi.assemblyName = "ObreRix"
        Me.cboGainLossInvestmentSubsi.BackColor = System.Drawing.Color.Transparent
        Me.cboGainLossInvestmentSubsi.ConnectionString = Nothing
        Me.cboGainLossInvestmentSubsi.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGainLossInvestmentSubsi.DecimalPoint = 0
        Me.cboGainLossInvestmentSubsi.IncludeField = Nothing
        Me.cboGainLossInvestmentSubsi.IncludeID = False
        Me.cboGainLossInvestmentSubsi.Location = New System.Drawing.Point(217, 272)
        Me.cboGainLossInvestmentSubsi.LookupDataBinding = Nothing
        Me.cboGainLossInvestmentSubsi.MaxLength = Nothing
        Me.cboGainLossInvestmentSubsi.Name = "cboGainLossInvestmentSubsi"
        Me.cboGainLossInvestmentSubsi.OrderBy = Nothing
        Me.cboGainLossInvestmentSubsi.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGainLossInvestmentSubsi.ReturnValue = Nothing
        Me.cboGainLossInvestmentSubsi.RowsPerPage = 0
        Me.cboGainLossInvestmentSubsi.SetQuerry = Nothing
        Me.cboGainLossInvestmentSubsi.Size = New System.Drawing.Size(269, 21)
        Me.cboGainLossInvestmentSubsi.StarRankingField = Nothing
        Me.cboGainLossInvestmentSubsi.TabIndex = 26
        Me.cboGainLossInvestmentSubsi.WhereClause = Nothing
        '
        'lblAmortisationReserveConsolidation
        '
        Me.lblAmortisationReserveConsolidation.AutoSize = True
        Me.lblAmortisationReserveConsolidation.Location = New System.Drawing.Point(23, 82)
        Me.lblAmortisationReserveConsolidation.Name = "lblAmortisationReserveConsolidation"
        Me.lblAmortisationReserveConsolidation.Size = New System.Drawing.Size(380, 26)
        Me.lblAmortisationReserveConsolidation.TabIndex = 9
        Me.lblAmortisationReserveConsolidation.Text = "For reversing accumulated Impairment of goodwill/Amortization of reserve on " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "consolidation (For disposed shares por" & _
            "tion only)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblTotalGoodwillAcq
        '
        Me.lblTotalGoodwillAcq.AutoSize = True
        Me.lblTotalGoodwillAcq.Location = New System.Drawing.Point(22, 223)
        Me.lblTotalGoodwillAcq.Name = "lblTotalGoodwillAcq"
        Me.lblTotalGoodwillAcq.Size = New System.Drawing.Size(71, 13)
        Me.lblTotalGoodwillAcq.TabIndex = 19
        Me.lblTotalGoodwillAcq.Text = "Total Amount"
        '
        'lblAccImpairmentGoodwill
        '
        Me.lblAccImpairmentGoodwill.AutoSize = True
        Me.lblAccImpairmentGoodwill.Location = New System.Drawing.Point(32, 199)
        Me.lblAccImpairmentGoodwill.Name = "lblAccImpairmentGoodwill"
        Me.lblAccImpairmentGoodwill.Size = New System.Drawing.Size(180, 13)
        Me.lblAccImpairmentGoodwill.TabIndex = 17
        Me.lblAccImpairmentGoodwill.Text = "Accumulated Impairment of Goodwill"
        '
        'lblGoodwillAcqCode
        '
        Me.lblGoodwillAcqCode.AutoSize = True
        Me.lblGoodwillAcqCode.Location = New System.Drawing.Point(32, 172)
        Me.lblGoodwillAcqCode.Name = "lblGoodwillAcqCode"
        Me.lblGoodwillAcqCode.Size = New System.Drawing.Size(46, 13)
        Me.lblGoodwillAcqCode.TabIndex = 15
        Me.lblGoodwillAcqCode.Text = "Goodwill"
        '
        'cboAccImpairmentGoodwill
        '
        Me.cboAccImpairmentGoodwill.AddFormDescription = "Chart Of Account"
        Me.cboAccImpairmentGoodwill.AddFormName = "M_COA_LevelFour"
        Me.cboAccImpairmentGoodwill.AllowTextValidating = True
        Me.cboAccImpairmentGoodwill.assemblyName = "ObreRix"
        Me.cboAccImpairmentGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboAccImpairmentGoodwill.ConnectionString = Nothing
        Me.cboAccImpairmentGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAccImpairmentGoodwill.DecimalPoint = 0
        Me.cboAccImpairmentGoodwill.IncludeField = Nothing
        Me.cboAccImpairmentGoodwill.IncludeID = False
        Me.cboAccImpairmentGoodwill.Location = New System.Drawing.Point(217, 195)
        Me.cboAccImpairmentGoodwill.LookupDataBinding = Nothing
        Me.cboAccImpairmentGoodwill.MaxLength = Nothing
        Me.cboAccImpairmentGoodwill.Name = "cboAccImpairmentGoodwill"
        Me.cboAccImpairmentGoodwill.OrderBy = Nothing
        Me.cboAccImpairmentGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccImpairmentGoodwill.ReturnValue = Nothing
        Me.cboAccImpairmentGoodwill.RowsPerPage = 0
        Me.cboAccImpairmentGoodwill.SetQuerry = Nothing
        Me.cboAccImpairmentGoodwill.Size = New System.Drawing.Size(269, 21)
        Me.cboAccImpairmentGoodwill.StarRankingField = Nothing
        Me.cboAccImpairmentGoodwill.TabIndex = 18
        Me.cboAccImpairmentGoodwill.WhereClause = Nothing
        '
        'cboGoodwillAcq
        '
        Me.cboGoodwillAcq.AddFormDescription = "Chart Of Account"
        Me.cboGoodwillAcq.AddFormName = "M_COA_LevelFour"
        Me.cboGoodwillAcq.AllowTextValidating = True
        Me.cboGoodwillAcq.assemblyName = "ObreRix"
        Me.cboGoodwillAcq.BackColor = System.Drawing.Color.Transparent
        Me.cboGoodwillAcq.ConnectionString = Nothing
        Me.cboGoodwillAcq.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGoodwillAcq.DecimalPoint = 0
        Me.cboGoodwillAcq.IncludeField = Nothing
        Me.cboGoodwillAcq.IncludeID = False
        Me.cboGoodwillAcq.Location = New System.Drawing.Point(217, 168)
        Me.cboGoodwillAcq.LookupDataBinding = Nothing
        Me.cboGoodwillAcq.MaxLength = Nothing
        Me.cboGoodwillAcq.Name = "cboGoodwillAcq"
        Me.cboGoodwillAcq.OrderBy = Nothing
        Me.cboGoodwillAcq.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGoodwillAcq.ReturnValue = Nothing
        Me.cboGoodwillAcq.RowsPerPage = 0
        Me.cboGoodwillAcq.SetQuerry = Nothing
        Me.cboGoodwillAcq.Size = New System.Drawing.Size(269, 21)
        Me.cboGoodwillAcq.StarRankingField = Nothing
        Me.cboGoodwillAcq.TabIndex = 16
        Me.cboGoodwillAcq.WhereClause = Nothing
        '
        'btnUpdatePostAcqIncome
        '
        Me.btnUpdatePostAcqIncome.Location = New System.Drawing.Point(661, 339)
        Me.btnUpdatePostAcqIncome.Name = "btnUpdatePostAcqIncome"
        Me.btnUpdatePostAcqIncome.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdatePostAcqIncome.TabIndex = 32
        Me.btnUpdatePostAcqIncome.Text = "Update"
        Me.btnUpdatePostAcqIncome.UseVisualStyleBackColor = True
        '
        'btnUpdateGainRemeasurement
        '
        Me.btnUpdateGainRemeasurement.Location = New System.Drawing.Point(661, 305)
        Me.btnUpdateGainRemeasurement.Name = "btnUpdateGainRemeasurement"
        Me.btnUpdateGainRemeasurement.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdateGainRemeasurement.TabIndex = 29
        Me.btnUpdateGainRemeasurement.Text = "Update"
        Me.btnUpdateGainRemeasurement.UseVisualStyleBackColor = True
        '
        'txtGoodwillOnAcquisition
        '
        Me.txtGoodwillOnAcquisition.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtGoodwillOnAcquisition.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillOnAcquisition.DecimalPoint = 0
        Me.txtGoodwillOnAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillOnAcquisition.Location = New System.Drawing.Point(508, 219)
        Me.txtGoodwillOnAcquisition.Name = "txtGoodwillOnAcquisition"
        Me.txtGoodwillOnAcquisition.Size = New System.Drawing.Size(146, 21)
        Me.txtGoodwillOnAcquisition.TabIndex = 20
        Me.txtGoodwillOnAcquisition.Text = "0"
        Me.txtGoodwillOnAcquisition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGoodwillAcquisition
        '
        Me.lblGoodwillAcquisition.AutoSize = True
        Me.lblGoodwillAcquisition.Location = New System.Drawing.Point(23, 149)
        Me.lblGoodwillAcquisition.Name = "lblGoodwillAcquisition"
        Me.lblGoodwillAcquisition.Size = New System.Drawing.Size(502, 13)
        Me.lblGoodwillAcquisition.TabIndex = 14
        Me.lblGoodwillAcquisition.Text = "Goodwill on Acquisition, net of impairment of goodwill, including NCI's portion (F" & _
            "or cash flow data entry)"
        '
        'txtPostAcqEquityInterest
        '
        Me.txtPostAcqEquityInterest.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPostAcqEquityInterest.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPostAcqEquityInterest.DecimalPoint = 0
        Me.txtPostAcqEquityInterest.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPostAcqEquityInterest.Location = New System.Drawing.Point(508, 341)
        Me.txtPostAcqEquityInterest.Name = "txtPostAcqEquityInterest"
        Me.txtPostAcqEquityInterest.Size = New System.Drawing.Size(146, 21)
        Me.txtPostAcqEquityInterest.TabIndex = 31
        Me.txtPostAcqEquityInterest.Text = "0"
        Me.txtPostAcqEquityInterest.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGainLossRemeaurement
        '
        Me.txtGainLossRemeaurement.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtGainLossRemeaurement.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGainLossRemeaurement.DecimalPoint = 0
        Me.txtGainLossRemeaurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGainLossRemeaurement.Location = New System.Drawing.Point(508, 307)
        Me.txtGainLossRemeaurement.Name = "txtGainLossRemeaurement"
        Me.txtGainLossRemeaurement.Size = New System.Drawing.Size(146, 21)
        Me.txtGainLossRemeaurement.TabIndex = 28
        Me.txtGainLossRemeaurement.Text = "0"
        Me.txtGainLossRemeaurement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPostAcqEquityInterest
        '
        Me.lblPostAcqEquityInterest.AutoSize = True
        Me.lblPostAcqEquityInterest.Location = New System.Drawing.Point(22, 337)
        Me.lblPostAcqEquityInterest.Name = "lblPostAcqEquityInterest"
        Me.lblPostAcqEquityInterest.Size = New System.Drawing.Size(302, 26)
        Me.lblPostAcqEquityInterest.TabIndex = 30
        Me.lblPostAcqEquityInterest.Text = "Post-acquisition income/(loss) for equity interest held prior to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "subsidiary status (F" & _
            "or disposed shares portion only)"
        '
        'lblGainLossRemeasurement
        '
        Me.lblGainLossRemeasurement.AutoSize = True
        Me.lblGainLossRemeasurement.Location = New System.Drawing.Point(22, 302)
        Me.lblGainLossRemeasurement.Name = "lblGainLossRemeasurement"
        Me.lblGainLossRemeasurement.Size = New System.Drawing.Size(389, 26)
        Me.lblGainLossRemeasurement.TabIndex = 27
        Me.lblGainLossRemeasurement.Text = "Gain/(Loss) on remeasurement for equity interest held prior to subsidiary status" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(For disposed shares portio" & _
            "n only)"
        '
        'lblSelectPreSubsiCOA
        '
        Me.lblSelectPreSubsiCOA.AutoSize = True
        Me.lblSelectPreSubsiCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPreSubsiCOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectPreSubsiCOA.Location = New System.Drawing.Point(3, 248)
        Me.lblSelectPreSubsiCOA.Name = "lblSelectPreSubsiCOA"
        Me.lblSelectPreSubsiCOA.Size = New System.Drawing.Size(395, 13)
        Me.lblSelectPreSubsiCOA.TabIndex = 22
        Me.lblSelectPreSubsiCOA.Text = "Enter the following fields for pre-subsidiary acquisition (If applicable)"
        '
        'lblSelectPreSubsiCOALine
        '
        Me.lblSelectPreSubsiCOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectPreSubsiCOALine.Location = New System.Drawing.Point(390, 247)
        Me.lblSelectPreSubsiCOALine.Name = "lblSelectPreSubsiCOALine"
        Me.lblSelectPreSubsiCOALine.Size = New System.Drawing.Size(246, 14)
        Me.lblSelectPreSubsiCOALine.TabIndex = 23
        Me.lblSelectPreSubsiCOALine.Text = "__________________________________________"
        '
        'lblRealisedDisposal
        '
        Me.lblRealisedDisposal.AutoSize = True
        Me.lblRealisedDisposal.Location = New System.Drawing.Point(358, 108)
        Me.lblRealisedDisposal.Name = "lblRealisedDisposal"
        Me.lblRealisedDisposal.Size = New System.Drawing.Size(103, 13)
        Me.lblRealisedDisposal.TabIndex = 10
        Me.lblRealisedDisposal.Text = "Realised on disposal"
        Me.lblRealisedDisposal.Visible = False
        '
        'cboRealised
        '
        Me.cboRealised.AddFormDescription = "Chart Of Account"
        Me.cboRealised.AddFormName = "M_COA_LevelFour"
        Me.cboRealised.AllowTextValidating = True
        Me.cboRealised.assemblyName = "ObreRix"
        Me.cboRealised.BackColor = System.Drawing.Color.Transparent
        Me.cboRealised.ConnectionString = Nothing
        Me.cboRealised.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRealised.DecimalPoint = 0
        Me.cboRealised.IncludeField = Nothing
        Me.cboRealised.IncludeID = False
        Me.cboRealised.Location = New System.Drawing.Point(467, 104)
        Me.cboRealised.LookupDataBinding = Nothing
        Me.cboRealised.MaxLength = Nothing
        Me.cboRealised.Name = "cboRealised"
        Me.cboRealised.OrderBy = Nothing
        Me.cboRealised.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRealised.ReturnValue = Nothing
        Me.cboRealised.RowsPerPage = 0
        Me.cboRealised.SetQuerry = Nothing
        Me.cboRealised.Size = New System.Drawing.Size(269, 21)
        Me.cboRealised.StarRankingField = Nothing
        Me.cboRealised.TabIndex = 11
        Me.cboRealised.TabStop = False
        Me.cboRealised.Visible = False
        Me.cboRealised.WhereClause = Nothing
        '
        'lblGainLossDisposal
        '
        Me.lblGainLossDisposal.AutoSize = True
        Me.lblGainLossDisposal.Location = New System.Drawing.Point(22, 36)
        Me.lblGainLossDisposal.Name = "lblGainLossDisposal"
        Me.lblGainLossDisposal.Size = New System.Drawing.Size(109, 13)
        Me.lblGainLossDisposal.TabIndex = 4
        Me.lblGainLossDisposal.Text = "Gain/Loss on disposal"
        '
        'cboOtherIncome
        '
        Me.cboOtherIncome.AddFormDescription = "Chart Of Account"
        Me.cboOtherIncome.AddFormName = "M_COA_LevelFour"
        Me.cboOtherIncome.AllowTextValidating = True
        Me.cboOtherIncome.assemblyName = "ObreRix"
        Me.cboOtherIncome.BackColor = System.Drawing.Color.Transparent
        Me.cboOtherIncome.ConnectionString = Nothing
        Me.cboOtherIncome.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOtherIncome.DecimalPoint = 0
        Me.cboOtherIncome.IncludeField = Nothing
        Me.cboOtherIncome.IncludeID = False
        Me.cboOtherIncome.Location = New System.Drawing.Point(217, 31)
        Me.cboOtherIncome.LookupDataBinding = Nothing
        Me.cboOtherIncome.MaxLength = Nothing
        Me.cboOtherIncome.Name = "cboOtherIncome"
        Me.cboOtherIncome.OrderBy = Nothing
        Me.cboOtherIncome.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOtherIncome.ReturnValue = Nothing
        Me.cboOtherIncome.RowsPerPage = 0
        Me.cboOtherIncome.SetQuerry = Nothing
        Me.cboOtherIncome.Size = New System.Drawing.Size(269, 21)
        Me.cboOtherIncome.StarRankingField = Nothing
        Me.cboOtherIncome.TabIndex = 5
        Me.cboOtherIncome.WhereClause = Nothing
        '
        'numAmortised
        '
        Me.numAmortised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAmortised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAmortised.DecimalPoint = 7
        Me.numAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAmortised.Location = New System.Drawing.Point(508, 55)
        Me.numAmortised.Name = "numAmortised"
        Me.numAmortised.Size = New System.Drawing.Size(146, 21)
        Me.numAmortised.TabIndex = 8
        Me.numAmortised.Text = "0"
        Me.numAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblImpairmentGoodwill
        '
        Me.lblImpairmentGoodwill.AutoSize = True
        Me.lblImpairmentGoodwill.Location = New System.Drawing.Point(22, 59)
        Me.lblImpairmentGoodwill.Name = "lblImpairmentGoodwill"
        Me.lblImpairmentGoodwill.Size = New System.Drawing.Size(180, 13)
        Me.lblImpairmentGoodwill.TabIndex = 6
        Me.lblImpairmentGoodwill.Text = "Accumulated Impairment of Goodwill" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cboAmortised
        '
        Me.cboAmortised.AddFormDescription = "Chart Of Account"
        Me.cboAmortised.AddFormName = "M_COA_LevelFour"
        Me.cboAmortised.AllowTextValidating = True
        Me.cboAmortised.assemblyName = "ObreRix"
        Me.cboAmortised.BackColor = System.Drawing.Color.Transparent
        Me.cboAmortised.ConnectionString = Nothing
        Me.cboAmortised.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAmortised.DecimalPoint = 0
        Me.cboAmortised.IncludeField = Nothing
        Me.cboAmortised.IncludeID = False
        Me.cboAmortised.Location = New System.Drawing.Point(217, 55)
        Me.cboAmortised.LookupDataBinding = Nothing
        Me.cboAmortised.MaxLength = Nothing
        Me.cboAmortised.Name = "cboAmortised"
        Me.cboAmortised.OrderBy = Nothing
        Me.cboAmortised.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAmortised.ReturnValue = Nothing
        Me.cboAmortised.RowsPerPage = 0
        Me.cboAmortised.SetQuerry = Nothing
        Me.cboAmortised.Size = New System.Drawing.Size(269, 21)
        Me.cboAmortised.StarRankingField = Nothing
        Me.cboAmortised.TabIndex = 7
        Me.cboAmortised.WhereClause = Nothing
        '
        'lblSelectOtherCOA
        '
        Me.lblSelectOtherCOA.AutoSize = True
        Me.lblSelectOtherCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectOtherCOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectOtherCOA.Location = New System.Drawing.Point(3, 10)
        Me.lblSelectOtherCOA.Name = "lblSelectOtherCOA"
        Me.lblSelectOtherCOA.Size = New System.Drawing.Size(138, 13)
        Me.lblSelectOtherCOA.TabIndex = 1
        Me.lblSelectOtherCOA.Text = "Select others accounts"
        '
        'lblSelectOtherCOALine
        '
        Me.lblSelectOtherCOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectOtherCOALine.Location = New System.Drawing.Point(150, 5)
        Me.lblSelectOtherCOALine.Name = "lblSelectOtherCOALine"
        Me.lblSelectOtherCOALine.Size = New System.Drawing.Size(486, 14)
        Me.lblSelectOtherCOALine.TabIndex = 2
        Me.lblSelectOtherCOALine.Text = "________________________________________________________________________________________"
        '
        'lblSelecAdditionalCOA
        '
        Me.lblSelecAdditionalCOA.AutoSize = True
        Me.lblSelecAdditionalCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelecAdditionalCOA.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelecAdditionalCOA.Location = New System.Drawing.Point(3, 129)
        Me.lblSelecAdditionalCOA.Name = "lblSelecAdditionalCOA"
        Me.lblSelecAdditionalCOA.Size = New System.Drawing.Size(240, 13)
        Me.lblSelecAdditionalCOA.TabIndex = 12
        Me.lblSelecAdditionalCOA.Text = "Select additional accounts (If applicable)"
        '
        'lblSelecAdditionalCOALine
        '
        Me.lblSelecAdditionalCOALine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelecAdditionalCOALine.Location = New System.Drawing.Point(236, 129)
        Me.lblSelecAdditionalCOALine.Name = "lblSelecAdditionalCOALine"
        Me.lblSelecAdditionalCOALine.Size = New System.Drawing.Size(400, 14)
        Me.lblSelecAdditionalCOALine.TabIndex = 13
        Me.lblSelecAdditionalCOALine.Text = "_____________________________________________________________________"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label76.ForeColor = System.Drawing.Color.Black
        Me.Label76.Location = New System.Drawing.Point(6, 10)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(640, 20)
        Me.Label76.TabIndex = 1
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
        Me.BlendPanel7.Controls.Add(Me.Label152)
        Me.BlendPanel7.Controls.Add(Me.Label175)
        Me.BlendPanel7.Controls.Add(Me.Label77)
        Me.BlendPanel7.Controls.Add(Me.Label78)
        Me.BlendPanel7.Controls.Add(Me.Label79)
        Me.BlendPanel7.Controls.Add(Me.Label80)
        Me.BlendPanel7.Controls.Add(Me.Label81)
        Me.BlendPanel7.Controls.Add(Me.Label82)
        Me.BlendPanel7.Controls.Add(Me.Label84)
        Me.BlendPanel7.Controls.Add(Me.Label85)
        Me.BlendPanel7.Controls.Add(Me.Label92)
        Me.BlendPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel7.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel7.TabIndex = 186
        '
        'Label152
        '
        Me.Label152.AutoSize = True
        Me.Label152.BackColor = System.Drawing.Color.Transparent
        Me.Label152.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label152.Location = New System.Drawing.Point(14, 220)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(93, 13)
        Me.Label152.TabIndex = 31
        Me.Label152.Text = "Remaining Shares"
        '
        'Label175
        '
        Me.Label175.AutoSize = True
        Me.Label175.BackColor = System.Drawing.Color.Transparent
        Me.Label175.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label175.Location = New System.Drawing.Point(14, 248)
        Me.Label175.Name = "Label175"
        Me.Label175.Size = New System.Drawing.Size(48, 13)
        Me.Label175.TabIndex = 30
        Me.Label175.Text = "OCI Item"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label77.Location = New System.Drawing.Point(14, 164)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(112, 13)
        Me.Label77.TabIndex = 28
        Me.Label77.Text = "Disposal Trial Balance"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label78.Location = New System.Drawing.Point(14, 304)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(46, 13)
        Me.Label78.TabIndex = 27
        Me.Label78.Text = "Finished"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label79.Location = New System.Drawing.Point(14, 276)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(60, 13)
        Me.Label79.TabIndex = 26
        Me.Label79.Text = "Proccesing"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(14, 80)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(100, 13)
        Me.Label80.TabIndex = 25
        Me.Label80.Text = "Cost of Investment"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label81.Location = New System.Drawing.Point(14, 136)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(123, 13)
        Me.Label81.TabIndex = 24
        Me.Label81.Text = "Acquisition Trial Balance"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label82.Location = New System.Drawing.Point(14, 192)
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
        Me.WizardDisposalII.TabIndex = 7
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
        Me.Label137.Location = New System.Drawing.Point(7, 56)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(196, 13)
        Me.Label137.TabIndex = 230
        Me.Label137.Text = "Exchange Rate (Income and Expenses)"
        '
        'numDispAvrRate
        '
        Me.numDispAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numDispAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDispAvrRate.DecimalPoint = 13
        Me.numDispAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDispAvrRate.Location = New System.Drawing.Point(423, 53)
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
        Me.numDispAvrDesc.Location = New System.Drawing.Point(272, 53)
        Me.numDispAvrDesc.Name = "numDispAvrDesc"
        Me.numDispAvrDesc.Size = New System.Drawing.Size(145, 21)
        Me.numDispAvrDesc.TabIndex = 5
        Me.numDispAvrDesc.TabStop = False
        '
        'numDispAvrCode
        '
        Me.numDispAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispAvrCode.Enabled = False
        Me.numDispAvrCode.Location = New System.Drawing.Point(205, 53)
        Me.numDispAvrCode.Name = "numDispAvrCode"
        Me.numDispAvrCode.Size = New System.Drawing.Size(61, 21)
        Me.numDispAvrCode.TabIndex = 4
        Me.numDispAvrCode.TabStop = False
        '
        'Label138
        '
        Me.Label138.AutoSize = True
        Me.Label138.Location = New System.Drawing.Point(7, 34)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(189, 13)
        Me.Label138.TabIndex = 229
        Me.Label138.Text = "Exchange Rate (Assets and Liabilities)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'numDispClosingRate
        '
        Me.numDispClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numDispClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDispClosingRate.DecimalPoint = 13
        Me.numDispClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDispClosingRate.Location = New System.Drawing.Point(423, 30)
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
        Me.numDispClosingDesc.Location = New System.Drawing.Point(272, 30)
        Me.numDispClosingDesc.Name = "numDispClosingDesc"
        Me.numDispClosingDesc.Size = New System.Drawing.Size(145, 21)
        Me.numDispClosingDesc.TabIndex = 2
        Me.numDispClosingDesc.TabStop = False
        '
        'numDispClosingCode
        '
        Me.numDispClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numDispClosingCode.Enabled = False
        Me.numDispClosingCode.Location = New System.Drawing.Point(205, 30)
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
        Me.dgDisposalII.Location = New System.Drawing.Point(10, 77)
        Me.dgDisposalII.MultiSelect = False
        Me.dgDisposalII.Name = "dgDisposalII"
        Me.dgDisposalII.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDisposalII.Size = New System.Drawing.Size(758, 348)
        Me.dgDisposalII.TabIndex = 7
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label104.ForeColor = System.Drawing.Color.Black
        Me.Label104.Location = New System.Drawing.Point(6, 10)
        Me.Label104.Name = "Label104"
    End Sub

End Class
