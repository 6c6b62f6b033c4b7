<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_InconsistentCOAMap
    Inherits bsFormSingle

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
        Me.lblFilterOptionLine = New System.Windows.Forms.Label
        Me.lblFilterOption = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.chkImplicit = New System.Windows.Forms.CheckBox
        Me.cboFromYear = New DrateTix.FMerge_LookUp
        Me.lblFromYear = New System.Windows.Forms.Label
        Me.cboToYear = New DrateTix.FMerge_LookUp
        Me.lblToYear = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.cboToPeriod = New DrateTix.FMerge_LookUp
        Me.lblToPeriod = New System.Windows.Forms.Label
        Me.lblToTo = New System.Windows.Forms.Label
        Me.lblFromTo = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.chkAllEntities = New System.Windows.Forms.CheckBox
        Me.chkAllCOAMap = New System.Windows.Forms.CheckBox
        Me.chkAssociateJV = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkAssociateJV)
        Me.bpnlBsForm.Controls.Add(Me.chkAllCOAMap)
        Me.bpnlBsForm.Controls.Add(Me.chkAllEntities)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.lblToTo)
        Me.bpnlBsForm.Controls.Add(Me.lblFromTo)
        Me.bpnlBsForm.Controls.Add(Me.cboToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboToYear)
        Me.bpnlBsForm.Controls.Add(Me.lblToYear)
        Me.bpnlBsForm.Controls.Add(Me.cboFromYear)
        Me.bpnlBsForm.Controls.Add(Me.lblFromYear)
        Me.bpnlBsForm.Controls.Add(Me.chkImplicit)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOption)
        Me.bpnlBsForm.Size = New System.Drawing.Size(684, 291)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOption, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkImplicit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromTo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToTo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAllEntities, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAllCOAMap, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAssociateJV, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(684, 25)
        Me.tlbBsForm.TabIndex = 25
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(135, 48)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(541, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "_________________________________________________________________________________________"
        '
        'lblFilterOption
        '
        Me.lblFilterOption.AutoSize = True
        Me.lblFilterOption.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption.Location = New System.Drawing.Point(23, 48)
        Me.lblFilterOption.Name = "lblFilterOption"
        Me.lblFilterOption.Size = New System.Drawing.Size(106, 15)
        Me.lblFilterOption.TabIndex = 1
        Me.lblFilterOption.Text = "Filtering Option"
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
        Me.cboEntity.Location = New System.Drawing.Point(123, 84)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 6
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(50, 87)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
        '
        'chkImplicit
        '
        Me.chkImplicit.AutoSize = True
        Me.chkImplicit.BackColor = System.Drawing.Color.Transparent
        Me.chkImplicit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImplicit.Location = New System.Drawing.Point(123, 172)
        Me.chkImplicit.Name = "chkImplicit"
        Me.chkImplicit.Size = New System.Drawing.Size(187, 19)
        Me.chkImplicit.TabIndex = 22
        Me.chkImplicit.TabStop = False
        Me.chkImplicit.Text = "Include Implicit COA Mapping"
        Me.chkImplicit.UseVisualStyleBackColor = False
        '
        'cboFromYear
        '
        Me.cboFromYear.AddFormDescription = Nothing
        Me.cboFromYear.AddFormName = Nothing
        Me.cboFromYear.AllowTextValidating = True
        Me.cboFromYear.assemblyName = Nothing
        Me.cboFromYear.BackColor = System.Drawing.Color.Transparent
        Me.cboFromYear.ConnectionString = Nothing
        Me.cboFromYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromYear.DecimalPoint = 0
        Me.cboFromYear.IncludeField = Nothing
        Me.cboFromYear.IncludeID = False
        Me.cboFromYear.Location = New System.Drawing.Point(123, 111)
        Me.cboFromYear.LookupDataBinding = Nothing
        Me.cboFromYear.MaxLength = Nothing
        Me.cboFromYear.Name = "cboFromYear"
        Me.cboFromYear.OrderBy = Nothing
        Me.cboFromYear.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromYear.ReturnValue = Nothing
        Me.cboFromYear.RowsPerPage = 0
        Me.cboFromYear.SetQuerry = Nothing
        Me.cboFromYear.Size = New System.Drawing.Size(211, 21)
        Me.cboFromYear.StarRankingField = Nothing
        Me.cboFromYear.TabIndex = 11
        Me.cboFromYear.WhereClause = Nothing
        '
        'lblFromYear
        '
        Me.lblFromYear.AutoSize = True
        Me.lblFromYear.BackColor = System.Drawing.Color.Transparent
        Me.lblFromYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromYear.Location = New System.Drawing.Point(50, 114)
        Me.lblFromYear.Name = "lblFromYear"
        Me.lblFromYear.Size = New System.Drawing.Size(64, 15)
        Me.lblFromYear.TabIndex = 10
        Me.lblFromYear.Text = "From Year"
        '
        'cboToYear
        '
        Me.cboToYear.AddFormDescription = Nothing
        Me.cboToYear.AddFormName = Nothing
        Me.cboToYear.AllowTextValidating = True
        Me.cboToYear.assemblyName = Nothing
        Me.cboToYear.BackColor = System.Drawing.Color.Transparent
        Me.cboToYear.ConnectionString = Nothing
        Me.cboToYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToYear.DecimalPoint = 0
        Me.cboToYear.IncludeField = Nothing
        Me.cboToYear.IncludeID = False
        Me.cboToYear.Location = New System.Drawing.Point(123, 138)
        Me.cboToYear.LookupDataBinding = Nothing
        Me.cboToYear.MaxLength = Nothing
        Me.cboToYear.Name = "cboToYear"
        Me.cboToYear.OrderBy = Nothing
        Me.cboToYear.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToYear.ReturnValue = Nothing
        Me.cboToYear.RowsPerPage = 0
        Me.cboToYear.SetQuerry = Nothing
        Me.cboToYear.Size = New System.Drawing.Size(211, 21)
        Me.cboToYear.StarRankingField = Nothing
        Me.cboToYear.TabIndex = 16
        Me.cboToYear.WhereClause = Nothing
        '
        'lblToYear
        '
        Me.lblToYear.AutoSize = True
        Me.lblToYear.BackColor = System.Drawing.Color.Transparent
        Me.lblToYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToYear.Location = New System.Drawing.Point(50, 141)
        Me.lblToYear.Name = "lblToYear"
        Me.lblToYear.Size = New System.Drawing.Size(49, 15)
        Me.lblToYear.TabIndex = 15
        Me.lblToYear.Text = "To Year"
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(447, 111)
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
        Me.cboFromPeriod.TabIndex = 14
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(397, 114)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 13
        Me.lblFromPeriod.Text = "Period"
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
        Me.cboToPeriod.Location = New System.Drawing.Point(447, 138)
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
        Me.cboToPeriod.TabIndex = 19
        Me.cboToPeriod.WhereClause = Nothing
        '
        'lblToPeriod
        '
        Me.lblToPeriod.AutoSize = True
        Me.lblToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPeriod.Location = New System.Drawing.Point(383, 141)
        Me.lblToPeriod.Name = "lblToPeriod"
        Me.lblToPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblToPeriod.TabIndex = 18
        Me.lblToPeriod.Text = "Period"
        '
        'lblToTo
        '
        Me.lblToTo.AutoSize = True
        Me.lblToTo.BackColor = System.Drawing.Color.Transparent
        Me.lblToTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToTo.Location = New System.Drawing.Point(365, 141)
        Me.lblToTo.Name = "lblToTo"
        Me.lblToTo.Size = New System.Drawing.Size(21, 15)
        Me.lblToTo.TabIndex = 17
        Me.lblToTo.Text = "To"
        '
        'lblFromTo
        '
        Me.lblFromTo.AutoSize = True
        Me.lblFromTo.BackColor = System.Drawing.Color.Transparent
        Me.lblFromTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromTo.Location = New System.Drawing.Point(365, 114)
        Me.lblFromTo.Name = "lblFromTo"
        Me.lblFromTo.Size = New System.Drawing.Size(36, 15)
        Me.lblFromTo.TabIndex = 12
        Me.lblFromTo.Text = "From"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(3, 260)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 24
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'chkAllEntities
        '
        Me.chkAllEntities.AutoSize = True
        Me.chkAllEntities.BackColor = System.Drawing.Color.Transparent
        Me.chkAllEntities.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllEntities.Location = New System.Drawing.Point(365, 85)
        Me.chkAllEntities.Name = "chkAllEntities"
        Me.chkAllEntities.Size = New System.Drawing.Size(124, 19)
        Me.chkAllEntities.TabIndex = 9
        Me.chkAllEntities.Text = "Include all entities"
        Me.chkAllEntities.UseVisualStyleBackColor = False
        '
        'chkAllCOAMap
        '
        Me.chkAllCOAMap.AutoSize = True
        Me.chkAllCOAMap.BackColor = System.Drawing.Color.Transparent
        Me.chkAllCOAMap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllCOAMap.Location = New System.Drawing.Point(123, 197)
        Me.chkAllCOAMap.Name = "chkAllCOAMap"
        Me.chkAllCOAMap.Size = New System.Drawing.Size(152, 19)
        Me.chkAllCOAMap.TabIndex = 23
        Me.chkAllCOAMap.Text = "Show All COA Mapping"
        Me.chkAllCOAMap.UseVisualStyleBackColor = False
        '
        'chkAssociateJV
        '
        Me.chkAssociateJV.AutoSize = True
        Me.chkAssociateJV.BackColor = System.Drawing.Color.Transparent
        Me.chkAssociateJV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAssociateJV.Location = New System.Drawing.Point(123, 222)
        Me.chkAssociateJV.Name = "chkAssociateJV"
        Me.chkAssociateJV.Size = New System.Drawing.Size(187, 19)
        Me.chkAssociateJV.TabIndex = 26
        Me.chkAssociateJV.Text = "Include Associated/JV - Equity"
        Me.chkAssociateJV.UseVisualStyleBackColor = False
        '
        'Rpt_InconsistentCOAMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 291)
        Me.Name = "Rpt_InconsistentCOAMap"
        Me.Text = "Rpt_InconsistentCOAMap"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterOption As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents chkImplicit As System.Windows.Forms.CheckBox
    Friend WithEvents cboToPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblToPeriod As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents cboToYear As DrateTix.FMerge_LookUp
    Public WithEvents lblToYear As System.Windows.Forms.Label
    Friend WithEvents cboFromYear As DrateTix.FMerge_LookUp
    Public WithEvents lblFromYear As System.Windows.Forms.Label
    Public WithEvents lblToTo As System.Windows.Forms.Label
    Public WithEvents lblFromTo As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents chkAllEntities As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllCOAMap As System.Windows.Forms.CheckBox
    Friend WithEvents chkAssociateJV As System.Windows.Forms.CheckBox
End Class
