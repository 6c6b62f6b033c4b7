Imports DrateTix

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_OCIMinorityShareofprofit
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
        Me.lblFilterOptionLine = New System.Windows.Forms.Label()
        Me.lblFilterOption = New System.Windows.Forms.Label()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.cboToPeriod = New DrateTix.FMerge_LookUp()
        Me.lblToPeriod = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboInvestingCo = New DrateTix.FMerge_LookUp()
        Me.lblHolding = New System.Windows.Forms.Label()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboInvestingCo)
        Me.bpnlBsForm.Controls.Add(Me.lblHolding)
        Me.bpnlBsForm.Controls.Add(Me.lblTo)
        Me.bpnlBsForm.Controls.Add(Me.lblFrom)
        Me.bpnlBsForm.Controls.Add(Me.cboToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.Label1)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOption)
        Me.bpnlBsForm.Size = New System.Drawing.Size(559, 303)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOption, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFrom, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblHolding, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboInvestingCo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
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
        Me.tlbBsForm.Size = New System.Drawing.Size(559, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(140, 55)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(409, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "___________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblFilterOption
        '
        Me.lblFilterOption.AutoSize = True
        Me.lblFilterOption.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption.Location = New System.Drawing.Point(19, 53)
        Me.lblFilterOption.Name = "lblFilterOption"
        Me.lblFilterOption.Size = New System.Drawing.Size(106, 15)
        Me.lblFilterOption.TabIndex = 1
        Me.lblFilterOption.Text = "Filtering Option"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(48, 185)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(21, 15)
        Me.lblTo.TabIndex = 8
        Me.lblTo.Text = "To"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(48, 158)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 15)
        Me.lblFrom.TabIndex = 5
        Me.lblFrom.Text = "From"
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
        Me.cboToPeriod.Location = New System.Drawing.Point(159, 182)
        Me.cboToPeriod.LookupDataBinding = Nothing
        Me.cboToPeriod.MaxLength = Nothing
        Me.cboToPeriod.Name = "cboToPeriod"
        Me.cboToPeriod.OrderBy = Nothing
        Me.cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToPeriod.ReturnValue = Nothing
        Me.cboToPeriod.RowsPerPage = 0
        Me.cboToPeriod.SetQuerry = Nothing
        Me.cboToPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboToPeriod.StarRankingField = Nothing
        Me.cboToPeriod.TabIndex = 10
        Me.cboToPeriod.WhereClause = Nothing
        '
        'lblToPeriod
        '
        Me.lblToPeriod.AutoSize = True
        Me.lblToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPeriod.Location = New System.Drawing.Point(68, 185)
        Me.lblToPeriod.Name = "lblToPeriod"
        Me.lblToPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblToPeriod.TabIndex = 9
        Me.lblToPeriod.Text = "Period"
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(158, 155)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 7
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(82, 158)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 6
        Me.lblFromPeriod.Text = "Period"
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
        Me.cboGroup.Location = New System.Drawing.Point(158, 97)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 4
        Me.cboGroup.WhereClause = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(49, 97)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Group"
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
        Me.cboInvestingCo.Location = New System.Drawing.Point(158, 126)
        Me.cboInvestingCo.LookupDataBinding = Nothing
        Me.cboInvestingCo.MaxLength = Nothing
        Me.cboInvestingCo.Name = "cboInvestingCo"
        Me.cboInvestingCo.OrderBy = Nothing
        Me.cboInvestingCo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestingCo.ReturnValue = Nothing
        Me.cboInvestingCo.RowsPerPage = 0
        Me.cboInvestingCo.SetQuerry = Nothing
        Me.cboInvestingCo.Size = New System.Drawing.Size(212, 21)
        Me.cboInvestingCo.StarRankingField = Nothing
        Me.cboInvestingCo.TabIndex = 31
        Me.cboInvestingCo.WhereClause = Nothing
        '
        'lblHolding
        '
        Me.lblHolding.AutoSize = True
        Me.lblHolding.BackColor = System.Drawing.Color.Transparent
        Me.lblHolding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHolding.Location = New System.Drawing.Point(48, 126)
        Me.lblHolding.Name = "lblHolding"
        Me.lblHolding.Size = New System.Drawing.Size(105, 15)
        Me.lblHolding.TabIndex = 32
        Me.lblHolding.Text = "Holding Company"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.ForwardDiagonal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(1, 275)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 11
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'Rpt_OCIMinorityShareofprofit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 303)
        Me.Name = "Rpt_OCIMinorityShareofprofit"
        Me.Text = "Rpt_OCIMinorityShareofprofit"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterOption As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents cboToPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblToPeriod As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Public WithEvents lblHolding As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
End Class
