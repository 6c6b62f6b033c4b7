<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_SLPMReg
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
        Me.pnlSLPM = New System.Windows.Forms.Panel
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.dtpStartDate = New FMergeControl.FMerge_DatePicker
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.dtpEndDate = New FMergeControl.FMerge_DatePicker
        Me.btnValidateKey = New System.Windows.Forms.Button
        Me.txtLicenseType = New System.Windows.Forms.TextBox
        Me.lblLicenseType = New System.Windows.Forms.Label
        Me.txtSLPMKey = New System.Windows.Forms.TextBox
        Me.lblSLPMKey = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.picBoxSLPM = New System.Windows.Forms.PictureBox
        Me.pnlBackground.SuspendLayout()
        Me.grpbInstanceName.SuspendLayout()
        Me.pnlSLPM.SuspendLayout()
        CType(Me.picBoxSLPM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBackground
        '
        Me.pnlBackground.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.pnlBackground.Controls.Add(Me.grpbInstanceName)
        Me.pnlBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBackground.Location = New System.Drawing.Point(0, 0)
        Me.pnlBackground.Name = "pnlBackground"
        Me.pnlBackground.Size = New System.Drawing.Size(674, 418)
        Me.pnlBackground.TabIndex = 0
        '
        'grpbInstanceName
        '
        Me.grpbInstanceName.BackColor = System.Drawing.Color.Transparent
        Me.grpbInstanceName.Controls.Add(Me.pnlSLPM)
        Me.grpbInstanceName.Controls.Add(Me.btnValidateKey)
        Me.grpbInstanceName.Controls.Add(Me.txtLicenseType)
        Me.grpbInstanceName.Controls.Add(Me.lblLicenseType)
        Me.grpbInstanceName.Controls.Add(Me.txtSLPMKey)
        Me.grpbInstanceName.Controls.Add(Me.lblSLPMKey)
        Me.grpbInstanceName.Controls.Add(Me.lblTitle)
        Me.grpbInstanceName.Controls.Add(Me.btnOk)
        Me.grpbInstanceName.Controls.Add(Me.btnCancel)
        Me.grpbInstanceName.Controls.Add(Me.picBoxSLPM)
        Me.grpbInstanceName.Location = New System.Drawing.Point(3, 3)
        Me.grpbInstanceName.Name = "grpbInstanceName"
        Me.grpbInstanceName.Size = New System.Drawing.Size(668, 408)
        Me.grpbInstanceName.TabIndex = 1
        Me.grpbInstanceName.TabStop = False
        '
        'pnlSLPM
        '
        Me.pnlSLPM.Controls.Add(Me.lblStartDate)
        Me.pnlSLPM.Controls.Add(Me.dtpStartDate)
        Me.pnlSLPM.Controls.Add(Me.lblEndDate)
        Me.pnlSLPM.Controls.Add(Me.dtpEndDate)
        Me.pnlSLPM.Location = New System.Drawing.Point(230, 148)
        Me.pnlSLPM.Name = "pnlSLPM"
        Me.pnlSLPM.Size = New System.Drawing.Size(318, 169)
        Me.pnlSLPM.TabIndex = 8
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Location = New System.Drawing.Point(3, 8)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(244, 13)
        Me.lblStartDate.TabIndex = 1
        Me.lblStartDate.Text = "ObreRix Subcription/Lease License Start Date"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpStartDate.CustomFormat = "dd MMM yyyy"
        Me.dtpStartDate.Enabled = False
        Me.dtpStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartDate.Location = New System.Drawing.Point(6, 24)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpStartDate.TabIndex = 2
        Me.dtpStartDate.TabStop = False
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.Location = New System.Drawing.Point(3, 60)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(250, 13)
        Me.lblEndDate.TabIndex = 3
        Me.lblEndDate.Text = "ObreRix Subcription/Lease License Expiry Date"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpEndDate.CustomFormat = "dd MMM yyyy"
        Me.dtpEndDate.Enabled = False
        Me.dtpEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEndDate.Location = New System.Drawing.Point(6, 76)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpEndDate.TabIndex = 4
        Me.dtpEndDate.TabStop = False
        '
        'btnValidateKey
        '
        Me.btnValidateKey.Location = New System.Drawing.Point(554, 119)
        Me.btnValidateKey.Name = "btnValidateKey"
        Me.btnValidateKey.Size = New System.Drawing.Size(107, 23)
        Me.btnValidateKey.TabIndex = 7
        Me.btnValidateKey.Text = "Validate Key"
        Me.btnValidateKey.UseVisualStyleBackColor = True
        '
        'txtLicenseType
        '
        Me.txtLicenseType.Enabled = False
        Me.txtLicenseType.Location = New System.Drawing.Point(373, 74)
        Me.txtLicenseType.Name = "txtLicenseType"
        Me.txtLicenseType.ReadOnly = True
        Me.txtLicenseType.Size = New System.Drawing.Size(286, 20)
        Me.txtLicenseType.TabIndex = 4
        '
        'lblLicenseType
        '
        Me.lblLicenseType.AutoSize = True
        Me.lblLicenseType.Location = New System.Drawing.Point(232, 77)
        Me.lblLicenseType.Name = "lblLicenseType"
        Me.lblLicenseType.Size = New System.Drawing.Size(130, 13)
        Me.lblLicenseType.TabIndex = 3
        Me.lblLicenseType.Text = "ObreRix License Type"
        '
        'txtSLPMKey
        '
        Me.txtSLPMKey.Location = New System.Drawing.Point(235, 121)
        Me.txtSLPMKey.Name = "txtSLPMKey"
        Me.txtSLPMKey.Size = New System.Drawing.Size(313, 20)
        Me.txtSLPMKey.TabIndex = 6
        '
        'lblSLPMKey
        '
        Me.lblSLPMKey.AutoSize = True
        Me.lblSLPMKey.Location = New System.Drawing.Point(232, 105)
        Me.lblSLPMKey.Name = "lblSLPMKey"
        Me.lblSLPMKey.Size = New System.Drawing.Size(214, 13)
        Me.lblSLPMKey.TabIndex = 5
        Me.lblSLPMKey.Text = "ObreRix Subcription/Lease License Key"
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(225, 17)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(398, 42)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Please specify ObreRix Subcription/Lease License activation key"
        '
        'btnOk
        '
        Me.btnOk.Enabled = False
        Me.btnOk.Location = New System.Drawing.Point(519, 376)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(138, 23)
        Me.btnOk.TabIndex = 10
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(392, 376)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(120, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'picBoxSLPM
        '
        Me.picBoxSLPM.Image = My.Resources.Resources.fotolia_809801
        Me.picBoxSLPM.Location = New System.Drawing.Point(6, 12)
        Me.picBoxSLPM.Name = "picBoxSLPM"
        Me.picBoxSLPM.Size = New System.Drawing.Size(213, 390)
        Me.picBoxSLPM.TabIndex = 0
        Me.picBoxSLPM.TabStop = False
        '
        'M_SLPMReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 418)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBackground)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "M_SLPMReg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlBackground.ResumeLayout(False)
        Me.grpbInstanceName.ResumeLayout(False)
        Me.grpbInstanceName.PerformLayout()
        Me.pnlSLPM.ResumeLayout(False)
        Me.pnlSLPM.PerformLayout()
        CType(Me.picBoxSLPM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBackground As VbPowerPack.BlendPanel
    Friend WithEvents grpbInstanceName As System.Windows.Forms.GroupBox
    Friend WithEvents txtSLPMKey As System.Windows.Forms.TextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents picBoxSLPM As System.Windows.Forms.PictureBox
    Friend WithEvents txtLicenseType As System.Windows.Forms.TextBox
    Friend WithEvents lblLicenseType As System.Windows.Forms.Label
    Friend WithEvents btnValidateKey As System.Windows.Forms.Button
    Friend WithEvents lblSLPMKey As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents pnlSLPM As System.Windows.Forms.Panel
    Public WithEvents dtpEndDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Public WithEvents dtpStartDate As FMergeControl.FMerge_DatePicker
End Class
