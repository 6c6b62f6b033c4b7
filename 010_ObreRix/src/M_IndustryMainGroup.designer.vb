<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_IndustryMainGroup
    Inherits DrateTix.bsForm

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
        Me.lblDescriptionSign = New System.Windows.Forms.Label
        Me.lblBusinessCodeSign = New System.Windows.Forms.Label
        Me.dgvSelectIndustry = New DrateTix.FMerge_DataGridView(Me.components)
        Me.lblSelectIndustryLine = New System.Windows.Forms.Label
        Me.lblSelectIndustry = New System.Windows.Forms.Label
        Me.txtIndustryGroupCode = New DrateTix.FMerge_TextBox
        Me.lblBusinessCode = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblBusinessLine = New System.Windows.Forms.Label
        Me.lblBusiness = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(606, 461)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(598, 435)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(598, 435)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblDescriptionSign)
        Me.bpnlTabPage.Controls.Add(Me.lblBusinessCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.dgvSelectIndustry)
        Me.bpnlTabPage.Controls.Add(Me.lblSelectIndustryLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSelectIndustry)
        Me.bpnlTabPage.Controls.Add(Me.txtIndustryGroupCode)
        Me.bpnlTabPage.Controls.Add(Me.lblBusinessCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblBusinessLine)
        Me.bpnlTabPage.Controls.Add(Me.lblBusiness)
        Me.bpnlTabPage.Size = New System.Drawing.Size(592, 429)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBusiness, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBusinessLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBusinessCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtIndustryGroupCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelectIndustry, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelectIndustryLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvSelectIndustry, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBusinessCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescriptionSign, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(592, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(606, 461)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Industry Main Group"
        Me.dgvSummary.AddFormName = "Industry Main Group Setup"
        Me.dgvSummary.DGVTitle = "Industry Main Group Setup"
        Me.dgvSummary.Size = New System.Drawing.Size(592, 429)
        '
        'lblDescriptionSign
        '
        Me.lblDescriptionSign.AutoSize = True
        Me.lblDescriptionSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescriptionSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescriptionSign.Location = New System.Drawing.Point(52, 117)
        Me.lblDescriptionSign.Name = "lblDescriptionSign"
        Me.lblDescriptionSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescriptionSign.TabIndex = 6
        Me.lblDescriptionSign.Text = "*"
        '
        'lblBusinessCodeSign
        '
        Me.lblBusinessCodeSign.AutoSize = True
        Me.lblBusinessCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBusinessCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblBusinessCodeSign.Location = New System.Drawing.Point(52, 84)
        Me.lblBusinessCodeSign.Name = "lblBusinessCodeSign"
        Me.lblBusinessCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblBusinessCodeSign.TabIndex = 3
        Me.lblBusinessCodeSign.Text = "*"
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
        Me.dgvSelectIndustry.Location = New System.Drawing.Point(69, 181)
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
        Me.dgvSelectIndustry.Size = New System.Drawing.Size(490, 223)
        Me.dgvSelectIndustry.TabIndex = 11
        '
        'lblSelectIndustryLine
        '
        Me.lblSelectIndustryLine.AutoSize = True
        Me.lblSelectIndustryLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectIndustryLine.Location = New System.Drawing.Point(197, 154)
        Me.lblSelectIndustryLine.Name = "lblSelectIndustryLine"
        Me.lblSelectIndustryLine.Size = New System.Drawing.Size(373, 13)
        Me.lblSelectIndustryLine.TabIndex = 10
        Me.lblSelectIndustryLine.Text = "_____________________________________________________________"
        '
        'lblSelectIndustry
        '
        Me.lblSelectIndustry.AutoSize = True
        Me.lblSelectIndustry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectIndustry.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectIndustry.Location = New System.Drawing.Point(30, 153)
        Me.lblSelectIndustry.Name = "lblSelectIndustry"
        Me.lblSelectIndustry.Size = New System.Drawing.Size(167, 15)
        Me.lblSelectIndustry.TabIndex = 9
        Me.lblSelectIndustry.Text = "Select Industry Subgroup"
        '
        'txtIndustryGroupCode
        '
        Me.txtIndustryGroupCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtIndustryGroupCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtIndustryGroupCode.Location = New System.Drawing.Point(221, 81)
        Me.txtIndustryGroupCode.MaxLength = 8
        Me.txtIndustryGroupCode.Name = "txtIndustryGroupCode"
        Me.txtIndustryGroupCode.Size = New System.Drawing.Size(340, 20)
        Me.txtIndustryGroupCode.TabIndex = 5
        Me.txtIndustryGroupCode.Tag = "IndustryMainGroupCode"
        '
        'lblBusinessCode
        '
        Me.lblBusinessCode.AutoSize = True
        Me.lblBusinessCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBusinessCode.Location = New System.Drawing.Point(66, 84)
        Me.lblBusinessCode.Name = "lblBusinessCode"
        Me.lblBusinessCode.Size = New System.Drawing.Size(149, 15)
        Me.lblBusinessCode.TabIndex = 4
        Me.lblBusinessCode.Text = "Industry Main Group Code"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(221, 115)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(340, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(66, 117)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblBusinessLine
        '
        Me.lblBusinessLine.AutoSize = True
        Me.lblBusinessLine.ForeColor = System.Drawing.Color.Gray
        Me.lblBusinessLine.Location = New System.Drawing.Point(177, 51)
        Me.lblBusinessLine.Name = "lblBusinessLine"
        Me.lblBusinessLine.Size = New System.Drawing.Size(397, 13)
        Me.lblBusinessLine.TabIndex = 2
        Me.lblBusinessLine.Text = "_________________________________________________________________"
        '
        'lblBusiness
        '
        Me.lblBusiness.AutoSize = True
        Me.lblBusiness.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBusiness.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblBusiness.Location = New System.Drawing.Point(30, 53)
        Me.lblBusiness.Name = "lblBusiness"
        Me.lblBusiness.Size = New System.Drawing.Size(136, 15)
        Me.lblBusiness.TabIndex = 1
        Me.lblBusiness.Text = "Industry Main Group"
        '
        'M_IndustryMainGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 461)
        Me.Name = "M_IndustryMainGroup"
        Me.Text = "Industry Main Group"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvSelectIndustry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDescriptionSign As System.Windows.Forms.Label
    Friend WithEvents lblBusinessCodeSign As System.Windows.Forms.Label
    Friend WithEvents dgvSelectIndustry As DrateTix.FMerge_DataGridView
    Friend WithEvents lblSelectIndustryLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectIndustry As System.Windows.Forms.Label
    Friend WithEvents txtIndustryGroupCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblBusinessCode As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblBusinessLine As System.Windows.Forms.Label
    Friend WithEvents lblBusiness As System.Windows.Forms.Label
End Class
