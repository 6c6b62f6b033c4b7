<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_SegmentError
    Inherits DrateTix.bsFormSingle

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
        Me.rdAssets = New System.Windows.Forms.RadioButton
        Me.GrpType = New System.Windows.Forms.GroupBox
        Me.rdLocation = New System.Windows.Forms.RadioButton
        Me.rdIndustries = New System.Windows.Forms.RadioButton
        Me.lblFilterType = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblFilterOptionLine = New System.Windows.Forms.Label
        Me.lblFilterOption = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtExportLocation = New DrateTix.FMerge_TextBox
        Me.lblExportLocation = New System.Windows.Forms.Label
        Me.lblFileName = New System.Windows.Forms.Label
        Me.chkDefaultName = New FMergeControl.FMerge_CheckBox
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.cboLevel = New DrateTix.FMerge_LookUp
        Me.lblLevel = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.txtFileName = New DrateTix.FMerge_TextBox
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.bpnlBsForm.SuspendLayout()
        Me.GrpType.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.btnSetDefaultDir)
        Me.bpnlBsForm.Controls.Add(Me.txtFileName)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.lblLevel)
        Me.bpnlBsForm.Controls.Add(Me.cboLevel)
        Me.bpnlBsForm.Controls.Add(Me.chkDefaultName)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblFileName)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOption)
        Me.bpnlBsForm.Controls.Add(Me.GrpType)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterType)
        Me.bpnlBsForm.Size = New System.Drawing.Size(614, 297)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.GrpType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOption, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkDefaultName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnSetDefaultDir, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.EnabledCopyButton = False
        Me.tlbBsForm.EnabledDeleteButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(614, 25)
        Me.tlbBsForm.TabIndex = 21
        '
        'rdAssets
        '
        Me.rdAssets.AutoSize = True
        Me.rdAssets.BackColor = System.Drawing.Color.Transparent
        Me.rdAssets.Location = New System.Drawing.Point(285, 16)
        Me.rdAssets.Name = "rdAssets"
        Me.rdAssets.Size = New System.Drawing.Size(115, 17)
        Me.rdAssets.TabIndex = 3
        Me.rdAssets.Text = "By Assets Location"
        Me.rdAssets.UseVisualStyleBackColor = False
        '
        'GrpType
        '
        Me.GrpType.BackColor = System.Drawing.Color.Transparent
        Me.GrpType.Controls.Add(Me.rdAssets)
        Me.GrpType.Controls.Add(Me.rdLocation)
        Me.GrpType.Controls.Add(Me.rdIndustries)
        Me.GrpType.ForeColor = System.Drawing.Color.Black
        Me.GrpType.Location = New System.Drawing.Point(124, 35)
        Me.GrpType.Name = "GrpType"
        Me.GrpType.Size = New System.Drawing.Size(406, 36)
        Me.GrpType.TabIndex = 2
        Me.GrpType.TabStop = False
        '
        'rdLocation
        '
        Me.rdLocation.AutoSize = True
        Me.rdLocation.BackColor = System.Drawing.Color.Transparent
        Me.rdLocation.Location = New System.Drawing.Point(151, 16)
        Me.rdLocation.Name = "rdLocation"
        Me.rdLocation.Size = New System.Drawing.Size(128, 17)
        Me.rdLocation.TabIndex = 2
        Me.rdLocation.Text = "By Customer Location"
        Me.rdLocation.UseVisualStyleBackColor = False
        '
        'rdIndustries
        '
        Me.rdIndustries.AutoSize = True
        Me.rdIndustries.BackColor = System.Drawing.Color.Transparent
        Me.rdIndustries.Checked = True
        Me.rdIndustries.Location = New System.Drawing.Point(6, 16)
        Me.rdIndustries.Name = "rdIndustries"
        Me.rdIndustries.Size = New System.Drawing.Size(132, 17)
        Me.rdIndustries.TabIndex = 1
        Me.rdIndustries.TabStop = True
        Me.rdIndustries.Text = "By Business Segments"
        Me.rdIndustries.UseVisualStyleBackColor = False
        '
        'lblFilterType
        '
        Me.lblFilterType.AutoSize = True
        Me.lblFilterType.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterType.Location = New System.Drawing.Point(14, 45)
        Me.lblFilterType.Name = "lblFilterType"
        Me.lblFilterType.Size = New System.Drawing.Size(94, 15)
        Me.lblFilterType.TabIndex = 1
        Me.lblFilterType.Text = "Filtering Type"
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
        Me.cboEntity.Location = New System.Drawing.Point(120, 160)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(266, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 10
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
        Me.cboGroup.Location = New System.Drawing.Point(120, 134)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(266, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 8
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(14, 137)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 7
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(14, 164)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 9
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(120, 108)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(266, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 6
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(14, 111)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 5
        Me.lblFromPeriod.Text = "Period"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(126, 83)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(481, 13)
        Me.lblFilterOptionLine.TabIndex = 4
        Me.lblFilterOptionLine.Text = "_______________________________________________________________________________" & _
            vbCrLf
        '
        'lblFilterOption
        '
        Me.lblFilterOption.AutoSize = True
        Me.lblFilterOption.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption.Location = New System.Drawing.Point(14, 83)
        Me.lblFilterOption.Name = "lblFilterOption"
        Me.lblFilterOption.Size = New System.Drawing.Size(106, 15)
        Me.lblFilterOption.TabIndex = 3
        Me.lblFilterOption.Text = "Filtering Option"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(492, 210)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 15
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Enabled = False
        Me.txtExportLocation.Location = New System.Drawing.Point(120, 212)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(364, 20)
        Me.txtExportLocation.TabIndex = 14
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(14, 215)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblExportLocation.TabIndex = 13
        Me.lblExportLocation.Text = "Export Location"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(14, 239)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 17
        Me.lblFileName.Text = "File Name"
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultName.Location = New System.Drawing.Point(441, 240)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(91, 17)
        Me.chkDefaultName.TabIndex = 19
        Me.chkDefaultName.Text = "Default Name"
        Me.chkDefaultName.UseVisualStyleBackColor = False
        '
        'cboLevel
        '
        Me.cboLevel.AddFormDescription = Nothing
        Me.cboLevel.AddFormName = Nothing
        Me.cboLevel.AllowTextValidating = True
        Me.cboLevel.assemblyName = Nothing
        Me.cboLevel.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel.ConnectionString = Nothing
        Me.cboLevel.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel.DecimalPoint = 0
        Me.cboLevel.IncludeField = Nothing
        Me.cboLevel.IncludeID = False
        Me.cboLevel.Location = New System.Drawing.Point(120, 186)
        Me.cboLevel.LookupDataBinding = Nothing
        Me.cboLevel.MaxLength = Nothing
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.OrderBy = Nothing
        Me.cboLevel.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel.ReturnValue = Nothing
        Me.cboLevel.RowsPerPage = 0
        Me.cboLevel.SetQuerry = Nothing
        Me.cboLevel.Size = New System.Drawing.Size(266, 21)
        Me.cboLevel.StarRankingField = Nothing
        Me.cboLevel.TabIndex = 12
        Me.cboLevel.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(14, 189)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(33, 15)
        Me.lblLevel.TabIndex = 11
        Me.lblLevel.Text = "View"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(4, 267)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 20
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(120, 237)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(315, 20)
        Me.txtFileName.TabIndex = 18
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(523, 210)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 16
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Rpt_Reports_SegmentError
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 297)
        Me.Name = "Rpt_Reports_SegmentError"
        Me.Text = "Rpt_Reports_SegmentError"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.GrpType.ResumeLayout(False)
        Me.GrpType.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpType As System.Windows.Forms.GroupBox
    Friend WithEvents rdAssets As System.Windows.Forms.RadioButton
    Friend WithEvents rdLocation As System.Windows.Forms.RadioButton
    Friend WithEvents rdIndustries As System.Windows.Forms.RadioButton
    Friend WithEvents lblFilterType As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterOption As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents chkDefaultName As FMergeControl.FMerge_CheckBox
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
