<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_InvTran_AgrCode_Setup
    Inherits bsForm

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
        Me.lblNoteDesc = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDesc = New System.Windows.Forms.Label
        Me.lblAggregateCode2Line = New System.Windows.Forms.Label
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(634, 282)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(626, 256)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(626, 256)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2Line)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.lblNoteDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Size = New System.Drawing.Size(620, 250)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoteDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2Line, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(620, 25)
        Me.tlbBsForm.TabIndex = 6
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(634, 282)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Aggregate Code 2 Filtering (Adv Interco - Proof of NCI)"
        Me.dgvSummary.AddFormName = "Aggregate Code 2 Filtering (Adv Interco - Proof of NCI)"
        Me.dgvSummary.DGVTitle = "Aggregate Code 2 Filtering (Adv Interco - Proof of NCI)"
        Me.dgvSummary.Size = New System.Drawing.Size(620, 250)
        '
        'lblNoteDesc
        '
        Me.lblNoteDesc.AutoSize = True
        Me.lblNoteDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNoteDesc.ForeColor = System.Drawing.Color.Red
        Me.lblNoteDesc.Location = New System.Drawing.Point(50, 87)
        Me.lblNoteDesc.Name = "lblNoteDesc"
        Me.lblNoteDesc.Size = New System.Drawing.Size(12, 13)
        Me.lblNoteDesc.TabIndex = 3
        Me.lblNoteDesc.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(201, 85)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(342, 20)
        Me.txtDescription.TabIndex = 5
        Me.txtDescription.Tag = "Description"
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(64, 87)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 4
        Me.lblDesc.Text = "Description"
        '
        'lblAggregateCode2Line
        '
        Me.lblAggregateCode2Line.AutoSize = True
        Me.lblAggregateCode2Line.ForeColor = System.Drawing.Color.Silver
        Me.lblAggregateCode2Line.Location = New System.Drawing.Point(153, 48)
        Me.lblAggregateCode2Line.Name = "lblAggregateCode2Line"
        Me.lblAggregateCode2Line.Size = New System.Drawing.Size(415, 13)
        Me.lblAggregateCode2Line.TabIndex = 2
        Me.lblAggregateCode2Line.Text = "________________________________________________________________" & _
            "____"
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAggregateCode2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAggregateCode2.Location = New System.Drawing.Point(18, 51)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(121, 15)
        Me.lblAggregateCode2.TabIndex = 1
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'M_InvTran_AgrCode_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 282)
        Me.Name = "M_InvTran_AgrCode_Setup"
        Me.Text = "Aggregate Code 2 Filtering (Adv Interco - Proof of NCI)"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblNoteDesc As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lblAggregateCode2Line As System.Windows.Forms.Label
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label

End Class
