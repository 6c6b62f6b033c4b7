<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_NTFS_CategoryType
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
        Me.txtMainCategoryCode = New DrateTix.FMerge_TextBox
        Me.lblMainCategoryCode = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(584, 362)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(576, 336)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(576, 336)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtMainCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryLine)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(570, 330)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtMainCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(570, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(584, 362)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "NTFS Category Type"
        Me.dgvSummary.AddFormName = "NTFS Category Type"
        Me.dgvSummary.DGVTitle = "NTFS Category Type"
        Me.dgvSummary.Size = New System.Drawing.Size(570, 330)
        '
        'txtMainCategoryCode
        '
        Me.txtMainCategoryCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtMainCategoryCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtMainCategoryCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMainCategoryCode.Location = New System.Drawing.Point(168, 75)
        Me.txtMainCategoryCode.MaxLength = 8
        Me.txtMainCategoryCode.Name = "txtMainCategoryCode"
        Me.txtMainCategoryCode.Size = New System.Drawing.Size(370, 20)
        Me.txtMainCategoryCode.TabIndex = 5
        Me.txtMainCategoryCode.Tag = ""
        '
        'lblMainCategoryCode
        '
        Me.lblMainCategoryCode.AutoSize = True
        Me.lblMainCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategoryCode.Location = New System.Drawing.Point(44, 77)
        Me.lblMainCategoryCode.Name = "lblMainCategoryCode"
        Me.lblMainCategoryCode.Size = New System.Drawing.Size(116, 15)
        Me.lblMainCategoryCode.TabIndex = 4
        Me.lblMainCategoryCode.Text = "Category Type Code"
        '
        'lblMainCategoryLine
        '
        Me.lblMainCategoryLine.AutoSize = True
        Me.lblMainCategoryLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblMainCategoryLine.Location = New System.Drawing.Point(119, 46)
        Me.lblMainCategoryLine.Name = "lblMainCategoryLine"
        Me.lblMainCategoryLine.Size = New System.Drawing.Size(445, 13)
        Me.lblMainCategoryLine.TabIndex = 2
        Me.lblMainCategoryLine.Text = "_________________________________________________________________________"
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMainCategory.Location = New System.Drawing.Point(11, 46)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(97, 15)
        Me.lblMainCategory.TabIndex = 1
        Me.lblMainCategory.Text = "Category Type"
        '
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(26, 114)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(168, 113)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(44, 115)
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
        'M_NTFS_CategoryType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 362)
        Me.Name = "M_NTFS_CategoryType"
        Me.Text = "M_NTFS_CategoryType"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtMainCategoryCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblMainCategoryCode As System.Windows.Forms.Label
    Friend WithEvents lblMainCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
End Class
