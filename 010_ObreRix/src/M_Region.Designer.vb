<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Region
    Inherits DrateTix.bsForm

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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtRegionCode = New DrateTix.FMerge_TextBox
        Me.lblRegionCode = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.dgvSelectIndustry = New DrateTix.FMerge_DataGridView(Me.components)
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.rbtnCustLocation = New System.Windows.Forms.RadioButton()
        Me.rbtnCustAssets = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblRegionType = New System.Windows.Forms.Label()
        Me.rbtnSAssLoc = New System.Windows.Forms.RadioButton()
        Me.rbtnSCustLoc = New System.Windows.Forms.RadioButton()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSelectIndustry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(607, 591)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.rbtnSAssLoc)
        Me.tabpSummary.Controls.Add(Me.rbtnSCustLoc)
        Me.tabpSummary.Size = New System.Drawing.Size(599, 565)
        Me.tabpSummary.Controls.SetChildIndex(Me.dgvSummary, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.rbtnSCustLoc, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.rbtnSAssLoc, 0)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(599, 565)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.lblRegionType)
        Me.bpnlTabPage.Controls.Add(Me.rbtnCustAssets)
        Me.bpnlTabPage.Controls.Add(Me.rbtnCustLocation)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.dgvSelectIndustry)
        Me.bpnlTabPage.Controls.Add(Me.Label8)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.txtRegionCode)
        Me.bpnlTabPage.Controls.Add(Me.lblRegionCode)
        Me.bpnlTabPage.Controls.Add(Me.Label5)
        Me.bpnlTabPage.Controls.Add(Me.Label17)
        Me.bpnlTabPage.Controls.Add(Me.Label4)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.Label3)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Size = New System.Drawing.Size(593, 559)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label17, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRegionCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRegionCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label8, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvSelectIndustry, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnCustLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnCustAssets, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRegionType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.TabIndex = 7
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(607, 591)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Region"
        Me.dgvSummary.AddFormName = "Region Setup"
        Me.dgvSummary.DGVTitle = "Region Setup"
        Me.dgvSummary.Size = New System.Drawing.Size(593, 559)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(52, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 13)
        Me.Label8.TabIndex = 53
        Me.Label8.Text = "*"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(52, 82)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 52
        Me.Label7.Text = "*"
        '
        'txtRegionCode
        '
        Me.txtRegionCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtRegionCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRegionCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRegionCode.Location = New System.Drawing.Point(183, 82)
        Me.txtRegionCode.MaxLength = 8
        Me.txtRegionCode.Name = "txtRegionCode"
        Me.txtRegionCode.Size = New System.Drawing.Size(370, 20)
        Me.txtRegionCode.TabIndex = 3
        Me.txtRegionCode.Tag = ""
        '
        'lblRegionCode
        '
        Me.lblRegionCode.AutoSize = True
        Me.lblRegionCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRegionCode.Location = New System.Drawing.Point(70, 82)
        Me.lblRegionCode.Name = "lblRegionCode"
        Me.lblRegionCode.Size = New System.Drawing.Size(79, 15)
        Me.lblRegionCode.TabIndex = 50
        Me.lblRegionCode.Text = "Region Code"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Silver
        Me.Label5.Location = New System.Drawing.Point(138, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(421, 13)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "_____________________________________________________________________"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Silver
        Me.Label17.Location = New System.Drawing.Point(90, 30)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(463, 13)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "____________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label4.Location = New System.Drawing.Point(37, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 15)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Region"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(183, 111)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 4
        Me.txtDescription.Tag = "Description"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label3.Location = New System.Drawing.Point(37, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 15)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Select Country"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(70, 112)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 43
        Me.lblDescription.Text = "Description"
        '
        'dgvSelectIndustry
        '
        Me.dgvSelectIndustry.AllowUserToAddRows = False
        Me.dgvSelectIndustry.AllowUserToDeleteRows = False
        Me.dgvSelectIndustry.AllowUserToResizeColumns = False
        Me.dgvSelectIndustry.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.dgvSelectIndustry.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSelectIndustry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSelectIndustry.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelectIndustry.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvSelectIndustry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelectIndustry.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvSelectIndustry.Location = New System.Drawing.Point(63, 177)
        Me.dgvSelectIndustry.MultiSelect = False
        Me.dgvSelectIndustry.Name = "dgvSelectIndustry"
        Me.dgvSelectIndustry.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelectIndustry.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvSelectIndustry.RowHeadersVisible = False
        Me.dgvSelectIndustry.RowHeadersWidth = 20
        Me.dgvSelectIndustry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSelectIndustry.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSelectIndustry.Size = New System.Drawing.Size(490, 375)
        Me.dgvSelectIndustry.TabIndex = 6
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.Location = New System.Drawing.Point(486, 137)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAll.TabIndex = 5
        Me.chkShowAll.TabStop = False
        Me.chkShowAll.Text = "Show All"
        Me.chkShowAll.UseVisualStyleBackColor = True
        '
        'rbtnCustLocation
        '
        Me.rbtnCustLocation.AutoSize = True
        Me.rbtnCustLocation.Checked = True
        Me.rbtnCustLocation.Location = New System.Drawing.Point(183, 59)
        Me.rbtnCustLocation.Name = "rbtnCustLocation"
        Me.rbtnCustLocation.Size = New System.Drawing.Size(113, 17)
        Me.rbtnCustLocation.TabIndex = 1
        Me.rbtnCustLocation.TabStop = True
        Me.rbtnCustLocation.Text = "Customer Location"
        Me.rbtnCustLocation.UseVisualStyleBackColor = True
        '
        'rbtnCustAssets
        '
        Me.rbtnCustAssets.AutoSize = True
        Me.rbtnCustAssets.Location = New System.Drawing.Point(302, 58)
        Me.rbtnCustAssets.Name = "rbtnCustAssets"
        Me.rbtnCustAssets.Size = New System.Drawing.Size(95, 17)
        Me.rbtnCustAssets.TabIndex = 2
        Me.rbtnCustAssets.TabStop = True
        Me.rbtnCustAssets.Text = "Asset Location"
        Me.rbtnCustAssets.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(52, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(12, 13)
        Me.Label1.TabIndex = 56
        Me.Label1.Text = "*"
        '
        'lblRegionType
        '
        Me.lblRegionType.AutoSize = True
        Me.lblRegionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRegionType.Location = New System.Drawing.Point(70, 58)
        Me.lblRegionType.Name = "lblRegionType"
        Me.lblRegionType.Size = New System.Drawing.Size(76, 15)
        Me.lblRegionType.TabIndex = 55
        Me.lblRegionType.Text = "Region Type"
        '
        'rbtnSAssLoc
        '
        Me.rbtnSAssLoc.AutoSize = True
        Me.rbtnSAssLoc.Location = New System.Drawing.Point(454, 34)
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
        Me.rbtnSCustLoc.Location = New System.Drawing.Point(306, 34)
        Me.rbtnSCustLoc.Name = "rbtnSCustLoc"
        Me.rbtnSCustLoc.Size = New System.Drawing.Size(113, 17)
        Me.rbtnSCustLoc.TabIndex = 1
        Me.rbtnSCustLoc.TabStop = True
        Me.rbtnSCustLoc.Text = "Customer Location"
        Me.rbtnSCustLoc.UseVisualStyleBackColor = True
        '
        'M_Region
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(607, 591)
        Me.Name = "M_Region"
        Me.Text = "Region Setup"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpSummary.PerformLayout()
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvSelectIndustry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtRegionCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblRegionCode As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents dgvSelectIndustry As DrateTix.FMerge_DataGridView
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents rbtnCustLocation As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnCustAssets As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblRegionType As System.Windows.Forms.Label
    Friend WithEvents rbtnSAssLoc As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnSCustLoc As System.Windows.Forms.RadioButton
End Class
