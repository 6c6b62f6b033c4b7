<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_COAImport_TB
    Inherits DrateTix.bsFormSingle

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
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.rbtnEntity = New System.Windows.Forms.RadioButton()
        Me.rbtnGroup = New System.Windows.Forms.RadioButton()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.dgvImportedTB = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEntiy = New System.Windows.Forms.Label()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvImportedTB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblEntiy)
        Me.bpnlBsForm.Controls.Add(Me.dgvImportedTB)
        Me.bpnlBsForm.Controls.Add(Me.rbtnEntity)
        Me.bpnlBsForm.Controls.Add(Me.rbtnGroup)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.cboPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(866, 534)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvImportedTB, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntiy, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Location = New System.Drawing.Point(1, 0)
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(863, 25)
        Me.tlbBsForm.TabIndex = 4
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = Nothing
        Me.cboPeriod.AddFormName = Nothing
        Me.cboPeriod.assemblyName = Nothing
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = 0
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(100, 58)
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(168, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 2
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(9, 64)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 40
        Me.lblPeriod.Text = "Period"
        '
        'rbtnEntity
        '
        Me.rbtnEntity.AutoSize = True
        Me.rbtnEntity.BackColor = System.Drawing.Color.Transparent
        Me.rbtnEntity.Location = New System.Drawing.Point(436, 91)
        Me.rbtnEntity.Name = "rbtnEntity"
        Me.rbtnEntity.Size = New System.Drawing.Size(51, 17)
        Me.rbtnEntity.TabIndex = 73
        Me.rbtnEntity.Text = "Entity"
        Me.rbtnEntity.UseVisualStyleBackColor = False
        Me.rbtnEntity.Visible = False
        '
        'rbtnGroup
        '
        Me.rbtnGroup.AutoSize = True
        Me.rbtnGroup.BackColor = System.Drawing.Color.Transparent
        Me.rbtnGroup.Checked = True
        Me.rbtnGroup.Location = New System.Drawing.Point(12, 91)
        Me.rbtnGroup.Name = "rbtnGroup"
        Me.rbtnGroup.Size = New System.Drawing.Size(54, 17)
        Me.rbtnGroup.TabIndex = 72
        Me.rbtnGroup.TabStop = True
        Me.rbtnGroup.Text = "Group"
        Me.rbtnGroup.UseVisualStyleBackColor = False
        Me.rbtnGroup.Visible = False
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = 0
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(100, 31)
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = 0
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(100, 87)
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(318, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 70
        Me.cboGroup.Visible = False
        Me.cboGroup.WhereClause = Nothing
        '
        'dgvImportedTB
        '
        Me.dgvImportedTB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvImportedTB.DataGridContextMenu = False
        Me.dgvImportedTB.Location = New System.Drawing.Point(3, 87)
        Me.dgvImportedTB.MultiSelect = False
        Me.dgvImportedTB.Name = "dgvImportedTB"
        Me.dgvImportedTB.Size = New System.Drawing.Size(860, 443)
        Me.dgvImportedTB.TabIndex = 3
        '
        'lblEntiy
        '
        Me.lblEntiy.AutoSize = True
        Me.lblEntiy.BackColor = System.Drawing.Color.Transparent
        Me.lblEntiy.Location = New System.Drawing.Point(9, 39)
        Me.lblEntiy.Name = "lblEntiy"
        Me.lblEntiy.Size = New System.Drawing.Size(33, 13)
        Me.lblEntiy.TabIndex = 75
        Me.lblEntiy.Text = "Entity"
        '
        'Trx_COAImport_TB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(866, 534)
        Me.Name = "Trx_COAImport_TB"
        Me.Text = "Import Trial Balance/Journals - Step 2 Import Trial Balance"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvImportedTB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents rbtnEntity As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnGroup As System.Windows.Forms.RadioButton
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents dgvImportedTB As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEntiy As System.Windows.Forms.Label

End Class
