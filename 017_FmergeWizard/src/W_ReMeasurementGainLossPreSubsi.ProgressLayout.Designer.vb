Partial Class W_ReMeasurementGainLossPreSubsi

    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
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
        Me.numOtherGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numOtherGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numOtherGoodwill.DecimalPoint = 0
        Me.numOtherGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOtherGoodwill.Location = New System.Drawing.Point(341, 262)
        Me.numOtherGoodwill.Name = "numOtherGoodwill"
        Me.numOtherGoodwill.Size = New System.Drawing.Size(115, 21)
        Me.numOtherGoodwill.TabIndex = 29
        Me.numOtherGoodwill.Text = "0"
        Me.numOtherGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numReserve.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numReserve.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numReserve.DecimalPoint = 0
        Me.numReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numReserve.Location = New System.Drawing.Point(341, 235)
        Me.numReserve.Name = "numReserve"
        Me.numReserve.Size = New System.Drawing.Size(115, 21)
        Me.numReserve.TabIndex = 23
        Me.numReserve.Text = "0"
        Me.numReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numWriteOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numWriteOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numWriteOff.DecimalPoint = 0
        Me.numWriteOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numWriteOff.Location = New System.Drawing.Point(341, 208)
        Me.numWriteOff.Name = "numWriteOff"
        Me.numWriteOff.Size = New System.Drawing.Size(115, 21)
        Me.numWriteOff.TabIndex = 17
        Me.numWriteOff.Text = "0"
        Me.numWriteOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Location = New System.Drawing.Point(45, 160)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(74, 13)
        Me.lblAccountCode.TabIndex = 10
        Me.lblAccountCode.Text = "Account Code"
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
        Me.lblSelectOCICode.AutoSize = True
        Me.lblSelectOCICode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectOCICode.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelectOCICode.Location = New System.Drawing.Point(7, 97)
        Me.lblSelectOCICode.Name = "lblSelectOCICode"
        Me.lblSelectOCICode.Size = New System.Drawing.Size(429, 13)
        Me.lblSelectOCICode.TabIndex = 7
        Me.lblSelectOCICode.Text = "Select additional accounts for Other Comprehensive Income (If applicable)"
        Me.lblSelectOCICodeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectOCICodeLine.Location = New System.Drawing.Point(442, 96)
        Me.lblSelectOCICodeLine.Name = "lblSelectOCICodeLine"
        Me.lblSelectOCICodeLine.Size = New System.Drawing.Size(314, 14)
        Me.lblSelectOCICodeLine.TabIndex = 8
        Me.lblSelectOCICodeLine.Text = "____________________________________________________"
        Me.lblOCITitle.AutoSize = True
        Me.lblOCITitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOCITitle.ForeColor = System.Drawing.Color.Black
        Me.lblOCITitle.Location = New System.Drawing.Point(6, 10)
        Me.lblOCITitle.Name = "lblOCITitle"
        Me.lblOCITitle.Size = New System.Drawing.Size(714, 40)
        Me.lblOCITitle.TabIndex = 1
        Me.lblOCITitle.Text = "Please specify other comprehensive income (OCI) items (Portion for shares held pr" & _
            "ior to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "subsidiary status)"
        Me.Panel22.Controls.Add(Me.BlendPanel12)
        Me.Panel22.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel22.Location = New System.Drawing.Point(0, 0)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel22.Size = New System.Drawing.Size(200, 428)
        Me.Panel22.TabIndex = 5
        Me.BlendPanel12.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel12.Controls.Add(Me.Label155)
        Me.BlendPanel12.Controls.Add(Me.Label176)
        Me.BlendPanel12.Controls.Add(Me.Label117)
        Me.BlendPanel12.Controls.Add(Me.Label118)
        Me.BlendPanel12.Controls.Add(Me.Label119)
        Me.BlendPanel12.Controls.Add(Me.Label127)
        Me.BlendPanel12.Controls.Add(Me.Label153)
        Me.BlendPanel12.Controls.Add(Me.Label163)
        Me.BlendPanel12.Controls.Add(Me.Label164)
        Me.BlendPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel12.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel12.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel12.Name = "BlendPanel12"
        Me.BlendPanel12.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel12.TabIndex = 186
        Me.Label155.AutoSize = True
        Me.Label155.BackColor = System.Drawing.Color.Transparent
        Me.Label155.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label155.Location = New System.Drawing.Point(14, 164)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(114, 13)
        Me.Label155.TabIndex = 31
        Me.Label155.Text = "Piecemeal Acq Shares"
        Me.Label176.AutoSize = True
        Me.Label176.BackColor = System.Drawing.Color.Transparent
        Me.Label176.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label176.Location = New System.Drawing.Point(14, 136)
        Me.Label176.Name = "Label176"
        Me.Label176.Size = New System.Drawing.Size(75, 13)
        Me.Label176.TabIndex = 30
        Me.Label176.Text = "Account Code"
        Me.Label117.AutoSize = True
        Me.Label117.BackColor = System.Drawing.Color.Transparent
        Me.Label117.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label117.Location = New System.Drawing.Point(14, 248)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(46, 13)
        Me.Label117.TabIndex = 27
        Me.Label117.Text = "Finished"
        Me.Label118.AutoSize = True
        Me.Label118.BackColor = System.Drawing.Color.Transparent
        Me.Label118.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label118.Location = New System.Drawing.Point(14, 220)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(60, 13)
        Me.Label118.TabIndex = 26
        Me.Label118.Text = "Proccesing"
        Me.Label119.AutoSize = True
        Me.Label119.BackColor = System.Drawing.Color.Transparent
        Me.Label119.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label119.Location = New System.Drawing.Point(14, 80)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(100, 13)
        Me.Label119.TabIndex = 25
        Me.Label119.Text = "Cost of Investment"
        Me.Label127.AutoSize = True
        Me.Label127.BackColor = System.Drawing.Color.Transparent
        Me.Label127.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label127.Location = New System.Drawing.Point(14, 192)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(56, 13)
        Me.Label127.TabIndex = 23
        Me.Label127.Text = "OCI Item"
        Me.Label153.AutoSize = True
        Me.Label153.BackColor = System.Drawing.Color.Transparent
        Me.Label153.Location = New System.Drawing.Point(14, 108)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(102, 13)
        Me.Label153.TabIndex = 22
        Me.Label153.Text = "Total Shares Issued"
        Me.Label163.AutoSize = True
        Me.Label163.BackColor = System.Drawing.Color.Transparent
        Me.Label163.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label163.Location = New System.Drawing.Point(14, 52)
        Me.Label163.Name = "Label163"
        Me.Label163.Size = New System.Drawing.Size(81, 13)
        Me.Label163.TabIndex = 20
        Me.Label163.Text = "Entity Selection"
        Me.Label164.AutoSize = True
        Me.Label164.BackColor = System.Drawing.Color.Transparent
        Me.Label164.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label164.Location = New System.Drawing.Point(14, 24)
        Me.Label164.Name = "Label164"
        Me.Label164.Size = New System.Drawing.Size(63, 13)
        Me.Label164.TabIndex = 21
        Me.Label164.Text = "Introduction"
        Me.WizardProgress.Controls.Add(Me.Panel14)
        Me.WizardProgress.Controls.Add(Me.Panel16)
        Me.WizardProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardProgress.IsFinishPage = False
        Me.WizardProgress.IsValidating = True
        Me.WizardProgress.Location = New System.Drawing.Point(0, 0)
        Me.WizardProgress.Name = "WizardProgress"
        Me.WizardProgress.Size = New System.Drawing.Size(980, 428)
        Me.WizardProgress.TabIndex = 11
        Me.Panel14.Controls.Add(Me.lblResultFVReserveCompLvl)
        Me.Panel14.Controls.Add(Me.numResultFVReserveCompLvl)
        Me.Panel14.Controls.Add(Me.numResultCOI)
        Me.Panel14.Controls.Add(Me.lblResultRemeasurementShareHeldPriorSubsi)
        Me.Panel14.Controls.Add(Me.lblResultImpairmentGoodwill)
        Me.Panel14.Controls.Add(Me.lblResultFVTPL)
        Me.Panel14.Controls.Add(Me.numResultRemeasurementShareHeldPriorSubsi)
        Me.Panel14.Controls.Add(Me.numResultOtherCI)
        Me.Panel14.Controls.Add(Me.numResultFVTPL)
        Me.Panel14.Controls.Add(Me.numResultImpairmentGoodwill)
        Me.Panel14.Controls.Add(Me.numResultPostAcqReserveCurYr)
        Me.Panel14.Controls.Add(Me.numResultPostAcqReserve)
        Me.Panel14.Controls.Add(Me.numResultTotalRemeasurementCompany)
        Me.Panel14.Controls.Add(Me.numResultFVTPLCompCurYear)
        Me.Panel14.Controls.Add(Me.numResultFVTPLCompBF)
        Me.Panel14.Controls.Add(Me.numFairValueResult)
        Me.Panel14.Controls.Add(Me.lblResultFVTPLCompCurYear)
        Me.Panel14.Controls.Add(Me.lblResultTotalRemeasurementCompany)
        Me.Panel14.Controls.Add(Me.lblResultPostAcqReserve)
        Me.Panel14.Controls.Add(Me.lblResultPostAcqReserveCurYr)
        Me.Panel14.Controls.Add(Me.lblResultOtherCI)
        Me.Panel14.Controls.Add(Me.lblResultFVTPLCompBF)
        Me.Panel14.Controls.Add(Me.lblResultCOI)
        Me.Panel14.Controls.Add(Me.lblFairValueResult)
        Me.Panel14.Controls.Add(Me.dgOCIResult)
        Me.Panel14.Controls.Add(Me.dgJournalEntry)
        Me.Panel14.Controls.Add(Me.Label141)
        Me.Panel14.Controls.Add(Me.Label123)
        Me.Panel14.Controls.Add(Me.txtTotalCredit)
        Me.Panel14.Controls.Add(Me.txtTotalDebit)
        Me.Panel14.Controls.Add(Me.lblTotal)
        Me.Panel14.Controls.Add(Me.dgResult)
        Me.Panel14.Controls.Add(Me.Label64)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Location = New System.Drawing.Point(200, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(780, 428)
        Me.Panel14.TabIndex = 7
        Me.lblResultFVReserveCompLvl.AutoSize = True
        Me.lblResultFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultFVReserveCompLvl.Location = New System.Drawing.Point(34, 110)
        Me.lblResultFVReserveCompLvl.Name = "lblResultFVReserveCompLvl"
        Me.lblResultFVReserveCompLvl.Size = New System.Drawing.Size(273, 15)
        Me.lblResultFVReserveCompLvl.TabIndex = 10
        Me.lblResultFVReserveCompLvl.Text = "Less: Fair value reserve at holding company level"
        Me.numResultFVReserveCompLvl.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultFVReserveCompLvl.Enabled = False
        Me.numResultFVReserveCompLvl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultFVReserveCompLvl.Location = New System.Drawing.Point(638, 106)
        Me.numResultFVReserveCompLvl.Name = "numResultFVReserveCompLvl"
        Me.numResultFVReserveCompLvl.Size = New System.Drawing.Size(130, 21)
        Me.numResultFVReserveCompLvl.TabIndex = 11
        Me.numResultFVReserveCompLvl.TabStop = False
        Me.numResultFVReserveCompLvl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numResultCOI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultCOI.Enabled = False
        Me.numResultCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultCOI.Location = New System.Drawing.Point(638, 40)
        Me.numResultCOI.Name = "numResultCOI"
        Me.numResultCOI.Size = New System.Drawing.Size(130, 21)
        Me.numResultCOI.TabIndex = 5
        Me.numResultCOI.TabStop = False
        Me.numResultCOI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblResultRemeasurementShareHeldPriorSubsi.AutoSize = True
        Me.lblResultRemeasurementShareHeldPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultRemeasurementShareHeldPriorSubsi.Location = New System.Drawing.Point(5, 262)
        Me.lblResultRemeasurementShareHeldPriorSubsi.Name = "lblResultRemeasurementShareHeldPriorSubsi"
        Me.lblResultRemeasurementShareHeldPriorSubsi.Size = New System.Drawing.Size(359, 15)
        Me.lblResultRemeasurementShareHeldPriorSubsi.TabIndex = 24
        Me.lblResultRemeasurementShareHeldPriorSubsi.Text = "Gain on remeasurement on shares held prior to subsidiary status"
        Me.lblResultImpairmentGoodwill.AutoSize = True
        Me.lblResultImpairmentGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultImpairmentGoodwill.Location = New System.Drawing.Point(34, 198)
        Me.lblResultImpairmentGoodwill.Name = "lblResultImpairmentGoodwill"
        Me.lblResultImpairmentGoodwill.Size = New System.Drawing.Size(171, 15)
        Me.lblResultImpairmentGoodwill.TabIndex = 18
        Me.lblResultImpairmentGoodwill.Text = "Add: Accumulated Impairment"
        Me.lblResultFVTPL.AutoSize = True
        Me.lblResultFVTPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultFVTPL.Location = New System.Drawing.Point(34, 219)
        Me.lblResultFVTPL.Name = "lblResultFVTPL"
        Me.lblResultFVTPL.Size = New System.Drawing.Size(315, 15)
        Me.lblResultFVTPL.TabIndex = 20
        Me.lblResultFVTPL.Text = "Add: Fair value gain/(loss) (FVTPL) plus fair value reserve"
        Me.numResultRemeasurementShareHeldPriorSubsi.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultRemeasurementShareHeldPriorSubsi.Enabled = False
        Me.numResultRemeasurementShareHeldPriorSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultRemeasurementShareHeldPriorSubsi.Location = New System.Drawing.Point(638, 260)
        Me.numResultRemeasurementShareHeldPriorSubsi.Name = "numResultRemeasurementShareHeldPriorSubsi"
        Me.numResultRemeasurementShareHeldPriorSubsi.Size = New System.Drawing.Size(130, 21)
        Me.numResultRemeasurementShareHeldPriorSubsi.TabIndex = 25
        Me.numResultRemeasurementShareHeldPriorSubsi.TabStop = False
        Me.numResultRemeasurementShareHeldPriorSubsi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numResultOtherCI.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultOtherCI.Enabled = False
        Me.numResultOtherCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultOtherCI.Location = New System.Drawing.Point(638, 238)
        Me.numResultOtherCI.Name = "numResultOtherCI"
        Me.numResultOtherCI.Size = New System.Drawing.Size(130, 21)
        Me.numResultOtherCI.TabIndex = 23
        Me.numResultOtherCI.TabStop = False
        Me.numResultOtherCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numResultFVTPL.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultFVTPL.Enabled = False
        Me.numResultFVTPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultFVTPL.Location = New System.Drawing.Point(638, 216)
        Me.numResultFVTPL.Name = "numResultFVTPL"
        Me.numResultFVTPL.Size = New System.Drawing.Size(130, 21)
        Me.numResultFVTPL.TabIndex = 21
        Me.numResultFVTPL.TabStop = False
        Me.numResultFVTPL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numResultImpairmentGoodwill.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultImpairmentGoodwill.Enabled = False
        Me.numResultImpairmentGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultImpairmentGoodwill.Location = New System.Drawing.Point(638, 194)
        Me.numResultImpairmentGoodwill.Name = "numResultImpairmentGoodwill"
        Me.numResultImpairmentGoodwill.Size = New System.Drawing.Size(130, 21)
        Me.numResultImpairmentGoodwill.TabIndex = 19
        Me.numResultImpairmentGoodwill.TabStop = False
        Me.numResultImpairmentGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numResultPostAcqReserveCurYr.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultPostAcqReserveCurYr.Enabled = False
        Me.numResultPostAcqReserveCurYr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultPostAcqReserveCurYr.Location = New System.Drawing.Point(638, 172)
        Me.numResultPostAcqReserveCurYr.Name = "numResultPostAcqReserveCurYr"
        Me.numResultPostAcqReserveCurYr.Size = New System.Drawing.Size(130, 21)
        Me.numResultPostAcqReserveCurYr.TabIndex = 17
        Me.numResultPostAcqReserveCurYr.TabStop = False
        Me.numResultPostAcqReserveCurYr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numResultPostAcqReserve.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultPostAcqReserve.Enabled = False
        Me.numResultPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultPostAcqReserve.Location = New System.Drawing.Point(638, 150)
        Me.numResultPostAcqReserve.Name = "numResultPostAcqReserve"
        Me.numResultPostAcqReserve.Size = New System.Drawing.Size(130, 21)
        Me.numResultPostAcqReserve.TabIndex = 15
        Me.numResultPostAcqReserve.TabStop = False
        Me.numResultPostAcqReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numResultTotalRemeasurementCompany.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultTotalRemeasurementCompany.Enabled = False
        Me.numResultTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultTotalRemeasurementCompany.Location = New System.Drawing.Point(638, 128)
        Me.numResultTotalRemeasurementCompany.Name = "numResultTotalRemeasurementCompany"
        Me.numResultTotalRemeasurementCompany.Size = New System.Drawing.Size(130, 21)
        Me.numResultTotalRemeasurementCompany.TabIndex = 13
        Me.numResultTotalRemeasurementCompany.TabStop = False
        Me.numResultTotalRemeasurementCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numResultFVTPLCompCurYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultFVTPLCompCurYear.Enabled = False
        Me.numResultFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultFVTPLCompCurYear.Location = New System.Drawing.Point(638, 84)
        Me.numResultFVTPLCompCurYear.Name = "numResultFVTPLCompCurYear"
        Me.numResultFVTPLCompCurYear.Size = New System.Drawing.Size(130, 21)
        Me.numResultFVTPLCompCurYear.TabIndex = 9
        Me.numResultFVTPLCompCurYear.TabStop = False
        Me.numResultFVTPLCompCurYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numResultFVTPLCompBF.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numResultFVTPLCompBF.Enabled = False
        Me.numResultFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numResultFVTPLCompBF.Location = New System.Drawing.Point(638, 62)
        Me.numResultFVTPLCompBF.Name = "numResultFVTPLCompBF"
        Me.numResultFVTPLCompBF.Size = New System.Drawing.Size(130, 21)
        Me.numResultFVTPLCompBF.TabIndex = 7
        Me.numResultFVTPLCompBF.TabStop = False
        Me.numResultFVTPLCompBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numFairValueResult.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numFairValueResult.Enabled = False
        Me.numFairValueResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numFairValueResult.Location = New System.Drawing.Point(638, 18)
        Me.numFairValueResult.Name = "numFairValueResult"
        Me.numFairValueResult.Size = New System.Drawing.Size(130, 21)
        Me.numFairValueResult.TabIndex = 3
        Me.numFairValueResult.TabStop = False
        Me.numFairValueResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblResultFVTPLCompCurYear.AutoSize = True
        Me.lblResultFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultFVTPLCompCurYear.Location = New System.Drawing.Point(34, 88)
        Me.lblResultFVTPLCompCurYear.Name = "lblResultFVTPLCompCurYear"
        Me.lblResultFVTPLCompCurYear.Size = New System.Drawing.Size(421, 15)
        Me.lblResultFVTPLCompCurYear.TabIndex = 8
        Me.lblResultFVTPLCompCurYear.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
        Me.lblResultTotalRemeasurementCompany.AutoSize = True
        Me.lblResultTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultTotalRemeasurementCompany.Location = New System.Drawing.Point(5, 132)
        Me.lblResultTotalRemeasurementCompany.Name = "lblResultTotalRemeasurementCompany"
        Me.lblResultTotalRemeasurementCompany.Size = New System.Drawing.Size(316, 15)
        Me.lblResultTotalRemeasurementCompany.TabIndex = 12
        Me.lblResultTotalRemeasurementCompany.Text = "Gain/(Loss) on remeasurement at holding company level"
        Me.lblResultPostAcqReserve.AutoSize = True
        Me.lblResultPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultPostAcqReserve.Location = New System.Drawing.Point(34, 153)
        Me.lblResultPostAcqReserve.Name = "lblResultPostAcqReserve"
        Me.lblResultPostAcqReserve.Size = New System.Drawing.Size(184, 15)
        Me.lblResultPostAcqReserve.TabIndex = 14
        Me.lblResultPostAcqReserve.Text = "Less: Post acquisition reserve b/f"
        Me.lblResultPostAcqReserveCurYr.AutoSize = True
        Me.lblResultPostAcqReserveCurYr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultPostAcqReserveCurYr.Location = New System.Drawing.Point(34, 176)
        Me.lblResultPostAcqReserveCurYr.Name = "lblResultPostAcqReserveCurYr"
        Me.lblResultPostAcqReserveCurYr.Size = New System.Drawing.Size(252, 15)
        Me.lblResultPostAcqReserveCurYr.TabIndex = 16
        Me.lblResultPostAcqReserveCurYr.Text = "Less: Post acquisition reserve for current year"
        Me.lblResultOtherCI.AutoSize = True
        Me.lblResultOtherCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultOtherCI.Location = New System.Drawing.Point(34, 241)
        Me.lblResultOtherCI.Name = "lblResultOtherCI"
        Me.lblResultOtherCI.Size = New System.Drawing.Size(228, 15)
        Me.lblResultOtherCI.TabIndex = 22
        Me.lblResultOtherCI.Text = "Add: Other comprehensive income/(loss)"
        Me.lblResultFVTPLCompBF.AutoSize = True
        Me.lblResultFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultFVTPLCompBF.Location = New System.Drawing.Point(34, 66)
        Me.lblResultFVTPLCompBF.Name = "lblResultFVTPLCompBF"
        Me.lblResultFVTPLCompBF.Size = New System.Drawing.Size(353, 15)
        Me.lblResultFVTPLCompBF.TabIndex = 6
        Me.lblResultFVTPLCompBF.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level b/f"
        Me.lblResultCOI.AutoSize = True
        Me.lblResultCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultCOI.Location = New System.Drawing.Point(34, 44)
        Me.lblResultCOI.Name = "lblResultCOI"
        Me.lblResultCOI.Size = New System.Drawing.Size(138, 15)
        Me.lblResultCOI.TabIndex = 4
        Me.lblResultCOI.Text = "Less: Cost of investment"
        Me.lblFairValueResult.AutoSize = True
        Me.lblFairValueResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFairValueResult.Location = New System.Drawing.Point(5, 21)
        Me.lblFairValueResult.Name = "lblFairValueResult"
        Me.lblFairValueResult.Size = New System.Drawing.Size(261, 15)
        Me.lblFairValueResult.TabIndex = 2
        Me.lblFairValueResult.Text = "Fair value of shares held prior subsidiary status" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.dgOCIResult.AllowUserToAddRows = False
        Me.dgOCIResult.AllowUserToDeleteRows = False
        Me.dgOCIResult.AllowUserToResizeColumns = False
        Me.dgOCIResult.AllowUserToResizeRows = False
        Me.dgOCIResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgOCIResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgOCIResult.BackgroundColor = System.Drawing.Color.White
        Me.dgOCIResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOCIResult.DataGridContextMenu = False
        Me.dgOCIResult.Location = New System.Drawing.Point(190, 402)
        Me.dgOCIResult.MultiSelect = False
        Me.dgOCIResult.Name = "dgOCIResult"
        Me.dgOCIResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgOCIResult.Size = New System.Drawing.Size(213, 20)
        Me.dgOCIResult.TabIndex = 30
        Me.dgOCIResult.TabStop = False
        Me.dgOCIResult.Visible = False
        Me.dgJournalEntry.AllowUserToAddRows = False
        Me.dgJournalEntry.AllowUserToDeleteRows = False
        Me.dgJournalEntry.AllowUserToResizeColumns = False
        Me.dgJournalEntry.AllowUserToResizeRows = False
        Me.dgJournalEntry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgJournalEntry.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgJournalEntry.BackgroundColor = System.Drawing.Color.White
        Me.dgJournalEntry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgJournalEntry.DataGridContextMenu = False
        Me.dgJournalEntry.Location = New System.Drawing.Point(6, 403)
        Me.dgJournalEntry.MultiSelect = False
        Me.dgJournalEntry.Name = "dgJournalEntry"
        Me.dgJournalEntry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgJournalEntry.Size = New System.Drawing.Size(178, 20)
        Me.dgJournalEntry.TabIndex = 29
        Me.dgJournalEntry.TabStop = False
        Me.dgJournalEntry.Visible = False
        Me.Label141.ForeColor = System.Drawing.Color.DarkGray
        Me.Label141.Location = New System.Drawing.Point(7, 271)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(761, 17)
        Me.Label141.TabIndex = 26
        Me.Label141.Text = "___________________________________________________________________________________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label123.AutoSize = True
        Me.Label123.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label123.ForeColor = System.Drawing.Color.Black
        Me.Label123.Location = New System.Drawing.Point(6, 287)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(146, 16)
        Me.Label123.TabIndex = 27
        Me.Label123.Text = "Journal Entry Result"
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(645, 402)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(125, 21)
        Me.txtTotalCredit.TabIndex = 33
        Me.txtTotalCredit.TabStop = False
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(508, 402)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(125, 21)
        Me.txtTotalDebit.TabIndex = 32
        Me.txtTotalDebit.TabStop = False
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(470, 405)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 31
        Me.lblTotal.Text = "Total"
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResult.BackgroundColor = System.Drawing.Color.White
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = False
        Me.dgResult.Location = New System.Drawing.Point(10, 306)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(758, 93)
        Me.dgResult.TabIndex = 28
        Me.dgResult.TabStop = False
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(6, 4)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(270, 16)
        Me.Label64.TabIndex = 1
        Me.Label64.Text = "Result of Remeasurement Gain/(Loss)"
        Me.Panel16.Controls.Add(Me.BlendPanel8)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel16.Size = New System.Drawing.Size(200, 428)
        Me.Panel16.TabIndex = 6
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label156)
        Me.BlendPanel8.Controls.Add(Me.Label177)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label75)
        Me.BlendPanel8.Controls.Add(Me.Label86)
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
        Me.Label156.AutoSize = True
        Me.Label156.BackColor = System.Drawing.Color.Transparent
        Me.Label156.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label156.Location = New System.Drawing.Point(14, 164)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(114, 13)
        Me.Label156.TabIndex = 31
        Me.Label156.Text = "Piecemeal Acq Shares"
        Me.Label177.AutoSize = True
        Me.Label177.BackColor = System.Drawing.Color.Transparent
        Me.Label177.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label177.Location = New System.Drawing.Point(14, 192)
        Me.Label177.Name = "Label177"
        Me.Label177.Size = New System.Drawing.Size(48, 13)
        Me.Label177.TabIndex = 30
        Me.Label177.Text = "OCI Item"
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 248)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(46, 13)
        Me.Label70.TabIndex = 27
        Me.Label70.Text = "Finished"
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 220)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(70, 13)
        Me.Label75.TabIndex = 26
        Me.Label75.Text = "Proccesing"
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 80)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(100, 13)
        Me.Label86.TabIndex = 25
        Me.Label86.Text = "Cost of Investment"
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label88.Location = New System.Drawing.Point(14, 136)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(75, 13)
        Me.Label88.TabIndex = 23
        Me.Label88.Text = "Account Code"
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Location = New System.Drawing.Point(14, 108)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(102, 13)
        Me.Label89.TabIndex = 22
        Me.Label89.Text = "Total Shares Issued"
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 52)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(81, 13)
        Me.Label90.TabIndex = 20
        Me.Label90.Text = "Entity Selection"
        Me.Label93.AutoSize = True
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(14, 24)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(63, 13)
        Me.Label93.TabIndex = 21
        Me.Label93.Text = "Introduction"

    End Sub
End Class
