<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_CopyBudgetPlan
    Inherits bsFormSingle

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
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.cboPlan = New DrateTix.FMerge_LookUp
        Me.Label20 = New System.Windows.Forms.Label
        Me.lblEntiy = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.chkMultiPeriod = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkMultiPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblPeriod)
        Me.bpnlBsForm.Controls.Add(Me.ProgressBarCOA)
        Me.bpnlBsForm.Controls.Add(Me.cboPlan)
        Me.bpnlBsForm.Controls.Add(Me.Label20)
        Me.bpnlBsForm.Controls.Add(Me.lblEntiy)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Size = New System.Drawing.Size(519, 158)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntiy, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label20, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPlan, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ProgressBarCOA, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkMultiPeriod, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(519, 25)
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Location = New System.Drawing.Point(-4, -3)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(593, 354)
        Me.BlendPanel1.TabIndex = 0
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
        Me.cboPlan.Location = New System.Drawing.Point(113, 67)
        Me.cboPlan.MaxLength = Nothing
        Me.cboPlan.Name = "cboPlan"
        Me.cboPlan.OrderBy = Nothing
        Me.cboPlan.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPlan.ReturnValue = Nothing
        Me.cboPlan.RowsPerPage = 0
        Me.cboPlan.SetQuerry = Nothing
        Me.cboPlan.Size = New System.Drawing.Size(318, 21)
        Me.cboPlan.StarRankingField = Nothing
        Me.cboPlan.TabIndex = 157
        Me.cboPlan.WhereClause = Nothing
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(22, 72)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(28, 13)
        Me.Label20.TabIndex = 159
        Me.Label20.Text = "Plan"
        '
        'lblEntiy
        '
        Me.lblEntiy.AutoSize = True
        Me.lblEntiy.BackColor = System.Drawing.Color.Transparent
        Me.lblEntiy.Location = New System.Drawing.Point(22, 45)
        Me.lblEntiy.Name = "lblEntiy"
        Me.lblEntiy.Size = New System.Drawing.Size(33, 13)
        Me.lblEntiy.TabIndex = 158
        Me.lblEntiy.Text = "Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(113, 40)
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 156
        Me.cboEntity.WhereClause = Nothing
        '
        'ProgressBarCOA
        '
        Me.ProgressBarCOA.Location = New System.Drawing.Point(0, 134)
        Me.ProgressBarCOA.Name = "ProgressBarCOA"
        Me.ProgressBarCOA.Size = New System.Drawing.Size(519, 23)
        Me.ProgressBarCOA.TabIndex = 160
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
        Me.cboPeriod.Location = New System.Drawing.Point(114, 96)
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(168, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 161
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(22, 98)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 162
        Me.lblPeriod.Text = "Period"
        '
        'chkMultiPeriod
        '
        Me.chkMultiPeriod.AutoSize = True
        Me.chkMultiPeriod.BackColor = System.Drawing.Color.Transparent
        Me.chkMultiPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultiPeriod.Location = New System.Drawing.Point(361, 99)
        Me.chkMultiPeriod.Name = "chkMultiPeriod"
        Me.chkMultiPeriod.Size = New System.Drawing.Size(78, 19)
        Me.chkMultiPeriod.TabIndex = 163
        Me.chkMultiPeriod.Text = "All Period"
        Me.chkMultiPeriod.UseVisualStyleBackColor = False
        '
        'Trx_CopyBudgetPlan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(519, 158)
        Me.Controls.Add(Me.BlendPanel1)
        Me.Name = "Trx_CopyBudgetPlan"
        Me.Text = "Copy Budget Plan"
        Me.Controls.SetChildIndex(Me.BlendPanel1, 0)
        Me.Controls.SetChildIndex(Me.bpnlBsForm, 0)
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Public WithEvents cboPlan As DrateTix.FMerge_LookUp
    Public WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblEntiy As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents ProgressBarCOA As System.Windows.Forms.ProgressBar
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents chkMultiPeriod As System.Windows.Forms.CheckBox

End Class
