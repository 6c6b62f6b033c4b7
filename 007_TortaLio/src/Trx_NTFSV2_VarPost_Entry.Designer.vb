<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_NTFSV2_VarPost_Entry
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
        Me.components = New System.ComponentModel.Container()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.txtJournalNo = New DrateTix.FMerge_TextBox()
        Me.lblNoteJournalNo = New System.Windows.Forms.Label()
        Me.lblJournalNo = New System.Windows.Forms.Label()
        Me.lblJournalLine = New System.Windows.Forms.Label()
        Me.lblJournal = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.txtAggregate = New DrateTix.FMerge_TextBox()
        Me.lblAggregate = New System.Windows.Forms.Label()
        Me.chkAllTargetCell = New System.Windows.Forms.CheckBox()
        Me.txtRemarks = New DrateTix.FMerge_TextBox()
        Me.lblRemarks = New System.Windows.Forms.Label()
        Me.txtTotal = New DrateTix.FMerge_TextBox()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.lblDetailsLine = New System.Windows.Forms.Label()
        Me.lblDetails = New System.Windows.Forms.Label()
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
        Me.tabInfomation.Size = New System.Drawing.Size(965, 531)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(957, 505)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(957, 505)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkAllTargetCell)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregate)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregate)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblRemarks)
        Me.bpnlTabPage.Controls.Add(Me.txtTotal)
        Me.bpnlTabPage.Controls.Add(Me.lblTotal)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailsLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.txtJournalNo)
        Me.bpnlTabPage.Controls.Add(Me.lblNoteJournalNo)
        Me.bpnlTabPage.Controls.Add(Me.lblJournalNo)
        Me.bpnlTabPage.Controls.Add(Me.lblJournalLine)
        Me.bpnlTabPage.Controls.Add(Me.lblJournal)
        Me.bpnlTabPage.Size = New System.Drawing.Size(951, 499)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalNo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoteJournalNo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtJournalNo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAllTargetCell, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(951, 25)
        Me.tlbBsForm.TabIndex = 20
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(965, 531)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "NTFS Variance Posting Entry Ver2"
        Me.dgvSummary.AddFormName = "NTFS Variance Posting Entry Ver2"
        Me.dgvSummary.DGVTitle = "NTFS Variance Posting Entry Ver2"
        Me.dgvSummary.Size = New System.Drawing.Size(951, 499)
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
        Me.cboEntity.Location = New System.Drawing.Point(128, 85)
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
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(34, 87)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
        '
        'txtJournalNo
        '
        Me.txtJournalNo.BackColor = System.Drawing.Color.LightYellow
        Me.txtJournalNo.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJournalNo.Location = New System.Drawing.Point(128, 111)
        Me.txtJournalNo.MaxLength = 20
        Me.txtJournalNo.Name = "txtJournalNo"
        Me.txtJournalNo.Size = New System.Drawing.Size(280, 21)
        Me.txtJournalNo.TabIndex = 9
        Me.txtJournalNo.Tag = "JournalNo"
        '
        'lblNoteJournalNo
        '
        Me.lblNoteJournalNo.AutoSize = True
        Me.lblNoteJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNoteJournalNo.ForeColor = System.Drawing.Color.Red
        Me.lblNoteJournalNo.Location = New System.Drawing.Point(16, 117)
        Me.lblNoteJournalNo.Name = "lblNoteJournalNo"
        Me.lblNoteJournalNo.Size = New System.Drawing.Size(12, 13)
        Me.lblNoteJournalNo.TabIndex = 7
        Me.lblNoteJournalNo.Text = "*"
        '
        'lblJournalNo
        '
        Me.lblJournalNo.AutoSize = True
        Me.lblJournalNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournalNo.Location = New System.Drawing.Point(34, 114)
        Me.lblJournalNo.Name = "lblJournalNo"
        Me.lblJournalNo.Size = New System.Drawing.Size(67, 15)
        Me.lblJournalNo.TabIndex = 8
        Me.lblJournalNo.Text = "Journal No"
        '
        'lblJournalLine
        '
        Me.lblJournalLine.AutoSize = True
        Me.lblJournalLine.ForeColor = System.Drawing.Color.Silver
        Me.lblJournalLine.Location = New System.Drawing.Point(65, 28)
        Me.lblJournalLine.Name = "lblJournalLine"
        Me.lblJournalLine.Size = New System.Drawing.Size(883, 13)
        Me.lblJournalLine.TabIndex = 2
        Me.lblJournalLine.Text = "__________________________________________________________________________________________________________________________________________________"
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = True
        Me.lblJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJournal.Location = New System.Drawing.Point(3, 32)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(55, 15)
        Me.lblJournal.TabIndex = 1
        Me.lblJournal.Text = "Journal"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Setup"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(561, 59)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 11
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(467, 62)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 10
        Me.lblPeriod.Text = "Period"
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
        Me.dgvDetails.Location = New System.Drawing.Point(6, 172)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(939, 255)
        Me.dgvDetails.TabIndex = 15
        '
        'lblAggregate
        '
        Me.lblAggregate.AutoSize = True
        Me.lblAggregate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregate.Location = New System.Drawing.Point(467, 87)
        Me.lblAggregate.Name = "lblAggregate"
        Me.lblAggregate.Size = New System.Drawing.Size(66, 15)
        Me.lblAggregate.TabIndex = 20
        Me.lblAggregate.Text = "Aggregate"
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Enabled = False
        Me.txtAggregate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAggregate.Location = New System.Drawing.Point(561, 85)
        Me.txtAggregate.MaxLength = 100
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(280, 21)
        Me.txtAggregate.TabIndex = 21
        Me.txtAggregate.Tag = "AggregateCode2"
        '
        'chkAllTargetCell
        '
        Me.chkAllTargetCell.AutoSize = True
        Me.chkAllTargetCell.Location = New System.Drawing.Point(561, 113)
        Me.chkAllTargetCell.Name = "chkAllTargetCell"
        Me.chkAllTargetCell.Size = New System.Drawing.Size(95, 17)
        Me.chkAllTargetCell.TabIndex = 22
        Me.chkAllTargetCell.Text = "All Target Cell"
        Me.chkAllTargetCell.UseVisualStyleBackColor = True
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(66, 433)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(532, 56)
        Me.txtRemarks.TabIndex = 17
        Me.txtRemarks.Tag = "Remarks"
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(3, 433)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 16
        Me.lblRemarks.Text = "Remarks"
        '
        'txtTotal
        '
        Me.txtTotal.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotal.Enabled = False
        Me.txtTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal.Location = New System.Drawing.Point(751, 435)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.Size = New System.Drawing.Size(132, 21)
        Me.txtTotal.TabIndex = 19
        Me.txtTotal.TabStop = False
        Me.txtTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(711, 435)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 18
        Me.lblTotal.Text = "Total"
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailsLine.Location = New System.Drawing.Point(65, 150)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(817, 13)
        Me.lblDetailsLine.TabIndex = 13
        Me.lblDetailsLine.Text = "_______________________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(3, 153)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 12
        Me.lblDetails.Text = "Details"
        '
        'Trx_NTFSV2_VarPost_Entry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(965, 531)
        Me.Name = "Trx_NTFSV2_VarPost_Entry"
        Me.Text = "NTFS Variance Posting Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents txtJournalNo As DrateTix.FMerge_TextBox
    Public WithEvents lblNoteJournalNo As System.Windows.Forms.Label
    Public WithEvents lblJournalNo As System.Windows.Forms.Label
    Public WithEvents lblJournalLine As System.Windows.Forms.Label
    Public WithEvents lblJournal As System.Windows.Forms.Label
    Public WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Public WithEvents txtTotal As DrateTix.FMerge_TextBox
    Public WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Public WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Friend WithEvents lblAggregate As System.Windows.Forms.Label
    Friend WithEvents chkAllTargetCell As System.Windows.Forms.CheckBox
End Class
