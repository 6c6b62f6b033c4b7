<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class T_FullText
    Inherits DrateTix.bsFormSingle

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(T_FullText))
        Me.lblFullText = New System.Windows.Forms.Label()
        Me.lblFullTextLine = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblDesc)
        Me.bpnlBsForm.Controls.Add(Me.lblFullTextLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFullText)
        Me.bpnlBsForm.Size = New System.Drawing.Size(593, 198)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFullText, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFullTextLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDesc, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.TabIndex = 4
        '
        'lblFullText
        '
        Me.lblFullText.AutoSize = True
        Me.lblFullText.BackColor = System.Drawing.Color.Transparent
        Me.lblFullText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFullText.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFullText.Location = New System.Drawing.Point(14, 41)
        Me.lblFullText.Name = "lblFullText"
        Me.lblFullText.Size = New System.Drawing.Size(191, 15)
        Me.lblFullText.TabIndex = 1
        Me.lblFullText.Text = "Full Text Search Unlock Tool"
        '
        'lblFullTextLine
        '
        Me.lblFullTextLine.AutoSize = True
        Me.lblFullTextLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFullTextLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFullTextLine.Location = New System.Drawing.Point(212, 42)
        Me.lblFullTextLine.Name = "lblFullTextLine"
        Me.lblFullTextLine.Size = New System.Drawing.Size(367, 13)
        Me.lblFullTextLine.TabIndex = 2
        Me.lblFullTextLine.Text = "____________________________________________________________"
        '
        'lblDesc
        '
        Me.lblDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDesc.ForeColor = System.Drawing.Color.Black
        Me.lblDesc.Location = New System.Drawing.Point(12, 71)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(572, 33)
        Me.lblDesc.TabIndex = 3
        Me.lblDesc.Text = resources.GetString("lblDesc.Text")
        '
        'T_FullText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(593, 198)
        Me.Name = "T_FullText"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "T_FullText"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFullTextLine As System.Windows.Forms.Label
    Friend WithEvents lblFullText As System.Windows.Forms.Label
    Public WithEvents lblDesc As System.Windows.Forms.Label
End Class
