<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Notes_TemplatePlan
    Inherits bsForm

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
        Me.dgvSelectTemplate = New DrateTix.FMerge_DataGridView(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblSelectTemplate = New System.Windows.Forms.Label
        Me.txtTemplatePlanCode = New DrateTix.FMerge_TextBox
        Me.lblTemplatePlanCode = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblBusiness = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSelectTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(573, 422)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(565, 396)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(565, 396)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.ChkAll)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.Label8)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.dgvSelectTemplate)
        Me.bpnlTabPage.Controls.Add(Me.Label5)
        Me.bpnlTabPage.Controls.Add(Me.lblSelectTemplate)
        Me.bpnlTabPage.Controls.Add(Me.txtTemplatePlanCode)
        Me.bpnlTabPage.Controls.Add(Me.lblTemplatePlanCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.Label17)
        Me.bpnlTabPage.Controls.Add(Me.lblBusiness)
        Me.bpnlTabPage.Size = New System.Drawing.Size(559, 390)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBusiness, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label17, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTemplatePlanCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTemplatePlanCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelectTemplate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvSelectTemplate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label8, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(559, 25)
        Me.tlbBsForm.TabIndex = 14
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(573, 422)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Template Pack"
        Me.dgvSummary.AddFormName = "Template Pack"
        Me.dgvSummary.DGVTitle = "Template Pack"
        Me.dgvSummary.Size = New System.Drawing.Size(559, 390)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(34, 97)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "*"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(34, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "*"
        '
        'dgvSelectTemplate
        '
        Me.dgvSelectTemplate.AllowUserToAddRows = False
        Me.dgvSelectTemplate.AllowUserToDeleteRows = False
        Me.dgvSelectTemplate.AllowUserToResizeColumns = False
        Me.dgvSelectTemplate.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.dgvSelectTemplate.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSelectTemplate.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSelectTemplate.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelectTemplate.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvSelectTemplate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelectTemplate.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvSelectTemplate.Location = New System.Drawing.Point(36, 157)
        Me.dgvSelectTemplate.MultiSelect = False
        Me.dgvSelectTemplate.Name = "dgvSelectTemplate"
        Me.dgvSelectTemplate.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSelectTemplate.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvSelectTemplate.RowHeadersVisible = False
        Me.dgvSelectTemplate.RowHeadersWidth = 20
        Me.dgvSelectTemplate.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSelectTemplate.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSelectTemplate.Size = New System.Drawing.Size(490, 222)
        Me.dgvSelectTemplate.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Silver
        Me.Label5.Location = New System.Drawing.Point(126, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(415, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "____________________________________________________________________"
        '
        'lblSelectTemplate
        '
        Me.lblSelectTemplate.AutoSize = True
        Me.lblSelectTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectTemplate.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectTemplate.Location = New System.Drawing.Point(12, 124)
        Me.lblSelectTemplate.Name = "lblSelectTemplate"
        Me.lblSelectTemplate.Size = New System.Drawing.Size(111, 15)
        Me.lblSelectTemplate.TabIndex = 9
        Me.lblSelectTemplate.Text = "Select Template"
        '
        'txtTemplatePlanCode
        '
        Me.txtTemplatePlanCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtTemplatePlanCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTemplatePlanCode.Location = New System.Drawing.Point(185, 61)
        Me.txtTemplatePlanCode.MaxLength = 8
        Me.txtTemplatePlanCode.Name = "txtTemplatePlanCode"
        Me.txtTemplatePlanCode.Size = New System.Drawing.Size(356, 20)
        Me.txtTemplatePlanCode.TabIndex = 5
        Me.txtTemplatePlanCode.Tag = "TemplatePlanCode"
        '
        'lblTemplatePlanCode
        '
        Me.lblTemplatePlanCode.AutoSize = True
        Me.lblTemplatePlanCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTemplatePlanCode.Location = New System.Drawing.Point(48, 64)
        Me.lblTemplatePlanCode.Name = "lblTemplatePlanCode"
        Me.lblTemplatePlanCode.Size = New System.Drawing.Size(121, 15)
        Me.lblTemplatePlanCode.TabIndex = 4
        Me.lblTemplatePlanCode.Text = "Template Pack Code"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(185, 95)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(356, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(48, 97)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Silver
        Me.Label17.Location = New System.Drawing.Point(111, 33)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(433, 13)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "_______________________________________________________________________"
        '
        'lblBusiness
        '
        Me.lblBusiness.AutoSize = True
        Me.lblBusiness.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBusiness.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblBusiness.Location = New System.Drawing.Point(12, 37)
        Me.lblBusiness.Name = "lblBusiness"
        Me.lblBusiness.Size = New System.Drawing.Size(100, 15)
        Me.lblBusiness.TabIndex = 1
        Me.lblBusiness.Text = "Template Plan"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(468, 137)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 12
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(383, 137)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 11
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'M_Notes_TemplatePlan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 422)
        Me.Name = "M_Notes_TemplatePlan"
        Me.Text = "M_Notes_TemplatePlan"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvSelectTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dgvSelectTemplate As DrateTix.FMerge_DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblSelectTemplate As System.Windows.Forms.Label
    Friend WithEvents txtTemplatePlanCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblTemplatePlanCode As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblBusiness As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
End Class
