<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_BI_ReportingGroup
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblMark2 = New System.Windows.Forms.Label
        Me.lblMark1 = New System.Windows.Forms.Label
        Me.lblLine2 = New System.Windows.Forms.Label
        Me.lblSelectEntity = New System.Windows.Forms.Label
        Me.txtReportingGroupCode = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblLine1 = New System.Windows.Forms.Label
        Me.lblReportingGroup = New System.Windows.Forms.Label
        Me.dgvSelectEntity = New DrateTix.FMerge_DataGridView(Me.components)
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.lblMark3 = New System.Windows.Forms.Label
        Me.txtShortName = New DrateTix.FMerge_TextBox
        Me.lblShortName = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSelectEntity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(584, 442)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(576, 416)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(576, 416)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblMark3)
        Me.bpnlTabPage.Controls.Add(Me.txtShortName)
        Me.bpnlTabPage.Controls.Add(Me.lblShortName)
        Me.bpnlTabPage.Controls.Add(Me.ChkAll)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.dgvSelectEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblMark2)
        Me.bpnlTabPage.Controls.Add(Me.lblMark1)
        Me.bpnlTabPage.Controls.Add(Me.lblLine2)
        Me.bpnlTabPage.Controls.Add(Me.lblSelectEntity)
        Me.bpnlTabPage.Controls.Add(Me.txtReportingGroupCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblLine1)
        Me.bpnlTabPage.Controls.Add(Me.lblReportingGroup)
        Me.bpnlTabPage.Size = New System.Drawing.Size(570, 410)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblReportingGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLine1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtReportingGroupCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelectEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLine2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMark1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMark2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvSelectEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblShortName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtShortName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMark3, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(570, 25)
        Me.tlbBsForm.TabIndex = 17
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(584, 442)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Reporting Group"
        Me.dgvSummary.AddFormName = "Reporting Group"
        Me.dgvSummary.DGVTitle = "Reporting Group"
        Me.dgvSummary.Size = New System.Drawing.Size(570, 410)
        '
        'lblMark2
        '
        Me.lblMark2.AutoSize = True
        Me.lblMark2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMark2.ForeColor = System.Drawing.Color.Red
        Me.lblMark2.Location = New System.Drawing.Point(34, 89)
        Me.lblMark2.Name = "lblMark2"
        Me.lblMark2.Size = New System.Drawing.Size(12, 13)
        Me.lblMark2.TabIndex = 6
        Me.lblMark2.Text = "*"
        '
        'lblMark1
        '
        Me.lblMark1.AutoSize = True
        Me.lblMark1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMark1.ForeColor = System.Drawing.Color.Red
        Me.lblMark1.Location = New System.Drawing.Point(34, 65)
        Me.lblMark1.Name = "lblMark1"
        Me.lblMark1.Size = New System.Drawing.Size(12, 13)
        Me.lblMark1.TabIndex = 3
        Me.lblMark1.Text = "*"
        '
        'lblLine2
        '
        Me.lblLine2.AutoSize = True
        Me.lblLine2.ForeColor = System.Drawing.Color.DarkGray
        Me.lblLine2.Location = New System.Drawing.Point(124, 153)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(433, 13)
        Me.lblLine2.TabIndex = 13
        Me.lblLine2.Text = "_______________________________________________________________________"
        '
        'lblSelectEntity
        '
        Me.lblSelectEntity.AutoSize = True
        Me.lblSelectEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectEntity.Location = New System.Drawing.Point(12, 152)
        Me.lblSelectEntity.Name = "lblSelectEntity"
        Me.lblSelectEntity.Size = New System.Drawing.Size(86, 15)
        Me.lblSelectEntity.TabIndex = 12
        Me.lblSelectEntity.Text = "Select Entity"
        '
        'txtReportingGroupCode
        '
        Me.txtReportingGroupCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtReportingGroupCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtReportingGroupCode.Location = New System.Drawing.Point(230, 62)
        Me.txtReportingGroupCode.MaxLength = 8
        Me.txtReportingGroupCode.Name = "txtReportingGroupCode"
        Me.txtReportingGroupCode.Size = New System.Drawing.Size(310, 20)
        Me.txtReportingGroupCode.TabIndex = 5
        Me.txtReportingGroupCode.Tag = "ReportingGroupCode"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(48, 65)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(130, 15)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "Reporting Group Code"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(230, 87)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(310, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(48, 89)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblLine1
        '
        Me.lblLine1.AutoSize = True
        Me.lblLine1.ForeColor = System.Drawing.Color.Silver
        Me.lblLine1.Location = New System.Drawing.Point(124, 30)
        Me.lblLine1.Name = "lblLine1"
        Me.lblLine1.Size = New System.Drawing.Size(433, 13)
        Me.lblLine1.TabIndex = 2
        Me.lblLine1.Text = "_______________________________________________________________________"
        '
        'lblReportingGroup
        '
        Me.lblReportingGroup.AutoSize = True
        Me.lblReportingGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportingGroup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportingGroup.Location = New System.Drawing.Point(12, 34)
        Me.lblReportingGroup.Name = "lblReportingGroup"
        Me.lblReportingGroup.Size = New System.Drawing.Size(113, 15)
        Me.lblReportingGroup.TabIndex = 1
        Me.lblReportingGroup.Text = "Reporting Group"
        '
        'dgvSelectEntity
        '
        Me.dgvSelectEntity.AllowUserToAddRows = False
        Me.dgvSelectEntity.AllowUserToDeleteRows = False
        Me.dgvSelectEntity.AllowUserToResizeColumns = False
        Me.dgvSelectEntity.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        Me.dgvSelectEntity.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvSelectEntity.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSelectEntity.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.True
        Me.dgvSelectEntity.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvSelectEntity.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.True
        Me.dgvSelectEntity.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvSelectEntity.Location = New System.Drawing.Point(51, 220)
        Me.dgvSelectEntity.MultiSelect = False
        Me.dgvSelectEntity.Name = "dgvSelectEntity"
        Me.dgvSelectEntity.ReadOnly = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.True
        Me.dgvSelectEntity.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvSelectEntity.RowHeadersVisible = False
        Me.dgvSelectEntity.RowHeadersWidth = 20
        Me.dgvSelectEntity.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSelectEntity.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvSelectEntity.Size = New System.Drawing.Size(490, 181)
        Me.dgvSelectEntity.TabIndex = 16
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(450, 174)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 14
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(450, 197)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 15
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblMark3
        '
        Me.lblMark3.AutoSize = True
        Me.lblMark3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMark3.ForeColor = System.Drawing.Color.Red
        Me.lblMark3.Location = New System.Drawing.Point(34, 115)
        Me.lblMark3.Name = "lblMark3"
        Me.lblMark3.Size = New System.Drawing.Size(12, 13)
        Me.lblMark3.TabIndex = 9
        Me.lblMark3.Text = "*"
        '
        'txtShortName
        '
        Me.txtShortName.BackColor = System.Drawing.Color.LightYellow
        Me.txtShortName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtShortName.Location = New System.Drawing.Point(230, 113)
        Me.txtShortName.MaxLength = 8
        Me.txtShortName.Name = "txtShortName"
        Me.txtShortName.Size = New System.Drawing.Size(310, 20)
        Me.txtShortName.TabIndex = 11
        Me.txtShortName.Tag = "Short_Description"
        '
        'lblShortName
        '
        Me.lblShortName.AutoSize = True
        Me.lblShortName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblShortName.Location = New System.Drawing.Point(48, 115)
        Me.lblShortName.Name = "lblShortName"
        Me.lblShortName.Size = New System.Drawing.Size(167, 15)
        Me.lblShortName.TabIndex = 10
        Me.lblShortName.Text = "Reporting Group Short Name"
        '
        'M_BI_ReportingGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 442)
        Me.Name = "M_BI_ReportingGroup"
        Me.Text = "Reporting Group"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvSelectEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMark2 As System.Windows.Forms.Label
    Friend WithEvents lblMark1 As System.Windows.Forms.Label
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents lblSelectEntity As System.Windows.Forms.Label
    Friend WithEvents txtReportingGroupCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblLine1 As System.Windows.Forms.Label
    Friend WithEvents lblReportingGroup As System.Windows.Forms.Label
    Friend WithEvents dgvSelectEntity As DrateTix.FMerge_DataGridView
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblMark3 As System.Windows.Forms.Label
    Friend WithEvents txtShortName As DrateTix.FMerge_TextBox
    Friend WithEvents lblShortName As System.Windows.Forms.Label
End Class
