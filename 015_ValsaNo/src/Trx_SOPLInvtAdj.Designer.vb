<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_SOPLInvtAdj
    Inherits DrateTix.bsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.lblNoteDate = New System.Windows.Forms.Label()
        Me.lblNoteJournalNo = New System.Windows.Forms.Label()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.dtpDate = New FMergeControl.FMerge_DatePicker()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblJournalNo = New System.Windows.Forms.Label()
        Me.lblJournalLine = New System.Windows.Forms.Label()
        Me.lblJournal = New System.Windows.Forms.Label()
        Me.txtJournalNo = New DrateTix.FMerge_TextBox()
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox()
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox()
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.txtRemarks = New DrateTix.FMerge_TextBox()
        Me.lblRemarks = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.txtDiff = New DrateTix.FMerge_TextBox()
        Me.lblBalance = New System.Windows.Forms.Label()
        Me.txtAggregate = New DrateTix.FMerge_TextBox()
        Me.lblAggregateCode = New System.Windows.Forms.Label()
        Me.cboAggregate = New DrateTix.FMerge_LookUp()
        Me.lblAggregateCode2 = New System.Windows.Forms.Label()
        Me.chkIsGroup = New System.Windows.Forms.CheckBox()
        Me.tabInfomation.SuspendLayout
        Me.tabpSummary.SuspendLayout
        Me.tabpDetails.SuspendLayout
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(994, 541)
        Me.tabInfomation.TabStop = false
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
        Me.bpnlTabPage.Controls.Add(Me.chkIsGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.cboAggregate)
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
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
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
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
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
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsGroup, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(980, 25)
        Me.tlbBsForm.TabIndex = 28
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(994, 541)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "SOPL Inventory Adj Entry"
        Me.dgvSummary.AddFormName = "SOPL Inventory Adj Entry"
        Me.dgvSummary.DGVTitle = "SOPL Inventory Adj Entry"
        Me.dgvSummary.Size = New System.Drawing.Size(980, 509)
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = true
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTotal.Location = New System.Drawing.Point(645, 450)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 23
        Me.lblTotal.Text = "Total"
        '
        'lblNoteDate
        '
        Me.lblNoteDate.AutoSize = true
        Me.lblNoteDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblNoteDate.ForeColor = System.Drawing.Color.Red
        Me.lblNoteDate.Location = New System.Drawing.Point(460, 113)
        Me.lblNoteDate.Name = "lblNoteDate"
        Me.lblNoteDate.Size = New System.Drawing.Size(12, 13)
        Me.lblNoteDate.TabIndex = 15
        Me.lblNoteDate.Text = "*"
        '
        'lblNoteJournalNo
        '
        Me.lblNoteJournalNo.AutoSize = true
        Me.lblNoteJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblNoteJournalNo.ForeColor = System.Drawing.Color.Red
        Me.lblNoteJournalNo.Location = New System.Drawing.Point(29, 118)
        Me.lblNoteJournalNo.Name = "lblNoteJournalNo"
        Me.lblNoteJournalNo.Size = New System.Drawing.Size(12, 13)
        Me.lblNoteJournalNo.TabIndex = 7
        Me.lblNoteJournalNo.Text = "*"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = true
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(78, 143)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(883, 13)
        Me.lblDetailLine.TabIndex = 19
        Me.lblDetailLine.Text = "__________________________________________________________________________________________________________________________________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = true
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(16, 141)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 18
        Me.lblDetail.Text = "Details"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(586, 110)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 17
        '
        'lblDate
        '
        Me.lblDate.AutoSize = true
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDate.Location = New System.Drawing.Point(475, 113)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(36, 15)
        Me.lblDate.TabIndex = 16
        Me.lblDate.Text = "Date "
        '
        'lblJournalNo
        '
        Me.lblJournalNo.AutoSize = true
        Me.lblJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblJournalNo.Location = New System.Drawing.Point(47, 115)
        Me.lblJournalNo.Name = "lblJournalNo"
        Me.lblJournalNo.Size = New System.Drawing.Size(94, 15)
        Me.lblJournalNo.TabIndex = 8
        Me.lblJournalNo.Text = "lnventory Adj No"
        '
        'lblJournalLine
        '
        Me.lblJournalLine.AutoSize = true
        Me.lblJournalLine.ForeColor = System.Drawing.Color.Gray
        Me.lblJournalLine.Location = New System.Drawing.Point(150, 34)
        Me.lblJournalLine.Name = "lblJournalLine"
        Me.lblJournalLine.Size = New System.Drawing.Size(811, 13)
        Me.lblJournalLine.TabIndex = 2
        Me.lblJournalLine.Text = "______________________________________________________________________________________________________________________________________"
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = true
        Me.lblJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJournal.Location = New System.Drawing.Point(16, 33)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(132, 15)
        Me.lblJournal.TabIndex = 1
        Me.lblJournal.Text = "SOPL Invtentory Adj"
        '
        'txtJournalNo
        '
        Me.txtJournalNo.BackColor = System.Drawing.Color.LightYellow
        Me.txtJournalNo.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtJournalNo.Location = New System.Drawing.Point(148, 112)
        Me.txtJournalNo.Name = "txtJournalNo"
        Me.txtJournalNo.Size = New System.Drawing.Size(280, 21)
        Me.txtJournalNo.TabIndex = 9
        Me.txtJournalNo.Tag = "JournalNo"
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = false
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(685, 450)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 24
        Me.txtTotalDebit.TabStop = false
        Me.txtTotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = false
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(827, 450)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 25
        Me.txtTotalCredit.TabStop = false
        Me.txtTotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboInvestingCo
        '
        Me.cboInvestingCo.AddFormDescription = "Group"
        Me.cboInvestingCo.AddFormName = "M_Entity"
        Me.cboInvestingCo.AllowTextValidating = true
        Me.cboInvestingCo.assemblyName = "ObreRix"
        Me.cboInvestingCo.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestingCo.ConnectionString = Nothing
        Me.cboInvestingCo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestingCo.DecimalPoint = 0
        Me.cboInvestingCo.IncludeField = Nothing
        Me.cboInvestingCo.IncludeID = false
        Me.cboInvestingCo.Location = New System.Drawing.Point(148, 60)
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
        Me.cboInvestingCo.TabIndex = 4
        Me.cboInvestingCo.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = true
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblGroup.Location = New System.Drawing.Point(47, 63)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 3
        Me.lblGroup.Text = "Group"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = true
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = false
        Me.cboEntity.Location = New System.Drawing.Point(148, 86)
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
        Me.cboEntity.TabIndex = 6
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = true
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblEntity.Location = New System.Drawing.Point(47, 88)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(79, 448)
        Me.txtRemarks.Multiline = true
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(532, 56)
        Me.txtRemarks.TabIndex = 22
        Me.txtRemarks.Tag = "Remarks"
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = true
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(16, 448)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 21
        Me.lblRemarks.Text = "Remarks"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToDeleteRows = false
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = true
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(19, 168)
        Me.dgvDetails.MultiSelect = false
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(939, 274)
        Me.dgvDetails.TabIndex = 20
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = Nothing
        Me.cboPeriod.AddFormName = Nothing
        Me.cboPeriod.AllowTextValidating = true
        Me.cboPeriod.assemblyName = Nothing
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = false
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
        Me.cboPeriod.Visible = false
        Me.cboPeriod.WhereClause = Nothing
        '
        'txtDiff
        '
        Me.txtDiff.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDiff.Enabled = false
        Me.txtDiff.Location = New System.Drawing.Point(685, 477)
        Me.txtDiff.Name = "txtDiff"
        Me.txtDiff.Size = New System.Drawing.Size(132, 20)
        Me.txtDiff.TabIndex = 27
        Me.txtDiff.TabStop = false
        Me.txtDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = true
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
        Me.txtAggregate.TabIndex = 14
        Me.txtAggregate.Tag = "AggregateCode"
        '
        'lblAggregateCode
        '
        Me.lblAggregateCode.AutoSize = true
        Me.lblAggregateCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblAggregateCode.Location = New System.Drawing.Point(475, 61)
        Me.lblAggregateCode.Name = "lblAggregateCode"
        Me.lblAggregateCode.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode.TabIndex = 10
        Me.lblAggregateCode.Text = "Aggregate Code 1"
        '
        'cboAggregate
        '
        Me.cboAggregate.AddFormDescription = "Entity"
        Me.cboAggregate.AddFormName = "M_Entity"
        Me.cboAggregate.AllowTextValidating = true
        Me.cboAggregate.assemblyName = "ObreRix"
        Me.cboAggregate.BackColor = System.Drawing.Color.Transparent
        Me.cboAggregate.ConnectionString = Nothing
        Me.cboAggregate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAggregate.DecimalPoint = 0
        Me.cboAggregate.IncludeField = Nothing
        Me.cboAggregate.IncludeID = false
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
        Me.cboAggregate.TabIndex = 11
        Me.cboAggregate.WhereClause = Nothing
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = true
        Me.lblAggregateCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblAggregateCode2.Location = New System.Drawing.Point(475, 86)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode2.TabIndex = 13
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = true
        Me.chkIsGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkIsGroup.Location = New System.Drawing.Point(872, 60)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(72, 19)
        Me.chkIsGroup.TabIndex = 12
        Me.chkIsGroup.TabStop = false
        Me.chkIsGroup.Text = "Is Group"
        Me.chkIsGroup.UseVisualStyleBackColor = true
        '
        'Trx_SOPLInvtAdj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(994, 541)
        Me.DoubleBuffered = true
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Trx_SOPLInvtAdj"
        Me.Text = "Trx_SOPLInvtAdj"
        Me.tabInfomation.ResumeLayout(false)
        Me.tabpSummary.ResumeLayout(false)
        Me.tabpDetails.ResumeLayout(false)
        Me.bpnlTabPage.ResumeLayout(false)
        Me.bpnlTabPage.PerformLayout
        Me.bpnlBsForm.ResumeLayout(false)
        CType(Me.dgvDetails,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Public WithEvents lblTotal As System.Windows.Forms.Label
    Public WithEvents lblNoteDate As System.Windows.Forms.Label
    Public WithEvents lblNoteJournalNo As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Public WithEvents lblDate As System.Windows.Forms.Label
    Public WithEvents lblJournalNo As System.Windows.Forms.Label
    Public WithEvents lblJournalLine As System.Windows.Forms.Label
    Public WithEvents lblJournal As System.Windows.Forms.Label
    Public WithEvents txtJournalNo As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Public WithEvents lblGroup As System.Windows.Forms.Label
    Public WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Public WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Public WithEvents txtDiff As DrateTix.FMerge_TextBox
    Public WithEvents lblBalance As System.Windows.Forms.Label
    Public WithEvents lblAggregateCode As System.Windows.Forms.Label
    Public WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Public WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Public WithEvents cboAggregate As DrateTix.FMerge_LookUp
    Public WithEvents chkIsGroup As System.Windows.Forms.CheckBox
End Class
