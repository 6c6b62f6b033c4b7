<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_DataExtractExport_TemptPack_Other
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
        Me.components = New System.ComponentModel.Container()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.lblSetup = New System.Windows.Forms.Label()
        Me.lblSetupLine = New System.Windows.Forms.Label()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.dgvSetup = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtDesc = New DrateTix.FMerge_TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(874, 532)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(866, 506)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(866, 506)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkSelectAll)
        Me.bpnlTabPage.Controls.Add(Me.dgvSetup)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblSetup)
        Me.bpnlTabPage.Controls.Add(Me.lblSetupLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Size = New System.Drawing.Size(860, 500)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetupLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkSelectAll, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(860, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(874, 532)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "DEnE Worksheet Template Pack Setup – Budget"
        Me.dgvSummary.AddFormName = "DEnE Worksheet Template Pack Setup – Budget"
        Me.dgvSummary.DGVTitle = "DEnE Worksheet Template Pack Setup – Budget"
        Me.dgvSummary.Size = New System.Drawing.Size(860, 500)
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(5, 109)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 7
        Me.lblDetails.Text = "Details"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(62, 109)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(793, 13)
        Me.lblDetailLine.TabIndex = 8
        Me.lblDetailLine.Text = "___________________________________________________________________________________________________________________________________"
        '
        'lblSetup
        '
        Me.lblSetup.AutoSize = True
        Me.lblSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSetup.Location = New System.Drawing.Point(4, 30)
        Me.lblSetup.Name = "lblSetup"
        Me.lblSetup.Size = New System.Drawing.Size(312, 15)
        Me.lblSetup.TabIndex = 1
        Me.lblSetup.Text = "DEnE Worksheet Template Pack Setup – Budget"
        '
        'lblSetupLine
        '
        Me.lblSetupLine.AutoSize = True
        Me.lblSetupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSetupLine.Location = New System.Drawing.Point(62, 32)
        Me.lblSetupLine.Name = "lblSetupLine"
        Me.lblSetupLine.Size = New System.Drawing.Size(793, 13)
        Me.lblSetupLine.TabIndex = 2
        Me.lblSetupLine.Text = "___________________________________________________________________________________________________________________________________"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(669, 130)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAll.TabIndex = 9
        Me.chkShowAll.Text = "Show All"
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'dgvSetup
        '
        Me.dgvSetup.AllowUserToDeleteRows = False
        Me.dgvSetup.AllowUserToResizeColumns = False
        Me.dgvSetup.AllowUserToResizeRows = False
        Me.dgvSetup.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSetup.BackgroundColor = System.Drawing.Color.White
        Me.dgvSetup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSetup.DataGridContextMenu = False
        Me.dgvSetup.Location = New System.Drawing.Point(8, 153)
        Me.dgvSetup.Name = "dgvSetup"
        Me.dgvSetup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSetup.Size = New System.Drawing.Size(837, 340)
        Me.dgvSetup.TabIndex = 11
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(34, 85)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 5
        Me.lblDesc.Text = "Description"
        '
        'txtDesc
        '
        Me.txtDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDesc.Location = New System.Drawing.Point(209, 82)
        Me.txtDesc.MaxLength = 100
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(280, 20)
        Me.txtDesc.TabIndex = 6
        Me.txtDesc.Tag = "Description"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(34, 60)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(209, 57)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 4
        Me.txtCode.Tag = "Code"
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.chkSelectAll.Location = New System.Drawing.Point(764, 130)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkSelectAll.TabIndex = 10
        Me.chkSelectAll.Text = "Select All"
        Me.chkSelectAll.UseVisualStyleBackColor = False
        '
        'M_DataExtractExport_TemptPack_Other
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 532)
        Me.Name = "M_DataExtractExport_TemptPack_Other"
        Me.Text = "M_DataExtractExport_TemptPack_Other"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvSetup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSetup As System.Windows.Forms.Label
    Friend WithEvents lblSetupLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Public WithEvents lblDesc As System.Windows.Forms.Label
    Public WithEvents txtDesc As DrateTix.FMerge_TextBox
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents dgvSetup As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
End Class
