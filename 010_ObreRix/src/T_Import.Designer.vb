<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class T_Import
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
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.lblImportLine = New System.Windows.Forms.Label
        Me.lblImport = New System.Windows.Forms.Label
        Me.txtImportPassword = New DrateTix.FMerge_TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.chkSetPassword = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.lblImportLocation = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.lblstatus = New System.Windows.Forms.Label
        Me.chkCreateCopy = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkCreateCopy)
        Me.bpnlBsForm.Controls.Add(Me.lblstatus)
        Me.bpnlBsForm.Controls.Add(Me.ProgressBar)
        Me.bpnlBsForm.Controls.Add(Me.lblImportLine)
        Me.bpnlBsForm.Controls.Add(Me.lblImport)
        Me.bpnlBsForm.Controls.Add(Me.txtImportPassword)
        Me.bpnlBsForm.Controls.Add(Me.lblPassword)
        Me.bpnlBsForm.Controls.Add(Me.chkSetPassword)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtImportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblImportLocation)
        Me.bpnlBsForm.Size = New System.Drawing.Size(593, 237)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblImportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtImportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSetPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtImportPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblImport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblImportLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ProgressBar, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblstatus, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCreateCopy, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.TabIndex = 12
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(0, 213)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(593, 23)
        Me.ProgressBar.TabIndex = 11
        '
        'lblImportLine
        '
        Me.lblImportLine.AutoSize = True
        Me.lblImportLine.BackColor = System.Drawing.Color.Transparent
        Me.lblImportLine.ForeColor = System.Drawing.Color.Gray
        Me.lblImportLine.Location = New System.Drawing.Point(109, 40)
        Me.lblImportLine.Name = "lblImportLine"
        Me.lblImportLine.Size = New System.Drawing.Size(457, 13)
        Me.lblImportLine.TabIndex = 2
        Me.lblImportLine.Text = "___________________________________________________________________________"
        '
        'lblImport
        '
        Me.lblImport.AutoSize = True
        Me.lblImport.BackColor = System.Drawing.Color.Transparent
        Me.lblImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblImport.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblImport.Location = New System.Drawing.Point(27, 44)
        Me.lblImport.Name = "lblImport"
        Me.lblImport.Size = New System.Drawing.Size(48, 15)
        Me.lblImport.TabIndex = 1
        Me.lblImport.Text = "Import"
        '
        'txtImportPassword
        '
        Me.txtImportPassword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportPassword.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportPassword.Enabled = False
        Me.txtImportPassword.Location = New System.Drawing.Point(155, 99)
        Me.txtImportPassword.MaxLength = 23
        Me.txtImportPassword.Name = "txtImportPassword"
        Me.txtImportPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtImportPassword.Size = New System.Drawing.Size(283, 20)
        Me.txtImportPassword.TabIndex = 8
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(27, 101)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(99, 15)
        Me.lblPassword.TabIndex = 7
        Me.lblPassword.Text = "Import Password"
        '
        'chkSetPassword
        '
        Me.chkSetPassword.AutoSize = True
        Me.chkSetPassword.BackColor = System.Drawing.Color.Transparent
        Me.chkSetPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.chkSetPassword.Location = New System.Drawing.Point(451, 99)
        Me.chkSetPassword.Name = "chkSetPassword"
        Me.chkSetPassword.Size = New System.Drawing.Size(101, 19)
        Me.chkSetPassword.TabIndex = 9
        Me.chkSetPassword.TabStop = False
        Me.chkSetPassword.Text = "Set Password"
        Me.chkSetPassword.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(516, 68)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Enabled = False
        Me.txtImportLocation.Location = New System.Drawing.Point(155, 70)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 5
        '
        'lblImportLocation
        '
        Me.lblImportLocation.AutoSize = True
        Me.lblImportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblImportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportLocation.Location = New System.Drawing.Point(27, 73)
        Me.lblImportLocation.Name = "lblImportLocation"
        Me.lblImportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblImportLocation.TabIndex = 3
        Me.lblImportLocation.Text = "Import Location"
        '
        'lblstatus
        '
        Me.lblstatus.AutoSize = True
        Me.lblstatus.BackColor = System.Drawing.Color.Transparent
        Me.lblstatus.Location = New System.Drawing.Point(3, 197)
        Me.lblstatus.Name = "lblstatus"
        Me.lblstatus.Size = New System.Drawing.Size(0, 13)
        Me.lblstatus.TabIndex = 84
        '
        'chkCreateCopy
        '
        Me.chkCreateCopy.AutoSize = True
        Me.chkCreateCopy.BackColor = System.Drawing.Color.Transparent
        Me.chkCreateCopy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.chkCreateCopy.Location = New System.Drawing.Point(30, 128)
        Me.chkCreateCopy.Name = "chkCreateCopy"
        Me.chkCreateCopy.Size = New System.Drawing.Size(401, 19)
        Me.chkCreateCopy.TabIndex = 10
        Me.chkCreateCopy.TabStop = False
        Me.chkCreateCopy.Text = "To create a copy of backup file before restoring ObreRix group file"
        Me.chkCreateCopy.UseVisualStyleBackColor = False
        '
        'T_Import
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(593, 237)
        Me.Name = "T_Import"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblImportLine As System.Windows.Forms.Label
    Friend WithEvents lblImport As System.Windows.Forms.Label
    Friend WithEvents txtImportPassword As DrateTix.FMerge_TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents chkSetPassword As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblImportLocation As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblstatus As System.Windows.Forms.Label
    Friend WithEvents chkCreateCopy As System.Windows.Forms.CheckBox
End Class
