<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Interco_OffSetExclude_Setup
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
        Me.lblDefineEntity = New System.Windows.Forms.Label
        Me.lblIntercoDesc = New System.Windows.Forms.Label
        Me.lblEntityInventorySelect = New System.Windows.Forms.Label
        Me.txtIntercoDesc = New DrateTix.FMerge_TextBox
        Me.TabEntityCOASelection = New System.Windows.Forms.TabControl
        Me.TabEntityExclude = New System.Windows.Forms.TabPage
        Me.chkSelectAllActual = New System.Windows.Forms.CheckBox
        Me.chkSelectAll = New System.Windows.Forms.CheckBox
        Me.lblEntityExclSelectionHeader = New System.Windows.Forms.Label
        Me.btnGenExclusion = New System.Windows.Forms.Button
        Me.dgEntityExclude = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpCOAExclude = New System.Windows.Forms.TabPage
        Me.lblEntityInvExclHeader = New System.Windows.Forms.Label
        Me.dgCOAExclude = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblDefineEntityLine = New System.Windows.Forms.Label
        Me.lblEntityInventorySelectLine = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.TabEntityCOASelection.SuspendLayout()
        Me.TabEntityExclude.SuspendLayout()
        CType(Me.dgEntityExclude, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpCOAExclude.SuspendLayout()
        CType(Me.dgCOAExclude, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(874, 502)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(866, 476)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(866, 476)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityInventorySelect)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityInventorySelectLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDefineEntityLine)
        Me.bpnlTabPage.Controls.Add(Me.txtIntercoDesc)
        Me.bpnlTabPage.Controls.Add(Me.TabEntityCOASelection)
        Me.bpnlTabPage.Controls.Add(Me.lblIntercoDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblDefineEntity)
        Me.bpnlTabPage.Size = New System.Drawing.Size(860, 470)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDefineEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblIntercoDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabEntityCOASelection, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtIntercoDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDefineEntityLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityInventorySelectLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityInventorySelect, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(860, 25)
        Me.tlbBsForm.TabIndex = 10
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(874, 502)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Interco Balance/Transaction SubGroup Export Exclusion"
        Me.dgvSummary.AddFormName = "Interco Balance/Transaction SubGroup Export Exclusion"
        Me.dgvSummary.DGVTitle = "Interco Balance/Transaction SubGroup Export Exclusion"
        Me.dgvSummary.Size = New System.Drawing.Size(860, 470)
        '
        'lblDefineEntity
        '
        Me.lblDefineEntity.AutoSize = True
        Me.lblDefineEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblDefineEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDefineEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDefineEntity.Location = New System.Drawing.Point(12, 33)
        Me.lblDefineEntity.Name = "lblDefineEntity"
        Me.lblDefineEntity.Size = New System.Drawing.Size(56, 15)
        Me.lblDefineEntity.TabIndex = 1
        Me.lblDefineEntity.Text = "Details "
        '
        'lblIntercoDesc
        '
        Me.lblIntercoDesc.AutoSize = True
        Me.lblIntercoDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntercoDesc.Location = New System.Drawing.Point(13, 85)
        Me.lblIntercoDesc.Name = "lblIntercoDesc"
        Me.lblIntercoDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblIntercoDesc.TabIndex = 5
        Me.lblIntercoDesc.Text = "Description"
        '
        'lblEntityInventorySelect
        '
        Me.lblEntityInventorySelect.AutoSize = True
        Me.lblEntityInventorySelect.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityInventorySelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityInventorySelect.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityInventorySelect.Location = New System.Drawing.Point(12, 125)
        Me.lblEntityInventorySelect.Name = "lblEntityInventorySelect"
        Me.lblEntityInventorySelect.Size = New System.Drawing.Size(172, 15)
        Me.lblEntityInventorySelect.TabIndex = 7
        Me.lblEntityInventorySelect.Text = "Entity Exclusion Selection"
        '
        'txtIntercoDesc
        '
        Me.txtIntercoDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtIntercoDesc.Location = New System.Drawing.Point(131, 82)
        Me.txtIntercoDesc.MaxLength = 100
        Me.txtIntercoDesc.Name = "txtIntercoDesc"
        Me.txtIntercoDesc.Size = New System.Drawing.Size(280, 20)
        Me.txtIntercoDesc.TabIndex = 6
        Me.txtIntercoDesc.Tag = ""
        '
        'TabEntityCOASelection
        '
        Me.TabEntityCOASelection.Controls.Add(Me.TabEntityExclude)
        Me.TabEntityCOASelection.Controls.Add(Me.TabpCOAExclude)
        Me.TabEntityCOASelection.Location = New System.Drawing.Point(6, 150)
        Me.TabEntityCOASelection.Name = "TabEntityCOASelection"
        Me.TabEntityCOASelection.SelectedIndex = 0
        Me.TabEntityCOASelection.Size = New System.Drawing.Size(851, 315)
        Me.TabEntityCOASelection.TabIndex = 9
        '
        'TabEntityExclude
        '
        Me.TabEntityExclude.Controls.Add(Me.chkSelectAllActual)
        Me.TabEntityExclude.Controls.Add(Me.chkSelectAll)
        Me.TabEntityExclude.Controls.Add(Me.lblEntityExclSelectionHeader)
        Me.TabEntityExclude.Controls.Add(Me.btnGenExclusion)
        Me.TabEntityExclude.Controls.Add(Me.dgEntityExclude)
        Me.TabEntityExclude.Location = New System.Drawing.Point(4, 22)
        Me.TabEntityExclude.Name = "TabEntityExclude"
        Me.TabEntityExclude.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEntityExclude.Size = New System.Drawing.Size(843, 289)
        Me.TabEntityExclude.TabIndex = 5
        Me.TabEntityExclude.Text = "Entity Exclusion Selection"
        Me.TabEntityExclude.UseVisualStyleBackColor = True
        '
        'chkSelectAllActual
        '
        Me.chkSelectAllActual.AutoSize = True
        Me.chkSelectAllActual.BackColor = System.Drawing.Color.Transparent
        Me.chkSelectAllActual.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectAllActual.Location = New System.Drawing.Point(535, 11)
        Me.chkSelectAllActual.Name = "chkSelectAllActual"
        Me.chkSelectAllActual.Size = New System.Drawing.Size(155, 19)
        Me.chkSelectAllActual.TabIndex = 3
        Me.chkSelectAllActual.Text = "Select All Actual Entities"
        Me.chkSelectAllActual.UseVisualStyleBackColor = False
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.chkSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectAll.Location = New System.Drawing.Point(439, 11)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(79, 19)
        Me.chkSelectAll.TabIndex = 2
        Me.chkSelectAll.Text = "Select All "
        Me.chkSelectAll.UseVisualStyleBackColor = False
        '
        'lblEntityExclSelectionHeader
        '
        Me.lblEntityExclSelectionHeader.AutoSize = True
        Me.lblEntityExclSelectionHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityExclSelectionHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblEntityExclSelectionHeader.Name = "lblEntityExclSelectionHeader"
        Me.lblEntityExclSelectionHeader.Size = New System.Drawing.Size(146, 15)
        Me.lblEntityExclSelectionHeader.TabIndex = 1
        Me.lblEntityExclSelectionHeader.Text = "Entity Exclusion Selection"
        '
        'btnGenExclusion
        '
        Me.btnGenExclusion.Location = New System.Drawing.Point(708, 9)
        Me.btnGenExclusion.Name = "btnGenExclusion"
        Me.btnGenExclusion.Size = New System.Drawing.Size(110, 23)
        Me.btnGenExclusion.TabIndex = 4
        Me.btnGenExclusion.Text = "Generate Exclusion"
        Me.btnGenExclusion.UseVisualStyleBackColor = True
        '
        'dgEntityExclude
        '
        Me.dgEntityExclude.AllowUserToAddRows = False
        Me.dgEntityExclude.AllowUserToDeleteRows = False
        Me.dgEntityExclude.AllowUserToResizeColumns = False
        Me.dgEntityExclude.AllowUserToResizeRows = False
        Me.dgEntityExclude.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgEntityExclude.BackgroundColor = System.Drawing.Color.White
        Me.dgEntityExclude.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgEntityExclude.DataGridContextMenu = False
        Me.dgEntityExclude.Location = New System.Drawing.Point(6, 35)
        Me.dgEntityExclude.Name = "dgEntityExclude"
        Me.dgEntityExclude.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgEntityExclude.Size = New System.Drawing.Size(831, 245)
        Me.dgEntityExclude.TabIndex = 5
        '
        'TabpCOAExclude
        '
        Me.TabpCOAExclude.Controls.Add(Me.lblEntityInvExclHeader)
        Me.TabpCOAExclude.Controls.Add(Me.dgCOAExclude)
        Me.TabpCOAExclude.Location = New System.Drawing.Point(4, 22)
        Me.TabpCOAExclude.Name = "TabpCOAExclude"
        Me.TabpCOAExclude.Size = New System.Drawing.Size(843, 289)
        Me.TabpCOAExclude.TabIndex = 4
        Me.TabpCOAExclude.Text = "Entity Exclusion"
        Me.TabpCOAExclude.UseVisualStyleBackColor = True
        '
        'lblEntityInvExclHeader
        '
        Me.lblEntityInvExclHeader.AutoSize = True
        Me.lblEntityInvExclHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityInvExclHeader.Location = New System.Drawing.Point(7, 11)
        Me.lblEntityInvExclHeader.Name = "lblEntityInvExclHeader"
        Me.lblEntityInvExclHeader.Size = New System.Drawing.Size(168, 15)
        Me.lblEntityInvExclHeader.TabIndex = 1
        Me.lblEntityInvExclHeader.Text = "Entity Exclusion Selection List"
        '
        'dgCOAExclude
        '
        Me.dgCOAExclude.AllowUserToDeleteRows = False
        Me.dgCOAExclude.AllowUserToResizeColumns = False
        Me.dgCOAExclude.AllowUserToResizeRows = False
        Me.dgCOAExclude.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCOAExclude.BackgroundColor = System.Drawing.Color.White
        Me.dgCOAExclude.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCOAExclude.DataGridContextMenu = True
        Me.dgCOAExclude.Location = New System.Drawing.Point(6, 35)
        Me.dgCOAExclude.Name = "dgCOAExclude"
        Me.dgCOAExclude.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCOAExclude.Size = New System.Drawing.Size(831, 245)
        Me.dgCOAExclude.TabIndex = 2
        '
        'lblDefineEntityLine
        '
        Me.lblDefineEntityLine.AutoSize = True
        Me.lblDefineEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDefineEntityLine.Location = New System.Drawing.Point(110, 31)
        Me.lblDefineEntityLine.Name = "lblDefineEntityLine"
        Me.lblDefineEntityLine.Size = New System.Drawing.Size(733, 13)
        Me.lblDefineEntityLine.TabIndex = 2
        Me.lblDefineEntityLine.Text = "_________________________________________________________________________________" & _
            "_________________________________________"
        '
        'lblEntityInventorySelectLine
        '
        Me.lblEntityInventorySelectLine.AutoSize = True
        Me.lblEntityInventorySelectLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblEntityInventorySelectLine.Location = New System.Drawing.Point(110, 127)
        Me.lblEntityInventorySelectLine.Name = "lblEntityInventorySelectLine"
        Me.lblEntityInventorySelectLine.Size = New System.Drawing.Size(733, 13)
        Me.lblEntityInventorySelectLine.TabIndex = 8
        Me.lblEntityInventorySelectLine.Text = "_________________________________________________________________________________" & _
            "_________________________________________"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(131, 56)
        Me.txtCode.MaxLength = 10
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 4
        Me.txtCode.Tag = ""
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(13, 59)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "Code"
        '
        'M_Interco_OffSetExclude_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 502)
        Me.Name = "M_Interco_OffSetExclude_Setup"
        Me.Text = "Interco Balance/Transaction SubGroup Export Exclusion Setup"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.TabEntityCOASelection.ResumeLayout(False)
        Me.TabEntityExclude.ResumeLayout(False)
        Me.TabEntityExclude.PerformLayout()
        CType(Me.dgEntityExclude, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpCOAExclude.ResumeLayout(False)
        Me.TabpCOAExclude.PerformLayout()
        CType(Me.dgCOAExclude, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDefineEntity As System.Windows.Forms.Label
    Friend WithEvents lblIntercoDesc As System.Windows.Forms.Label
    Friend WithEvents lblEntityInventorySelect As System.Windows.Forms.Label
    Friend WithEvents txtIntercoDesc As DrateTix.FMerge_TextBox
    Friend WithEvents TabEntityCOASelection As System.Windows.Forms.TabControl
    Friend WithEvents TabpCOAExclude As System.Windows.Forms.TabPage
    Friend WithEvents dgCOAExclude As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents TabEntityExclude As System.Windows.Forms.TabPage
    Friend WithEvents dgEntityExclude As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnGenExclusion As System.Windows.Forms.Button
    Friend WithEvents lblDefineEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityInventorySelectLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityExclSelectionHeader As System.Windows.Forms.Label
    Friend WithEvents lblEntityInvExclHeader As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents chkSelectAllActual As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
End Class
