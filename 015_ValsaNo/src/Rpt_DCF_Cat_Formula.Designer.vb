<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_DCF_Cat_Formula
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
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine = New System.Windows.Forms.Label()
        Me.lblSelectPeriod = New System.Windows.Forms.Label()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.cboDCFTranxCat = New DrateTix.FMerge_LookUp()
        Me.lblDCFTranxCat = New System.Windows.Forms.Label()
        Me.cboType = New DrateTix.FMerge_LookUp()
        Me.lblType = New System.Windows.Forms.Label()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkShowAll)
        Me.bpnlBsForm.Controls.Add(Me.cboType)
        Me.bpnlBsForm.Controls.Add(Me.lblType)
        Me.bpnlBsForm.Controls.Add(Me.cboDCFTranxCat)
        Me.bpnlBsForm.Controls.Add(Me.lblDCFTranxCat)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(554, 261)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDCFTranxCat, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboDCFTranxCat, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkShowAll, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(554, 27)
        Me.tlbBsForm.TabIndex = 15
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = CType(0, Short)
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(218, 129)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = CType(0, Long)
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = CType(0, Long)
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 8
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
        Me.cboGroup.DataType = CType(0, Short)
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(218, 102)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = CType(0, Long)
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = CType(0, Long)
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 6
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(39, 103)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 5
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(39, 131)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 7
        Me.lblEntity.Text = "Entity"
        '
        'cboFromPeriod
        '
        Me.cboFromPeriod.AddFormDescription = Nothing
        Me.cboFromPeriod.AddFormName = Nothing
        Me.cboFromPeriod.AllowTextValidating = True
        Me.cboFromPeriod.assemblyName = Nothing
        Me.cboFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod.ConnectionString = Nothing
        Me.cboFromPeriod.DataType = CType(0, Short)
        Me.cboFromPeriod.DecimalPoint = 0
        Me.cboFromPeriod.IncludeField = Nothing
        Me.cboFromPeriod.IncludeID = False
        Me.cboFromPeriod.Location = New System.Drawing.Point(218, 75)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = CType(1, Long)
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = CType(0, Long)
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 4
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(39, 75)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 3
        Me.lblFromPeriod.Text = "Period"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(124, 43)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(421, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "_____________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(12, 43)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 1
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = CType(16, FMergeControl.FMerge_CheckBoxThm.Align)
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(4, 231)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 14
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'cboDCFTranxCat
        '
        Me.cboDCFTranxCat.AddFormDescription = Nothing
        Me.cboDCFTranxCat.AddFormName = Nothing
        Me.cboDCFTranxCat.AllowTextValidating = True
        Me.cboDCFTranxCat.assemblyName = Nothing
        Me.cboDCFTranxCat.BackColor = System.Drawing.Color.Transparent
        Me.cboDCFTranxCat.ConnectionString = Nothing
        Me.cboDCFTranxCat.DataType = CType(0, Short)
        Me.cboDCFTranxCat.DecimalPoint = 0
        Me.cboDCFTranxCat.IncludeField = Nothing
        Me.cboDCFTranxCat.IncludeID = False
        Me.cboDCFTranxCat.Location = New System.Drawing.Point(218, 183)
        Me.cboDCFTranxCat.LookupDataBinding = Nothing
        Me.cboDCFTranxCat.MaxLength = Nothing
        Me.cboDCFTranxCat.Name = "cboDCFTranxCat"
        Me.cboDCFTranxCat.OrderBy = Nothing
        Me.cboDCFTranxCat.QuerryType = CType(0, Long)
        Me.cboDCFTranxCat.ReturnValue = Nothing
        Me.cboDCFTranxCat.RowsPerPage = CType(0, Long)
        Me.cboDCFTranxCat.SetQuerry = Nothing
        Me.cboDCFTranxCat.Size = New System.Drawing.Size(212, 21)
        Me.cboDCFTranxCat.StarRankingField = Nothing
        Me.cboDCFTranxCat.TabIndex = 12
        Me.cboDCFTranxCat.WhereClause = Nothing
        '
        'lblDCFTranxCat
        '
        Me.lblDCFTranxCat.AutoSize = True
        Me.lblDCFTranxCat.BackColor = System.Drawing.Color.Transparent
        Me.lblDCFTranxCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDCFTranxCat.Location = New System.Drawing.Point(39, 186)
        Me.lblDCFTranxCat.Name = "lblDCFTranxCat"
        Me.lblDCFTranxCat.Size = New System.Drawing.Size(155, 15)
        Me.lblDCFTranxCat.TabIndex = 11
        Me.lblDCFTranxCat.Text = "DCF Transaction / Category"
        '
        'cboType
        '
        Me.cboType.AddFormDescription = Nothing
        Me.cboType.AddFormName = Nothing
        Me.cboType.AllowTextValidating = True
        Me.cboType.assemblyName = Nothing
        Me.cboType.BackColor = System.Drawing.Color.Transparent
        Me.cboType.ConnectionString = Nothing
        Me.cboType.DataType = CType(0, Short)
        Me.cboType.DecimalPoint = 0
        Me.cboType.IncludeField = Nothing
        Me.cboType.IncludeID = False
        Me.cboType.Location = New System.Drawing.Point(218, 156)
        Me.cboType.LookupDataBinding = Nothing
        Me.cboType.MaxLength = Nothing
        Me.cboType.Name = "cboType"
        Me.cboType.OrderBy = Nothing
        Me.cboType.QuerryType = CType(0, Long)
        Me.cboType.ReturnValue = Nothing
        Me.cboType.RowsPerPage = CType(0, Long)
        Me.cboType.SetQuerry = Nothing
        Me.cboType.Size = New System.Drawing.Size(212, 21)
        Me.cboType.StarRankingField = Nothing
        Me.cboType.TabIndex = 10
        Me.cboType.WhereClause = Nothing
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.BackColor = System.Drawing.Color.Transparent
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.Location = New System.Drawing.Point(39, 158)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(60, 15)
        Me.lblType.TabIndex = 9
        Me.lblType.Text = "DCF Type"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(445, 185)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(103, 17)
        Me.chkShowAll.TabIndex = 13
        Me.chkShowAll.Text = "Tick to Show All"
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'Rpt_DCF_Cat_Formula
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(554, 261)
        Me.Name = "Rpt_DCF_Cat_Formula"
        Me.Text = "Rpt_DCF_Cat_Formula"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents cboDCFTranxCat As DrateTix.FMerge_LookUp
    Friend WithEvents lblDCFTranxCat As System.Windows.Forms.Label
    Friend WithEvents cboType As DrateTix.FMerge_LookUp
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
End Class
