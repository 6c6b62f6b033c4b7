<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Segmentation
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
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Me.dgvSegmentation = New DrateTix.FMerge_DataGridView(Me.components)
		Me.bpnlBsForm.SuspendLayout()
		CType(Me.dgvSegmentation, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'bpnlBsForm
		'
		Me.bpnlBsForm.Controls.Add(Me.dgvSegmentation)
		Me.bpnlBsForm.Size = New System.Drawing.Size(701, 518)
		Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
		Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvSegmentation, 0)
		'
		'tlbBsForm
		'
		Me.tlbBsForm.ShowExportButton = False
		Me.tlbBsForm.ShowGenerateButton = False
		Me.tlbBsForm.ShowImportButton = False
		Me.tlbBsForm.ShowPrintButton = False
		Me.tlbBsForm.ShowProcessButton = False
		Me.tlbBsForm.ShowSaveNCloseButton = True
		Me.tlbBsForm.Size = New System.Drawing.Size(701, 25)
		'
		'dgvSegmentation
		'
		Me.dgvSegmentation.AllowUserToAddRows = False
		Me.dgvSegmentation.AllowUserToDeleteRows = False
		Me.dgvSegmentation.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
		DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dgvSegmentation.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
		Me.dgvSegmentation.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dgvSegmentation.DefaultCellStyle = DataGridViewCellStyle2
		Me.dgvSegmentation.Dock = System.Windows.Forms.DockStyle.Fill
		Me.dgvSegmentation.Location = New System.Drawing.Point(0, 25)
		Me.dgvSegmentation.MultiSelect = False
		Me.dgvSegmentation.Name = "dgvSegmentation"
		Me.dgvSegmentation.ReadOnly = True
		DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dgvSegmentation.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
		Me.dgvSegmentation.RowHeadersWidth = 20
		Me.dgvSegmentation.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
		Me.dgvSegmentation.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
		Me.dgvSegmentation.Size = New System.Drawing.Size(701, 493)
		Me.dgvSegmentation.TabIndex = 1
		'
		'M_Segmentation
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(701, 518)
		Me.Name = "M_Segmentation"
		Me.Text = "Segmentation Setup"
		Me.bpnlBsForm.ResumeLayout(False)
		CType(Me.dgvSegmentation, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#Region "Controls"
	Friend WithEvents dgvSegmentation As DrateTix.FMerge_DataGridView
#End Region 'Controls
End Class
