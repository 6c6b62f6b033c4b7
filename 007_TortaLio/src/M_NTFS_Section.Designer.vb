<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_NTFS_Section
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
        Me.lblCodeSign = New System.Windows.Forms.Label
        Me.lblDescSign = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtMainCategoryCode = New DrateTix.FMerge_TextBox
        Me.lblMainCategoryCode = New System.Windows.Forms.Label
        Me.lblMainTranxLine = New System.Windows.Forms.Label
        Me.lblMainTranx = New System.Windows.Forms.Label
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
        Me.bpnlTabPage.Controls.Add(Me.lblMainTranxLine)
        Me.bpnlTabPage.Controls.Add(Me.lblMainTranx)
        Me.bpnlTabPage.Size = New System.Drawing.Size(570, 330)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainTranx, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainTranxLine, 0)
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
        Me.tlbBsForm.TabIndex = 9
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(584, 362)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "NTFS Section"
        Me.dgvSummary.AddFormName = "NTFS Section"
        Me.dgvSummary.DGVTitle = "NTFS Section"
        Me.dgvSummary.Size = New System.Drawing.Size(570, 330)
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(24, 73)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        '
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(24, 109)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(156, 108)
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
        Me.lblDescription.Location = New System.Drawing.Point(42, 110)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'txtMainCategoryCode
        '
        Me.txtMainCategoryCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtMainCategoryCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtMainCategoryCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMainCategoryCode.Location = New System.Drawing.Point(156, 70)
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
        Me.lblMainCategoryCode.Location = New System.Drawing.Point(42, 72)
        Me.lblMainCategoryCode.Name = "lblMainCategoryCode"
        Me.lblMainCategoryCode.Size = New System.Drawing.Size(80, 15)
        Me.lblMainCategoryCode.TabIndex = 4
        Me.lblMainCategoryCode.Text = "Section Code"
        '
        'lblMainTranxLine
        '
        Me.lblMainTranxLine.AutoSize = True
        Me.lblMainTranxLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblMainTranxLine.Location = New System.Drawing.Point(75, 41)
        Me.lblMainTranxLine.Name = "lblMainTranxLine"
        Me.lblMainTranxLine.Size = New System.Drawing.Size(493, 13)
        Me.lblMainTranxLine.TabIndex = 2
        Me.lblMainTranxLine.Text = "_________________________________________________________________________________"
        '
        'lblMainTranx
        '
        Me.lblMainTranx.AutoSize = True
        Me.lblMainTranx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainTranx.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMainTranx.Location = New System.Drawing.Point(9, 41)
        Me.lblMainTranx.Name = "lblMainTranx"
        Me.lblMainTranx.Size = New System.Drawing.Size(55, 15)
        Me.lblMainTranx.TabIndex = 1
        Me.lblMainTranx.Text = "Section"
        '
        'M_NTFS_Section
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 362)
        Me.Name = "M_NTFS_Section"
        Me.Text = "M_NTFS_Section"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtMainCategoryCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblMainCategoryCode As System.Windows.Forms.Label
    Friend WithEvents lblMainTranxLine As System.Windows.Forms.Label
    Friend WithEvents lblMainTranx As System.Windows.Forms.Label

End Class
