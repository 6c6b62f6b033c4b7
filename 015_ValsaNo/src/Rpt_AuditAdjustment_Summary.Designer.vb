<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_AuditAdjustment_Summary
    Inherits bsFormSingle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.lblFilterLine = New System.Windows.Forms.Label()
        Me.lblFilterOption = New System.Windows.Forms.Label()
        Me.lblToEntity = New System.Windows.Forms.Label()
        Me.cboToEntity = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.lblToPeriod = New System.Windows.Forms.Label()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.cboToPeriod = New DrateTix.FMerge_LookUp()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.cboInvestCompany = New DrateTix.FMerge_LookUp()
        Me.cboEntitySec = New DrateTix.FMerge_LookUp()
        Me.cboAggregate = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.ChkAll = New System.Windows.Forms.CheckBox()
        Me.cboFromEntity = New DrateTix.FMerge_LookUp()
        Me.lblFromEntity = New System.Windows.Forms.Label()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboFromEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblFromEntity)
        Me.bpnlBsForm.Controls.Add(Me.ChkAll)
        Me.bpnlBsForm.Controls.Add(Me.cboEntitySec)
        Me.bpnlBsForm.Controls.Add(Me.cboAggregate)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.cboInvestCompany)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblTo)
        Me.bpnlBsForm.Controls.Add(Me.lblFrom)
        Me.bpnlBsForm.Controls.Add(Me.cboToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboToEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblToEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOption)
        Me.bpnlBsForm.Size = New System.Drawing.Size(542, 262)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOption, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFrom, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboInvestCompany, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboAggregate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntitySec, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ChkAll, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(542, 25)
        Me.tlbBsForm.TabIndex = 20
        '
        'lblFilterLine
        '
        Me.lblFilterLine.AutoSize = True
        Me.lblFilterLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterLine.ForeColor = System.Drawing.Color.LightGray
        Me.lblFilterLine.Location = New System.Drawing.Point(115, 44)
        Me.lblFilterLine.Name = "lblFilterLine"
        Me.lblFilterLine.Size = New System.Drawing.Size(343, 13)
        Me.lblFilterLine.TabIndex = 2
        Me.lblFilterLine.Text = "________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblFilterOption
        '
        Me.lblFilterOption.AutoSize = True
        Me.lblFilterOption.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption.Location = New System.Drawing.Point(3, 44)
        Me.lblFilterOption.Name = "lblFilterOption"
        Me.lblFilterOption.Size = New System.Drawing.Size(106, 15)
        Me.lblFilterOption.TabIndex = 1
        Me.lblFilterOption.Text = "Filtering Option"
        '
        'lblToEntity
        '
        Me.lblToEntity.AutoSize = True
        Me.lblToEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblToEntity.Location = New System.Drawing.Point(21, 101)
        Me.lblToEntity.Name = "lblToEntity"
        Me.lblToEntity.Size = New System.Drawing.Size(49, 13)
        Me.lblToEntity.TabIndex = 6
        Me.lblToEntity.Text = "To Entity"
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
        Me.cboToEntity.Location = New System.Drawing.Point(125, 96)
        Me.cboToEntity.LookupDataBinding = Nothing
        Me.cboToEntity.MaxLength = Nothing
        Me.cboToEntity.Name = "cboToEntity"
        Me.cboToEntity.OrderBy = Nothing
        Me.cboToEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToEntity.ReturnValue = Nothing
        Me.cboToEntity.RowsPerPage = 0
        Me.cboToEntity.SetQuerry = Nothing
        Me.cboToEntity.Size = New System.Drawing.Size(314, 21)
        Me.cboToEntity.StarRankingField = Nothing
        Me.cboToEntity.TabIndex = 7
        Me.cboToEntity.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(52, 131)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 9
        Me.lblFromPeriod.Text = "Period"
        '
        'lblToPeriod
        '
        Me.lblToPeriod.AutoSize = True
        Me.lblToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPeriod.Location = New System.Drawing.Point(37, 161)
        Me.lblToPeriod.Name = "lblToPeriod"
        Me.lblToPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblToPeriod.TabIndex = 12
        Me.lblToPeriod.Text = "Period"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(21, 161)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(21, 15)
        Me.lblTo.TabIndex = 11
        Me.lblTo.Text = "To"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(21, 131)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 15)
        Me.lblFrom.TabIndex = 8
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
        Me.cboToPeriod.Location = New System.Drawing.Point(125, 158)
        Me.cboToPeriod.LookupDataBinding = Nothing
        Me.cboToPeriod.MaxLength = Nothing
        Me.cboToPeriod.Name = "cboToPeriod"
        Me.cboToPeriod.OrderBy = Nothing
        Me.cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToPeriod.ReturnValue = Nothing
        Me.cboToPeriod.RowsPerPage = 0
        Me.cboToPeriod.SetQuerry = Nothing
        Me.cboToPeriod.Size = New System.Drawing.Size(314, 21)
        Me.cboToPeriod.StarRankingField = Nothing
        Me.cboToPeriod.TabIndex = 13
        Me.cboToPeriod.WhereClause = Nothing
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(125, 127)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(314, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 10
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(21, 192)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 14
        Me.lblGroup.Text = "Group"
        Me.lblGroup.Visible = False
        '
        'cboInvestCompany
        '
        Me.cboInvestCompany.AddFormDescription = "Entity"
        Me.cboInvestCompany.AddFormName = "M_Entity"
        Me.cboInvestCompany.AllowTextValidating = True
        Me.cboInvestCompany.assemblyName = "ObreRix"
        Me.cboInvestCompany.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestCompany.ConnectionString = Nothing
        Me.cboInvestCompany.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestCompany.DecimalPoint = 0
        Me.cboInvestCompany.IncludeField = Nothing
        Me.cboInvestCompany.IncludeID = False
        Me.cboInvestCompany.Location = New System.Drawing.Point(125, 189)
        Me.cboInvestCompany.LookupDataBinding = Nothing
        Me.cboInvestCompany.MaxLength = Nothing
        Me.cboInvestCompany.Name = "cboInvestCompany"
        Me.cboInvestCompany.OrderBy = Nothing
        Me.cboInvestCompany.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestCompany.ReturnValue = Nothing
        Me.cboInvestCompany.RowsPerPage = 0
        Me.cboInvestCompany.SetQuerry = Nothing
        Me.cboInvestCompany.Size = New System.Drawing.Size(314, 21)
        Me.cboInvestCompany.StarRankingField = Nothing
        Me.cboInvestCompany.TabIndex = 15
        Me.cboInvestCompany.TabStop = False
        Me.cboInvestCompany.Visible = False
        Me.cboInvestCompany.WhereClause = Nothing
        '
        'cboEntitySec
        '
        Me.cboEntitySec.AddFormDescription = Nothing
        Me.cboEntitySec.AddFormName = Nothing
        Me.cboEntitySec.AllowTextValidating = True
        Me.cboEntitySec.assemblyName = Nothing
        Me.cboEntitySec.BackColor = System.Drawing.Color.Transparent
        Me.cboEntitySec.ConnectionString = Nothing
        Me.cboEntitySec.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntitySec.DecimalPoint = 0
        Me.cboEntitySec.IncludeField = Nothing
        Me.cboEntitySec.IncludeID = False
        Me.cboEntitySec.Location = New System.Drawing.Point(55, 220)
        Me.cboEntitySec.LookupDataBinding = Nothing
        Me.cboEntitySec.MaxLength = Nothing
        Me.cboEntitySec.Name = "cboEntitySec"
        Me.cboEntitySec.OrderBy = Nothing
        Me.cboEntitySec.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntitySec.ReturnValue = Nothing
        Me.cboEntitySec.RowsPerPage = 0
        Me.cboEntitySec.SetQuerry = Nothing
        Me.cboEntitySec.Size = New System.Drawing.Size(151, 10)
        Me.cboEntitySec.StarRankingField = Nothing
        Me.cboEntitySec.TabIndex = 16
        Me.cboEntitySec.TabStop = False
        Me.cboEntitySec.Visible = False
        Me.cboEntitySec.WhereClause = Nothing
        '
        'cboAggregate
        '
        Me.cboAggregate.AddFormDescription = Nothing
        Me.cboAggregate.AddFormName = Nothing
        Me.cboAggregate.AllowTextValidating = True
        Me.cboAggregate.assemblyName = Nothing
        Me.cboAggregate.BackColor = System.Drawing.Color.Transparent
        Me.cboAggregate.ConnectionString = Nothing
        Me.cboAggregate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAggregate.DecimalPoint = 0
        Me.cboAggregate.IncludeField = Nothing
        Me.cboAggregate.IncludeID = False
        Me.cboAggregate.Location = New System.Drawing.Point(388, 220)
        Me.cboAggregate.LookupDataBinding = Nothing
        Me.cboAggregate.MaxLength = Nothing
        Me.cboAggregate.Name = "cboAggregate"
        Me.cboAggregate.OrderBy = Nothing
        Me.cboAggregate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAggregate.ReturnValue = Nothing
        Me.cboAggregate.RowsPerPage = 0
        Me.cboAggregate.SetQuerry = Nothing
        Me.cboAggregate.Size = New System.Drawing.Size(151, 10)
        Me.cboAggregate.StarRankingField = Nothing
        Me.cboAggregate.TabIndex = 18
        Me.cboAggregate.TabStop = False
        Me.cboAggregate.Visible = False
        Me.cboAggregate.WhereClause = Nothing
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
        Me.cboGroup.Location = New System.Drawing.Point(231, 220)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(151, 10)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 17
        Me.cboGroup.TabStop = False
        Me.cboGroup.Visible = False
        Me.cboGroup.WhereClause = Nothing
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(456, 69)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(74, 17)
        Me.ChkAll.TabIndex = 5
        Me.ChkAll.TabStop = False
        Me.ChkAll.Text = "All Entities"
        Me.ChkAll.UseVisualStyleBackColor = False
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
        Me.cboFromEntity.Location = New System.Drawing.Point(125, 67)
        Me.cboFromEntity.LookupDataBinding = Nothing
        Me.cboFromEntity.MaxLength = Nothing
        Me.cboFromEntity.Name = "cboFromEntity"
        Me.cboFromEntity.OrderBy = Nothing
        Me.cboFromEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromEntity.ReturnValue = Nothing
        Me.cboFromEntity.RowsPerPage = 0
        Me.cboFromEntity.SetQuerry = Nothing
        Me.cboFromEntity.Size = New System.Drawing.Size(314, 21)
        Me.cboFromEntity.StarRankingField = Nothing
        Me.cboFromEntity.TabIndex = 4
        Me.cboFromEntity.WhereClause = Nothing
        '
        'lblFromEntity
        '
        Me.lblFromEntity.AutoSize = True
        Me.lblFromEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblFromEntity.Location = New System.Drawing.Point(21, 70)
        Me.lblFromEntity.Name = "lblFromEntity"
        Me.lblFromEntity.Size = New System.Drawing.Size(59, 13)
        Me.lblFromEntity.TabIndex = 3
        Me.lblFromEntity.Text = "From Entity"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(1, 234)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 19
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'Rpt_AuditAdjustment_Summary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 262)
        Me.Name = "Rpt_AuditAdjustment_Summary"
        Me.Text = "Audit Adjustment Summary"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFilterLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterOption As System.Windows.Forms.Label
    Friend WithEvents cboToEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblToEntity As System.Windows.Forms.Label
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblToPeriod As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents cboToPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents cboInvestCompany As DrateTix.FMerge_LookUp
    Friend WithEvents cboEntitySec As DrateTix.FMerge_LookUp
    Friend WithEvents cboAggregate As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboFromEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromEntity As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
End Class
