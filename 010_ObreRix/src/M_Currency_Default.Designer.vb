<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class M_Currency_Default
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
        Me.components = New System.ComponentModel.Container
        Me.dgvCurrency = New DrateTix.FMerge_DataGridViewEntry(components)
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvCurrency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.dgvCurrency)
        Me.bpnlBsForm.Size = New System.Drawing.Size(599, 504)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvCurrency, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(599, 25)
        '
        'dgvCurrency
        '
        Me.dgvCurrency.AllowUserToDeleteRows = False
        Me.dgvCurrency.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCurrency.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCurrency.DataGridContextMenu = False
        Me.dgvCurrency.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvCurrency.Location = New System.Drawing.Point(3, 31)
        Me.dgvCurrency.Name = "dgvCurrency"
        Me.dgvCurrency.Size = New System.Drawing.Size(593, 470)
        Me.dgvCurrency.TabIndex = 4
        '
        'M_Currency_Default
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(599, 504)
        Me.Name = "M_Currency_Default"
        Me.Text = "M_Currency_Default"
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvCurrency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvCurrency As DrateTix.FMerge_DataGridViewEntry
End Class
