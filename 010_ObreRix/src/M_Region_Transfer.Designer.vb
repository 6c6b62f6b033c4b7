<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Region_Transfer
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblFromRegion = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.dgvCountry = New DrateTix.FMerge_DataGridView(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblToRegion = New System.Windows.Forms.Label
        Me.cboFromRegion = New DrateTix.FMerge_LookUp
        Me.cboToRegion = New DrateTix.FMerge_LookUp
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.lblRegionType = New System.Windows.Forms.Label
        Me.rbtnCustAssets = New System.Windows.Forms.RadioButton
        Me.rbtnCustLocation = New System.Windows.Forms.RadioButton
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblRegionType)
        Me.bpnlBsForm.Controls.Add(Me.rbtnCustAssets)
        Me.bpnlBsForm.Controls.Add(Me.rbtnCustLocation)
        Me.bpnlBsForm.Controls.Add(Me.ProgressBar)
        Me.bpnlBsForm.Controls.Add(Me.cboToRegion)
        Me.bpnlBsForm.Controls.Add(Me.cboFromRegion)
        Me.bpnlBsForm.Controls.Add(Me.lblToRegion)
        Me.bpnlBsForm.Controls.Add(Me.dgvCountry)
        Me.bpnlBsForm.Controls.Add(Me.Label5)
        Me.bpnlBsForm.Controls.Add(Me.Label3)
        Me.bpnlBsForm.Controls.Add(Me.Label17)
        Me.bpnlBsForm.Controls.Add(Me.Label4)
        Me.bpnlBsForm.Controls.Add(Me.lblFromRegion)
        Me.bpnlBsForm.Size = New System.Drawing.Size(560, 518)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromRegion, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label17, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvCountry, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToRegion, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromRegion, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToRegion, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ProgressBar, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnCustLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnCustAssets, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblRegionType, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(570, 25)
        Me.tlbBsForm.TabIndex = 7
        '
        'lblFromRegion
        '
        Me.lblFromRegion.AutoSize = True
        Me.lblFromRegion.BackColor = System.Drawing.Color.Transparent
        Me.lblFromRegion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFromRegion.Location = New System.Drawing.Point(44, 83)
        Me.lblFromRegion.Name = "lblFromRegion"
        Me.lblFromRegion.Size = New System.Drawing.Size(79, 15)
        Me.lblFromRegion.TabIndex = 51
        Me.lblFromRegion.Text = "From Region"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.ForeColor = System.Drawing.Color.Silver
        Me.Label17.Location = New System.Drawing.Point(76, 36)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(463, 13)
        Me.Label17.TabIndex = 53
        Me.Label17.Text = "____________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label4.Location = New System.Drawing.Point(23, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 15)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Region"
        '
        'dgvCountry
        '
        Me.dgvCountry.AllowUserToAddRows = False
        Me.dgvCountry.AllowUserToDeleteRows = False
        Me.dgvCountry.AllowUserToResizeColumns = False
        Me.dgvCountry.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.dgvCountry.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCountry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCountry.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCountry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCountry.Location = New System.Drawing.Point(47, 164)
        Me.dgvCountry.MultiSelect = False
        Me.dgvCountry.Name = "dgvCountry"
        Me.dgvCountry.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCountry.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvCountry.RowHeadersVisible = False
        Me.dgvCountry.RowHeadersWidth = 20
        Me.dgvCountry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCountry.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCountry.Size = New System.Drawing.Size(490, 322)
        Me.dgvCountry.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.Silver
        Me.Label5.Location = New System.Drawing.Point(118, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(421, 13)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "_____________________________________________________________________"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label3.Location = New System.Drawing.Point(17, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 15)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Select Country"
        '
        'lblToRegion
        '
        Me.lblToRegion.AutoSize = True
        Me.lblToRegion.BackColor = System.Drawing.Color.Transparent
        Me.lblToRegion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblToRegion.Location = New System.Drawing.Point(44, 111)
        Me.lblToRegion.Name = "lblToRegion"
        Me.lblToRegion.Size = New System.Drawing.Size(67, 15)
        Me.lblToRegion.TabIndex = 57
        Me.lblToRegion.Text = "To Region "
        '
        'cboFromRegion
        '
        Me.cboFromRegion.AddFormDescription = Nothing
        Me.cboFromRegion.AddFormName = Nothing
        Me.cboFromRegion.assemblyName = Nothing
        Me.cboFromRegion.BackColor = System.Drawing.Color.Transparent
        Me.cboFromRegion.ConnectionString = Nothing
        Me.cboFromRegion.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromRegion.DecimalPoint = 0
        Me.cboFromRegion.IncludeField = Nothing
        Me.cboFromRegion.IncludeID = False
        Me.cboFromRegion.Location = New System.Drawing.Point(129, 83)
        Me.cboFromRegion.MaxLength = Nothing
        Me.cboFromRegion.Name = "cboFromRegion"
        Me.cboFromRegion.OrderBy = Nothing
        Me.cboFromRegion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromRegion.ReturnValue = Nothing
        Me.cboFromRegion.RowsPerPage = 0
        Me.cboFromRegion.SetQuerry = Nothing
        Me.cboFromRegion.Size = New System.Drawing.Size(332, 21)
        Me.cboFromRegion.StarRankingField = Nothing
        Me.cboFromRegion.TabIndex = 3
        Me.cboFromRegion.Tag = ""
        Me.cboFromRegion.WhereClause = Nothing
        '
        'cboToRegion
        '
        Me.cboToRegion.AddFormDescription = Nothing
        Me.cboToRegion.AddFormName = Nothing
        Me.cboToRegion.assemblyName = Nothing
        Me.cboToRegion.BackColor = System.Drawing.Color.Transparent
        Me.cboToRegion.ConnectionString = Nothing
        Me.cboToRegion.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToRegion.DecimalPoint = 0
        Me.cboToRegion.IncludeField = Nothing
        Me.cboToRegion.IncludeID = False
        Me.cboToRegion.Location = New System.Drawing.Point(129, 110)
        Me.cboToRegion.MaxLength = Nothing
        Me.cboToRegion.Name = "cboToRegion"
        Me.cboToRegion.OrderBy = Nothing
        Me.cboToRegion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToRegion.ReturnValue = Nothing
        Me.cboToRegion.RowsPerPage = 0
        Me.cboToRegion.SetQuerry = Nothing
        Me.cboToRegion.Size = New System.Drawing.Size(332, 21)
        Me.cboToRegion.StarRankingField = Nothing
        Me.cboToRegion.TabIndex = 4
        Me.cboToRegion.Tag = ""
        Me.cboToRegion.WhereClause = Nothing
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(3, 492)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(554, 23)
        Me.ProgressBar.TabIndex = 6
        '
        'lblRegionType
        '
        Me.lblRegionType.AutoSize = True
        Me.lblRegionType.BackColor = System.Drawing.Color.Transparent
        Me.lblRegionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRegionType.Location = New System.Drawing.Point(45, 59)
        Me.lblRegionType.Name = "lblRegionType"
        Me.lblRegionType.Size = New System.Drawing.Size(76, 15)
        Me.lblRegionType.TabIndex = 63
        Me.lblRegionType.Text = "Region Type"
        '
        'rbtnCustAssets
        '
        Me.rbtnCustAssets.AutoSize = True
        Me.rbtnCustAssets.BackColor = System.Drawing.Color.Transparent
        Me.rbtnCustAssets.Location = New System.Drawing.Point(266, 59)
        Me.rbtnCustAssets.Name = "rbtnCustAssets"
        Me.rbtnCustAssets.Size = New System.Drawing.Size(103, 17)
        Me.rbtnCustAssets.TabIndex = 2
        Me.rbtnCustAssets.TabStop = True
        Me.rbtnCustAssets.Text = "Customer Assets"
        Me.rbtnCustAssets.UseVisualStyleBackColor = False
        '
        'rbtnCustLocation
        '
        Me.rbtnCustLocation.AutoSize = True
        Me.rbtnCustLocation.BackColor = System.Drawing.Color.Transparent
        Me.rbtnCustLocation.Checked = True
        Me.rbtnCustLocation.Location = New System.Drawing.Point(131, 59)
        Me.rbtnCustLocation.Name = "rbtnCustLocation"
        Me.rbtnCustLocation.Size = New System.Drawing.Size(113, 17)
        Me.rbtnCustLocation.TabIndex = 1
        Me.rbtnCustLocation.TabStop = True
        Me.rbtnCustLocation.Text = "Customer Location"
        Me.rbtnCustLocation.UseVisualStyleBackColor = False
        '
        'M_Region_Transfer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 518)
        Me.Name = "M_Region_Transfer"
        Me.Text = "Region Transfer"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvCountry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFromRegion As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblToRegion As System.Windows.Forms.Label
    Friend WithEvents dgvCountry As DrateTix.FMerge_DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboToRegion As DrateTix.FMerge_LookUp
    Friend WithEvents cboFromRegion As DrateTix.FMerge_LookUp
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblRegionType As System.Windows.Forms.Label
    Friend WithEvents rbtnCustAssets As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnCustLocation As System.Windows.Forms.RadioButton
End Class
