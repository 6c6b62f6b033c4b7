<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_BatchCopy_Budget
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
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar
        Me.cboFromPlan = New DrateTix.FMerge_LookUp
        Me.Label20 = New System.Windows.Forms.Label
        Me.lblEntiy = New System.Windows.Forms.Label
        Me.cboFromEntity = New DrateTix.FMerge_LookUp
        Me.cboToPeriod = New DrateTix.FMerge_LookUp
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboToPlan = New DrateTix.FMerge_LookUp
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboToEntity = New DrateTix.FMerge_LookUp
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkMultiPeriod = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ChkEntity = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.ChkEntity)
        Me.bpnlBsForm.Controls.Add(Me.Label8)
        Me.bpnlBsForm.Controls.Add(Me.Label7)
        Me.bpnlBsForm.Controls.Add(Me.Label6)
        Me.bpnlBsForm.Controls.Add(Me.chkMultiPeriod)
        Me.bpnlBsForm.Controls.Add(Me.Label4)
        Me.bpnlBsForm.Controls.Add(Me.cboToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.Label1)
        Me.bpnlBsForm.Controls.Add(Me.cboToPlan)
        Me.bpnlBsForm.Controls.Add(Me.Label2)
        Me.bpnlBsForm.Controls.Add(Me.Label3)
        Me.bpnlBsForm.Controls.Add(Me.cboToEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblPeriod)
        Me.bpnlBsForm.Controls.Add(Me.ProgressBarCOA)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPlan)
        Me.bpnlBsForm.Controls.Add(Me.Label20)
        Me.bpnlBsForm.Controls.Add(Me.lblEntiy)
        Me.bpnlBsForm.Controls.Add(Me.cboFromEntity)
        Me.bpnlBsForm.Size = New System.Drawing.Size(589, 338)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntiy, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label20, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPlan, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ProgressBarCOA, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToPlan, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkMultiPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label6, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label8, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ChkEntity, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.EnabledCopyButton = False
        Me.tlbBsForm.EnabledDeleteButton = False
        Me.tlbBsForm.EnabledDownButton = False
        Me.tlbBsForm.EnabledExportButton = False
        Me.tlbBsForm.EnabledGenerateButton = False
        Me.tlbBsForm.EnabledImportButton = False
        Me.tlbBsForm.EnabledPrintButton = False
        Me.tlbBsForm.EnabledSaveNCloseButton = False
        Me.tlbBsForm.EnabledSaveNNewButton = False
        Me.tlbBsForm.EnabledUpButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(589, 25)
        '
        'cboFromPeriod
        '
        Me.cboFromPeriod.AddFormDescription = Nothing
        Me.cboFromPeriod.AddFormName = Nothing
        Me.cboFromPeriod.AllowTextValidating = True
        Me.cboFromPeriod.assemblyName = Nothing
        Me.cboFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod.ConnectionString = Nothing
        Me.cboFromPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod.DecimalPoint = 0
        Me.cboFromPeriod.IncludeField = Nothing
        Me.cboFromPeriod.IncludeID = False
        Me.cboFromPeriod.Location = New System.Drawing.Point(169, 127)
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(168, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 168
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(77, 129)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 169
        Me.lblPeriod.Text = "Period"
        '
        'ProgressBarCOA
        '
        Me.ProgressBarCOA.Location = New System.Drawing.Point(0, 420)
        Me.ProgressBarCOA.Name = "ProgressBarCOA"
        Me.ProgressBarCOA.Size = New System.Drawing.Size(939, 27)
        Me.ProgressBarCOA.TabIndex = 167
        Me.ProgressBarCOA.Visible = False
        '
        'cboFromPlan
        '
        Me.cboFromPlan.AddFormDescription = "Plan"
        Me.cboFromPlan.AddFormName = "M_BudgetPlanSetup"
        Me.cboFromPlan.AllowTextValidating = True
        Me.cboFromPlan.assemblyName = "LorbeFen"
        Me.cboFromPlan.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPlan.ConnectionString = Nothing
        Me.cboFromPlan.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPlan.DecimalPoint = 0
        Me.cboFromPlan.IncludeField = Nothing
        Me.cboFromPlan.IncludeID = False
        Me.cboFromPlan.Location = New System.Drawing.Point(168, 98)
        Me.cboFromPlan.MaxLength = Nothing
        Me.cboFromPlan.Name = "cboFromPlan"
        Me.cboFromPlan.OrderBy = Nothing
        Me.cboFromPlan.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboFromPlan.ReturnValue = Nothing
        Me.cboFromPlan.RowsPerPage = 0
        Me.cboFromPlan.SetQuerry = Nothing
        Me.cboFromPlan.Size = New System.Drawing.Size(268, 21)
        Me.cboFromPlan.StarRankingField = Nothing
        Me.cboFromPlan.TabIndex = 164
        Me.cboFromPlan.WhereClause = Nothing
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(77, 103)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 15)
        Me.Label20.TabIndex = 166
        Me.Label20.Text = "Plan"
        '
        'lblEntiy
        '
        Me.lblEntiy.AutoSize = True
        Me.lblEntiy.BackColor = System.Drawing.Color.Transparent
        Me.lblEntiy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntiy.Location = New System.Drawing.Point(77, 76)
        Me.lblEntiy.Name = "lblEntiy"
        Me.lblEntiy.Size = New System.Drawing.Size(36, 15)
        Me.lblEntiy.TabIndex = 165
        Me.lblEntiy.Text = "Entity"
        '
        'cboFromEntity
        '
        Me.cboFromEntity.AddFormDescription = Nothing
        Me.cboFromEntity.AddFormName = Nothing
        Me.cboFromEntity.AllowTextValidating = True
        Me.cboFromEntity.assemblyName = Nothing
        Me.cboFromEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboFromEntity.ConnectionString = Nothing
        Me.cboFromEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromEntity.DecimalPoint = 0
        Me.cboFromEntity.IncludeField = Nothing
        Me.cboFromEntity.IncludeID = False
        Me.cboFromEntity.Location = New System.Drawing.Point(168, 71)
        Me.cboFromEntity.MaxLength = Nothing
        Me.cboFromEntity.Name = "cboFromEntity"
        Me.cboFromEntity.OrderBy = Nothing
        Me.cboFromEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboFromEntity.ReturnValue = Nothing
        Me.cboFromEntity.RowsPerPage = 0
        Me.cboFromEntity.SetQuerry = Nothing
        Me.cboFromEntity.Size = New System.Drawing.Size(268, 21)
        Me.cboFromEntity.StarRankingField = Nothing
        Me.cboFromEntity.TabIndex = 163
        Me.cboFromEntity.WhereClause = Nothing
        '
        'cboToPeriod
        '
        Me.cboToPeriod.AddFormDescription = Nothing
        Me.cboToPeriod.AddFormName = Nothing
        Me.cboToPeriod.AllowTextValidating = True
        Me.cboToPeriod.assemblyName = Nothing
        Me.cboToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboToPeriod.ConnectionString = Nothing
        Me.cboToPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToPeriod.DecimalPoint = 0
        Me.cboToPeriod.IncludeField = Nothing
        Me.cboToPeriod.IncludeID = False
        Me.cboToPeriod.Location = New System.Drawing.Point(169, 275)
        Me.cboToPeriod.MaxLength = Nothing
        Me.cboToPeriod.Name = "cboToPeriod"
        Me.cboToPeriod.OrderBy = Nothing
        Me.cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToPeriod.ReturnValue = Nothing
        Me.cboToPeriod.RowsPerPage = 0
        Me.cboToPeriod.SetQuerry = Nothing
        Me.cboToPeriod.Size = New System.Drawing.Size(168, 21)
        Me.cboToPeriod.StarRankingField = Nothing
        Me.cboToPeriod.TabIndex = 174
        Me.cboToPeriod.WhereClause = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(77, 277)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 15)
        Me.Label1.TabIndex = 175
        Me.Label1.Text = "Period"
        '
        'cboToPlan
        '
        Me.cboToPlan.AddFormDescription = "Plan"
        Me.cboToPlan.AddFormName = "M_BudgetPlanSetup"
        Me.cboToPlan.AllowTextValidating = True
        Me.cboToPlan.assemblyName = "LorbeFen"
        Me.cboToPlan.BackColor = System.Drawing.Color.Transparent
        Me.cboToPlan.ConnectionString = Nothing
        Me.cboToPlan.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToPlan.DecimalPoint = 0
        Me.cboToPlan.IncludeField = Nothing
        Me.cboToPlan.IncludeID = False
        Me.cboToPlan.Location = New System.Drawing.Point(168, 246)
        Me.cboToPlan.MaxLength = Nothing
        Me.cboToPlan.Name = "cboToPlan"
        Me.cboToPlan.OrderBy = Nothing
        Me.cboToPlan.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboToPlan.ReturnValue = Nothing
        Me.cboToPlan.RowsPerPage = 0
        Me.cboToPlan.SetQuerry = Nothing
        Me.cboToPlan.Size = New System.Drawing.Size(268, 21)
        Me.cboToPlan.StarRankingField = Nothing
        Me.cboToPlan.TabIndex = 171
        Me.cboToPlan.WhereClause = Nothing
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(77, 251)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 15)
        Me.Label2.TabIndex = 173
        Me.Label2.Text = "Plan"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(77, 224)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 15)
        Me.Label3.TabIndex = 172
        Me.Label3.Text = "Entity"
        '
        'cboToEntity
        '
        Me.cboToEntity.AddFormDescription = Nothing
        Me.cboToEntity.AddFormName = Nothing
        Me.cboToEntity.AllowTextValidating = True
        Me.cboToEntity.assemblyName = Nothing
        Me.cboToEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboToEntity.ConnectionString = Nothing
        Me.cboToEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToEntity.DecimalPoint = 0
        Me.cboToEntity.IncludeField = Nothing
        Me.cboToEntity.IncludeID = False
        Me.cboToEntity.Location = New System.Drawing.Point(168, 219)
        Me.cboToEntity.MaxLength = Nothing
        Me.cboToEntity.Name = "cboToEntity"
        Me.cboToEntity.OrderBy = Nothing
        Me.cboToEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboToEntity.ReturnValue = Nothing
        Me.cboToEntity.RowsPerPage = 0
        Me.cboToEntity.SetQuerry = Nothing
        Me.cboToEntity.Size = New System.Drawing.Size(268, 21)
        Me.cboToEntity.StarRankingField = Nothing
        Me.cboToEntity.TabIndex = 170
        Me.cboToEntity.WhereClause = Nothing
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 172)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 15)
        Me.Label4.TabIndex = 176
        Me.Label4.Text = "To"
        '
        'chkMultiPeriod
        '
        Me.chkMultiPeriod.AutoSize = True
        Me.chkMultiPeriod.BackColor = System.Drawing.Color.Transparent
        Me.chkMultiPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultiPeriod.Location = New System.Drawing.Point(367, 277)
        Me.chkMultiPeriod.Name = "chkMultiPeriod"
        Me.chkMultiPeriod.Size = New System.Drawing.Size(78, 19)
        Me.chkMultiPeriod.TabIndex = 178
        Me.chkMultiPeriod.Text = "All Period"
        Me.chkMultiPeriod.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 15)
        Me.Label6.TabIndex = 179
        Me.Label6.Text = "From"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.DarkGray
        Me.Label7.Location = New System.Drawing.Point(58, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(523, 13)
        Me.Label7.TabIndex = 180
        Me.Label7.Text = "_____________________________________________________________________________________" & _
            "_"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.DarkGray
        Me.Label8.Location = New System.Drawing.Point(58, 172)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(523, 13)
        Me.Label8.TabIndex = 181
        Me.Label8.Text = "_____________________________________________________________________________________" & _
            "_"
        '
        'ChkEntity
        '
        Me.ChkEntity.AutoSize = True
        Me.ChkEntity.BackColor = System.Drawing.Color.Transparent
        Me.ChkEntity.Location = New System.Drawing.Point(459, 223)
        Me.ChkEntity.Name = "ChkEntity"
        Me.ChkEntity.Size = New System.Drawing.Size(102, 17)
        Me.ChkEntity.TabIndex = 182
        Me.ChkEntity.Text = "Same As Above"
        Me.ChkEntity.UseVisualStyleBackColor = False
        '
        'Trx_BatchCopy_Budget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(589, 338)
        Me.Name = "Trx_BatchCopy_Budget"
        Me.Text = "Budget Plan Transfer"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Public WithEvents ProgressBarCOA As System.Windows.Forms.ProgressBar
    Public WithEvents cboFromPlan As DrateTix.FMerge_LookUp
    Public WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblEntiy As System.Windows.Forms.Label
    Friend WithEvents cboFromEntity As DrateTix.FMerge_LookUp
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboToPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cboToPlan As DrateTix.FMerge_LookUp
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboToEntity As DrateTix.FMerge_LookUp
    Friend WithEvents chkMultiPeriod As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ChkEntity As System.Windows.Forms.CheckBox
End Class
