<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_GroupProfile_CFProfDiscOps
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
        Me.components = New System.ComponentModel.Container()
        Me.lblDetailsLine = New System.Windows.Forms.Label()
        Me.txtGroupName = New DrateTix.FMerge_TextBox()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.lblGroupName = New System.Windows.Forms.Label()
        Me.lblTaxationLine = New System.Windows.Forms.Label()
        Me.lblTaxation = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.dgvDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblTaxationLine)
        Me.bpnlBsForm.Controls.Add(Me.lblTaxation)
        Me.bpnlBsForm.Controls.Add(Me.lblDetailsLine)
        Me.bpnlBsForm.Controls.Add(Me.txtGroupName)
        Me.bpnlBsForm.Controls.Add(Me.lblDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblGroupName)
        Me.bpnlBsForm.Size = New System.Drawing.Size(684, 287)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroupName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtGroupName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTaxation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTaxationLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvDetails, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCloseButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(684, 25)
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.BackColor = System.Drawing.Color.Transparent
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailsLine.Location = New System.Drawing.Point(69, 40)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(607, 13)
        Me.lblDetailsLine.TabIndex = 2
        Me.lblDetailsLine.Text = "____________________________________________________________________________________________________"
        '
        'txtGroupName
        '
        Me.txtGroupName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtGroupName.Location = New System.Drawing.Point(234, 65)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(400, 20)
        Me.txtGroupName.TabIndex = 4
        Me.txtGroupName.Tag = "GroupName"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(14, 41)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 1
        Me.lblDetails.Text = "Details"
        '
        'lblGroupName
        '
        Me.lblGroupName.AutoSize = True
        Me.lblGroupName.BackColor = System.Drawing.Color.Transparent
        Me.lblGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupName.Location = New System.Drawing.Point(39, 68)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Size = New System.Drawing.Size(78, 15)
        Me.lblGroupName.TabIndex = 3
        Me.lblGroupName.Text = "Group Name"
        '
        'lblTaxationLine
        '
        Me.lblTaxationLine.AutoSize = True
        Me.lblTaxationLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTaxationLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTaxationLine.Location = New System.Drawing.Point(321, 100)
        Me.lblTaxationLine.Name = "lblTaxationLine"
        Me.lblTaxationLine.Size = New System.Drawing.Size(355, 13)
        Me.lblTaxationLine.TabIndex = 6
        Me.lblTaxationLine.Text = "__________________________________________________________"
        '
        'lblTaxation
        '
        Me.lblTaxation.AutoSize = True
        Me.lblTaxation.BackColor = System.Drawing.Color.Transparent
        Me.lblTaxation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTaxation.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTaxation.Location = New System.Drawing.Point(14, 101)
        Me.lblTaxation.Name = "lblTaxation"
        Me.lblTaxation.Size = New System.Drawing.Size(302, 15)
        Me.lblTaxation.TabIndex = 5
        Me.lblTaxation.Text = "Taxation accounts for discontinued operations"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = True
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(28, 129)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(632, 146)
        Me.dgvDetails.TabIndex = 7
        '
        'M_GroupProfile_CFProfDiscOps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 287)
        Me.Name = "M_GroupProfile_CFProfDiscOps"
        Me.Text = "CF Profile for Discontinued Operations"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents txtGroupName As DrateTix.FMerge_TextBox
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblGroupName As System.Windows.Forms.Label
    Friend WithEvents lblTaxationLine As System.Windows.Forms.Label
    Friend WithEvents lblTaxation As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
End Class
