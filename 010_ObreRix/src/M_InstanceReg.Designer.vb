<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_InstanceReg
    Inherits System.Windows.Forms.Form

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
        Me.pnlBackground = New VbPowerPack.BlendPanel
        Me.grpbInstanceName = New System.Windows.Forms.GroupBox
        Me.btnCheck = New System.Windows.Forms.Button
        Me.txtInstanceName = New System.Windows.Forms.TextBox
        Me.lblInstanceName = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.picBoxIntance = New System.Windows.Forms.PictureBox
        Me.pnlBackground.SuspendLayout()
        Me.grpbInstanceName.SuspendLayout()
        CType(Me.picBoxIntance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBackground
        '
        Me.pnlBackground.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.pnlBackground.Controls.Add(Me.grpbInstanceName)
        Me.pnlBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBackground.Location = New System.Drawing.Point(0, 0)
        Me.pnlBackground.Name = "pnlBackground"
        Me.pnlBackground.Size = New System.Drawing.Size(655, 418)
        Me.pnlBackground.TabIndex = 0
        '
        'grpbInstanceName
        '
        Me.grpbInstanceName.BackColor = System.Drawing.Color.Transparent
        Me.grpbInstanceName.Controls.Add(Me.btnCheck)
        Me.grpbInstanceName.Controls.Add(Me.txtInstanceName)
        Me.grpbInstanceName.Controls.Add(Me.lblInstanceName)
        Me.grpbInstanceName.Controls.Add(Me.lblHeader)
        Me.grpbInstanceName.Controls.Add(Me.Label16)
        Me.grpbInstanceName.Controls.Add(Me.btnOk)
        Me.grpbInstanceName.Controls.Add(Me.btnCancel)
        Me.grpbInstanceName.Controls.Add(Me.picBoxIntance)
        Me.grpbInstanceName.Location = New System.Drawing.Point(3, 3)
        Me.grpbInstanceName.Name = "grpbInstanceName"
        Me.grpbInstanceName.Size = New System.Drawing.Size(649, 408)
        Me.grpbInstanceName.TabIndex = 1
        Me.grpbInstanceName.TabStop = False
        '
        'btnCheck
        '
        Me.btnCheck.Location = New System.Drawing.Point(495, 376)
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(138, 23)
        Me.btnCheck.TabIndex = 7
        Me.btnCheck.Text = "Check Instance Name"
        Me.btnCheck.UseVisualStyleBackColor = True
        '
        'txtInstanceName
        '
        Me.txtInstanceName.Location = New System.Drawing.Point(330, 148)
        Me.txtInstanceName.Name = "txtInstanceName"
        Me.txtInstanceName.Size = New System.Drawing.Size(295, 20)
        Me.txtInstanceName.TabIndex = 5
        '
        'lblInstanceName
        '
        Me.lblInstanceName.AutoSize = True
        Me.lblInstanceName.Location = New System.Drawing.Point(245, 151)
        Me.lblInstanceName.Name = "lblInstanceName"
        Me.lblInstanceName.Size = New System.Drawing.Size(79, 13)
        Me.lblInstanceName.TabIndex = 4
        Me.lblInstanceName.Text = "Instance Name"
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(235, 122)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(387, 14)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "What is Microsoft SQL Server Instance Name for using in ObreRix"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(235, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(398, 42)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Please specify ObreRix Microsoft SQL Instance Name"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(495, 376)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(138, 23)
        Me.btnOk.TabIndex = 10
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(368, 376)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(120, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'picBoxIntance
        '
        Me.picBoxIntance.Image = My.Resources.Resources.j0400042
        Me.picBoxIntance.Location = New System.Drawing.Point(6, 12)
        Me.picBoxIntance.Name = "picBoxIntance"
        Me.picBoxIntance.Size = New System.Drawing.Size(216, 390)
        Me.picBoxIntance.TabIndex = 0
        Me.picBoxIntance.TabStop = False
        '
        'M_InstanceReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(655, 418)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBackground)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "M_InstanceReg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlBackground.ResumeLayout(False)
        Me.grpbInstanceName.ResumeLayout(False)
        Me.grpbInstanceName.PerformLayout()
        CType(Me.picBoxIntance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBackground As VbPowerPack.BlendPanel
    Friend WithEvents grpbInstanceName As System.Windows.Forms.GroupBox
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents txtInstanceName As System.Windows.Forms.TextBox
    Friend WithEvents lblInstanceName As System.Windows.Forms.Label
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents picBoxIntance As System.Windows.Forms.PictureBox
End Class
