<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class C_Export_TB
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
        Me.PgrBarExportTB = New System.Windows.Forms.ProgressBar
        Me.lblExportTB = New System.Windows.Forms.Label
        Me.txtConfirmPassword = New DrateTix.FMerge_TextBox
        Me.lblConfirmPassword = New System.Windows.Forms.Label
        Me.txtPassword = New DrateTix.FMerge_TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.chkSetPassword = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtExportLocation = New DrateTix.FMerge_TextBox
        Me.lblExportLocation = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.Label8)
        Me.bpnlBsForm.Controls.Add(Me.PgrBarExportTB)
        Me.bpnlBsForm.Controls.Add(Me.lblExportTB)
        Me.bpnlBsForm.Controls.Add(Me.txtConfirmPassword)
        Me.bpnlBsForm.Controls.Add(Me.lblConfirmPassword)
        Me.bpnlBsForm.Controls.Add(Me.txtPassword)
        Me.bpnlBsForm.Controls.Add(Me.lblPassword)
        Me.bpnlBsForm.Controls.Add(Me.chkSetPassword)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLocation)
        Me.bpnlBsForm.Size = New System.Drawing.Size(624, 260)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSetPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblConfirmPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtConfirmPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportTB, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.PgrBarExportTB, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label8, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(625, 25)
        Me.tlbBsForm.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.DarkGray
        Me.Label8.Location = New System.Drawing.Point(164, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(421, 13)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "_____________________________________________________________________"
        '
        'PgrBarExportTB
        '
        Me.PgrBarExportTB.Location = New System.Drawing.Point(0, 235)
        Me.PgrBarExportTB.Name = "PgrBarExportTB"
        Me.PgrBarExportTB.Size = New System.Drawing.Size(622, 23)
        Me.PgrBarExportTB.TabIndex = 6
        '
        'lblExportTB
        '
        Me.lblExportTB.AutoSize = True
        Me.lblExportTB.BackColor = System.Drawing.Color.Transparent
        Me.lblExportTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblExportTB.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblExportTB.Location = New System.Drawing.Point(28, 53)
        Me.lblExportTB.Name = "lblExportTB"
        Me.lblExportTB.Size = New System.Drawing.Size(137, 15)
        Me.lblExportTB.TabIndex = 60
        Me.lblExportTB.Text = "Export Trial Balance"
        '
        'txtConfirmPassword
        '
        Me.txtConfirmPassword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtConfirmPassword.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtConfirmPassword.Enabled = False
        Me.txtConfirmPassword.Location = New System.Drawing.Point(177, 131)
        Me.txtConfirmPassword.MaxLength = 23
        Me.txtConfirmPassword.Name = "txtConfirmPassword"
        Me.txtConfirmPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmPassword.Size = New System.Drawing.Size(283, 20)
        Me.txtConfirmPassword.TabIndex = 5
        '
        'lblConfirmPassword
        '
        Me.lblConfirmPassword.AutoSize = True
        Me.lblConfirmPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblConfirmPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfirmPassword.Location = New System.Drawing.Point(49, 133)
        Me.lblConfirmPassword.Name = "lblConfirmPassword"
        Me.lblConfirmPassword.Size = New System.Drawing.Size(107, 15)
        Me.lblConfirmPassword.TabIndex = 57
        Me.lblConfirmPassword.Text = "Confirm Password"
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPassword.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPassword.Enabled = False
        Me.txtPassword.Location = New System.Drawing.Point(177, 105)
        Me.txtPassword.MaxLength = 23
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(283, 20)
        Me.txtPassword.TabIndex = 3
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(49, 106)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(61, 15)
        Me.lblPassword.TabIndex = 55
        Me.lblPassword.Text = "Password"
        '
        'chkSetPassword
        '
        Me.chkSetPassword.AutoSize = True
        Me.chkSetPassword.BackColor = System.Drawing.Color.Transparent
        Me.chkSetPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.chkSetPassword.Location = New System.Drawing.Point(480, 110)
        Me.chkSetPassword.Name = "chkSetPassword"
        Me.chkSetPassword.Size = New System.Drawing.Size(101, 19)
        Me.chkSetPassword.TabIndex = 4
        Me.chkSetPassword.Text = "Set Password"
        Me.chkSetPassword.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(538, 77)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Enabled = False
        Me.txtExportLocation.Location = New System.Drawing.Point(177, 79)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtExportLocation.TabIndex = 1
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(49, 80)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblExportLocation.TabIndex = 51
        Me.lblExportLocation.Text = "Export Location"
        '
        'C_Export_TB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 260)
        Me.Name = "C_Export_TB"
        Me.Text = "Export Trial Balance"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PgrBarExportTB As System.Windows.Forms.ProgressBar
    Friend WithEvents lblExportTB As System.Windows.Forms.Label
    Friend WithEvents txtConfirmPassword As DrateTix.FMerge_TextBox
    Friend WithEvents lblConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As DrateTix.FMerge_TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents chkSetPassword As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
End Class
