<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_CF_ReconWorking_Acc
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
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine = New System.Windows.Forms.Label()
        Me.lblSelectPeriod = New System.Windows.Forms.Label()
        Me.cboOptionType = New DrateTix.FMerge_LookUp()
        Me.lblOptionType = New System.Windows.Forms.Label()
        Me.lblReportTitle = New System.Windows.Forms.Label()
        Me.txtReportTitle = New System.Windows.Forms.TextBox()
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail = New System.Windows.Forms.CheckBox()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkRemoveZero)
        Me.bpnlBsForm.Controls.Add(Me.chkShowDetail)
        Me.bpnlBsForm.Controls.Add(Me.txtReportTitle)
        Me.bpnlBsForm.Controls.Add(Me.lblReportTitle)
        Me.bpnlBsForm.Controls.Add(Me.cboOptionType)
        Me.bpnlBsForm.Controls.Add(Me.lblOptionType)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(561, 280)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOptionType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboOptionType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportTitle, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtReportTitle, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkShowDetail, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkRemoveZero, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(561, 27)
        Me.tlbBsForm.TabIndex = 24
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
        Me.cboEntity.Location = New System.Drawing.Point(180, 174)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(321, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 12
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
        Me.cboGroup.Location = New System.Drawing.Point(180, 147)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(321, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 10
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(30, 150)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 9
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(30, 178)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 11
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
        Me.cboFromPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod.DecimalPoint = 0
        Me.cboFromPeriod.IncludeField = Nothing
        Me.cboFromPeriod.IncludeID = False
        Me.cboFromPeriod.Location = New System.Drawing.Point(180, 120)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(321, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 8
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(30, 124)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 7
        Me.lblFromPeriod.Text = "Period"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(124, 43)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(391, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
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
        'cboOptionType
        '
        Me.cboOptionType.AddFormDescription = ""
        Me.cboOptionType.AddFormName = ""
        Me.cboOptionType.AllowTextValidating = True
        Me.cboOptionType.assemblyName = ""
        Me.cboOptionType.BackColor = System.Drawing.Color.Transparent
        Me.cboOptionType.ConnectionString = Nothing
        Me.cboOptionType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOptionType.DecimalPoint = 0
        Me.cboOptionType.IncludeField = Nothing
        Me.cboOptionType.IncludeID = False
        Me.cboOptionType.Location = New System.Drawing.Point(180, 93)
        Me.cboOptionType.LookupDataBinding = Nothing
        Me.cboOptionType.MaxLength = Nothing
        Me.cboOptionType.Name = "cboOptionType"
        Me.cboOptionType.OrderBy = Nothing
        Me.cboOptionType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOptionType.ReturnValue = Nothing
        Me.cboOptionType.RowsPerPage = 0
        Me.cboOptionType.SetQuerry = Nothing
        Me.cboOptionType.Size = New System.Drawing.Size(321, 21)
        Me.cboOptionType.StarRankingField = Nothing
        Me.cboOptionType.TabIndex = 6
        Me.cboOptionType.WhereClause = Nothing
        '
        'lblOptionType
        '
        Me.lblOptionType.AutoSize = True
        Me.lblOptionType.BackColor = System.Drawing.Color.Transparent
        Me.lblOptionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptionType.Location = New System.Drawing.Point(30, 97)
        Me.lblOptionType.Name = "lblOptionType"
        Me.lblOptionType.Size = New System.Drawing.Size(62, 15)
        Me.lblOptionType.TabIndex = 5
        Me.lblOptionType.Text = "Data Type"
        '
        'lblReportTitle
        '
        Me.lblReportTitle.AutoSize = True
        Me.lblReportTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportTitle.Location = New System.Drawing.Point(30, 70)
        Me.lblReportTitle.Name = "lblReportTitle"
        Me.lblReportTitle.Size = New System.Drawing.Size(70, 15)
        Me.lblReportTitle.TabIndex = 3
        Me.lblReportTitle.Text = "Report Title"
        '
        'txtReportTitle
        '
        Me.txtReportTitle.Location = New System.Drawing.Point(180, 67)
        Me.txtReportTitle.Name = "txtReportTitle"
        Me.txtReportTitle.Size = New System.Drawing.Size(321, 20)
        Me.txtReportTitle.TabIndex = 4
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero.Location = New System.Drawing.Point(33, 214)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 25
        Me.chkRemoveZero.TabStop = False
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail.Checked = True
        Me.chkShowDetail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail.Location = New System.Drawing.Point(33, 239)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail.TabIndex = 26
        Me.chkShowDetail.TabStop = False
        Me.chkShowDetail.Text = "Include Account Code"
        Me.chkShowDetail.UseVisualStyleBackColor = False
        '
        'Rpt_CF_ReconWorking_Acc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(561, 280)
        Me.Name = "Rpt_CF_ReconWorking_Acc"
        Me.Text = "Rpt_CF_ReconWorking_Acc"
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
    Friend WithEvents cboOptionType As DrateTix.FMerge_LookUp
    Friend WithEvents lblOptionType As System.Windows.Forms.Label
    Friend WithEvents txtReportTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblReportTitle As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail As System.Windows.Forms.CheckBox
End Class
