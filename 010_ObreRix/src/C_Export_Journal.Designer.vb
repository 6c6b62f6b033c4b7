<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class C_Export_Journal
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
        Me.PgrBarExportJournal = New System.Windows.Forms.ProgressBar
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblExportJournal = New System.Windows.Forms.Label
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
        Me.bpnlBsForm.Controls.Add(Me.PgrBarExportJournal)
        Me.bpnlBsForm.Controls.Add(Me.Label8)
        Me.bpnlBsForm.Controls.Add(Me.lblExportJournal)
        Me.bpnlBsForm.Controls.Add(Me.txtConfirmPassword)
        Me.bpnlBsForm.Controls.Add(Me.lblConfirmPassword)
        Me.bpnlBsForm.Controls.Add(Me.txtPassword)
        Me.bpnlBsForm.Controls.Add(Me.lblPassword)
        Me.bpnlBsForm.Controls.Add(Me.chkSetPassword)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLocation)
        Me.bpnlBsForm.Size = New System.Drawing.Size(626, 261)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSetPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblConfirmPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtConfirmPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportJournal, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label8, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.PgrBarExportJournal, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(639, 25)
        Me.tlbBsForm.TabIndex = 7
        '
        'PgrBarExportJournal
        '
        Me.PgrBarExportJournal.Location = New System.Drawing.Point(1, 235)
        Me.PgrBarExportJournal.Name = "PgrBarExportJournal"
        Me.PgrBarExportJournal.Size = New System.Drawing.Size(622, 23)
        Me.PgrBarExportJournal.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Silver
        Me.Label8.Location = New System.Drawing.Point(135, 46)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(457, 13)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "___________________________________________________________________________"
        '
        'lblExportJournal
        '
        Me.lblExportJournal.AutoSize = True
        Me.lblExportJournal.BackColor = System.Drawing.Color.Transparent
        Me.lblExportJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblExportJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblExportJournal.Location = New System.Drawing.Point(32, 50)
        Me.lblExportJournal.Name = "lblExportJournal"
        Me.lblExportJournal.Size = New System.Drawing.Size(100, 15)
        Me.lblExportJournal.TabIndex = 60
        Me.lblExportJournal.Text = "Export Journal"
        '
        'txtConfirmPassword
        '
        Me.txtConfirmPassword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtConfirmPassword.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtConfirmPassword.Enabled = False
        Me.txtConfirmPassword.Location = New System.Drawing.Point(181, 128)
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
        Me.lblConfirmPassword.Location = New System.Drawing.Point(53, 130)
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
        Me.txtPassword.Location = New System.Drawing.Point(181, 102)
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
        Me.lblPassword.Location = New System.Drawing.Point(53, 103)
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
        Me.chkSetPassword.Location = New System.Drawing.Point(484, 107)
        Me.chkSetPassword.Name = "chkSetPassword"
        Me.chkSetPassword.Size = New System.Drawing.Size(101, 19)
        Me.chkSetPassword.TabIndex = 4
        Me.chkSetPassword.TabStop = False
        Me.chkSetPassword.Text = "Set Password"
        Me.chkSetPassword.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(542, 74)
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
        Me.txtExportLocation.Location = New System.Drawing.Point(181, 76)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtExportLocation.TabIndex = 1
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(53, 77)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblExportLocation.TabIndex = 51
        Me.lblExportLocation.Text = "Export Location"
        '
        'C_Export_Journal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(626, 261)
        Me.Name = "C_Export_Journal"
        Me.Text = "Export Journal"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PgrBarExportJournal As System.Windows.Forms.ProgressBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblExportJournal As System.Windows.Forms.Label
    Friend WithEvents txtConfirmPassword As DrateTix.FMerge_TextBox
    Friend WithEvents lblConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As DrateTix.FMerge_TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents chkSetPassword As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
End Class
