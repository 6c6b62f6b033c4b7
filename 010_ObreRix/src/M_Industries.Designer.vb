<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Industries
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
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblIndustryCode = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblIndustrySeperator = New System.Windows.Forms.Label
        Me.lblIndustry = New System.Windows.Forms.Label
        Me.txtIndustryCode = New DrateTix.FMerge_TextBox
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(609, 384)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(601, 358)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(601, 358)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtIndustryCode)
        Me.bpnlTabPage.Controls.Add(Me.Label5)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.lblIndustryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblIndustrySeperator)
        Me.bpnlTabPage.Controls.Add(Me.lblIndustry)
        Me.bpnlTabPage.Size = New System.Drawing.Size(595, 352)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblIndustry, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblIndustrySeperator, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblIndustryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtIndustryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(595, 25)
        Me.tlbBsForm.TabIndex = 3
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(609, 384)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "New Industry"
        Me.dgvSummary.AddFormName = "Industry"
        Me.dgvSummary.DGVTitle = "Industry"
        Me.dgvSummary.Size = New System.Drawing.Size(595, 352)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(39, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 60
        Me.Label5.Text = "*"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(39, 81)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 59
        Me.Label7.Text = "*"
        '
        'lblIndustryCode
        '
        Me.lblIndustryCode.AutoSize = True
        Me.lblIndustryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndustryCode.Location = New System.Drawing.Point(57, 81)
        Me.lblIndustryCode.Name = "lblIndustryCode"
        Me.lblIndustryCode.Size = New System.Drawing.Size(81, 15)
        Me.lblIndustryCode.TabIndex = 57
        Me.lblIndustryCode.Text = "Industry Code"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(57, 114)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 55
        Me.lblDescription.Text = "Description"
        '
        'lblIndustrySeperator
        '
        Me.lblIndustrySeperator.AutoSize = True
        Me.lblIndustrySeperator.ForeColor = System.Drawing.Color.Silver
        Me.lblIndustrySeperator.Location = New System.Drawing.Point(84, 43)
        Me.lblIndustrySeperator.Name = "lblIndustrySeperator"
        Me.lblIndustrySeperator.Size = New System.Drawing.Size(469, 13)
        Me.lblIndustrySeperator.TabIndex = 54
        Me.lblIndustrySeperator.Text = "_____________________________________________________________________________"
        '
        'lblIndustry
        '
        Me.lblIndustry.AutoSize = True
        Me.lblIndustry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIndustry.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblIndustry.Location = New System.Drawing.Point(27, 47)
        Me.lblIndustry.Name = "lblIndustry"
        Me.lblIndustry.Size = New System.Drawing.Size(57, 15)
        Me.lblIndustry.TabIndex = 53
        Me.lblIndustry.Text = "Industry"
        '
        'txtIndustryCode
        '
        Me.txtIndustryCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtIndustryCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtIndustryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndustryCode.Location = New System.Drawing.Point(152, 78)
        Me.txtIndustryCode.MaxLength = 10
        Me.txtIndustryCode.Name = "txtIndustryCode"
        Me.txtIndustryCode.Size = New System.Drawing.Size(398, 21)
        Me.txtIndustryCode.TabIndex = 1
        Me.txtIndustryCode.Tag = "IndustriesCode"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(152, 111)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(398, 21)
        Me.txtDescription.TabIndex = 2
        Me.txtDescription.Tag = "Description"
        '
        'M_Industries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.CornflowerBlue
        Me.ClientSize = New System.Drawing.Size(609, 384)
        Me.Name = "M_Industries"
        Me.Text = "Industries Setup"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblIndustryCode As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblIndustrySeperator As System.Windows.Forms.Label
    Friend WithEvents lblIndustry As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents txtIndustryCode As DrateTix.FMerge_TextBox
End Class
