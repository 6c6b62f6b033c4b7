<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_GroupAccess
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(M_GroupAccess))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ChkSelectAll = New System.Windows.Forms.CheckBox
        Me.cboGroup = New System.Windows.Forms.ComboBox
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblSMenu = New System.Windows.Forms.Label
        Me.dgSubMenu = New System.Windows.Forms.DataGridView
        Me.lvReports = New System.Windows.Forms.ListView
        Me.lblRemark = New System.Windows.Forms.Label
        Me.lblDependency = New System.Windows.Forms.Label
        Me.dgDependency = New System.Windows.Forms.DataGridView
        Me.chkSelectAllView = New System.Windows.Forms.CheckBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgSubMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgDependency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(834, 562)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(826, 536)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(826, 536)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkSelectAllView)
        Me.bpnlTabPage.Controls.Add(Me.lblDependency)
        Me.bpnlTabPage.Controls.Add(Me.dgDependency)
        Me.bpnlTabPage.Controls.Add(Me.lblRemark)
        Me.bpnlTabPage.Controls.Add(Me.lvReports)
        Me.bpnlTabPage.Controls.Add(Me.lblSMenu)
        Me.bpnlTabPage.Controls.Add(Me.ChkSelectAll)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.dgSubMenu)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Size = New System.Drawing.Size(820, 530)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgSubMenu, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkSelectAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSMenu, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lvReports, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemark, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgDependency, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDependency, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkSelectAllView, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(820, 25)
        Me.tlbBsForm.TabIndex = 11
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(834, 562)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "User Group Access"
        Me.dgvSummary.AddFormName = "User Group Access"
        Me.dgvSummary.DGVTitle = "User Group Access"
        Me.dgvSummary.Size = New System.Drawing.Size(820, 530)
        '
        'ChkSelectAll
        '
        Me.ChkSelectAll.AutoSize = True
        Me.ChkSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkSelectAll.Location = New System.Drawing.Point(715, 51)
        Me.ChkSelectAll.Name = "ChkSelectAll"
        Me.ChkSelectAll.Size = New System.Drawing.Size(73, 17)
        Me.ChkSelectAll.TabIndex = 5
        Me.ChkSelectAll.TabStop = False
        Me.ChkSelectAll.Text = "Select All "
        Me.ChkSelectAll.UseVisualStyleBackColor = False
        '
        'cboGroup
        '
        Me.cboGroup.BackColor = System.Drawing.Color.AliceBlue
        Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroup.FormattingEnabled = True
        Me.cboGroup.Location = New System.Drawing.Point(448, 42)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(238, 21)
        Me.cboGroup.TabIndex = 3
        Me.cboGroup.Tag = ""
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(384, 46)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(61, 13)
        Me.lblGroup.TabIndex = 2
        Me.lblGroup.Text = "User Group"
        '
        'lblSMenu
        '
        Me.lblSMenu.AutoSize = True
        Me.lblSMenu.Location = New System.Drawing.Point(338, 80)
        Me.lblSMenu.Name = "lblSMenu"
        Me.lblSMenu.Size = New System.Drawing.Size(56, 13)
        Me.lblSMenu.TabIndex = 4
        Me.lblSMenu.Text = "Sub Menu"
        '
        'dgSubMenu
        '
        Me.dgSubMenu.AllowUserToAddRows = False
        Me.dgSubMenu.AllowUserToDeleteRows = False
        Me.dgSubMenu.AllowUserToResizeColumns = False
        Me.dgSubMenu.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.dgSubMenu.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgSubMenu.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSubMenu.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgSubMenu.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgSubMenu.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgSubMenu.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgSubMenu.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgSubMenu.Location = New System.Drawing.Point(334, 96)
        Me.dgSubMenu.MultiSelect = False
        Me.dgSubMenu.Name = "dgSubMenu"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgSubMenu.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgSubMenu.RowHeadersWidth = 20
        Me.dgSubMenu.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgSubMenu.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgSubMenu.Size = New System.Drawing.Size(486, 226)
        Me.dgSubMenu.TabIndex = 7
        '
        'lvReports
        '
        Me.lvReports.Location = New System.Drawing.Point(0, 25)
        Me.lvReports.Name = "lvReports"
        Me.lvReports.Size = New System.Drawing.Size(332, 500)
        Me.lvReports.TabIndex = 1
        Me.lvReports.UseCompatibleStateImageBehavior = False
        '
        'lblRemark
        '
        Me.lblRemark.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemark.ForeColor = System.Drawing.Color.Black
        Me.lblRemark.Location = New System.Drawing.Point(338, 326)
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Size = New System.Drawing.Size(477, 45)
        Me.lblRemark.TabIndex = 8
        Me.lblRemark.Text = resources.GetString("lblRemark.Text")
        Me.lblRemark.Visible = False
        '
        'lblDependency
        '
        Me.lblDependency.AutoSize = True
        Me.lblDependency.Location = New System.Drawing.Point(338, 371)
        Me.lblDependency.Name = "lblDependency"
        Me.lblDependency.Size = New System.Drawing.Size(165, 13)
        Me.lblDependency.TabIndex = 9
        Me.lblDependency.Text = "Selected Sub Menu Dependency"
        Me.lblDependency.Visible = False
        '
        'dgDependency
        '
        Me.dgDependency.AllowUserToAddRows = False
        Me.dgDependency.AllowUserToDeleteRows = False
        Me.dgDependency.AllowUserToResizeColumns = False
        Me.dgDependency.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        Me.dgDependency.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgDependency.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgDependency.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDependency.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgDependency.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgDependency.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgDependency.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgDependency.Location = New System.Drawing.Point(334, 387)
        Me.dgDependency.MultiSelect = False
        Me.dgDependency.Name = "dgDependency"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgDependency.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgDependency.RowHeadersWidth = 20
        Me.dgDependency.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDependency.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgDependency.Size = New System.Drawing.Size(486, 138)
        Me.dgDependency.TabIndex = 10
        Me.dgDependency.Visible = False
        '
        'chkSelectAllView
        '
        Me.chkSelectAllView.AutoSize = True
        Me.chkSelectAllView.BackColor = System.Drawing.Color.Transparent
        Me.chkSelectAllView.Location = New System.Drawing.Point(715, 72)
        Me.chkSelectAllView.Name = "chkSelectAllView"
        Me.chkSelectAllView.Size = New System.Drawing.Size(96, 17)
        Me.chkSelectAllView.TabIndex = 6
        Me.chkSelectAllView.TabStop = False
        Me.chkSelectAllView.Text = "Select All View"
        Me.chkSelectAllView.UseVisualStyleBackColor = False
        '
        'M_GroupAccess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 562)
        Me.Name = "M_GroupAccess"
        Me.Text = "M_GroupAccess"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgSubMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgDependency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblSMenu As System.Windows.Forms.Label
    Friend WithEvents dgSubMenu As System.Windows.Forms.DataGridView
    Friend WithEvents lvReports As System.Windows.Forms.ListView
    Public WithEvents lblRemark As System.Windows.Forms.Label
    Friend WithEvents lblDependency As System.Windows.Forms.Label
    Friend WithEvents dgDependency As System.Windows.Forms.DataGridView
    Friend WithEvents chkSelectAllView As System.Windows.Forms.CheckBox

End Class
