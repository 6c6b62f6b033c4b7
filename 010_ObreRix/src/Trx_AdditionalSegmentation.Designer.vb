<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_AdditionalSegmentation
    Inherits bsForm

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
        Me.components = New System.ComponentModel.Container
        Me.lblTotal = New System.Windows.Forms.Label
        Me.chkIncludeSegment = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblJournalLine = New System.Windows.Forms.Label
        Me.lblAdditional = New System.Windows.Forms.Label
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
        Me.cboDetailPeriod = New DrateTix.FMerge_LookUp
        Me.lblDetailPeriod = New System.Windows.Forms.Label
        Me.cboHeader = New DrateTix.FMerge_LookUp
        Me.Label1 = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(982, 525)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.cboPeriod)
        Me.tabpSummary.Size = New System.Drawing.Size(974, 499)
        Me.tabpSummary.Controls.SetChildIndex(Me.dgvSummary, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.cboPeriod, 0)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboHeader)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.cboDetailPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailPeriod)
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
        Me.bpnlTabPage.Controls.Add(Me.lblTotal)
        Me.bpnlTabPage.Controls.Add(Me.chkIncludeSegment)
        Me.bpnlTabPage.Controls.Add(Me.Label4)
        Me.bpnlTabPage.Controls.Add(Me.Label5)
        Me.bpnlTabPage.Controls.Add(Me.lblJournalLine)
        Me.bpnlTabPage.Controls.Add(Me.lblAdditional)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAdditional, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIncludeSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotal, 0)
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
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboDetailPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboHeader, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.TabIndex = 11
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(982, 525)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Segment Disclosure Item Data Entry"
        Me.dgvSummary.AddFormName = "Segment Disclosure Item Data Entry"
        Me.dgvSummary.DGVTitle = "Segment Disclosure Item Data Entry"
        Me.dgvSummary.Size = New System.Drawing.Size(968, 493)
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(641, 431)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 22
        Me.lblTotal.Text = "Total"
        '
        'chkIncludeSegment
        '
        Me.chkIncludeSegment.AutoSize = True
        Me.chkIncludeSegment.Checked = True
        Me.chkIncludeSegment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeSegment.Location = New System.Drawing.Point(831, 93)
        Me.chkIncludeSegment.Name = "chkIncludeSegment"
        Me.chkIncludeSegment.Size = New System.Drawing.Size(122, 19)
        Me.chkIncludeSegment.TabIndex = 5
        Me.chkIncludeSegment.TabStop = False
        Me.chkIncludeSegment.Text = "Include Segment "
        Me.chkIncludeSegment.UseVisualStyleBackColor = True
        Me.chkIncludeSegment.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.DarkGray
        Me.Label4.Location = New System.Drawing.Point(62, 148)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(895, 13)
        Me.Label4.TabIndex = 71
        Me.Label4.Text = "____________________________________________________________________________________" & _
            "________________________________________________________________"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label5.Location = New System.Drawing.Point(5, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 15)
        Me.Label5.TabIndex = 70
        Me.Label5.Text = "Details"
        '
        'lblJournalLine
        '
        Me.lblJournalLine.AutoSize = True
        Me.lblJournalLine.ForeColor = System.Drawing.Color.Gray
        Me.lblJournalLine.Location = New System.Drawing.Point(250, 38)
        Me.lblJournalLine.Name = "lblJournalLine"
        Me.lblJournalLine.Size = New System.Drawing.Size(703, 13)
        Me.lblJournalLine.TabIndex = 64
        Me.lblJournalLine.Text = "____________________________________________________________________________________" & _
            "________________________________"
        '
        'lblAdditional
        '
        Me.lblAdditional.AutoSize = True
        Me.lblAdditional.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdditional.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAdditional.Location = New System.Drawing.Point(5, 38)
        Me.lblAdditional.Name = "lblAdditional"
        Me.lblAdditional.Size = New System.Drawing.Size(238, 15)
        Me.lblAdditional.TabIndex = 63
        Me.lblAdditional.Text = "Segment Disclosure Item Data Entry"
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(681, 431)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 8
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(823, 431)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 9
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
        Me.cboInvestingCo.Location = New System.Drawing.Point(137, 65)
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
        Me.cboInvestingCo.TabIndex = 1
        Me.cboInvestingCo.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(43, 65)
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
        Me.cboEntity.Location = New System.Drawing.Point(137, 91)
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
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(43, 93)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(75, 429)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(532, 56)
        Me.txtRemarks.TabIndex = 7
        Me.txtRemarks.Tag = "Remarks"
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(12, 429)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 20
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
        Me.dgvDetails.Location = New System.Drawing.Point(5, 168)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(960, 255)
        Me.dgvDetails.TabIndex = 6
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
        Me.txtDiff.Location = New System.Drawing.Point(681, 458)
        Me.txtDiff.Name = "txtDiff"
        Me.txtDiff.Size = New System.Drawing.Size(132, 20)
        Me.txtDiff.TabIndex = 10
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.Location = New System.Drawing.Point(629, 461)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(46, 13)
        Me.lblBalance.TabIndex = 25
        Me.lblBalance.Text = "Balance"
        '
        'cboDetailPeriod
        '
        Me.cboDetailPeriod.AddFormDescription = "Period"
        Me.cboDetailPeriod.AddFormName = "M_FinancialSetup"
        Me.cboDetailPeriod.AllowTextValidating = True
        Me.cboDetailPeriod.assemblyName = "ObreRix"
        Me.cboDetailPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboDetailPeriod.ConnectionString = Nothing
        Me.cboDetailPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetailPeriod.DecimalPoint = 0
        Me.cboDetailPeriod.IncludeField = Nothing
        Me.cboDetailPeriod.IncludeID = False
        Me.cboDetailPeriod.Location = New System.Drawing.Point(137, 117)
        Me.cboDetailPeriod.LookupDataBinding = Nothing
        Me.cboDetailPeriod.MaxLength = Nothing
        Me.cboDetailPeriod.Name = "cboDetailPeriod"
        Me.cboDetailPeriod.OrderBy = Nothing
        Me.cboDetailPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetailPeriod.ReturnValue = Nothing
        Me.cboDetailPeriod.RowsPerPage = 0
        Me.cboDetailPeriod.SetQuerry = Nothing
        Me.cboDetailPeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboDetailPeriod.StarRankingField = Nothing
        Me.cboDetailPeriod.TabIndex = 3
        Me.cboDetailPeriod.WhereClause = Nothing
        '
        'lblDetailPeriod
        '
        Me.lblDetailPeriod.AutoSize = True
        Me.lblDetailPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailPeriod.Location = New System.Drawing.Point(43, 119)
        Me.lblDetailPeriod.Name = "lblDetailPeriod"
        Me.lblDetailPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblDetailPeriod.TabIndex = 72
        Me.lblDetailPeriod.Text = "Period"
        '
        'cboHeader
        '
        Me.cboHeader.AddFormDescription = "Header"
        Me.cboHeader.AddFormName = "M_AdditionalSegmetHeader"
        Me.cboHeader.AllowTextValidating = True
        Me.cboHeader.assemblyName = "ObreRix"
        Me.cboHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboHeader.ConnectionString = Nothing
        Me.cboHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboHeader.DecimalPoint = 0
        Me.cboHeader.IncludeField = Nothing
        Me.cboHeader.IncludeID = False
        Me.cboHeader.Location = New System.Drawing.Point(669, 65)
        Me.cboHeader.LookupDataBinding = Nothing
        Me.cboHeader.MaxLength = Nothing
        Me.cboHeader.Name = "cboHeader"
        Me.cboHeader.OrderBy = Nothing
        Me.cboHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboHeader.ReturnValue = Nothing
        Me.cboHeader.RowsPerPage = 0
        Me.cboHeader.SetQuerry = Nothing
        Me.cboHeader.Size = New System.Drawing.Size(280, 21)
        Me.cboHeader.StarRankingField = Nothing
        Me.cboHeader.TabIndex = 4
        Me.cboHeader.WhereClause = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(525, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 15)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "Header Description"
        '
        'Trx_AdditionalSegmentation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(982, 525)
        Me.DoubleBuffered = True
        Me.Name = "Trx_AdditionalSegmentation"
        Me.Text = "Additional Segmentation Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents chkIncludeSegment As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblJournalLine As System.Windows.Forms.Label
    Friend WithEvents lblAdditional As System.Windows.Forms.Label
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents txtDiff As DrateTix.FMerge_TextBox
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents cboDetailPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetailPeriod As System.Windows.Forms.Label
    Friend WithEvents cboHeader As DrateTix.FMerge_LookUp
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
