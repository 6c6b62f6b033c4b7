Partial Class Trx_JournalEntry
    Inherits bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblTotal = New System.Windows.Forms.Label
        Me.lblNoteDate = New System.Windows.Forms.Label
        Me.lblNoteJournalNo = New System.Windows.Forms.Label
        Me.chkIncludeSegment = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblJournalNo = New System.Windows.Forms.Label
        Me.lblJournalLine = New System.Windows.Forms.Label
        Me.lblJournal = New System.Windows.Forms.Label
        Me.txtJournalNo = New DrateTix.FMerge_TextBox
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.txtDiff = New DrateTix.FMerge_TextBox
        Me.lblBalance = New System.Windows.Forms.Label
        Me.txtAggregate = New DrateTix.FMerge_TextBox
        Me.lblAggregateCode = New System.Windows.Forms.Label
        Me.chkSegment = New System.Windows.Forms.CheckBox
        Me.cboAggregate = New DrateTix.FMerge_LookUp
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.chkIsGroup = New System.Windows.Forms.CheckBox
        Me.chkReminder = New System.Windows.Forms.CheckBox
        Me.chkAutoReversal = New System.Windows.Forms.CheckBox
        Me.chkReclassType = New System.Windows.Forms.CheckBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(994, 541)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.cboPeriod)
        Me.tabpSummary.Size = New System.Drawing.Size(986, 515)
        Me.tabpSummary.Controls.SetChildIndex(Me.dgvSummary, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.cboPeriod, 0)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(986, 515)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkReclassType)
        Me.bpnlTabPage.Controls.Add(Me.chkAutoReversal)
        Me.bpnlTabPage.Controls.Add(Me.chkReminder)
        Me.bpnlTabPage.Controls.Add(Me.chkIsGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.cboAggregate)
        Me.bpnlTabPage.Controls.Add(Me.chkSegment)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregate)
        Me.bpnlTabPage.Controls.Add(Me.lblBalance)
        Me.bpnlTabPage.Controls.Add(Me.txtDiff)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblRemarks)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalCredit)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalDebit)
        Me.bpnlTabPage.Controls.Add(Me.txtJournalNo)
        Me.bpnlTabPage.Controls.Add(Me.lblTotal)
        Me.bpnlTabPage.Controls.Add(Me.lblNoteDate)
        Me.bpnlTabPage.Controls.Add(Me.lblNoteJournalNo)
        Me.bpnlTabPage.Controls.Add(Me.chkIncludeSegment)
        Me.bpnlTabPage.Controls.Add(Me.Label4)
        Me.bpnlTabPage.Controls.Add(Me.Label5)
        Me.bpnlTabPage.Controls.Add(Me.dtpDate)
        Me.bpnlTabPage.Controls.Add(Me.lblDate)
        Me.bpnlTabPage.Controls.Add(Me.lblJournalNo)
        Me.bpnlTabPage.Controls.Add(Me.lblJournalLine)
        Me.bpnlTabPage.Controls.Add(Me.lblJournal)
        Me.bpnlTabPage.Size = New System.Drawing.Size(980, 509)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalNo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIncludeSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoteJournalNo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoteDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtJournalNo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalDebit, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalCredit, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDiff, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBalance, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkReminder, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAutoReversal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkReclassType, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowPrintButton = True
        Me.tlbBsForm.ShowRecurringMenu = True
        Me.tlbBsForm.Size = New System.Drawing.Size(980, 25)
        Me.tlbBsForm.TabIndex = 28
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(994, 541)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Journal"
        Me.dgvSummary.AddFormName = "Journal Entry"
        Me.dgvSummary.DGVTitle = "Journal Entry"
        Me.dgvSummary.Size = New System.Drawing.Size(980, 509)
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(645, 450)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 23
        Me.lblTotal.Text = "Total"
        '
        'lblNoteDate
        '
        Me.lblNoteDate.AutoSize = True
        Me.lblNoteDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNoteDate.ForeColor = System.Drawing.Color.Red
        Me.lblNoteDate.Location = New System.Drawing.Point(460, 113)
        Me.lblNoteDate.Name = "lblNoteDate"
        Me.lblNoteDate.Size = New System.Drawing.Size(12, 13)
        Me.lblNoteDate.TabIndex = 13
        Me.lblNoteDate.Text = "*"
        '
        'lblNoteJournalNo
        '
        Me.lblNoteJournalNo.AutoSize = True
        Me.lblNoteJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNoteJournalNo.ForeColor = System.Drawing.Color.Red
        Me.lblNoteJournalNo.Location = New System.Drawing.Point(29, 118)
        Me.lblNoteJournalNo.Name = "lblNoteJournalNo"
        Me.lblNoteJournalNo.Size = New System.Drawing.Size(12, 13)
        Me.lblNoteJournalNo.TabIndex = 5
        Me.lblNoteJournalNo.Text = "*"
        '
        'chkIncludeSegment
        '
        Me.chkIncludeSegment.AutoSize = True
        Me.chkIncludeSegment.Checked = True
        Me.chkIncludeSegment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeSegment.Location = New System.Drawing.Point(831, 122)
        Me.chkIncludeSegment.Name = "chkIncludeSegment"
        Me.chkIncludeSegment.Size = New System.Drawing.Size(122, 19)
        Me.chkIncludeSegment.TabIndex = 19
        Me.chkIncludeSegment.TabStop = False
        Me.chkIncludeSegment.Text = "Include Segment "
        Me.chkIncludeSegment.UseVisualStyleBackColor = True
        Me.chkIncludeSegment.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Gray
        Me.Label4.Location = New System.Drawing.Point(78, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(883, 13)
        Me.Label4.TabIndex = 71
        Me.Label4.Text = "__________________________________________________________________________________________________________________________________________________"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label5.Location = New System.Drawing.Point(16, 168)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 15)
        Me.Label5.TabIndex = 70
        Me.Label5.Text = "Details"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(586, 110)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 15
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(475, 113)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(36, 15)
        Me.lblDate.TabIndex = 14
        Me.lblDate.Text = "Date "
        '
        'lblJournalNo
        '
        Me.lblJournalNo.AutoSize = True
        Me.lblJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournalNo.Location = New System.Drawing.Point(47, 115)
        Me.lblJournalNo.Name = "lblJournalNo"
        Me.lblJournalNo.Size = New System.Drawing.Size(67, 15)
        Me.lblJournalNo.TabIndex = 6
        Me.lblJournalNo.Text = "Journal No"
        '
        'lblJournalLine
        '
        Me.lblJournalLine.AutoSize = True
        Me.lblJournalLine.ForeColor = System.Drawing.Color.Gray
        Me.lblJournalLine.Location = New System.Drawing.Point(78, 34)
        Me.lblJournalLine.Name = "lblJournalLine"
        Me.lblJournalLine.Size = New System.Drawing.Size(883, 13)
        Me.lblJournalLine.TabIndex = 64
        Me.lblJournalLine.Text = "__________________________________________________________________________________________________________________________________________________"
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = True
        Me.lblJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJournal.Location = New System.Drawing.Point(16, 38)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(55, 15)
        Me.lblJournal.TabIndex = 63
        Me.lblJournal.Text = "Journal"
        '
        'txtJournalNo
        '
        Me.txtJournalNo.BackColor = System.Drawing.Color.LightYellow
        Me.txtJournalNo.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJournalNo.Location = New System.Drawing.Point(141, 112)
        Me.txtJournalNo.Name = "txtJournalNo"
        Me.txtJournalNo.Size = New System.Drawing.Size(280, 21)
        Me.txtJournalNo.TabIndex = 7
        Me.txtJournalNo.Tag = "JournalNo"
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(685, 450)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 24
        Me.txtTotalDebit.TabStop = False
        Me.txtTotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(827, 450)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 25
        Me.txtTotalCredit.TabStop = False
        Me.txtTotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboInvestingCo
        '
        Me.cboInvestingCo.AddFormDescription = "Group"
        Me.cboInvestingCo.AddFormName = "M_Entity"
        Me.cboInvestingCo.AllowTextValidating = True
        Me.cboInvestingCo.assemblyName = "ObreRix"
        Me.cboInvestingCo.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestingCo.ConnectionString = Nothing
        Me.cboInvestingCo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestingCo.DecimalPoint = 0
        Me.cboInvestingCo.IncludeField = Nothing
        Me.cboInvestingCo.IncludeID = False
        Me.cboInvestingCo.Location = New System.Drawing.Point(141, 60)
        Me.cboInvestingCo.LookupDataBinding = Nothing
        Me.cboInvestingCo.MaxLength = Nothing
        Me.cboInvestingCo.Name = "cboInvestingCo"
        Me.cboInvestingCo.OrderBy = Nothing
        Me.cboInvestingCo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestingCo.ReturnValue = Nothing
        Me.cboInvestingCo.RowsPerPage = 0
        Me.cboInvestingCo.SetQuerry = Nothing
        Me.cboInvestingCo.Size = New System.Drawing.Size(280, 21)
        Me.cboInvestingCo.StarRankingField = Nothing
        Me.cboInvestingCo.TabIndex = 2
        Me.cboInvestingCo.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(47, 63)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 1
        Me.lblGroup.Text = "Group"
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
        Me.cboEntity.Location = New System.Drawing.Point(141, 86)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(47, 88)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(79, 448)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(532, 56)
        Me.txtRemarks.TabIndex = 22
        Me.txtRemarks.Tag = "Remarks"
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(16, 448)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 21
        Me.lblRemarks.Text = "Remarks"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = True
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(19, 187)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(939, 255)
        Me.dgvDetails.TabIndex = 21
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = Nothing
        Me.cboPeriod.AddFormName = Nothing
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = Nothing
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(755, 33)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(204, 23)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 1
        Me.cboPeriod.Visible = False
        Me.cboPeriod.WhereClause = Nothing
        '
        'txtDiff
        '
        Me.txtDiff.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDiff.Enabled = False
        Me.txtDiff.Location = New System.Drawing.Point(685, 477)
        Me.txtDiff.Name = "txtDiff"
        Me.txtDiff.Size = New System.Drawing.Size(132, 20)
        Me.txtDiff.TabIndex = 27
        Me.txtDiff.TabStop = False
        Me.txtDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.Location = New System.Drawing.Point(633, 480)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(46, 13)
        Me.lblBalance.TabIndex = 26
        Me.lblBalance.Text = "Balance"
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Location = New System.Drawing.Point(586, 84)
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(280, 20)
        Me.txtAggregate.TabIndex = 12
        Me.txtAggregate.Tag = "AggregateCode"
        '
        'lblAggregateCode
        '
        Me.lblAggregateCode.AutoSize = True
        Me.lblAggregateCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode.Location = New System.Drawing.Point(475, 63)
        Me.lblAggregateCode.Name = "lblAggregateCode"
        Me.lblAggregateCode.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode.TabIndex = 8
        Me.lblAggregateCode.Text = "Aggregate Code 1"
        '
        'chkSegment
        '
        Me.chkSegment.AutoSize = True
        Me.chkSegment.Location = New System.Drawing.Point(482, 139)
        Me.chkSegment.Name = "chkSegment"
        Me.chkSegment.Size = New System.Drawing.Size(118, 17)
        Me.chkSegment.TabIndex = 16
        Me.chkSegment.TabStop = False
        Me.chkSegment.Text = "Inter/Intra Segment"
        Me.chkSegment.UseVisualStyleBackColor = True
        '
        'cboAggregate
        '
        Me.cboAggregate.AddFormDescription = "Entity"
        Me.cboAggregate.AddFormName = "M_Entity"
        Me.cboAggregate.AllowTextValidating = True
        Me.cboAggregate.assemblyName = "ObreRix"
        Me.cboAggregate.BackColor = System.Drawing.Color.Transparent
        Me.cboAggregate.ConnectionString = Nothing
        Me.cboAggregate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAggregate.DecimalPoint = 0
        Me.cboAggregate.IncludeField = Nothing
        Me.cboAggregate.IncludeID = False
        Me.cboAggregate.Location = New System.Drawing.Point(586, 58)
        Me.cboAggregate.LookupDataBinding = Nothing
        Me.cboAggregate.MaxLength = Nothing
        Me.cboAggregate.Name = "cboAggregate"
        Me.cboAggregate.OrderBy = Nothing
        Me.cboAggregate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAggregate.ReturnValue = Nothing
        Me.cboAggregate.RowsPerPage = 0
        Me.cboAggregate.SetQuerry = Nothing
        Me.cboAggregate.Size = New System.Drawing.Size(280, 21)
        Me.cboAggregate.StarRankingField = Nothing
        Me.cboAggregate.TabIndex = 9
        Me.cboAggregate.WhereClause = Nothing
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode2.Location = New System.Drawing.Point(475, 86)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode2.TabIndex = 11
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = True
        Me.chkIsGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsGroup.Location = New System.Drawing.Point(872, 60)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(72, 19)
        Me.chkIsGroup.TabIndex = 10
        Me.chkIsGroup.TabStop = False
        Me.chkIsGroup.Text = "Is Group"
        Me.chkIsGroup.UseVisualStyleBackColor = True
        '
        'chkReminder
        '
        Me.chkReminder.AutoSize = True
        Me.chkReminder.Location = New System.Drawing.Point(482, 158)
        Me.chkReminder.Name = "chkReminder"
        Me.chkReminder.Size = New System.Drawing.Size(116, 17)
        Me.chkReminder.TabIndex = 17
        Me.chkReminder.Text = "Reversal Reminder"
        Me.chkReminder.UseVisualStyleBackColor = True
        '
        'chkAutoReversal
        '
        Me.chkAutoReversal.AutoSize = True
        Me.chkAutoReversal.Location = New System.Drawing.Point(640, 139)
        Me.chkAutoReversal.Name = "chkAutoReversal"
        Me.chkAutoReversal.Size = New System.Drawing.Size(303, 17)
        Me.chkAutoReversal.TabIndex = 18
        Me.chkAutoReversal.Text = "Auto Reversal 1 (Posting P/L items to acc profit in next FY)"
        Me.chkAutoReversal.UseVisualStyleBackColor = True
        Me.chkAutoReversal.Visible = False
        '
        'chkReclassType
        '
        Me.chkReclassType.AutoSize = True
        Me.chkReclassType.Location = New System.Drawing.Point(640, 158)
        Me.chkReclassType.Name = "chkReclassType"
        Me.chkReclassType.Size = New System.Drawing.Size(292, 17)
        Me.chkReclassType.TabIndex = 19
        Me.chkReclassType.Text = "Auto Reversal 2 (Without posting P/L items to acc profit)"
        Me.chkReclassType.UseVisualStyleBackColor = True
        Me.chkReclassType.Visible = False
        '
        'Trx_JournalEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(994, 541)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Trx_JournalEntry"
        Me.Text = "Journal Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblNoteDate As System.Windows.Forms.Label
    Friend WithEvents lblNoteJournalNo As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblJournalNo As System.Windows.Forms.Label
    Friend WithEvents lblJournalLine As System.Windows.Forms.Label
    Friend WithEvents lblJournal As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents lblAggregateCode As System.Windows.Forms.Label
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label

End Class
