<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_CompanySelection
    Inherits System.Windows.Forms.Form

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
        Me.pnlBack = New VbPowerPack.BlendPanel
        Me.btnClearImpSetting = New System.Windows.Forms.Button
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.btnLogOut = New System.Windows.Forms.Button
        Me.dgvCoSelection = New DrateTix.FMerge_DataGridView(Me.components)
        Me.lblGrpFileSelection = New System.Windows.Forms.Label
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnCreateCompany = New System.Windows.Forms.Button
        Me.pnlBack.SuspendLayout()
        CType(Me.dgvCoSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBack
        '
        Me.pnlBack.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.pnlBack.Controls.Add(Me.btnClearImpSetting)
        Me.pnlBack.Controls.Add(Me.chkShowAll)
        Me.pnlBack.Controls.Add(Me.btnLogOut)
        Me.pnlBack.Controls.Add(Me.dgvCoSelection)
        Me.pnlBack.Controls.Add(Me.lblGrpFileSelection)
        Me.pnlBack.Controls.Add(Me.btnImport)
        Me.pnlBack.Controls.Add(Me.btnCreateCompany)
        Me.pnlBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBack.Location = New System.Drawing.Point(0, 0)
        Me.pnlBack.Name = "pnlBack"
        Me.pnlBack.Size = New System.Drawing.Size(630, 496)
        Me.pnlBack.TabIndex = 0
        '
        'btnClearImpSetting
        '
        Me.btnClearImpSetting.ForeColor = System.Drawing.Color.Black
        Me.btnClearImpSetting.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClearImpSetting.Location = New System.Drawing.Point(193, 461)
        Me.btnClearImpSetting.Name = "btnClearImpSetting"
        Me.btnClearImpSetting.Size = New System.Drawing.Size(152, 28)
        Me.btnClearImpSetting.TabIndex = 5
        Me.btnClearImpSetting.Text = "System Lock Solving Tool"
        Me.btnClearImpSetting.UseVisualStyleBackColor = True
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAll.Location = New System.Drawing.Point(444, 9)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(178, 19)
        Me.chkShowAll.TabIndex = 2
        Me.chkShowAll.Text = "Tick to show all Group Files "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'btnLogOut
        '
        Me.btnLogOut.ForeColor = System.Drawing.Color.Black
        Me.btnLogOut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLogOut.Location = New System.Drawing.Point(54, 461)
        Me.btnLogOut.Name = "btnLogOut"
        Me.btnLogOut.Size = New System.Drawing.Size(135, 28)
        Me.btnLogOut.TabIndex = 4
        Me.btnLogOut.Text = "Log Out"
        Me.btnLogOut.UseVisualStyleBackColor = True
        '
        'dgvCoSelection
        '
        Me.dgvCoSelection.AllowUserToAddRows = False
        Me.dgvCoSelection.AllowUserToDeleteRows = False
        Me.dgvCoSelection.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCoSelection.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCoSelection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCoSelection.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvCoSelection.Location = New System.Drawing.Point(3, 36)
        Me.dgvCoSelection.MultiSelect = False
        Me.dgvCoSelection.Name = "dgvCoSelection"
        Me.dgvCoSelection.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCoSelection.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCoSelection.RowHeadersWidth = 20
        Me.dgvCoSelection.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCoSelection.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.dgvCoSelection.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvCoSelection.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCoSelection.Size = New System.Drawing.Size(622, 420)
        Me.dgvCoSelection.TabIndex = 3
        '
        'lblGrpFileSelection
        '
        Me.lblGrpFileSelection.AutoSize = True
        Me.lblGrpFileSelection.BackColor = System.Drawing.Color.Transparent
        Me.lblGrpFileSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGrpFileSelection.ForeColor = System.Drawing.SystemColors.Window
        Me.lblGrpFileSelection.Location = New System.Drawing.Point(3, 9)
        Me.lblGrpFileSelection.Name = "lblGrpFileSelection"
        Me.lblGrpFileSelection.Size = New System.Drawing.Size(181, 20)
        Me.lblGrpFileSelection.TabIndex = 1
        Me.lblGrpFileSelection.Text = "Group File Selection"
        '
        'btnImport
        '
        Me.btnImport.ForeColor = System.Drawing.Color.Black
        Me.btnImport.Location = New System.Drawing.Point(349, 461)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(135, 28)
        Me.btnImport.TabIndex = 6
        Me.btnImport.Text = "Imports Group File"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnCreateCompany
        '
        Me.btnCreateCompany.ForeColor = System.Drawing.Color.Black
        Me.btnCreateCompany.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCreateCompany.Location = New System.Drawing.Point(488, 461)
        Me.btnCreateCompany.Name = "btnCreateCompany"
        Me.btnCreateCompany.Size = New System.Drawing.Size(135, 28)
        Me.btnCreateCompany.TabIndex = 7
        Me.btnCreateCompany.Text = "Create New Group File"
        Me.btnCreateCompany.UseVisualStyleBackColor = True
        '
        'M_CompanySelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(630, 496)
        Me.Controls.Add(Me.pnlBack)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "M_CompanySelection"
        Me.Text = "Company Selection"
        Me.pnlBack.ResumeLayout(False)
        Me.pnlBack.PerformLayout()
        CType(Me.dgvCoSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBack As VbPowerPack.BlendPanel
    Friend WithEvents lblGrpFileSelection As System.Windows.Forms.Label
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnCreateCompany As System.Windows.Forms.Button
    Friend WithEvents dgvCoSelection As DrateTix.FMerge_DataGridView
    Friend WithEvents btnLogOut As System.Windows.Forms.Button
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnClearImpSetting As System.Windows.Forms.Button
End Class
