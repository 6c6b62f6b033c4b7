<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Currency
    Inherits bsFormSingle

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
        Me.components = New System.ComponentModel.Container
        Me.dgvCurrency = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkAll = New System.Windows.Forms.CheckBox()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvCurrency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.dgvCurrency)
        Me.bpnlBsForm.Controls.Add(Me.chkAll)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAll, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvCurrency, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.TabIndex = 3
        '
        'dgvCurrency
        '
        Me.dgvCurrency.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCurrency.DataGridContextMenu = False
        Me.dgvCurrency.Location = New System.Drawing.Point(3, 55)
        Me.dgvCurrency.Name = "dgvCurrency"
        Me.dgvCurrency.Size = New System.Drawing.Size(587, 460)
        Me.dgvCurrency.TabIndex = 2
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.BackColor = System.Drawing.Color.Transparent
        Me.chkAll.Location = New System.Drawing.Point(523, 32)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(67, 17)
        Me.chkAll.TabIndex = 1
        Me.chkAll.TabStop = False
        Me.chkAll.Text = "Show All"
        Me.chkAll.UseVisualStyleBackColor = False
        '
        'M_Currency
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(593, 518)
        Me.Name = "M_Currency"
        Me.Text = "Currency"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvCurrency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvCurrency As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
End Class
