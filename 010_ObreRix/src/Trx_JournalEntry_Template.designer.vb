Imports FMergeBusiness
Imports DrateTix
Imports MelbeTor

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_JournalEntry_Template
    Inherits DrateTix.bsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblJournalLine = New System.Windows.Forms.Label
        Me.lblJournal = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblAggregateCode = New System.Windows.Forms.Label
        Me.txtAggregate = New DrateTix.FMerge_TextBox
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetail = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkIncludeSegment = New System.Windows.Forms.CheckBox
        Me.lblBalance = New System.Windows.Forms.Label
        Me.txtDiff = New DrateTix.FMerge_TextBox
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox
        Me.lblTotal = New System.Windows.Forms.Label
        Me.cboAggregate = New DrateTix.FMerge_LookUp
        Me.lblAggegateEntity = New System.Windows.Forms.Label
        Me.chkIsGroup = New System.Windows.Forms.CheckBox
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.chkReclassType = New System.Windows.Forms.CheckBox
        Me.chkAutoReversal = New System.Windows.Forms.CheckBox
        Me.chkReminder = New System.Windows.Forms.CheckBox
        Me.chkSegment = New System.Windows.Forms.CheckBox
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
        Me.tabInfomation.Size = New System.Drawing.Size(979, 541)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(971, 515)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(971, 515)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkReclassType)
        Me.bpnlTabPage.Controls.Add(Me.chkAutoReversal)
        Me.bpnlTabPage.Controls.Add(Me.chkReminder)
        Me.bpnlTabPage.Controls.Add(Me.chkSegment)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblRemarks)
        Me.bpnlTabPage.Controls.Add(Me.chkIsGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblAggegateEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboAggregate)
        Me.bpnlTabPage.Controls.Add(Me.lblBalance)
        Me.bpnlTabPage.Controls.Add(Me.txtDiff)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalCredit)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalDebit)
        Me.bpnlTabPage.Controls.Add(Me.lblTotal)
        Me.bpnlTabPage.Controls.Add(Me.chkIncludeSegment)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregate)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblJournalLine)
        Me.bpnlTabPage.Controls.Add(Me.lblJournal)
        Me.bpnlTabPage.Size = New System.Drawing.Size(965, 509)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIncludeSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalDebit, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalCredit, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDiff, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBalance, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggegateEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkReminder, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAutoReversal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkReclassType, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(965, 25)
        Me.tlbBsForm.TabIndex = 29
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(979, 541)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Journal Entry Template"
        Me.dgvSummary.AddFormName = "Journal Entry Template"
        Me.dgvSummary.DGVTitle = "Journal Entry Template"
        Me.dgvSummary.Size = New System.Drawing.Size(965, 509)
        '
        'lblJournalLine
        '
        Me.lblJournalLine.AutoSize = True
        Me.lblJournalLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblJournalLine.Location = New System.Drawing.Point(71, 28)
        Me.lblJournalLine.Name = "lblJournalLine"
        Me.lblJournalLine.Size = New System.Drawing.Size(859, 13)
        Me.lblJournalLine.TabIndex = 2
        Me.lblJournalLine.Text = "______________________________________________________________________________________________________________________________________________"
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = True
        Me.lblJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJournal.Location = New System.Drawing.Point(9, 32)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(55, 15)
        Me.lblJournal.TabIndex = 1
        Me.lblJournal.Text = "Journal"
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
        Me.cboEntity.Location = New System.Drawing.Point(174, 123)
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
        Me.cboEntity.TabIndex = 8
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(17, 125)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 7
        Me.lblEntity.Text = "Entity"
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
        Me.cboInvestingCo.Location = New System.Drawing.Point(174, 98)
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
        Me.cboInvestingCo.TabIndex = 6
        Me.cboInvestingCo.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(17, 100)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 5
        Me.lblGroup.Text = "Group"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(17, 52)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(91, 15)
        Me.lblCode.TabIndex = 1
        Me.lblCode.Text = "Template Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(174, 50)
        Me.txtCode.MaxLength = 20
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 2
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(17, 77)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 3
        Me.lblDescription.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(174, 74)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(280, 20)
        Me.txtDescription.TabIndex = 4
        '
        'lblAggregateCode
        '
        Me.lblAggregateCode.AutoSize = True
        Me.lblAggregateCode.Location = New System.Drawing.Point(490, 77)
        Me.lblAggregateCode.Name = "lblAggregateCode"
        Me.lblAggregateCode.Size = New System.Drawing.Size(93, 13)
        Me.lblAggregateCode.TabIndex = 12
        Me.lblAggregateCode.Text = "Aggregate Code 2"
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Location = New System.Drawing.Point(589, 74)
        Me.txtAggregate.MaxLength = 100
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(280, 20)
        Me.txtAggregate.TabIndex = 13
        Me.txtAggregate.Tag = "AggregateCode"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailLine.Location = New System.Drawing.Point(67, 165)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(871, 13)
        Me.lblDetailLine.TabIndex = 20
        Me.lblDetailLine.Text = "________________________________________________________________________________________________________________________________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(9, 163)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 19
        Me.lblDetail.Text = "Details"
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
        Me.dgvDetails.Location = New System.Drawing.Point(12, 186)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(927, 265)
        Me.dgvDetails.TabIndex = 21
        '
        'chkIncludeSegment
        '
        Me.chkIncludeSegment.AutoSize = True
        Me.chkIncludeSegment.Checked = True
        Me.chkIncludeSegment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeSegment.Location = New System.Drawing.Point(491, 100)
        Me.chkIncludeSegment.Name = "chkIncludeSegment"
        Me.chkIncludeSegment.Size = New System.Drawing.Size(122, 19)
        Me.chkIncludeSegment.TabIndex = 14
        Me.chkIncludeSegment.TabStop = False
        Me.chkIncludeSegment.Text = "Include Segment "
        Me.chkIncludeSegment.UseVisualStyleBackColor = True
        Me.chkIncludeSegment.Visible = False
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.Location = New System.Drawing.Point(608, 488)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(46, 13)
        Me.lblBalance.TabIndex = 27
        Me.lblBalance.Text = "Balance"
        '
        'txtDiff
        '
        Me.txtDiff.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDiff.Enabled = False
        Me.txtDiff.Location = New System.Drawing.Point(660, 484)
        Me.txtDiff.Name = "txtDiff"
        Me.txtDiff.Size = New System.Drawing.Size(132, 20)
        Me.txtDiff.TabIndex = 28
        Me.txtDiff.TabStop = False
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(798, 461)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 26
        Me.txtTotalCredit.TabStop = False
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(660, 461)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 25
        Me.txtTotalDebit.TabStop = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(608, 461)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 24
        Me.lblTotal.Text = "Total"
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
        Me.cboAggregate.Location = New System.Drawing.Point(589, 50)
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
        Me.cboAggregate.TabIndex = 10
        Me.cboAggregate.WhereClause = Nothing
        '
        'lblAggegateEntity
        '
        Me.lblAggegateEntity.AutoSize = True
        Me.lblAggegateEntity.Location = New System.Drawing.Point(490, 53)
        Me.lblAggegateEntity.Name = "lblAggegateEntity"
        Me.lblAggegateEntity.Size = New System.Drawing.Size(93, 13)
        Me.lblAggegateEntity.TabIndex = 9
        Me.lblAggegateEntity.Text = "Aggregate Code 1"
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = True
        Me.chkIsGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsGroup.Location = New System.Drawing.Point(873, 52)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(72, 19)
        Me.chkIsGroup.TabIndex = 11
        Me.chkIsGroup.TabStop = False
        Me.chkIsGroup.Text = "Is Group"
        Me.chkIsGroup.UseVisualStyleBackColor = True
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(92, 461)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(482, 40)
        Me.txtRemarks.TabIndex = 23
        Me.txtRemarks.Tag = "Remarks"
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(17, 461)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 22
        Me.lblRemarks.Text = "Remarks"
        '
        'chkReclassType
        '
        Me.chkReclassType.AutoSize = True
        Me.chkReclassType.Location = New System.Drawing.Point(648, 142)
        Me.chkReclassType.Name = "chkReclassType"
        Me.chkReclassType.Size = New System.Drawing.Size(292, 17)
        Me.chkReclassType.TabIndex = 18
        Me.chkReclassType.Text = "Auto Reversal 2 (Without posting P/L items to acc profit)"
        Me.chkReclassType.UseVisualStyleBackColor = True
        Me.chkReclassType.Visible = False
        '
        'chkAutoReversal
        '
        Me.chkAutoReversal.AutoSize = True
        Me.chkAutoReversal.Location = New System.Drawing.Point(648, 123)
        Me.chkAutoReversal.Name = "chkAutoReversal"
        Me.chkAutoReversal.Size = New System.Drawing.Size(303, 17)
        Me.chkAutoReversal.TabIndex = 17
        Me.chkAutoReversal.Text = "Auto Reversal 1 (Posting P/L items to acc profit in next FY)"
        Me.chkAutoReversal.UseVisualStyleBackColor = True
        Me.chkAutoReversal.Visible = False
        '
        'chkReminder
        '
        Me.chkReminder.AutoSize = True
        Me.chkReminder.Location = New System.Drawing.Point(490, 142)
        Me.chkReminder.Name = "chkReminder"
        Me.chkReminder.Size = New System.Drawing.Size(116, 17)
        Me.chkReminder.TabIndex = 16
        Me.chkReminder.Text = "Reversal Reminder"
        Me.chkReminder.UseVisualStyleBackColor = True
        '
        'chkSegment
        '
        Me.chkSegment.AutoSize = True
        Me.chkSegment.Location = New System.Drawing.Point(490, 123)
        Me.chkSegment.Name = "chkSegment"
        Me.chkSegment.Size = New System.Drawing.Size(118, 17)
        Me.chkSegment.TabIndex = 15
        Me.chkSegment.TabStop = False
        Me.chkSegment.Text = "Inter/Intra Segment"
        Me.chkSegment.UseVisualStyleBackColor = True
        '
        'Trx_JournalEntry_Template
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 541)
        Me.Name = "Trx_JournalEntry_Template"
        Me.Text = "Journal Entry Template"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblJournalLine As System.Windows.Forms.Label
    Public WithEvents lblJournal As System.Windows.Forms.Label
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Public WithEvents lblGroup As System.Windows.Forms.Label
    Public WithEvents txtDescription As DrateTix.FMerge_TextBox
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents txtCode As DrateTix.FMerge_TextBox
    Public WithEvents lblAggregateCode As System.Windows.Forms.Label
    Public WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Public WithEvents chkIncludeSegment As System.Windows.Forms.CheckBox
    Public WithEvents lblBalance As System.Windows.Forms.Label
    Public WithEvents txtDiff As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Public WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Public WithEvents lblTotal As System.Windows.Forms.Label
    Public WithEvents lblAggegateEntity As System.Windows.Forms.Label
    Public WithEvents cboAggregate As DrateTix.FMerge_LookUp
    Public WithEvents chkIsGroup As System.Windows.Forms.CheckBox
    Public WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Public WithEvents chkReclassType As System.Windows.Forms.CheckBox
    Public WithEvents chkAutoReversal As System.Windows.Forms.CheckBox
    Public WithEvents chkReminder As System.Windows.Forms.CheckBox
    Public WithEvents chkSegment As System.Windows.Forms.CheckBox
    Public WithEvents lblDetailLine As System.Windows.Forms.Label
    Public WithEvents lblDetail As System.Windows.Forms.Label
    Public WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
End Class
