Partial Class Trx_GoodwillExchangeReserve
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.txtRemarks = New DrateTix.FMerge_TextBox()
        Me.lblRemark = New System.Windows.Forms.Label()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.dtpDate = New FMergeControl.FMerge_DatePicker()
        Me.lbldate = New System.Windows.Forms.Label()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.ImgbtnGenerate = New VbPowerPack.ImageButton()
        Me.TabDetails = New System.Windows.Forms.TabControl()
        Me.TabAcq = New System.Windows.Forms.TabPage()
        Me.txtAcqCompute = New DrateTix.FMerge_NumberBox()
        Me.lblAcqCompute = New System.Windows.Forms.Label()
        Me.txtAcqBalance = New DrateTix.FMerge_NumberBox()
        Me.lblAcqBalance = New System.Windows.Forms.Label()
        Me.txtAcqCredit = New DrateTix.FMerge_NumberBox()
        Me.lblAcqTotal = New System.Windows.Forms.Label()
        Me.txtAcqDebit = New DrateTix.FMerge_NumberBox()
        Me.chkAcqCompute = New System.Windows.Forms.CheckBox()
        Me.chkAcqBalance = New System.Windows.Forms.CheckBox()
        Me.lblAcqTitle = New System.Windows.Forms.Label()
        Me.dgAcquisition = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabDisp = New System.Windows.Forms.TabPage()
        Me.txtDispCompute = New DrateTix.FMerge_NumberBox()
        Me.lblDispCompute = New System.Windows.Forms.Label()
        Me.txtDispBalance = New DrateTix.FMerge_NumberBox()
        Me.lblDispBalance = New System.Windows.Forms.Label()
        Me.txtDispCredit = New DrateTix.FMerge_NumberBox()
        Me.lblDispTotal = New System.Windows.Forms.Label()
        Me.txtDispDebit = New DrateTix.FMerge_NumberBox()
        Me.chkDisCompute = New System.Windows.Forms.CheckBox()
        Me.chkDisBalance = New System.Windows.Forms.CheckBox()
        Me.lblDispTitle = New System.Windows.Forms.Label()
        Me.dgDisposal = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabResult = New System.Windows.Forms.TabPage()
        Me.txtGoodwillBeforeCompute = New DrateTix.FMerge_NumberBox()
        Me.txtTotalDispBalance = New DrateTix.FMerge_NumberBox()
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTotalDispBalance = New System.Windows.Forms.Label()
        Me.txtTotalAcqBalance = New DrateTix.FMerge_NumberBox()
        Me.lblTotalAcqBalance = New System.Windows.Forms.Label()
        Me.dgCalculate = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtGoodwillResult = New DrateTix.FMerge_NumberBox()
        Me.cboGoodwill = New DrateTix.FMerge_LookUp()
        Me.txtOpening = New DrateTix.FMerge_NumberBox()
        Me.lblOpeningBalance = New System.Windows.Forms.Label()
        Me.txtTotalGoodwill = New DrateTix.FMerge_NumberBox()
        Me.lblTotalCurrentGoodwill = New System.Windows.Forms.Label()
        Me.chkWrittenOff = New System.Windows.Forms.CheckBox()
        Me.chkAmortised = New System.Windows.Forms.CheckBox()
        Me.txtGoodwillWrittenOff = New DrateTix.FMerge_NumberBox()
        Me.txtGoodwillAmortised = New DrateTix.FMerge_NumberBox()
        Me.txtPreviousGoodwill = New DrateTix.FMerge_NumberBox()
        Me.lblGoodwillWrittenOff = New System.Windows.Forms.Label()
        Me.lblGoodwillAmortised = New System.Windows.Forms.Label()
        Me.lblPreviousGoodwill = New System.Windows.Forms.Label()
        Me.lblPreviousClosingRate = New System.Windows.Forms.Label()
        Me.numPreviousClosingRate = New DrateTix.FMerge_NumberBox()
        Me.numPreviousClosingDesc = New DrateTix.FMerge_TextBox()
        Me.numPreviousClosingCode = New DrateTix.FMerge_TextBox()
        Me.lblCurrentClosingRate = New System.Windows.Forms.Label()
        Me.numCurrentClosingRate = New DrateTix.FMerge_NumberBox()
        Me.numCurrentClosingDesc = New DrateTix.FMerge_TextBox()
        Me.numCurrentClosingCode = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.TabDetails.SuspendLayout()
        Me.TabAcq.SuspendLayout()
        CType(Me.dgAcquisition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDisp.SuspendLayout()
        CType(Me.dgDisposal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabResult.SuspendLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgCalculate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(902, 537)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(894, 511)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(894, 511)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.TabDetails)
        Me.bpnlTabPage.Controls.Add(Me.ImgbtnGenerate)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblRemark)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.dtpDate)
        Me.bpnlTabPage.Controls.Add(Me.lbldate)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.Label2)
        Me.bpnlTabPage.Controls.Add(Me.Label4)
        Me.bpnlTabPage.Size = New System.Drawing.Size(888, 505)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lbldate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemark, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ImgbtnGenerate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowPrintButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(888, 25)
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(902, 537)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Schedule"
        Me.dgvSummary.AddFormName = "Schedule"
        Me.dgvSummary.DGVTitle = "Goodwill Exchange Reserve Supporting Schedule"
        Me.dgvSummary.Size = New System.Drawing.Size(888, 505)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label2.Location = New System.Drawing.Point(7, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 15)
        Me.Label2.TabIndex = 226
        Me.Label2.Text = "Entity Selection"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(112, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(757, 13)
        Me.Label4.TabIndex = 227
        Me.Label4.Text = "_____________________________________________________________________________________________________________________________"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = ""
        Me.cboPeriod.AddFormName = ""
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = ""
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(114, 90)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(237, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 3
        Me.cboPeriod.WhereClause = Nothing
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Location = New System.Drawing.Point(463, 90)
        Me.txtRemarks.MaxLength = 100
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(273, 34)
        Me.txtRemarks.TabIndex = 6
        '
        'lblRemark
        '
        Me.lblRemark.AutoSize = True
        Me.lblRemark.Location = New System.Drawing.Point(368, 93)
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Size = New System.Drawing.Size(44, 13)
        Me.lblRemark.TabIndex = 244
        Me.lblRemark.Text = "Remark"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = "Entity"
        Me.cboGroup.AddFormName = "M_Entity"
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = "ObreRix"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(114, 68)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(237, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 2
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(14, 72)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(97, 13)
        Me.lblGroup.TabIndex = 243
        Me.lblGroup.Text = "Investing Company"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(463, 46)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(189, 21)
        Me.dtpDate.TabIndex = 4
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(368, 49)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 242
        Me.lbldate.Text = "Transaction Date"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Location = New System.Drawing.Point(14, 94)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(37, 13)
        Me.lblPeriod.TabIndex = 241
        Me.lblPeriod.Text = "Period"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(114, 46)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(237, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(14, 49)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 240
        Me.lblEntity.Text = "Entity"
        '
        'ImgbtnGenerate
        '
        Me.ImgbtnGenerate.BackColor = System.Drawing.Color.Transparent
        Me.ImgbtnGenerate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ImgbtnGenerate.Location = New System.Drawing.Point(747, 90)
        Me.ImgbtnGenerate.Name = "ImgbtnGenerate"
        Me.ImgbtnGenerate.NormalImage = My.Resources.Resources.disk_fav_32
        Me.ImgbtnGenerate.Size = New System.Drawing.Size(136, 32)
        Me.ImgbtnGenerate.SizeMode = VbPowerPack.ImageButtonSizeMode.SizeToContent
        Me.ImgbtnGenerate.TabIndex = 7
        Me.ImgbtnGenerate.Text = "Re-Compute Result"
        Me.ImgbtnGenerate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.TabAcq)
        Me.TabDetails.Controls.Add(Me.TabDisp)
        Me.TabDetails.Controls.Add(Me.TabResult)
        Me.TabDetails.Location = New System.Drawing.Point(10, 127)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.SelectedIndex = 0
        Me.TabDetails.Size = New System.Drawing.Size(873, 372)
        Me.TabDetails.TabIndex = 8
        '
        'TabAcq
        '
        Me.TabAcq.Controls.Add(Me.txtAcqCompute)
        Me.TabAcq.Controls.Add(Me.lblAcqCompute)
        Me.TabAcq.Controls.Add(Me.txtAcqBalance)
        Me.TabAcq.Controls.Add(Me.lblAcqBalance)
        Me.TabAcq.Controls.Add(Me.txtAcqCredit)
        Me.TabAcq.Controls.Add(Me.lblAcqTotal)
        Me.TabAcq.Controls.Add(Me.txtAcqDebit)
        Me.TabAcq.Controls.Add(Me.chkAcqCompute)
        Me.TabAcq.Controls.Add(Me.chkAcqBalance)
        Me.TabAcq.Controls.Add(Me.lblAcqTitle)
        Me.TabAcq.Controls.Add(Me.dgAcquisition)
        Me.TabAcq.Location = New System.Drawing.Point(4, 22)
        Me.TabAcq.Name = "TabAcq"
        Me.TabAcq.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAcq.Size = New System.Drawing.Size(865, 346)
        Me.TabAcq.TabIndex = 0
        Me.TabAcq.Text = "Acquisition"
        Me.TabAcq.UseVisualStyleBackColor = True
        '
        'txtAcqCompute
        '
        Me.txtAcqCompute.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAcqCompute.BackColor = System.Drawing.Color.White
        Me.txtAcqCompute.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcqCompute.DecimalPoint = 7
        Me.txtAcqCompute.Enabled = False
        Me.txtAcqCompute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcqCompute.Location = New System.Drawing.Point(707, 320)
        Me.txtAcqCompute.Name = "txtAcqCompute"
        Me.txtAcqCompute.ReadOnly = True
        Me.txtAcqCompute.Size = New System.Drawing.Size(132, 21)
        Me.txtAcqCompute.TabIndex = 7
        Me.txtAcqCompute.TabStop = False
        Me.txtAcqCompute.Text = "0"
        Me.txtAcqCompute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAcqCompute.Visible = False
        '
        'lblAcqCompute
        '
        Me.lblAcqCompute.AutoSize = True
        Me.lblAcqCompute.Location = New System.Drawing.Point(19, 324)
        Me.lblAcqCompute.Name = "lblAcqCompute"
        Me.lblAcqCompute.Size = New System.Drawing.Size(222, 13)
        Me.lblAcqCompute.TabIndex = 246
        Me.lblAcqCompute.Text = "Total for compute on goodwill forex exchange"
        Me.lblAcqCompute.Visible = False
        '
        'txtAcqBalance
        '
        Me.txtAcqBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAcqBalance.BackColor = System.Drawing.Color.White
        Me.txtAcqBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcqBalance.DecimalPoint = 7
        Me.txtAcqBalance.Enabled = False
        Me.txtAcqBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcqBalance.Location = New System.Drawing.Point(707, 295)
        Me.txtAcqBalance.Name = "txtAcqBalance"
        Me.txtAcqBalance.ReadOnly = True
        Me.txtAcqBalance.Size = New System.Drawing.Size(132, 21)
        Me.txtAcqBalance.TabIndex = 6
        Me.txtAcqBalance.TabStop = False
        Me.txtAcqBalance.Text = "0"
        Me.txtAcqBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAcqBalance
        '
        Me.lblAcqBalance.AutoSize = True
        Me.lblAcqBalance.Location = New System.Drawing.Point(19, 298)
        Me.lblAcqBalance.Name = "lblAcqBalance"
        Me.lblAcqBalance.Size = New System.Drawing.Size(164, 13)
        Me.lblAcqBalance.TabIndex = 243
        Me.lblAcqBalance.Text = "Total for add on goodwill balance"
        '
        'txtAcqCredit
        '
        Me.txtAcqCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAcqCredit.BackColor = System.Drawing.Color.White
        Me.txtAcqCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcqCredit.DecimalPoint = 7
        Me.txtAcqCredit.Enabled = False
        Me.txtAcqCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcqCredit.Location = New System.Drawing.Point(707, 270)
        Me.txtAcqCredit.Name = "txtAcqCredit"
        Me.txtAcqCredit.ReadOnly = True
        Me.txtAcqCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtAcqCredit.TabIndex = 5
        Me.txtAcqCredit.TabStop = False
        Me.txtAcqCredit.Text = "0"
        Me.txtAcqCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAcqCredit.Visible = False
        '
        'lblAcqTotal
        '
        Me.lblAcqTotal.AutoSize = True
        Me.lblAcqTotal.Location = New System.Drawing.Point(19, 273)
        Me.lblAcqTotal.Name = "lblAcqTotal"
        Me.lblAcqTotal.Size = New System.Drawing.Size(31, 13)
        Me.lblAcqTotal.TabIndex = 240
        Me.lblAcqTotal.Text = "Total"
        Me.lblAcqTotal.Visible = False
        '
        'txtAcqDebit
        '
        Me.txtAcqDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAcqDebit.BackColor = System.Drawing.Color.White
        Me.txtAcqDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAcqDebit.DecimalPoint = 7
        Me.txtAcqDebit.Enabled = False
        Me.txtAcqDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcqDebit.Location = New System.Drawing.Point(566, 270)
        Me.txtAcqDebit.Name = "txtAcqDebit"
        Me.txtAcqDebit.ReadOnly = True
        Me.txtAcqDebit.Size = New System.Drawing.Size(135, 21)
        Me.txtAcqDebit.TabIndex = 4
        Me.txtAcqDebit.TabStop = False
        Me.txtAcqDebit.Text = "0"
        Me.txtAcqDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAcqDebit.Visible = False
        '
        'chkAcqCompute
        '
        Me.chkAcqCompute.AutoSize = True
        Me.chkAcqCompute.Location = New System.Drawing.Point(588, 29)
        Me.chkAcqCompute.Name = "chkAcqCompute"
        Me.chkAcqCompute.Size = New System.Drawing.Size(238, 17)
        Me.chkAcqCompute.TabIndex = 2
        Me.chkAcqCompute.Text = "Tick for compute on goodwill forex exchange"
        Me.chkAcqCompute.UseVisualStyleBackColor = True
        Me.chkAcqCompute.Visible = False
        '
        'chkAcqBalance
        '
        Me.chkAcqBalance.AutoSize = True
        Me.chkAcqBalance.Location = New System.Drawing.Point(372, 29)
        Me.chkAcqBalance.Name = "chkAcqBalance"
        Me.chkAcqBalance.Size = New System.Drawing.Size(180, 17)
        Me.chkAcqBalance.TabIndex = 1
        Me.chkAcqBalance.Text = "Tick for add on goodwill balance"
        Me.chkAcqBalance.UseVisualStyleBackColor = True
        Me.chkAcqBalance.Visible = False
        '
        'lblAcqTitle
        '
        Me.lblAcqTitle.AutoSize = True
        Me.lblAcqTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAcqTitle.ForeColor = System.Drawing.Color.Black
        Me.lblAcqTitle.Location = New System.Drawing.Point(6, 3)
        Me.lblAcqTitle.Name = "lblAcqTitle"
        Me.lblAcqTitle.Size = New System.Drawing.Size(309, 20)
        Me.lblAcqTitle.TabIndex = 185
        Me.lblAcqTitle.Text = "Details of Goodwill Acquisition Result"
        '
        'dgAcquisition
        '
        Me.dgAcquisition.AllowUserToAddRows = False
        Me.dgAcquisition.AllowUserToDeleteRows = False
        Me.dgAcquisition.AllowUserToResizeColumns = False
        Me.dgAcquisition.AllowUserToResizeRows = False
        Me.dgAcquisition.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgAcquisition.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgAcquisition.BackgroundColor = System.Drawing.Color.White
        Me.dgAcquisition.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAcquisition.DataGridContextMenu = False
        Me.dgAcquisition.Location = New System.Drawing.Point(7, 49)
        Me.dgAcquisition.MultiSelect = False
        Me.dgAcquisition.Name = "dgAcquisition"
        Me.dgAcquisition.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgAcquisition.Size = New System.Drawing.Size(853, 215)
        Me.dgAcquisition.TabIndex = 3
        '
        'TabDisp
        '
        Me.TabDisp.Controls.Add(Me.txtDispCompute)
        Me.TabDisp.Controls.Add(Me.lblDispCompute)
        Me.TabDisp.Controls.Add(Me.txtDispBalance)
        Me.TabDisp.Controls.Add(Me.lblDispBalance)
        Me.TabDisp.Controls.Add(Me.txtDispCredit)
        Me.TabDisp.Controls.Add(Me.lblDispTotal)
        Me.TabDisp.Controls.Add(Me.txtDispDebit)
        Me.TabDisp.Controls.Add(Me.chkDisCompute)
        Me.TabDisp.Controls.Add(Me.chkDisBalance)
        Me.TabDisp.Controls.Add(Me.lblDispTitle)
        Me.TabDisp.Controls.Add(Me.dgDisposal)
        Me.TabDisp.Location = New System.Drawing.Point(4, 22)
        Me.TabDisp.Name = "TabDisp"
        Me.TabDisp.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDisp.Size = New System.Drawing.Size(865, 346)
        Me.TabDisp.TabIndex = 1
        Me.TabDisp.Text = "Disposal"
        Me.TabDisp.UseVisualStyleBackColor = True
        '
        'txtDispCompute
        '
        Me.txtDispCompute.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDispCompute.BackColor = System.Drawing.Color.White
        Me.txtDispCompute.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDispCompute.DecimalPoint = 7
        Me.txtDispCompute.Enabled = False
        Me.txtDispCompute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispCompute.Location = New System.Drawing.Point(707, 320)
        Me.txtDispCompute.Name = "txtDispCompute"
        Me.txtDispCompute.ReadOnly = True
        Me.txtDispCompute.Size = New System.Drawing.Size(132, 21)
        Me.txtDispCompute.TabIndex = 7
        Me.txtDispCompute.TabStop = False
        Me.txtDispCompute.Text = "0"
        Me.txtDispCompute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDispCompute.Visible = False
        '
        'lblDispCompute
        '
        Me.lblDispCompute.AutoSize = True
        Me.lblDispCompute.Location = New System.Drawing.Point(19, 324)
        Me.lblDispCompute.Name = "lblDispCompute"
        Me.lblDispCompute.Size = New System.Drawing.Size(222, 13)
        Me.lblDispCompute.TabIndex = 250
        Me.lblDispCompute.Text = "Total for compute on goodwill forex exchange"
        Me.lblDispCompute.Visible = False
        '
        'txtDispBalance
        '
        Me.txtDispBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDispBalance.BackColor = System.Drawing.Color.White
        Me.txtDispBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDispBalance.DecimalPoint = 7
        Me.txtDispBalance.Enabled = False
        Me.txtDispBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispBalance.Location = New System.Drawing.Point(707, 295)
        Me.txtDispBalance.Name = "txtDispBalance"
        Me.txtDispBalance.ReadOnly = True
        Me.txtDispBalance.Size = New System.Drawing.Size(132, 21)
        Me.txtDispBalance.TabIndex = 6
        Me.txtDispBalance.TabStop = False
        Me.txtDispBalance.Text = "0"
        Me.txtDispBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDispBalance
        '
        Me.lblDispBalance.AutoSize = True
        Me.lblDispBalance.Location = New System.Drawing.Point(19, 298)
        Me.lblDispBalance.Name = "lblDispBalance"
        Me.lblDispBalance.Size = New System.Drawing.Size(164, 13)
        Me.lblDispBalance.TabIndex = 247
        Me.lblDispBalance.Text = "Total for add on goodwill balance"
        '
        'txtDispCredit
        '
        Me.txtDispCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDispCredit.BackColor = System.Drawing.Color.White
        Me.txtDispCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDispCredit.DecimalPoint = 7
        Me.txtDispCredit.Enabled = False
        Me.txtDispCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispCredit.Location = New System.Drawing.Point(707, 270)
        Me.txtDispCredit.Name = "txtDispCredit"
        Me.txtDispCredit.ReadOnly = True
        Me.txtDispCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtDispCredit.TabIndex = 5
        Me.txtDispCredit.TabStop = False
        Me.txtDispCredit.Text = "0"
        Me.txtDispCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDispCredit.Visible = False
        '
        'lblDispTotal
        '
        Me.lblDispTotal.AutoSize = True
        Me.lblDispTotal.Location = New System.Drawing.Point(19, 273)
        Me.lblDispTotal.Name = "lblDispTotal"
        Me.lblDispTotal.Size = New System.Drawing.Size(31, 13)
        Me.lblDispTotal.TabIndex = 244
        Me.lblDispTotal.Text = "Total"
        Me.lblDispTotal.Visible = False
        '
        'txtDispDebit
        '
        Me.txtDispDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtDispDebit.BackColor = System.Drawing.Color.White
        Me.txtDispDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDispDebit.DecimalPoint = 7
        Me.txtDispDebit.Enabled = False
        Me.txtDispDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispDebit.Location = New System.Drawing.Point(566, 270)
        Me.txtDispDebit.Name = "txtDispDebit"
        Me.txtDispDebit.ReadOnly = True
        Me.txtDispDebit.Size = New System.Drawing.Size(135, 21)
        Me.txtDispDebit.TabIndex = 4
        Me.txtDispDebit.TabStop = False
        Me.txtDispDebit.Text = "0"
        Me.txtDispDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDispDebit.Visible = False
        '
        'chkDisCompute
        '
        Me.chkDisCompute.AutoSize = True
        Me.chkDisCompute.Location = New System.Drawing.Point(588, 29)
        Me.chkDisCompute.Name = "chkDisCompute"
        Me.chkDisCompute.Size = New System.Drawing.Size(238, 17)
        Me.chkDisCompute.TabIndex = 2
        Me.chkDisCompute.Text = "Tick for compute on goodwill forex exchange"
        Me.chkDisCompute.UseVisualStyleBackColor = True
        Me.chkDisCompute.Visible = False
        '
        'chkDisBalance
        '
        Me.chkDisBalance.AutoSize = True
        Me.chkDisBalance.Location = New System.Drawing.Point(372, 29)
        Me.chkDisBalance.Name = "chkDisBalance"
        Me.chkDisBalance.Size = New System.Drawing.Size(180, 17)
        Me.chkDisBalance.TabIndex = 1
        Me.chkDisBalance.Text = "Tick for add on goodwill balance"
        Me.chkDisBalance.UseVisualStyleBackColor = True
        Me.chkDisBalance.Visible = False
        '
        'lblDispTitle
        '
        Me.lblDispTitle.AutoSize = True
        Me.lblDispTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDispTitle.ForeColor = System.Drawing.Color.Black
        Me.lblDispTitle.Location = New System.Drawing.Point(6, 3)
        Me.lblDispTitle.Name = "lblDispTitle"
        Me.lblDispTitle.Size = New System.Drawing.Size(290, 20)
        Me.lblDispTitle.TabIndex = 231
        Me.lblDispTitle.Text = "Details of Goodwill Disposal Result"
        '
        'dgDisposal
        '
        Me.dgDisposal.AllowUserToDeleteRows = False
        Me.dgDisposal.AllowUserToResizeColumns = False
        Me.dgDisposal.AllowUserToResizeRows = False
        Me.dgDisposal.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDisposal.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgDisposal.BackgroundColor = System.Drawing.Color.White
        Me.dgDisposal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDisposal.DataGridContextMenu = True
        Me.dgDisposal.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgDisposal.Location = New System.Drawing.Point(7, 49)
        Me.dgDisposal.MultiSelect = False
        Me.dgDisposal.Name = "dgDisposal"
        Me.dgDisposal.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDisposal.Size = New System.Drawing.Size(853, 215)
        Me.dgDisposal.TabIndex = 3
        '
        'TabResult
        '
        Me.TabResult.Controls.Add(Me.txtGoodwillBeforeCompute)
        Me.TabResult.Controls.Add(Me.txtTotalDispBalance)
        Me.TabResult.Controls.Add(Me.dgResult)
        Me.TabResult.Controls.Add(Me.lblTotalDispBalance)
        Me.TabResult.Controls.Add(Me.txtTotalAcqBalance)
        Me.TabResult.Controls.Add(Me.lblTotalAcqBalance)
        Me.TabResult.Controls.Add(Me.dgCalculate)
        Me.TabResult.Controls.Add(Me.Label12)
        Me.TabResult.Controls.Add(Me.txtGoodwillResult)
        Me.TabResult.Controls.Add(Me.cboGoodwill)
        Me.TabResult.Controls.Add(Me.txtOpening)
        Me.TabResult.Controls.Add(Me.lblOpeningBalance)
        Me.TabResult.Controls.Add(Me.txtTotalGoodwill)
        Me.TabResult.Controls.Add(Me.lblTotalCurrentGoodwill)
        Me.TabResult.Controls.Add(Me.chkWrittenOff)
        Me.TabResult.Controls.Add(Me.chkAmortised)
        Me.TabResult.Controls.Add(Me.txtGoodwillWrittenOff)
        Me.TabResult.Controls.Add(Me.txtGoodwillAmortised)
        Me.TabResult.Controls.Add(Me.txtPreviousGoodwill)
        Me.TabResult.Controls.Add(Me.lblGoodwillWrittenOff)
        Me.TabResult.Controls.Add(Me.lblGoodwillAmortised)
        Me.TabResult.Controls.Add(Me.lblPreviousGoodwill)
        Me.TabResult.Controls.Add(Me.lblPreviousClosingRate)
        Me.TabResult.Controls.Add(Me.numPreviousClosingRate)
        Me.TabResult.Controls.Add(Me.numPreviousClosingDesc)
        Me.TabResult.Controls.Add(Me.numPreviousClosingCode)
        Me.TabResult.Controls.Add(Me.lblCurrentClosingRate)
        Me.TabResult.Controls.Add(Me.numCurrentClosingRate)
        Me.TabResult.Controls.Add(Me.numCurrentClosingDesc)
        Me.TabResult.Controls.Add(Me.numCurrentClosingCode)
        Me.TabResult.Location = New System.Drawing.Point(4, 22)
        Me.TabResult.Name = "TabResult"
        Me.TabResult.Size = New System.Drawing.Size(865, 346)
        Me.TabResult.TabIndex = 2
        Me.TabResult.Text = "Result"
        Me.TabResult.UseVisualStyleBackColor = True
        '
        'txtGoodwillBeforeCompute
        '
        Me.txtGoodwillBeforeCompute.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtGoodwillBeforeCompute.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillBeforeCompute.DecimalPoint = 0
        Me.txtGoodwillBeforeCompute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillBeforeCompute.Location = New System.Drawing.Point(248, 52)
        Me.txtGoodwillBeforeCompute.Name = "txtGoodwillBeforeCompute"
        Me.txtGoodwillBeforeCompute.Size = New System.Drawing.Size(222, 21)
        Me.txtGoodwillBeforeCompute.TabIndex = 19
        Me.txtGoodwillBeforeCompute.TabStop = False
        Me.txtGoodwillBeforeCompute.Text = "0"
        Me.txtGoodwillBeforeCompute.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtGoodwillBeforeCompute.Visible = False
        '
        'txtTotalDispBalance
        '
        Me.txtTotalDispBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalDispBalance.BackColor = System.Drawing.Color.White
        Me.txtTotalDispBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalDispBalance.DecimalPoint = 0
        Me.txtTotalDispBalance.Enabled = False
        Me.txtTotalDispBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDispBalance.Location = New System.Drawing.Point(621, 159)
        Me.txtTotalDispBalance.Name = "txtTotalDispBalance"
        Me.txtTotalDispBalance.ReadOnly = True
        Me.txtTotalDispBalance.Size = New System.Drawing.Size(222, 21)
        Me.txtTotalDispBalance.TabIndex = 14
        Me.txtTotalDispBalance.TabStop = False
        Me.txtTotalDispBalance.Text = "0"
        Me.txtTotalDispBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.dgResult.Location = New System.Drawing.Point(248, 13)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(168, 33)
        Me.dgResult.TabIndex = 16
        Me.dgResult.Visible = False
        '
        'lblTotalDispBalance
        '
        Me.lblTotalDispBalance.AutoSize = True
        Me.lblTotalDispBalance.Location = New System.Drawing.Point(26, 163)
        Me.lblTotalDispBalance.Name = "lblTotalDispBalance"
        Me.lblTotalDispBalance.Size = New System.Drawing.Size(193, 13)
        Me.lblTotalDispBalance.TabIndex = 280
        Me.lblTotalDispBalance.Text = "Reduction In Goodwill Due To Disposal"
        '
        'txtTotalAcqBalance
        '
        Me.txtTotalAcqBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalAcqBalance.BackColor = System.Drawing.Color.White
        Me.txtTotalAcqBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalAcqBalance.DecimalPoint = 0
        Me.txtTotalAcqBalance.Enabled = False
        Me.txtTotalAcqBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAcqBalance.Location = New System.Drawing.Point(621, 137)
        Me.txtTotalAcqBalance.Name = "txtTotalAcqBalance"
        Me.txtTotalAcqBalance.ReadOnly = True
        Me.txtTotalAcqBalance.Size = New System.Drawing.Size(222, 21)
        Me.txtTotalAcqBalance.TabIndex = 13
        Me.txtTotalAcqBalance.TabStop = False
        Me.txtTotalAcqBalance.Text = "0"
        Me.txtTotalAcqBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalAcqBalance
        '
        Me.lblTotalAcqBalance.AutoSize = True
        Me.lblTotalAcqBalance.Location = New System.Drawing.Point(26, 141)
        Me.lblTotalAcqBalance.Name = "lblTotalAcqBalance"
        Me.lblTotalAcqBalance.Size = New System.Drawing.Size(161, 13)
        Me.lblTotalAcqBalance.TabIndex = 278
        Me.lblTotalAcqBalance.Text = "Goodwill Arising From Acquisition"
        '
        'dgCalculate
        '
        Me.dgCalculate.AllowUserToAddRows = False
        Me.dgCalculate.AllowUserToDeleteRows = False
        Me.dgCalculate.AllowUserToResizeColumns = False
        Me.dgCalculate.AllowUserToResizeRows = False
        Me.dgCalculate.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCalculate.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCalculate.BackgroundColor = System.Drawing.Color.White
        Me.dgCalculate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCalculate.DataGridContextMenu = False
        Me.dgCalculate.Location = New System.Drawing.Point(8, 184)
        Me.dgCalculate.MultiSelect = False
        Me.dgCalculate.Name = "dgCalculate"
        Me.dgCalculate.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCalculate.Size = New System.Drawing.Size(845, 105)
        Me.dgCalculate.TabIndex = 15
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(26, 297)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(190, 15)
        Me.Label12.TabIndex = 274
        Me.Label12.Text = "Net Foreign Exchange Movement"
        '
        'txtGoodwillResult
        '
        Me.txtGoodwillResult.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtGoodwillResult.BackColor = System.Drawing.Color.White
        Me.txtGoodwillResult.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillResult.DecimalPoint = 2
        Me.txtGoodwillResult.Enabled = False
        Me.txtGoodwillResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillResult.Location = New System.Drawing.Point(621, 294)
        Me.txtGoodwillResult.Name = "txtGoodwillResult"
        Me.txtGoodwillResult.ReadOnly = True
        Me.txtGoodwillResult.Size = New System.Drawing.Size(222, 21)
        Me.txtGoodwillResult.TabIndex = 17
        Me.txtGoodwillResult.TabStop = False
        Me.txtGoodwillResult.Text = "0"
        Me.txtGoodwillResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboGoodwill
        '
        Me.cboGoodwill.AddFormDescription = ""
        Me.cboGoodwill.AddFormName = ""
        Me.cboGoodwill.AllowTextValidating = True
        Me.cboGoodwill.assemblyName = "ObreRix"
        Me.cboGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.cboGoodwill.ConnectionString = Nothing
        Me.cboGoodwill.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGoodwill.DecimalPoint = 0
        Me.cboGoodwill.IncludeField = Nothing
        Me.cboGoodwill.IncludeID = False
        Me.cboGoodwill.Location = New System.Drawing.Point(300, 294)
        Me.cboGoodwill.LookupDataBinding = Nothing
        Me.cboGoodwill.MaxLength = Nothing
        Me.cboGoodwill.Name = "cboGoodwill"
        Me.cboGoodwill.OrderBy = Nothing
        Me.cboGoodwill.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGoodwill.ReturnValue = Nothing
        Me.cboGoodwill.RowsPerPage = 0
        Me.cboGoodwill.SetQuerry = Nothing
        Me.cboGoodwill.Size = New System.Drawing.Size(246, 21)
        Me.cboGoodwill.StarRankingField = Nothing
        Me.cboGoodwill.TabIndex = 16
        Me.cboGoodwill.WhereClause = Nothing
        '
        'txtOpening
        '
        Me.txtOpening.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtOpening.BackColor = System.Drawing.Color.White
        Me.txtOpening.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOpening.DecimalPoint = 0
        Me.txtOpening.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpening.Location = New System.Drawing.Point(621, 48)
        Me.txtOpening.Name = "txtOpening"
        Me.txtOpening.Size = New System.Drawing.Size(222, 21)
        Me.txtOpening.TabIndex = 7
        Me.txtOpening.Text = "0"
        Me.txtOpening.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOpeningBalance
        '
        Me.lblOpeningBalance.AutoSize = True
        Me.lblOpeningBalance.Location = New System.Drawing.Point(26, 52)
        Me.lblOpeningBalance.Name = "lblOpeningBalance"
        Me.lblOpeningBalance.Size = New System.Drawing.Size(132, 13)
        Me.lblOpeningBalance.TabIndex = 267
        Me.lblOpeningBalance.Text = "Opening Goodwill Balance"
        '
        'txtTotalGoodwill
        '
        Me.txtTotalGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalGoodwill.BackColor = System.Drawing.Color.White
        Me.txtTotalGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalGoodwill.DecimalPoint = 7
        Me.txtTotalGoodwill.Enabled = False
        Me.txtTotalGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalGoodwill.Location = New System.Drawing.Point(621, 320)
        Me.txtTotalGoodwill.Name = "txtTotalGoodwill"
        Me.txtTotalGoodwill.ReadOnly = True
        Me.txtTotalGoodwill.Size = New System.Drawing.Size(222, 21)
        Me.txtTotalGoodwill.TabIndex = 18
        Me.txtTotalGoodwill.TabStop = False
        Me.txtTotalGoodwill.Text = "0"
        Me.txtTotalGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotalCurrentGoodwill
        '
        Me.lblTotalCurrentGoodwill.AutoSize = True
        Me.lblTotalCurrentGoodwill.Location = New System.Drawing.Point(26, 321)
        Me.lblTotalCurrentGoodwill.Name = "lblTotalCurrentGoodwill"
        Me.lblTotalCurrentGoodwill.Size = New System.Drawing.Size(63, 13)
        Me.lblTotalCurrentGoodwill.TabIndex = 266
        Me.lblTotalCurrentGoodwill.Text = "Balance c/f"
        '
        'chkWrittenOff
        '
        Me.chkWrittenOff.AutoSize = True
        Me.chkWrittenOff.Location = New System.Drawing.Point(201, 119)
        Me.chkWrittenOff.Name = "chkWrittenOff"
        Me.chkWrittenOff.Size = New System.Drawing.Size(232, 17)
        Me.chkWrittenOff.TabIndex = 11
        Me.chkWrittenOff.Text = "Tick for compute forex exchange difference"
        Me.chkWrittenOff.UseVisualStyleBackColor = True
        '
        'chkAmortised
        '
        Me.chkAmortised.AutoSize = True
        Me.chkAmortised.Location = New System.Drawing.Point(201, 96)
        Me.chkAmortised.Name = "chkAmortised"
        Me.chkAmortised.Size = New System.Drawing.Size(232, 17)
        Me.chkAmortised.TabIndex = 9
        Me.chkAmortised.Text = "Tick for compute forex exchange difference"
        Me.chkAmortised.UseVisualStyleBackColor = True
        '
        'txtGoodwillWrittenOff
        '
        Me.txtGoodwillWrittenOff.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtGoodwillWrittenOff.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillWrittenOff.DecimalPoint = 0
        Me.txtGoodwillWrittenOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillWrittenOff.Location = New System.Drawing.Point(621, 115)
        Me.txtGoodwillWrittenOff.Name = "txtGoodwillWrittenOff"
        Me.txtGoodwillWrittenOff.Size = New System.Drawing.Size(222, 21)
        Me.txtGoodwillWrittenOff.TabIndex = 12
        Me.txtGoodwillWrittenOff.Text = "0"
        Me.txtGoodwillWrittenOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtGoodwillAmortised
        '
        Me.txtGoodwillAmortised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtGoodwillAmortised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtGoodwillAmortised.DecimalPoint = 0
        Me.txtGoodwillAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGoodwillAmortised.Location = New System.Drawing.Point(621, 93)
        Me.txtGoodwillAmortised.Name = "txtGoodwillAmortised"
        Me.txtGoodwillAmortised.Size = New System.Drawing.Size(222, 21)
        Me.txtGoodwillAmortised.TabIndex = 10
        Me.txtGoodwillAmortised.Text = "0"
        Me.txtGoodwillAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPreviousGoodwill
        '
        Me.txtPreviousGoodwill.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPreviousGoodwill.BackColor = System.Drawing.Color.White
        Me.txtPreviousGoodwill.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPreviousGoodwill.DecimalPoint = 7
        Me.txtPreviousGoodwill.Enabled = False
        Me.txtPreviousGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPreviousGoodwill.Location = New System.Drawing.Point(621, 71)
        Me.txtPreviousGoodwill.Name = "txtPreviousGoodwill"
        Me.txtPreviousGoodwill.ReadOnly = True
        Me.txtPreviousGoodwill.Size = New System.Drawing.Size(222, 21)
        Me.txtPreviousGoodwill.TabIndex = 8
        Me.txtPreviousGoodwill.Text = "0"
        Me.txtPreviousGoodwill.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGoodwillWrittenOff
        '
        Me.lblGoodwillWrittenOff.AutoSize = True
        Me.lblGoodwillWrittenOff.Location = New System.Drawing.Point(26, 119)
        Me.lblGoodwillWrittenOff.Name = "lblGoodwillWrittenOff"
        Me.lblGoodwillWrittenOff.Size = New System.Drawing.Size(155, 13)
        Me.lblGoodwillWrittenOff.TabIndex = 264
        Me.lblGoodwillWrittenOff.Text = "Goodwill Additions/(Written Off)"
        '
        'lblGoodwillAmortised
        '
        Me.lblGoodwillAmortised.AutoSize = True
        Me.lblGoodwillAmortised.Location = New System.Drawing.Point(26, 96)
        Me.lblGoodwillAmortised.Name = "lblGoodwillAmortised"
        Me.lblGoodwillAmortised.Size = New System.Drawing.Size(96, 13)
        Me.lblGoodwillAmortised.TabIndex = 263
        Me.lblGoodwillAmortised.Text = "Goodwill Amortised"
        '
        'lblPreviousGoodwill
        '
        Me.lblPreviousGoodwill.AutoSize = True
        Me.lblPreviousGoodwill.Location = New System.Drawing.Point(26, 74)
        Me.lblPreviousGoodwill.Name = "lblPreviousGoodwill"
        Me.lblPreviousGoodwill.Size = New System.Drawing.Size(63, 13)
        Me.lblPreviousGoodwill.TabIndex = 262
        Me.lblPreviousGoodwill.Text = "Balance b/f"
        '
        'lblPreviousClosingRate
        '
        Me.lblPreviousClosingRate.AutoSize = True
        Me.lblPreviousClosingRate.Location = New System.Drawing.Point(26, 29)
        Me.lblPreviousClosingRate.Name = "lblPreviousClosingRate"
        Me.lblPreviousClosingRate.Size = New System.Drawing.Size(111, 13)
        Me.lblPreviousClosingRate.TabIndex = 261
        Me.lblPreviousClosingRate.Text = "Previous Closing Rate"
        '
        'numPreviousClosingRate
        '
        Me.numPreviousClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numPreviousClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numPreviousClosingRate.DecimalPoint = 13
        Me.numPreviousClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPreviousClosingRate.Location = New System.Drawing.Point(743, 26)
        Me.numPreviousClosingRate.Name = "numPreviousClosingRate"
        Me.numPreviousClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numPreviousClosingRate.TabIndex = 6
        Me.numPreviousClosingRate.Text = "0"
        Me.numPreviousClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numPreviousClosingDesc
        '
        Me.numPreviousClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numPreviousClosingDesc.Enabled = False
        Me.numPreviousClosingDesc.Location = New System.Drawing.Point(592, 26)
        Me.numPreviousClosingDesc.Name = "numPreviousClosingDesc"
        Me.numPreviousClosingDesc.Size = New System.Drawing.Size(145, 20)
        Me.numPreviousClosingDesc.TabIndex = 5
        Me.numPreviousClosingDesc.TabStop = False
        '
        'numPreviousClosingCode
        '
        Me.numPreviousClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numPreviousClosingCode.Enabled = False
        Me.numPreviousClosingCode.Location = New System.Drawing.Point(525, 26)
        Me.numPreviousClosingCode.Name = "numPreviousClosingCode"
        Me.numPreviousClosingCode.Size = New System.Drawing.Size(61, 20)
        Me.numPreviousClosingCode.TabIndex = 4
        Me.numPreviousClosingCode.TabStop = False
        '
        'lblCurrentClosingRate
        '
        Me.lblCurrentClosingRate.AutoSize = True
        Me.lblCurrentClosingRate.Location = New System.Drawing.Point(26, 6)
        Me.lblCurrentClosingRate.Name = "lblCurrentClosingRate"
        Me.lblCurrentClosingRate.Size = New System.Drawing.Size(104, 13)
        Me.lblCurrentClosingRate.TabIndex = 260
        Me.lblCurrentClosingRate.Text = "Current Closing Rate"
        '
        'numCurrentClosingRate
        '
        Me.numCurrentClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numCurrentClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCurrentClosingRate.DecimalPoint = 13
        Me.numCurrentClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCurrentClosingRate.Location = New System.Drawing.Point(743, 3)
        Me.numCurrentClosingRate.Name = "numCurrentClosingRate"
        Me.numCurrentClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numCurrentClosingRate.TabIndex = 3
        Me.numCurrentClosingRate.Text = "0"
        Me.numCurrentClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numCurrentClosingDesc
        '
        Me.numCurrentClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numCurrentClosingDesc.Enabled = False
        Me.numCurrentClosingDesc.Location = New System.Drawing.Point(592, 3)
        Me.numCurrentClosingDesc.Name = "numCurrentClosingDesc"
        Me.numCurrentClosingDesc.Size = New System.Drawing.Size(145, 20)
        Me.numCurrentClosingDesc.TabIndex = 2
        Me.numCurrentClosingDesc.TabStop = False
        '
        'numCurrentClosingCode
        '
        Me.numCurrentClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numCurrentClosingCode.Enabled = False
        Me.numCurrentClosingCode.Location = New System.Drawing.Point(525, 3)
        Me.numCurrentClosingCode.Name = "numCurrentClosingCode"
        Me.numCurrentClosingCode.Size = New System.Drawing.Size(61, 20)
        Me.numCurrentClosingCode.TabIndex = 1
        Me.numCurrentClosingCode.TabStop = False
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(368, 72)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(93, 13)
        Me.lblDescription.TabIndex = 248
        Me.lblDescription.Text = "Aggregate Code 2"
        '
        'txtDescription
        '
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(463, 68)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(273, 20)
        Me.txtDescription.TabIndex = 5
        '
        'Trx_GoodwillExchangeReserve
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(902, 537)
        Me.Name = "Trx_GoodwillExchangeReserve"
        Me.Text = "Goodwill Exchange Reserve Supporting Schedule"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.TabDetails.ResumeLayout(False)
        Me.TabAcq.ResumeLayout(False)
        Me.TabAcq.PerformLayout()
        CType(Me.dgAcquisition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDisp.ResumeLayout(False)
        Me.TabDisp.PerformLayout()
        CType(Me.dgDisposal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabResult.ResumeLayout(False)
        Me.TabResult.PerformLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgCalculate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblRemark As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents TabAcq As System.Windows.Forms.TabPage
    Friend WithEvents lblAcqCompute As System.Windows.Forms.Label
    Friend WithEvents lblAcqBalance As System.Windows.Forms.Label
    Friend WithEvents lblAcqTotal As System.Windows.Forms.Label
    Friend WithEvents lblAcqTitle As System.Windows.Forms.Label
    Friend WithEvents TabDisp As System.Windows.Forms.TabPage
    Friend WithEvents lblDispCompute As System.Windows.Forms.Label
    Friend WithEvents lblDispBalance As System.Windows.Forms.Label
    Friend WithEvents lblDispTotal As System.Windows.Forms.Label
    Friend WithEvents lblDispTitle As System.Windows.Forms.Label
    Friend WithEvents lblTotalDispBalance As System.Windows.Forms.Label
    Friend WithEvents lblTotalAcqBalance As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblOpeningBalance As System.Windows.Forms.Label
    Friend WithEvents lblTotalCurrentGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblGoodwillWrittenOff As System.Windows.Forms.Label
    Friend WithEvents lblGoodwillAmortised As System.Windows.Forms.Label
    Friend WithEvents lblPreviousGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblPreviousClosingRate As System.Windows.Forms.Label
    Friend WithEvents numPreviousClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numPreviousClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCurrentClosingRate As System.Windows.Forms.Label
    Friend WithEvents numCurrentClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numCurrentClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label

End Class
