<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Entity_TotalShareIssued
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
        Me.txtTotalShare = New DrateTix.FMerge_NumberBox()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblTotalShare = New System.Windows.Forms.Label()
        Me.dtpTrxDate = New System.Windows.Forms.DateTimePicker()
        Me.lblTrxDate = New System.Windows.Forms.Label()
        Me.lblEntityGroup = New System.Windows.Forms.Label()
        Me.lblEntityGroupLine = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(606, 466)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(598, 440)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(598, 440)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblEntityGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityGroupLine)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalShare)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblTotalShare)
        Me.bpnlTabPage.Controls.Add(Me.dtpTrxDate)
        Me.bpnlTabPage.Controls.Add(Me.lblTrxDate)
        Me.bpnlTabPage.Size = New System.Drawing.Size(592, 434)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTrxDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpTrxDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotalShare, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalShare, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityGroupLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityGroup, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(592, 25)
        Me.tlbBsForm.TabIndex = 4
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(606, 466)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Transaction"
        Me.dgvSummary.AddFormName = "Transaction"
        Me.dgvSummary.DGVTitle = "Entity Shared Issue"
        Me.dgvSummary.Size = New System.Drawing.Size(592, 434)
        '
        'txtTotalShare
        '
        Me.txtTotalShare.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTotalShare.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtTotalShare.DecimalPoint = 0
        Me.txtTotalShare.Enabled = False
        Me.txtTotalShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalShare.Location = New System.Drawing.Point(212, 142)
        Me.txtTotalShare.Name = "txtTotalShare"
        Me.txtTotalShare.Size = New System.Drawing.Size(336, 21)
        Me.txtTotalShare.TabIndex = 2
        Me.txtTotalShare.Tag = "EntityTotalShared"
        Me.txtTotalShare.Text = "0"
        Me.txtTotalShare.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(65, 111)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 93
        Me.lblEntity.Text = "Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(212, 108)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(336, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'lblTotalShare
        '
        Me.lblTotalShare.AutoSize = True
        Me.lblTotalShare.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalShare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalShare.Location = New System.Drawing.Point(65, 145)
        Me.lblTotalShare.Name = "lblTotalShare"
        Me.lblTotalShare.Size = New System.Drawing.Size(140, 15)
        Me.lblTotalShare.TabIndex = 92
        Me.lblTotalShare.Text = "Number of Share Issued"
        '
        'dtpTrxDate
        '
        Me.dtpTrxDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpTrxDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTrxDate.Location = New System.Drawing.Point(212, 177)
        Me.dtpTrxDate.Name = "dtpTrxDate"
        Me.dtpTrxDate.Size = New System.Drawing.Size(336, 20)
        Me.dtpTrxDate.TabIndex = 3
        '
        'lblTrxDate
        '
        Me.lblTrxDate.AutoSize = True
        Me.lblTrxDate.BackColor = System.Drawing.Color.Transparent
        Me.lblTrxDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTrxDate.Location = New System.Drawing.Point(65, 182)
        Me.lblTrxDate.Name = "lblTrxDate"
        Me.lblTrxDate.Size = New System.Drawing.Size(100, 15)
        Me.lblTrxDate.TabIndex = 91
        Me.lblTrxDate.Text = "Transaction Date"
        '
        'lblEntityGroup
        '
        Me.lblEntityGroup.AutoSize = True
        Me.lblEntityGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityGroup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityGroup.Location = New System.Drawing.Point(35, 70)
        Me.lblEntityGroup.Name = "lblEntityGroup"
        Me.lblEntityGroup.Size = New System.Drawing.Size(122, 15)
        Me.lblEntityGroup.TabIndex = 94
        Me.lblEntityGroup.Text = "Entity Share Issue"
        '
        'lblEntityGroupLine
        '
        Me.lblEntityGroupLine.AutoSize = True
        Me.lblEntityGroupLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityGroupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityGroupLine.Location = New System.Drawing.Point(145, 71)
        Me.lblEntityGroupLine.Name = "lblEntityGroupLine"
        Me.lblEntityGroupLine.Size = New System.Drawing.Size(415, 13)
        Me.lblEntityGroupLine.TabIndex = 95
        Me.lblEntityGroupLine.Text = "_________________________________________________________________" & _
            "___"
        '
        'Trx_Entity_TotalShareIssued
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 466)
        Me.Name = "Trx_Entity_TotalShareIssued"
        Me.Text = "Entity Share Issue"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtTotalShare As DrateTix.FMerge_NumberBox
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblTotalShare As System.Windows.Forms.Label
    Friend WithEvents dtpTrxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTrxDate As System.Windows.Forms.Label
    Friend WithEvents lblEntityGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntityGroupLine As System.Windows.Forms.Label
End Class
