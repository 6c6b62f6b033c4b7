<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_AuditTrial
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
        Me.cboUser = New DrateTix.FMerge_LookUp
        Me.lblUser = New System.Windows.Forms.Label
        Me.cboFormDesc = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblFilterLine = New System.Windows.Forms.Label
        Me.lblFilter = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.dtpStartDate = New FMergeControl.FMerge_DatePicker
        Me.dtpEndDate = New FMergeControl.FMerge_DatePicker
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.chkDateRange = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkDateRange)
        Me.bpnlBsForm.Controls.Add(Me.lblEndDate)
        Me.bpnlBsForm.Controls.Add(Me.lblStartDate)
        Me.bpnlBsForm.Controls.Add(Me.dtpEndDate)
        Me.bpnlBsForm.Controls.Add(Me.dtpStartDate)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboUser)
        Me.bpnlBsForm.Controls.Add(Me.lblUser)
        Me.bpnlBsForm.Controls.Add(Me.cboFormDesc)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilter)
        Me.bpnlBsForm.Size = New System.Drawing.Size(534, 221)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilter, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFormDesc, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblUser, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboUser, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dtpStartDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dtpEndDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblStartDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEndDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkDateRange, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(534, 27)
        Me.tlbBsForm.TabIndex = 13
        '
        'cboUser
        '
        Me.cboUser.AddFormDescription = Nothing
        Me.cboUser.AddFormName = Nothing
        Me.cboUser.AllowTextValidating = True
        Me.cboUser.assemblyName = Nothing
        Me.cboUser.BackColor = System.Drawing.Color.Transparent
        Me.cboUser.ConnectionString = Nothing
        Me.cboUser.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboUser.DecimalPoint = 0
        Me.cboUser.IncludeField = Nothing
        Me.cboUser.IncludeID = False
        Me.cboUser.Location = New System.Drawing.Point(152, 68)
        Me.cboUser.LookupDataBinding = Nothing
        Me.cboUser.MaxLength = Nothing
        Me.cboUser.Name = "cboUser"
        Me.cboUser.OrderBy = Nothing
        Me.cboUser.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboUser.ReturnValue = Nothing
        Me.cboUser.RowsPerPage = 0
        Me.cboUser.SetQuerry = Nothing
        Me.cboUser.Size = New System.Drawing.Size(270, 21)
        Me.cboUser.StarRankingField = Nothing
        Me.cboUser.TabIndex = 4
        Me.cboUser.WhereClause = Nothing
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.BackColor = System.Drawing.Color.Transparent
        Me.lblUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.Location = New System.Drawing.Point(40, 72)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(70, 15)
        Me.lblUser.TabIndex = 3
        Me.lblUser.Text = "User Name"
        '
        'cboFormDesc
        '
        Me.cboFormDesc.AddFormDescription = Nothing
        Me.cboFormDesc.AddFormName = Nothing
        Me.cboFormDesc.AllowTextValidating = True
        Me.cboFormDesc.assemblyName = Nothing
        Me.cboFormDesc.BackColor = System.Drawing.Color.Transparent
        Me.cboFormDesc.ConnectionString = Nothing
        Me.cboFormDesc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormDesc.DecimalPoint = 0
        Me.cboFormDesc.IncludeField = Nothing
        Me.cboFormDesc.IncludeID = False
        Me.cboFormDesc.Location = New System.Drawing.Point(152, 95)
        Me.cboFormDesc.LookupDataBinding = Nothing
        Me.cboFormDesc.MaxLength = Nothing
        Me.cboFormDesc.Name = "cboFormDesc"
        Me.cboFormDesc.OrderBy = Nothing
        Me.cboFormDesc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormDesc.ReturnValue = Nothing
        Me.cboFormDesc.RowsPerPage = 0
        Me.cboFormDesc.SetQuerry = Nothing
        Me.cboFormDesc.Size = New System.Drawing.Size(270, 21)
        Me.cboFormDesc.StarRankingField = Nothing
        Me.cboFormDesc.TabIndex = 6
        Me.cboFormDesc.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(40, 99)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(73, 15)
        Me.lblFromPeriod.TabIndex = 5
        Me.lblFromPeriod.Text = "Form Name"
        '
        'lblFilterLine
        '
        Me.lblFilterLine.AutoSize = True
        Me.lblFilterLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterLine.Location = New System.Drawing.Point(124, 38)
        Me.lblFilterLine.Name = "lblFilterLine"
        Me.lblFilterLine.Size = New System.Drawing.Size(379, 13)
        Me.lblFilterLine.TabIndex = 2
        Me.lblFilterLine.Text = "______________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilter.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilter.Location = New System.Drawing.Point(12, 38)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(106, 15)
        Me.lblFilter.TabIndex = 1
        Me.lblFilter.Text = "Filtering Option"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleRight
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(4, 189)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 12
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpStartDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartDate.Location = New System.Drawing.Point(152, 122)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(183, 21)
        Me.dtpStartDate.TabIndex = 8
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpEndDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEndDate.Location = New System.Drawing.Point(152, 149)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(183, 21)
        Me.dtpEndDate.TabIndex = 11
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.BackColor = System.Drawing.Color.Transparent
        Me.lblStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.Location = New System.Drawing.Point(40, 126)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(61, 15)
        Me.lblStartDate.TabIndex = 7
        Me.lblStartDate.Text = "Start Date"
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.BackColor = System.Drawing.Color.Transparent
        Me.lblEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.Location = New System.Drawing.Point(40, 152)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(58, 15)
        Me.lblEndDate.TabIndex = 10
        Me.lblEndDate.Text = "End Date"
        '
        'chkDateRange
        '
        Me.chkDateRange.AutoSize = True
        Me.chkDateRange.BackColor = System.Drawing.Color.Transparent
        Me.chkDateRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDateRange.Location = New System.Drawing.Point(354, 123)
        Me.chkDateRange.Name = "chkDateRange"
        Me.chkDateRange.Size = New System.Drawing.Size(163, 19)
        Me.chkDateRange.TabIndex = 9
        Me.chkDateRange.Text = "Tick to specify date range"
        Me.chkDateRange.UseVisualStyleBackColor = False
        '
        'Rpt_Reports_AuditTrial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(534, 221)
        Me.Name = "Rpt_Reports_AuditTrial"
        Me.Text = "Audit Trial"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboUser As DrateTix.FMerge_LookUp
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents cboFormDesc As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblFilterLine As System.Windows.Forms.Label
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents chkDateRange As System.Windows.Forms.CheckBox
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Public WithEvents dtpEndDate As FMergeControl.FMerge_DatePicker
    Public WithEvents dtpStartDate As FMergeControl.FMerge_DatePicker
End Class
