<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_JrSegmentValidation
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
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.txtFileName = New DrateTix.FMerge_TextBox
        Me.chkDefaultName = New FMergeControl.FMerge_CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtExportLocation = New DrateTix.FMerge_TextBox
        Me.lblFileName = New System.Windows.Forms.Label
        Me.lblExportLocation = New System.Windows.Forms.Label
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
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
        Me.bpnlBsForm.Controls.Add(Me.Label8)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(624, 217)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label8, 0)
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
        Me.tlbBsForm.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Gray
        Me.Label8.Location = New System.Drawing.Point(120, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(493, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "_________________________________________________________________________________" & _
            vbCrLf & ""
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(8, 47)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 1
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(123, 98)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(315, 20)
        Me.txtFileName.TabIndex = 7
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultName.Location = New System.Drawing.Point(444, 101)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(91, 17)
        Me.chkDefaultName.TabIndex = 8
        Me.chkDefaultName.Text = "Default Name"
        Me.chkDefaultName.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(499, 71)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Enabled = False
        Me.txtExportLocation.Location = New System.Drawing.Point(123, 73)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(364, 20)
        Me.txtExportLocation.TabIndex = 4
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(16, 101)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 6
        Me.lblFileName.Text = "File Name"
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(16, 76)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblExportLocation.TabIndex = 3
        Me.lblExportLocation.Text = "Export Location"
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(531, 71)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 17
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Rpt_JrSegmentValidation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(624, 217)
        Me.Name = "Rpt_JrSegmentValidation"
        Me.Text = "Rpt_JrSegmentValidation"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents chkDefaultName As FMergeControl.FMerge_CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
