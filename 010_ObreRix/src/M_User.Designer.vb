<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_User
    Inherits DrateTix.bsForm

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
        Me.txtRepassword = New DrateTix.FMerge_TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPassword = New DrateTix.FMerge_TextBox
        Me.txtUserName = New DrateTix.FMerge_TextBox
        Me.txtUserId = New DrateTix.FMerge_TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblUserGroup = New System.Windows.Forms.Label
        Me.CmbUserGroup = New System.Windows.Forms.ComboBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(462, 279)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(454, 253)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(454, 253)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "User"
        Me.dgvSummary.AddFormName = "User"
        Me.dgvSummary.DGVTitle = "User"
        Me.dgvSummary.Size = New System.Drawing.Size(448, 247)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(448, 25)
        Me.tlbBsForm.TabIndex = 6
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(462, 279)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.CmbUserGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblUserGroup)
        Me.bpnlTabPage.Controls.Add(Me.txtRepassword)
        Me.bpnlTabPage.Controls.Add(Me.Label6)
        Me.bpnlTabPage.Controls.Add(Me.txtPassword)
        Me.bpnlTabPage.Controls.Add(Me.txtUserName)
        Me.bpnlTabPage.Controls.Add(Me.txtUserId)
        Me.bpnlTabPage.Controls.Add(Me.Label3)
        Me.bpnlTabPage.Controls.Add(Me.Label2)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Size = New System.Drawing.Size(448, 247)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtUserId, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtUserName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtPassword, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label6, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRepassword, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblUserGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.CmbUserGroup, 0)
        '
        'txtRepassword
        '
        Me.txtRepassword.BackColor = System.Drawing.Color.White
        Me.txtRepassword.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRepassword.Location = New System.Drawing.Point(172, 155)
        Me.txtRepassword.Name = "txtRepassword"
        Me.txtRepassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtRepassword.Size = New System.Drawing.Size(201, 20)
        Me.txtRepassword.TabIndex = 4
        Me.txtRepassword.Tag = "UserPassword"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(39, 158)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(94, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Reenter Password"
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPassword.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPassword.Location = New System.Drawing.Point(172, 122)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(201, 20)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.Tag = "UserPassword"
        '
        'txtUserName
        '
        Me.txtUserName.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtUserName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtUserName.Location = New System.Drawing.Point(172, 89)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(201, 20)
        Me.txtUserName.TabIndex = 2
        Me.txtUserName.Tag = "UserName"
        '
        'txtUserId
        '
        Me.txtUserId.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtUserId.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtUserId.Location = New System.Drawing.Point(172, 56)
        Me.txtUserId.Name = "txtUserId"
        Me.txtUserId.Size = New System.Drawing.Size(201, 20)
        Me.txtUserId.TabIndex = 1
        Me.txtUserId.Tag = "UserLogin"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label3.Location = New System.Drawing.Point(39, 125)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Password"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label2.Location = New System.Drawing.Point(39, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 15)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "User Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(39, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 15)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "User ID"
        '
        'lblUserGroup
        '
        Me.lblUserGroup.AutoSize = True
        Me.lblUserGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserGroup.Location = New System.Drawing.Point(39, 191)
        Me.lblUserGroup.Name = "lblUserGroup"
        Me.lblUserGroup.Size = New System.Drawing.Size(70, 15)
        Me.lblUserGroup.TabIndex = 18
        Me.lblUserGroup.Text = "User Group"
        '
        'CmbUserGroup
        '
        Me.CmbUserGroup.FormattingEnabled = True
        Me.CmbUserGroup.Location = New System.Drawing.Point(172, 188)
        Me.CmbUserGroup.Name = "CmbUserGroup"
        Me.CmbUserGroup.Size = New System.Drawing.Size(201, 21)
        Me.CmbUserGroup.TabIndex = 5
        '
        'M_User
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(462, 279)
        Me.Name = "M_User"
        Me.Text = "M_User"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtRepassword As DrateTix.FMerge_TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As DrateTix.FMerge_TextBox
    Friend WithEvents txtUserName As DrateTix.FMerge_TextBox
    Friend WithEvents txtUserId As DrateTix.FMerge_TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblUserGroup As System.Windows.Forms.Label
    Friend WithEvents CmbUserGroup As System.Windows.Forms.ComboBox
End Class
