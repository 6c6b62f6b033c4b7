<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_RegionMainGroup
    Inherits bsForm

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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvSelectRegion = New DrateTix.FMerge_DataGridView(Me.components)
        Me.lblDescriptionSign = New System.Windows.Forms.Label
        Me.lblRegionCodeSign = New System.Windows.Forms.Label
        Me.txtRegionCode = New DrateTix.FMerge_TextBox
        Me.lblRegionCode = New System.Windows.Forms.Label
        Me.lblSelectRegionLine = New System.Windows.Forms.Label
        Me.lblRegionLine = New System.Windows.Forms.Label
        Me.lblRegion = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblSelectRegion = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.rbtnSAssLoc = New System.Windows.Forms.RadioButton
        Me.rbtnSCustLoc = New System.Windows.Forms.RadioButton
        Me.lblRegionTypeSign = New System.Windows.Forms.Label
        Me.lblRegionType = New System.Windows.Forms.Label
        Me.rbtnCustAssets = New System.Windows.Forms.RadioButton
        Me.rbtnCustLocation = New System.Windows.Forms.RadioButton
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSelectRegion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(606, 427)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.rbtnSAssLoc)
        Me.tabpSummary.Controls.Add(Me.rbtnSCustLoc)
        Me.tabpSummary.Size = New System.Drawing.Size(598, 401)
        Me.tabpSummary.Controls.SetChildIndex(Me.dgvSummary, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.rbtnSCustLoc, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.rbtnSAssLoc, 0)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(598, 401)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.lblRegionTypeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblRegionType)
        Me.bpnlTabPage.Controls.Add(Me.rbtnCustAssets)
        Me.bpnlTabPage.Controls.Add(Me.rbtnCustLocation)
        Me.bpnlTabPage.Controls.Add(Me.dgvSelectRegion)
        Me.bpnlTabPage.Controls.Add(Me.lblDescriptionSign)
        Me.bpnlTabPage.Controls.Add(Me.lblRegionCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.txtRegionCode)
        Me.bpnlTabPage.Controls.Add(Me.lblRegionCode)
        Me.bpnlTabPage.Controls.Add(Me.lblSelectRegionLine)
        Me.bpnlTabPage.Controls.Add(Me.lblRegionLine)
        Me.bpnlTabPage.Controls.Add(Me.lblRegion)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblSelectRegion)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Size = New System.Drawing.Size(592, 395)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelectRegion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRegion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRegionLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelectRegionLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRegionCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRegionCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRegionCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescriptionSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvSelectRegion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnCustLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnCustAssets, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRegionType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRegionTypeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(592, 25)
        Me.tlbBsForm.TabIndex = 17
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(606, 427)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Region Main Group "
        Me.dgvSummary.AddFormName = "Region Main Group Setup"
        Me.dgvSummary.DGVTitle = "Region Main Group Setup"
        Me.dgvSummary.Size = New System.Drawing.Size(592, 395)
        '
        'dgvSelectRegion
        '
        Me.dgvSelectRegion.AllowUserToAddRows = False
        Me.dgvSelectRegion.AllowUserToDeleteRows = False
        Me.dgvSelectRegion.AllowUserToResizeColumns = False
        Me.dgvSelectRegion.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        Me.dgvSelectRegion.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvSelectRegion.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSelectRegion.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelectRegion.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvSelectRegion.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelectRegion.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvSelectRegion.Location = New System.Drawing.Point(61, 186)
        Me.dgvSelectRegion.MultiSelect = False
        Me.dgvSelectRegion.Name = "dgvSelectRegion"
        Me.dgvSelectRegion.ReadOnly = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelectRegion.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvSelectRegion.RowHeadersVisible = False
        Me.dgvSelectRegion.RowHeadersWidth = 20
        Me.dgvSelectRegion.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSelectRegion.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSelectRegion.Size = New System.Drawing.Size(490, 186)
        Me.dgvSelectRegion.TabIndex = 16
        '
        'lblDescriptionSign
        '
        Me.lblDescriptionSign.AutoSize = True
        Me.lblDescriptionSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescriptionSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescriptionSign.Location = New System.Drawing.Point(50, 124)
        Me.lblDescriptionSign.Name = "lblDescriptionSign"
        Me.lblDescriptionSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescriptionSign.TabIndex = 10
        Me.lblDescriptionSign.Text = "*"
        '
        'lblRegionCodeSign
        '
        Me.lblRegionCodeSign.AutoSize = True
        Me.lblRegionCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRegionCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblRegionCodeSign.Location = New System.Drawing.Point(50, 91)
        Me.lblRegionCodeSign.Name = "lblRegionCodeSign"
        Me.lblRegionCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblRegionCodeSign.TabIndex = 7
        Me.lblRegionCodeSign.Text = "*"
        '
        'txtRegionCode
        '
        Me.txtRegionCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtRegionCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRegionCode.Location = New System.Drawing.Point(181, 91)
        Me.txtRegionCode.MaxLength = 8
        Me.txtRegionCode.Name = "txtRegionCode"
        Me.txtRegionCode.Size = New System.Drawing.Size(370, 20)
        Me.txtRegionCode.TabIndex = 9
        Me.txtRegionCode.Tag = "MainRegionCode"
        '
        'lblRegionCode
        '
        Me.lblRegionCode.AutoSize = True
        Me.lblRegionCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRegionCode.Location = New System.Drawing.Point(68, 91)
        Me.lblRegionCode.Name = "lblRegionCode"
        Me.lblRegionCode.Size = New System.Drawing.Size(79, 15)
        Me.lblRegionCode.TabIndex = 8
        Me.lblRegionCode.Text = "Region Code"
        '
        'lblSelectRegionLine
        '
        Me.lblSelectRegionLine.AutoSize = True
        Me.lblSelectRegionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectRegionLine.Location = New System.Drawing.Point(197, 149)
        Me.lblSelectRegionLine.Name = "lblSelectRegionLine"
        Me.lblSelectRegionLine.Size = New System.Drawing.Size(367, 13)
        Me.lblSelectRegionLine.TabIndex = 14
        Me.lblSelectRegionLine.Text = "____________________________________________________________"
        '
        'lblRegionLine
        '
        Me.lblRegionLine.AutoSize = True
        Me.lblRegionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblRegionLine.Location = New System.Drawing.Point(168, 35)
        Me.lblRegionLine.Name = "lblRegionLine"
        Me.lblRegionLine.Size = New System.Drawing.Size(397, 13)
        Me.lblRegionLine.TabIndex = 2
        Me.lblRegionLine.Text = "_________________________________________________________________"
        '
        'lblRegion
        '
        Me.lblRegion.AutoSize = True
        Me.lblRegion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRegion.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRegion.Location = New System.Drawing.Point(35, 33)
        Me.lblRegion.Name = "lblRegion"
        Me.lblRegion.Size = New System.Drawing.Size(132, 15)
        Me.lblRegion.TabIndex = 1
        Me.lblRegion.Text = "Region Main Group"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(181, 122)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 12
        Me.txtDescription.Tag = "Description"
        '
        'lblSelectRegion
        '
        Me.lblSelectRegion.AutoSize = True
        Me.lblSelectRegion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectRegion.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectRegion.Location = New System.Drawing.Point(35, 148)
        Me.lblSelectRegion.Name = "lblSelectRegion"
        Me.lblSelectRegion.Size = New System.Drawing.Size(163, 15)
        Me.lblSelectRegion.TabIndex = 13
        Me.lblSelectRegion.Text = "Select Region Subgroup"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(68, 124)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 11
        Me.lblDescription.Text = "Description"
        '
        'rbtnSAssLoc
        '
        Me.rbtnSAssLoc.AutoSize = True
        Me.rbtnSAssLoc.Location = New System.Drawing.Point(417, 35)
        Me.rbtnSAssLoc.Name = "rbtnSAssLoc"
        Me.rbtnSAssLoc.Size = New System.Drawing.Size(95, 17)
        Me.rbtnSAssLoc.TabIndex = 2
        Me.rbtnSAssLoc.Text = "Asset Location"
        Me.rbtnSAssLoc.UseVisualStyleBackColor = True
        '
        'rbtnSCustLoc
        '
        Me.rbtnSCustLoc.AutoSize = True
        Me.rbtnSCustLoc.Checked = True
        Me.rbtnSCustLoc.Location = New System.Drawing.Point(269, 35)
        Me.rbtnSCustLoc.Name = "rbtnSCustLoc"
        Me.rbtnSCustLoc.Size = New System.Drawing.Size(113, 17)
        Me.rbtnSCustLoc.TabIndex = 1
        Me.rbtnSCustLoc.TabStop = True
        Me.rbtnSCustLoc.Text = "Customer Location"
        Me.rbtnSCustLoc.UseVisualStyleBackColor = True
        '
        'lblRegionTypeSign
        '
        Me.lblRegionTypeSign.AutoSize = True
        Me.lblRegionTypeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRegionTypeSign.ForeColor = System.Drawing.Color.Red
        Me.lblRegionTypeSign.Location = New System.Drawing.Point(50, 63)
        Me.lblRegionTypeSign.Name = "lblRegionTypeSign"
        Me.lblRegionTypeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblRegionTypeSign.TabIndex = 3
        Me.lblRegionTypeSign.Text = "*"
        '
        'lblRegionType
        '
        Me.lblRegionType.AutoSize = True
        Me.lblRegionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRegionType.Location = New System.Drawing.Point(68, 63)
        Me.lblRegionType.Name = "lblRegionType"
        Me.lblRegionType.Size = New System.Drawing.Size(76, 15)
        Me.lblRegionType.TabIndex = 4
        Me.lblRegionType.Text = "Region Type"
        '
        'rbtnCustAssets
        '
        Me.rbtnCustAssets.AutoSize = True
        Me.rbtnCustAssets.Location = New System.Drawing.Point(300, 63)
        Me.rbtnCustAssets.Name = "rbtnCustAssets"
        Me.rbtnCustAssets.Size = New System.Drawing.Size(95, 17)
        Me.rbtnCustAssets.TabIndex = 6
        Me.rbtnCustAssets.TabStop = True
        Me.rbtnCustAssets.Text = "Asset Location"
        Me.rbtnCustAssets.UseVisualStyleBackColor = True
        '
        'rbtnCustLocation
        '
        Me.rbtnCustLocation.AutoSize = True
        Me.rbtnCustLocation.Checked = True
        Me.rbtnCustLocation.Location = New System.Drawing.Point(181, 64)
        Me.rbtnCustLocation.Name = "rbtnCustLocation"
        Me.rbtnCustLocation.Size = New System.Drawing.Size(113, 17)
        Me.rbtnCustLocation.TabIndex = 5
        Me.rbtnCustLocation.TabStop = True
        Me.rbtnCustLocation.Text = "Customer Location"
        Me.rbtnCustLocation.UseVisualStyleBackColor = True
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.Location = New System.Drawing.Point(481, 168)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAll.TabIndex = 15
        Me.chkShowAll.TabStop = False
        Me.chkShowAll.Text = "Show All"
        Me.chkShowAll.UseVisualStyleBackColor = True
        '
        'M_RegionMainGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 427)
        Me.Name = "M_RegionMainGroup"
        Me.Text = "Region Main Group Setup"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpSummary.PerformLayout()
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvSelectRegion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvSelectRegion As DrateTix.FMerge_DataGridView
    Friend WithEvents lblDescriptionSign As System.Windows.Forms.Label
    Friend WithEvents lblRegionCodeSign As System.Windows.Forms.Label
    Friend WithEvents txtRegionCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblRegionCode As System.Windows.Forms.Label
    Friend WithEvents lblSelectRegionLine As System.Windows.Forms.Label
    Friend WithEvents lblRegionLine As System.Windows.Forms.Label
    Friend WithEvents lblRegion As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblSelectRegion As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents rbtnSAssLoc As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnSCustLoc As System.Windows.Forms.RadioButton
    Friend WithEvents lblRegionTypeSign As System.Windows.Forms.Label
    Friend WithEvents lblRegionType As System.Windows.Forms.Label
    Friend WithEvents rbtnCustAssets As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnCustLocation As System.Windows.Forms.RadioButton
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
End Class
