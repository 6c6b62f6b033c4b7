<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_COAImport_TB_Budget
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
        Me.components = New System.ComponentModel.Container
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.rbtnEntity = New System.Windows.Forms.RadioButton
        Me.rbtnGroup = New System.Windows.Forms.RadioButton
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.dgvImportedTB = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEntiy = New System.Windows.Forms.Label
        Me.cboPlan = New DrateTix.FMerge_LookUp
        Me.Label20 = New System.Windows.Forms.Label
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvImportedTB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.cboPlan)
        Me.bpnlBsForm.Controls.Add(Me.Label20)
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
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label20, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPlan, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(866, 25)
        Me.tlbBsForm.TabIndex = 4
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
        Me.cboPeriod.Location = New System.Drawing.Point(100, 80)
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(168, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 3
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(8, 82)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 40
        Me.lblPeriod.Text = "Period"
        '
        'rbtnEntity
        '
        Me.rbtnEntity.AutoSize = True
        Me.rbtnEntity.BackColor = System.Drawing.Color.Transparent
        Me.rbtnEntity.Location = New System.Drawing.Point(436, 121)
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
        Me.rbtnGroup.Location = New System.Drawing.Point(12, 121)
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
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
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
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(100, 117)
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
        Me.dgvImportedTB.AllowUserToAddRows = False
        Me.dgvImportedTB.AllowUserToDeleteRows = False
        Me.dgvImportedTB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvImportedTB.DataGridContextMenu = False
        Me.dgvImportedTB.Location = New System.Drawing.Point(3, 107)
        Me.dgvImportedTB.MultiSelect = False
        Me.dgvImportedTB.Name = "dgvImportedTB"
        Me.dgvImportedTB.Size = New System.Drawing.Size(860, 423)
        Me.dgvImportedTB.TabIndex = 4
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
        'cboPlan
        '
        Me.cboPlan.AddFormDescription = "Plan"
        Me.cboPlan.AddFormName = "M_BudgetPlanSetup"
        Me.cboPlan.AllowTextValidating = True
        Me.cboPlan.assemblyName = "LorbeFen"
        Me.cboPlan.BackColor = System.Drawing.Color.Transparent
        Me.cboPlan.ConnectionString = Nothing
        Me.cboPlan.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPlan.DecimalPoint = 0
        Me.cboPlan.IncludeField = Nothing
        Me.cboPlan.IncludeID = False
        Me.cboPlan.Location = New System.Drawing.Point(100, 55)
        Me.cboPlan.MaxLength = Nothing
        Me.cboPlan.Name = "cboPlan"
        Me.cboPlan.OrderBy = Nothing
        Me.cboPlan.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPlan.ReturnValue = Nothing
        Me.cboPlan.RowsPerPage = 0
        Me.cboPlan.SetQuerry = Nothing
        Me.cboPlan.Size = New System.Drawing.Size(318, 21)
        Me.cboPlan.StarRankingField = Nothing
        Me.cboPlan.TabIndex = 2
        Me.cboPlan.WhereClause = Nothing
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(9, 61)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(28, 13)
        Me.Label20.TabIndex = 155
        Me.Label20.Text = "Plan"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'Trx_COAImport_TB_Budget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(866, 534)
        Me.Name = "Trx_COAImport_TB_Budget"
        Me.Text = "Import Trial Balance/Journals - Step 2 Import Trial Balance"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvImportedTB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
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
    Public WithEvents cboPlan As DrateTix.FMerge_LookUp
    Public WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
End Class
