<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Industry_Transfer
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblFromIndustry = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblIndustrySubGrp = New System.Windows.Forms.Label
        Me.dgvIndustry = New DrateTix.FMerge_DataGridView(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblSelIndustry = New System.Windows.Forms.Label
        Me.lblToIndustry = New System.Windows.Forms.Label
        Me.cboFromIndustry = New DrateTix.FMerge_LookUp
        Me.cboToIndustry = New DrateTix.FMerge_LookUp
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvIndustry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.ProgressBar)
        Me.bpnlBsForm.Controls.Add(Me.cboToIndustry)
        Me.bpnlBsForm.Controls.Add(Me.cboFromIndustry)
        Me.bpnlBsForm.Controls.Add(Me.lblToIndustry)
        Me.bpnlBsForm.Controls.Add(Me.dgvIndustry)
        Me.bpnlBsForm.Controls.Add(Me.Label5)
        Me.bpnlBsForm.Controls.Add(Me.lblSelIndustry)
        Me.bpnlBsForm.Controls.Add(Me.Label17)
        Me.bpnlBsForm.Controls.Add(Me.lblIndustrySubGrp)
        Me.bpnlBsForm.Controls.Add(Me.lblFromIndustry)
        Me.bpnlBsForm.Size = New System.Drawing.Size(560, 518)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromIndustry, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblIndustrySubGrp, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label17, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelIndustry, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvIndustry, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToIndustry, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromIndustry, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToIndustry, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ProgressBar, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(567, 25)
        Me.tlbBsForm.TabIndex = 5
        '
        'lblFromIndustry
        '
        Me.lblFromIndustry.AutoSize = True
        Me.lblFromIndustry.BackColor = System.Drawing.Color.Transparent
        Me.lblFromIndustry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFromIndustry.Location = New System.Drawing.Point(44, 71)
        Me.lblFromIndustry.Name = "lblFromIndustry"
        Me.lblFromIndustry.Size = New System.Drawing.Size(143, 15)
        Me.lblFromIndustry.TabIndex = 51
        Me.lblFromIndustry.Text = "From Industry Sub Group"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.ForeColor = System.Drawing.Color.Silver
        Me.Label17.Location = New System.Drawing.Point(151, 45)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(397, 13)
        Me.Label17.TabIndex = 53
        Me.Label17.Text = "_________________________________________________________________"
        '
        'lblIndustrySubGrp
        '
        Me.lblIndustrySubGrp.AutoSize = True
        Me.lblIndustrySubGrp.BackColor = System.Drawing.Color.Transparent
        Me.lblIndustrySubGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIndustrySubGrp.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblIndustrySubGrp.Location = New System.Drawing.Point(23, 45)
        Me.lblIndustrySubGrp.Name = "lblIndustrySubGrp"
        Me.lblIndustrySubGrp.Size = New System.Drawing.Size(129, 15)
        Me.lblIndustrySubGrp.TabIndex = 52
        Me.lblIndustrySubGrp.Text = "Industry Sub Group"
        '
        'dgvIndustry
        '
        Me.dgvIndustry.AllowUserToAddRows = False
        Me.dgvIndustry.AllowUserToDeleteRows = False
        Me.dgvIndustry.AllowUserToResizeColumns = False
        Me.dgvIndustry.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.dgvIndustry.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvIndustry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvIndustry.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvIndustry.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvIndustry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvIndustry.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvIndustry.Location = New System.Drawing.Point(47, 164)
        Me.dgvIndustry.MultiSelect = False
        Me.dgvIndustry.Name = "dgvIndustry"
        Me.dgvIndustry.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvIndustry.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvIndustry.RowHeadersVisible = False
        Me.dgvIndustry.RowHeadersWidth = 20
        Me.dgvIndustry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvIndustry.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvIndustry.Size = New System.Drawing.Size(490, 322)
        Me.dgvIndustry.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.Silver
        Me.Label5.Location = New System.Drawing.Point(116, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(421, 13)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "_____________________________________________________________________"
        '
        'lblSelIndustry
        '
        Me.lblSelIndustry.AutoSize = True
        Me.lblSelIndustry.BackColor = System.Drawing.Color.Transparent
        Me.lblSelIndustry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelIndustry.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelIndustry.Location = New System.Drawing.Point(17, 135)
        Me.lblSelIndustry.Name = "lblSelIndustry"
        Me.lblSelIndustry.Size = New System.Drawing.Size(101, 15)
        Me.lblSelIndustry.TabIndex = 55
        Me.lblSelIndustry.Text = "Select Industry"
        '
        'lblToIndustry
        '
        Me.lblToIndustry.AutoSize = True
        Me.lblToIndustry.BackColor = System.Drawing.Color.Transparent
        Me.lblToIndustry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblToIndustry.Location = New System.Drawing.Point(44, 99)
        Me.lblToIndustry.Name = "lblToIndustry"
        Me.lblToIndustry.Size = New System.Drawing.Size(128, 15)
        Me.lblToIndustry.TabIndex = 57
        Me.lblToIndustry.Text = "To Industry Sub Group"
        '
        'cboFromIndustry
        '
        Me.cboFromIndustry.AddFormDescription = Nothing
        Me.cboFromIndustry.AddFormName = Nothing
        Me.cboFromIndustry.assemblyName = Nothing
        Me.cboFromIndustry.BackColor = System.Drawing.Color.Transparent
        Me.cboFromIndustry.ConnectionString = Nothing
        Me.cboFromIndustry.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromIndustry.DecimalPoint = 0
        Me.cboFromIndustry.IncludeField = Nothing
        Me.cboFromIndustry.IncludeID = False
        Me.cboFromIndustry.Location = New System.Drawing.Point(193, 71)
        Me.cboFromIndustry.MaxLength = Nothing
        Me.cboFromIndustry.Name = "cboFromIndustry"
        Me.cboFromIndustry.OrderBy = Nothing
        Me.cboFromIndustry.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromIndustry.ReturnValue = Nothing
        Me.cboFromIndustry.RowsPerPage = 0
        Me.cboFromIndustry.SetQuerry = Nothing
        Me.cboFromIndustry.Size = New System.Drawing.Size(332, 21)
        Me.cboFromIndustry.StarRankingField = Nothing
        Me.cboFromIndustry.TabIndex = 1
        Me.cboFromIndustry.Tag = ""
        Me.cboFromIndustry.WhereClause = Nothing
        '
        'cboToIndustry
        '
        Me.cboToIndustry.AddFormDescription = Nothing
        Me.cboToIndustry.AddFormName = Nothing
        Me.cboToIndustry.assemblyName = Nothing
        Me.cboToIndustry.BackColor = System.Drawing.Color.Transparent
        Me.cboToIndustry.ConnectionString = Nothing
        Me.cboToIndustry.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToIndustry.DecimalPoint = 0
        Me.cboToIndustry.IncludeField = Nothing
        Me.cboToIndustry.IncludeID = False
        Me.cboToIndustry.Location = New System.Drawing.Point(193, 98)
        Me.cboToIndustry.MaxLength = Nothing
        Me.cboToIndustry.Name = "cboToIndustry"
        Me.cboToIndustry.OrderBy = Nothing
        Me.cboToIndustry.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToIndustry.ReturnValue = Nothing
        Me.cboToIndustry.RowsPerPage = 0
        Me.cboToIndustry.SetQuerry = Nothing
        Me.cboToIndustry.Size = New System.Drawing.Size(332, 21)
        Me.cboToIndustry.StarRankingField = Nothing
        Me.cboToIndustry.TabIndex = 2
        Me.cboToIndustry.Tag = ""
        Me.cboToIndustry.WhereClause = Nothing
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(3, 492)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(554, 23)
        Me.ProgressBar.TabIndex = 4
        '
        'M_Industry_Transfer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 518)
        Me.Name = "M_Industry_Transfer"
        Me.Text = "M_Region_Transfer"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvIndustry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFromIndustry As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblIndustrySubGrp As System.Windows.Forms.Label
    Friend WithEvents lblToIndustry As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblSelIndustry As System.Windows.Forms.Label
    Friend WithEvents cboToIndustry As DrateTix.FMerge_LookUp
    Friend WithEvents cboFromIndustry As DrateTix.FMerge_LookUp
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents dgvIndustry As DrateTix.FMerge_DataGridView

End Class
