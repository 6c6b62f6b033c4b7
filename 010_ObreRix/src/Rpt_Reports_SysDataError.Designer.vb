<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_SysDataError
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
        Me.cboSystemDataType = New DrateTix.FMerge_LookUp()
        Me.lblSystemDataType = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod = New System.Windows.Forms.Label()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.txtFileName = New DrateTix.FMerge_TextBox()
        Me.chkDefaultName = New FMergeControl.FMerge_CheckBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtExportLocation = New DrateTix.FMerge_TextBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblExportLocation = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnSetDefaultDir = New System.Windows.Forms.Button()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.btnSetDefaultDir)
        Me.bpnlBsForm.Controls.Add(Me.txtFileName)
        Me.bpnlBsForm.Controls.Add(Me.chkDefaultName)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblFileName)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboSystemDataType)
        Me.bpnlBsForm.Controls.Add(Me.lblSystemDataType)
        Me.bpnlBsForm.Controls.Add(Me.Label8)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(624, 217)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label8, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSystemDataType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboSystemDataType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkDefaultName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnSetDefaultDir, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(624, 27)
        Me.tlbBsForm.TabIndex = 12
        '
        'cboSystemDataType
        '
        Me.cboSystemDataType.AddFormDescription = Nothing
        Me.cboSystemDataType.AddFormName = Nothing
        Me.cboSystemDataType.AllowTextValidating = True
        Me.cboSystemDataType.assemblyName = Nothing
        Me.cboSystemDataType.BackColor = System.Drawing.Color.Transparent
        Me.cboSystemDataType.ConnectionString = Nothing
        Me.cboSystemDataType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSystemDataType.DecimalPoint = 0
        Me.cboSystemDataType.IncludeField = Nothing
        Me.cboSystemDataType.IncludeID = False
        Me.cboSystemDataType.Location = New System.Drawing.Point(124, 79)
        Me.cboSystemDataType.LookupDataBinding = Nothing
        Me.cboSystemDataType.MaxLength = Nothing
        Me.cboSystemDataType.Name = "cboSystemDataType"
        Me.cboSystemDataType.OrderBy = Nothing
        Me.cboSystemDataType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSystemDataType.ReturnValue = Nothing
        Me.cboSystemDataType.RowsPerPage = 0
        Me.cboSystemDataType.SetQuerry = Nothing
        Me.cboSystemDataType.Size = New System.Drawing.Size(270, 21)
        Me.cboSystemDataType.StarRankingField = Nothing
        Me.cboSystemDataType.TabIndex = 4
        Me.cboSystemDataType.WhereClause = Nothing
        '
        'lblSystemDataType
        '
        Me.lblSystemDataType.AutoSize = True
        Me.lblSystemDataType.BackColor = System.Drawing.Color.Transparent
        Me.lblSystemDataType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSystemDataType.Location = New System.Drawing.Point(17, 82)
        Me.lblSystemDataType.Name = "lblSystemDataType"
        Me.lblSystemDataType.Size = New System.Drawing.Size(105, 15)
        Me.lblSystemDataType.TabIndex = 3
        Me.lblSystemDataType.Text = "System Data Type"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Gray
        Me.Label8.Location = New System.Drawing.Point(121, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(499, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "__________________________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(9, 47)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 1
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleRight
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.BackwardDiagonal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(4, 185)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 11
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(124, 131)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(315, 20)
        Me.txtFileName.TabIndex = 9
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultName.Location = New System.Drawing.Point(445, 134)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(91, 17)
        Me.chkDefaultName.TabIndex = 10
        Me.chkDefaultName.Text = "Default Name"
        Me.chkDefaultName.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(500, 104)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 7
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Enabled = False
        Me.txtExportLocation.Location = New System.Drawing.Point(124, 106)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(364, 20)
        Me.txtExportLocation.TabIndex = 6
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(17, 134)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 8
        Me.lblFileName.Text = "File Name"
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(17, 109)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblExportLocation.TabIndex = 5
        Me.lblExportLocation.Text = "Export Location"
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(531, 104)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 16
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Rpt_Reports_SysDataError
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(624, 217)
        Me.Name = "Rpt_Reports_SysDataError"
        Me.Text = "CashSystem Data Error Tracking"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboSystemDataType As DrateTix.FMerge_LookUp
    Friend WithEvents lblSystemDataType As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents chkDefaultName As FMergeControl.FMerge_CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
