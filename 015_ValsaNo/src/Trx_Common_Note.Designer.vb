<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Common_Note
    Inherits bsFormSingle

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
        Me.lblTELNODORDispLine = New System.Windows.Forms.Label()
        Me.lblTELNODORDisp = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.lblComent = New System.Windows.Forms.Label()
        Me.txtComment = New DrateTix.FMerge_TextBox()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.txtComment)
        Me.bpnlBsForm.Controls.Add(Me.lblComent)
        Me.bpnlBsForm.Controls.Add(Me.txtDescription)
        Me.bpnlBsForm.Controls.Add(Me.lblDescription)
        Me.bpnlBsForm.Controls.Add(Me.txtCode)
        Me.bpnlBsForm.Controls.Add(Me.lblCode)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORDispLine)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORDisp)
        Me.bpnlBsForm.Size = New System.Drawing.Size(544, 223)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORDisp, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORDispLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblComent, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtComment, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = True
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(544, 25)
        Me.tlbBsForm.TabIndex = 9
        '
        'lblTELNODORDispLine
        '
        Me.lblTELNODORDispLine.AutoSize = True
        Me.lblTELNODORDispLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTELNODORDispLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTELNODORDispLine.Location = New System.Drawing.Point(68, 30)
        Me.lblTELNODORDispLine.Name = "lblTELNODORDispLine"
        Me.lblTELNODORDispLine.Size = New System.Drawing.Size(475, 13)
        Me.lblTELNODORDispLine.TabIndex = 2
        Me.lblTELNODORDispLine.Text = "______________________________________________________________________________"
        '
        'lblTELNODORDisp
        '
        Me.lblTELNODORDisp.AutoSize = True
        Me.lblTELNODORDisp.BackColor = System.Drawing.Color.Transparent
        Me.lblTELNODORDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTELNODORDisp.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTELNODORDisp.Location = New System.Drawing.Point(13, 28)
        Me.lblTELNODORDisp.Name = "lblTELNODORDisp"
        Me.lblTELNODORDisp.Size = New System.Drawing.Size(44, 15)
        Me.lblTELNODORDisp.TabIndex = 1
        Me.lblTELNODORDisp.Text = "Notes"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Enabled = False
        Me.txtDescription.Location = New System.Drawing.Point(193, 84)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(240, 20)
        Me.txtDescription.TabIndex = 6
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(26, 87)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(139, 15)
        Me.lblDescription.TabIndex = 5
        Me.lblDescription.Text = "COA Level X Description"
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Enabled = False
        Me.txtCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCode.Location = New System.Drawing.Point(193, 56)
        Me.txtCode.MaxLength = 20
        Me.txtCode.Name = "txtCode"
        Me.txtCode.ReadOnly = True
        Me.txtCode.Size = New System.Drawing.Size(240, 20)
        Me.txtCode.TabIndex = 4
        Me.txtCode.Tag = ""
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.Color.Transparent
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(26, 59)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(106, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "COA Level X Code"
        '
        'lblComent
        '
        Me.lblComent.AutoSize = True
        Me.lblComent.BackColor = System.Drawing.Color.Transparent
        Me.lblComent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblComent.Location = New System.Drawing.Point(26, 113)
        Me.lblComent.Name = "lblComent"
        Me.lblComent.Size = New System.Drawing.Size(61, 15)
        Me.lblComent.TabIndex = 7
        Me.lblComent.Text = "Comment"
        '
        'txtComment
        '
        Me.txtComment.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComment.Location = New System.Drawing.Point(190, 113)
        Me.txtComment.MaxLength = 250
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComment.Size = New System.Drawing.Size(331, 98)
        Me.txtComment.TabIndex = 8
        Me.txtComment.Tag = ""
        '
        'Trx_Common_Note
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 223)
        Me.Name = "Trx_Common_Note"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Notes"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTELNODORDispLine As System.Windows.Forms.Label
    Friend WithEvents lblTELNODORDisp As System.Windows.Forms.Label
    Friend WithEvents lblComent As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents txtComment As DrateTix.FMerge_TextBox
End Class
