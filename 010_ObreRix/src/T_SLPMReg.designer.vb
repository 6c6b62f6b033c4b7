<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class T_SLPMReg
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
        Me.lblTitleLine = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.txtLicenseType = New System.Windows.Forms.TextBox
        Me.lblLicenseType = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.lblRemainDay = New System.Windows.Forms.Label
        Me.lblGraceDate = New System.Windows.Forms.Label
        Me.pnlSLPM = New System.Windows.Forms.Panel
        Me.lblNewStartDate = New System.Windows.Forms.Label
        Me.dtpNewStartDate = New FMergeControl.FMerge_DatePicker
        Me.lblNewEndDate = New System.Windows.Forms.Label
        Me.dtpNewEndDate = New FMergeControl.FMerge_DatePicker
        Me.btnValidateKey = New System.Windows.Forms.Button
        Me.txtSLPMKey = New System.Windows.Forms.TextBox
        Me.lblSLPMKey = New System.Windows.Forms.Label
        Me.dtpEndDate = New FMergeControl.FMerge_DatePicker
        Me.dtpGraceDate = New FMergeControl.FMerge_DatePicker
        Me.txtRemainDay = New System.Windows.Forms.TextBox
        Me.picBoxSLPM = New System.Windows.Forms.PictureBox
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlSLPM.SuspendLayout()
        CType(Me.picBoxSLPM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.picBoxSLPM)
        Me.bpnlBsForm.Controls.Add(Me.txtRemainDay)
        Me.bpnlBsForm.Controls.Add(Me.dtpGraceDate)
        Me.bpnlBsForm.Controls.Add(Me.dtpEndDate)
        Me.bpnlBsForm.Controls.Add(Me.pnlSLPM)
        Me.bpnlBsForm.Controls.Add(Me.btnValidateKey)
        Me.bpnlBsForm.Controls.Add(Me.txtSLPMKey)
        Me.bpnlBsForm.Controls.Add(Me.lblSLPMKey)
        Me.bpnlBsForm.Controls.Add(Me.lblGraceDate)
        Me.bpnlBsForm.Controls.Add(Me.lblRemainDay)
        Me.bpnlBsForm.Controls.Add(Me.lblEndDate)
        Me.bpnlBsForm.Controls.Add(Me.txtLicenseType)
        Me.bpnlBsForm.Controls.Add(Me.lblLicenseType)
        Me.bpnlBsForm.Controls.Add(Me.lblTitleLine)
        Me.bpnlBsForm.Controls.Add(Me.lblTitle)
        Me.bpnlBsForm.Size = New System.Drawing.Size(664, 451)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTitle, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTitleLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLicenseType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtLicenseType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEndDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblRemainDay, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGraceDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSLPMKey, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtSLPMKey, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnValidateKey, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.pnlSLPM, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dtpEndDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dtpGraceDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtRemainDay, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.picBoxSLPM, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(664, 25)
        Me.tlbBsForm.TabIndex = 15
        '
        'lblTitleLine
        '
        Me.lblTitleLine.AutoSize = True
        Me.lblTitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTitleLine.Location = New System.Drawing.Point(453, 35)
        Me.lblTitleLine.Name = "lblTitleLine"
        Me.lblTitleLine.Size = New System.Drawing.Size(205, 13)
        Me.lblTitleLine.TabIndex = 2
        Me.lblTitleLine.Text = "_________________________________"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTitle.Location = New System.Drawing.Point(6, 36)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(444, 15)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Please specify ObreRix Subcription/Lease License activation key"
        '
        'txtLicenseType
        '
        Me.txtLicenseType.Enabled = False
        Me.txtLicenseType.Location = New System.Drawing.Point(227, 83)
        Me.txtLicenseType.Name = "txtLicenseType"
        Me.txtLicenseType.ReadOnly = True
        Me.txtLicenseType.Size = New System.Drawing.Size(286, 20)
        Me.txtLicenseType.TabIndex = 4
        '
        'lblLicenseType
        '
        Me.lblLicenseType.AutoSize = True
        Me.lblLicenseType.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenseType.Location = New System.Drawing.Point(224, 65)
        Me.lblLicenseType.Name = "lblLicenseType"
        Me.lblLicenseType.Size = New System.Drawing.Size(130, 13)
        Me.lblLicenseType.TabIndex = 3
        Me.lblLicenseType.Text = "ObreRix License Type"
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.BackColor = System.Drawing.Color.Transparent
        Me.lblEndDate.Location = New System.Drawing.Point(224, 108)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(250, 13)
        Me.lblEndDate.TabIndex = 5
        Me.lblEndDate.Text = "ObreRix Subcription/Lease License Expiry Date"
        '
        'lblRemainDay
        '
        Me.lblRemainDay.AutoSize = True
        Me.lblRemainDay.BackColor = System.Drawing.Color.Transparent
        Me.lblRemainDay.Location = New System.Drawing.Point(224, 152)
        Me.lblRemainDay.Name = "lblRemainDay"
        Me.lblRemainDay.Size = New System.Drawing.Size(268, 13)
        Me.lblRemainDay.TabIndex = 7
        Me.lblRemainDay.Text = "ObreRix Subcription/Lease License Remaining Day"
        '
        'lblGraceDate
        '
        Me.lblGraceDate.AutoSize = True
        Me.lblGraceDate.BackColor = System.Drawing.Color.Transparent
        Me.lblGraceDate.Location = New System.Drawing.Point(224, 195)
        Me.lblGraceDate.Name = "lblGraceDate"
        Me.lblGraceDate.Size = New System.Drawing.Size(315, 13)
        Me.lblGraceDate.TabIndex = 9
        Me.lblGraceDate.Text = "ObreRix Subcription/Lease License Grace Period Expiry Date"
        '
        'pnlSLPM
        '
        Me.pnlSLPM.BackColor = System.Drawing.Color.Transparent
        Me.pnlSLPM.Controls.Add(Me.lblNewStartDate)
        Me.pnlSLPM.Controls.Add(Me.dtpNewStartDate)
        Me.pnlSLPM.Controls.Add(Me.lblNewEndDate)
        Me.pnlSLPM.Controls.Add(Me.dtpNewEndDate)
        Me.pnlSLPM.Location = New System.Drawing.Point(222, 282)
        Me.pnlSLPM.Name = "pnlSLPM"
        Me.pnlSLPM.Size = New System.Drawing.Size(318, 124)
        Me.pnlSLPM.TabIndex = 14
        '
        'lblNewStartDate
        '
        Me.lblNewStartDate.AutoSize = True
        Me.lblNewStartDate.Location = New System.Drawing.Point(3, 8)
        Me.lblNewStartDate.Name = "lblNewStartDate"
        Me.lblNewStartDate.Size = New System.Drawing.Size(269, 13)
        Me.lblNewStartDate.TabIndex = 1
        Me.lblNewStartDate.Text = "ObreRix Subcription/Lease License New Start Date"
        '
        'dtpNewStartDate
        '
        Me.dtpNewStartDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpNewStartDate.CustomFormat = "dd MMM yyyy"
        Me.dtpNewStartDate.Enabled = False
        Me.dtpNewStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNewStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpNewStartDate.Location = New System.Drawing.Point(6, 24)
        Me.dtpNewStartDate.Name = "dtpNewStartDate"
        Me.dtpNewStartDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpNewStartDate.TabIndex = 2
        Me.dtpNewStartDate.TabStop = False
        '
        'lblNewEndDate
        '
        Me.lblNewEndDate.AutoSize = True
        Me.lblNewEndDate.Location = New System.Drawing.Point(3, 60)
        Me.lblNewEndDate.Name = "lblNewEndDate"
        Me.lblNewEndDate.Size = New System.Drawing.Size(275, 13)
        Me.lblNewEndDate.TabIndex = 3
        Me.lblNewEndDate.Text = "ObreRix Subcription/Lease License New Expiry Date"
        '
        'dtpNewEndDate
        '
        Me.dtpNewEndDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpNewEndDate.CustomFormat = "dd MMM yyyy"
        Me.dtpNewEndDate.Enabled = False
        Me.dtpNewEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNewEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpNewEndDate.Location = New System.Drawing.Point(6, 76)
        Me.dtpNewEndDate.Name = "dtpNewEndDate"
        Me.dtpNewEndDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpNewEndDate.TabIndex = 4
        Me.dtpNewEndDate.TabStop = False
        '
        'btnValidateKey
        '
        Me.btnValidateKey.Location = New System.Drawing.Point(546, 255)
        Me.btnValidateKey.Name = "btnValidateKey"
        Me.btnValidateKey.Size = New System.Drawing.Size(107, 23)
        Me.btnValidateKey.TabIndex = 13
        Me.btnValidateKey.Text = "Validate Key"
        Me.btnValidateKey.UseVisualStyleBackColor = True
        '
        'txtSLPMKey
        '
        Me.txtSLPMKey.Location = New System.Drawing.Point(227, 257)
        Me.txtSLPMKey.Name = "txtSLPMKey"
        Me.txtSLPMKey.Size = New System.Drawing.Size(313, 20)
        Me.txtSLPMKey.TabIndex = 12
        '
        'lblSLPMKey
        '
        Me.lblSLPMKey.AutoSize = True
        Me.lblSLPMKey.BackColor = System.Drawing.Color.Transparent
        Me.lblSLPMKey.Location = New System.Drawing.Point(224, 239)
        Me.lblSLPMKey.Name = "lblSLPMKey"
        Me.lblSLPMKey.Size = New System.Drawing.Size(214, 13)
        Me.lblSLPMKey.TabIndex = 11
        Me.lblSLPMKey.Text = "ObreRix Subcription/Lease License Key"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpEndDate.CustomFormat = "dd MMM yyyy"
        Me.dtpEndDate.Enabled = False
        Me.dtpEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEndDate.Location = New System.Drawing.Point(227, 126)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpEndDate.TabIndex = 6
        Me.dtpEndDate.TabStop = False
        '
        'dtpGraceDate
        '
        Me.dtpGraceDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpGraceDate.CustomFormat = "dd MMM yyyy"
        Me.dtpGraceDate.Enabled = False
        Me.dtpGraceDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpGraceDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGraceDate.Location = New System.Drawing.Point(227, 213)
        Me.dtpGraceDate.Name = "dtpGraceDate"
        Me.dtpGraceDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpGraceDate.TabIndex = 10
        Me.dtpGraceDate.TabStop = False
        '
        'txtRemainDay
        '
        Me.txtRemainDay.Enabled = False
        Me.txtRemainDay.Location = New System.Drawing.Point(227, 170)
        Me.txtRemainDay.Name = "txtRemainDay"
        Me.txtRemainDay.ReadOnly = True
        Me.txtRemainDay.Size = New System.Drawing.Size(123, 20)
        Me.txtRemainDay.TabIndex = 8
        Me.txtRemainDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'picBoxSLPM
        '
        Me.picBoxSLPM.Image = My.Resources.Resources.fotolia_809801
        Me.picBoxSLPM.Location = New System.Drawing.Point(6, 55)
        Me.picBoxSLPM.Name = "picBoxSLPM"
        Me.picBoxSLPM.Size = New System.Drawing.Size(213, 390)
        Me.picBoxSLPM.TabIndex = 17
        Me.picBoxSLPM.TabStop = False
        '
        'T_SLPMReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 451)
        Me.Name = "T_SLPMReg"
        Me.Text = "T_SLPMReg"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.pnlSLPM.ResumeLayout(False)
        Me.pnlSLPM.PerformLayout()
        CType(Me.picBoxSLPM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitleLine As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblGraceDate As System.Windows.Forms.Label
    Friend WithEvents lblRemainDay As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents txtLicenseType As System.Windows.Forms.TextBox
    Friend WithEvents lblLicenseType As System.Windows.Forms.Label
    Public WithEvents dtpGraceDate As FMergeControl.FMerge_DatePicker
    Public WithEvents dtpEndDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents pnlSLPM As System.Windows.Forms.Panel
    Friend WithEvents lblNewStartDate As System.Windows.Forms.Label
    Public WithEvents dtpNewStartDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lblNewEndDate As System.Windows.Forms.Label
    Public WithEvents dtpNewEndDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents btnValidateKey As System.Windows.Forms.Button
    Friend WithEvents txtSLPMKey As System.Windows.Forms.TextBox
    Friend WithEvents lblSLPMKey As System.Windows.Forms.Label
    Friend WithEvents txtRemainDay As System.Windows.Forms.TextBox
    Friend WithEvents picBoxSLPM As System.Windows.Forms.PictureBox
End Class
