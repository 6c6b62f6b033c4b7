<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Compare_Ver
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
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblMainCategoryLine = New System.Windows.Forms.Label
        Me.lblMainCategory = New System.Windows.Forms.Label
        Me.lblDescSign = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblCodeSign = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(654, 212)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(646, 186)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryLine)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.TabIndex = 9
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(654, 212)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Comparison Version Maintenance"
        Me.dgvSummary.AddFormName = "Comparison Version Maintenance"
        Me.dgvSummary.DGVTitle = "Comparison Version Maintenance"
        Me.dgvSummary.Size = New System.Drawing.Size(640, 180)
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCode.Location = New System.Drawing.Point(325, 75)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(240, 20)
        Me.txtCode.TabIndex = 5
        Me.txtCode.Tag = ""
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(44, 78)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "Code"
        '
        'lblMainCategoryLine
        '
        Me.lblMainCategoryLine.AutoSize = True
        Me.lblMainCategoryLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblMainCategoryLine.Location = New System.Drawing.Point(250, 46)
        Me.lblMainCategoryLine.Name = "lblMainCategoryLine"
        Me.lblMainCategoryLine.Size = New System.Drawing.Size(373, 13)
        Me.lblMainCategoryLine.TabIndex = 2
        Me.lblMainCategoryLine.Text = "_____________________________________________________________"
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMainCategory.Location = New System.Drawing.Point(11, 46)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(227, 15)
        Me.lblMainCategory.TabIndex = 1
        Me.lblMainCategory.Text = "Comparision Version Maintenance"
        '
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(26, 105)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(325, 103)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(240, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(44, 106)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(26, 78)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        '
        'M_Compare_Ver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(654, 212)
        Me.Name = "M_Compare_Ver"
        Me.Text = "M_Compare_Ver"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblMainCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
End Class
