<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class T_ClearImportSetting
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(T_ClearImportSetting))
        Me.pnlBack = New VbPowerPack.BlendPanel()
        Me.lblFewMinute = New System.Windows.Forms.Label()
        Me.dgvCoSelection = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.lblDGVText = New System.Windows.Forms.Label()
        Me.btnClearImpSetting = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblClearImpGrpFileSetting = New System.Windows.Forms.Label()
        Me.lblLast = New System.Windows.Forms.Label()
        Me.lblDGVTextB = New System.Windows.Forms.Label()
        Me.dgvCoSelectionB = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkSelectAllB = New System.Windows.Forms.CheckBox()
        Me.pnlBack.SuspendLayout()
        CType(Me.dgvCoSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCoSelectionB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBack
        '
        Me.pnlBack.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.pnlBack.Controls.Add(Me.dgvCoSelectionB)
        Me.pnlBack.Controls.Add(Me.chkSelectAllB)
        Me.pnlBack.Controls.Add(Me.lblDGVTextB)
        Me.pnlBack.Controls.Add(Me.lblLast)
        Me.pnlBack.Controls.Add(Me.lblFewMinute)
        Me.pnlBack.Controls.Add(Me.dgvCoSelection)
        Me.pnlBack.Controls.Add(Me.chkSelectAll)
        Me.pnlBack.Controls.Add(Me.lblDGVText)
        Me.pnlBack.Controls.Add(Me.btnClearImpSetting)
        Me.pnlBack.Controls.Add(Me.btnClose)
        Me.pnlBack.Controls.Add(Me.lblClearImpGrpFileSetting)
        Me.pnlBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBack.Location = New System.Drawing.Point(0, 0)
        Me.pnlBack.Name = "pnlBack"
        Me.pnlBack.Size = New System.Drawing.Size(630, 550)
        Me.pnlBack.TabIndex = 0
        '
        'lblFewMinute
        '
        Me.lblFewMinute.AutoSize = True
        Me.lblFewMinute.BackColor = System.Drawing.Color.Transparent
        Me.lblFewMinute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFewMinute.ForeColor = System.Drawing.Color.Black
        Me.lblFewMinute.Location = New System.Drawing.Point(3, 213)
        Me.lblFewMinute.Name = "lblFewMinute"
        Me.lblFewMinute.Size = New System.Drawing.Size(625, 32)
        Me.lblFewMinute.TabIndex = 5
        Me.lblFewMinute.Text = "This process may take few minutes to complete, please do not close ObreRix o" & _
            "r shut down computer " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "before it has finished."
        '
        'dgvCoSelection
        '
        Me.dgvCoSelection.AllowUserToAddRows = False
        Me.dgvCoSelection.AllowUserToDeleteRows = False
        Me.dgvCoSelection.AllowUserToResizeColumns = False
        Me.dgvCoSelection.AllowUserToResizeRows = False
        Me.dgvCoSelection.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCoSelection.BackgroundColor = System.Drawing.Color.White
        Me.dgvCoSelection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCoSelection.DataGridContextMenu = True
        Me.dgvCoSelection.Location = New System.Drawing.Point(3, 106)
        Me.dgvCoSelection.Name = "dgvCoSelection"
        Me.dgvCoSelection.RowHeadersWidth = 20
        Me.dgvCoSelection.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCoSelection.Size = New System.Drawing.Size(622, 100)
        Me.dgvCoSelection.TabIndex = 4
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.chkSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectAll.Location = New System.Drawing.Point(543, 81)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(79, 19)
        Me.chkSelectAll.TabIndex = 3
        Me.chkSelectAll.Text = "Select All "
        Me.chkSelectAll.UseVisualStyleBackColor = False
        '
        'lblDGVText
        '
        Me.lblDGVText.AutoSize = True
        Me.lblDGVText.BackColor = System.Drawing.Color.Transparent
        Me.lblDGVText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDGVText.ForeColor = System.Drawing.Color.Black
        Me.lblDGVText.Location = New System.Drawing.Point(4, 43)
        Me.lblDGVText.Name = "lblDGVText"
        Me.lblDGVText.Size = New System.Drawing.Size(598, 32)
        Me.lblDGVText.TabIndex = 2
        Me.lblDGVText.Text = resources.GetString("lblDGVText.Text")
        '
        'btnClearImpSetting
        '
        Me.btnClearImpSetting.ForeColor = System.Drawing.Color.Black
        Me.btnClearImpSetting.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClearImpSetting.Location = New System.Drawing.Point(345, 514)
        Me.btnClearImpSetting.Name = "btnClearImpSetting"
        Me.btnClearImpSetting.Size = New System.Drawing.Size(135, 28)
        Me.btnClearImpSetting.TabIndex = 10
        Me.btnClearImpSetting.Text = "Process"
        Me.btnClearImpSetting.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.ForeColor = System.Drawing.Color.Black
        Me.btnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClose.Location = New System.Drawing.Point(485, 514)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(135, 28)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "Cancel"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblClearImpGrpFileSetting
        '
        Me.lblClearImpGrpFileSetting.AutoSize = True
        Me.lblClearImpGrpFileSetting.BackColor = System.Drawing.Color.Transparent
        Me.lblClearImpGrpFileSetting.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblClearImpGrpFileSetting.ForeColor = System.Drawing.SystemColors.Window
        Me.lblClearImpGrpFileSetting.Location = New System.Drawing.Point(3, 9)
        Me.lblClearImpGrpFileSetting.Name = "lblClearImpGrpFileSetting"
        Me.lblClearImpGrpFileSetting.Size = New System.Drawing.Size(226, 20)
        Me.lblClearImpGrpFileSetting.TabIndex = 1
        Me.lblClearImpGrpFileSetting.Text = "System Lock Solving Tool"
        '
        'lblLast
        '
        Me.lblLast.AutoSize = True
        Me.lblLast.BackColor = System.Drawing.Color.Transparent
        Me.lblLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLast.ForeColor = System.Drawing.Color.Black
        Me.lblLast.Location = New System.Drawing.Point(3, 440)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(606, 64)
        Me.lblLast.TabIndex = 9
        Me.lblLast.Text = resources.GetString("lblLast.Text")
        '
        'lblDGVTextB
        '
        Me.lblDGVTextB.AutoSize = True
        Me.lblDGVTextB.BackColor = System.Drawing.Color.Transparent
        Me.lblDGVTextB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDGVTextB.ForeColor = System.Drawing.Color.Black
        Me.lblDGVTextB.Location = New System.Drawing.Point(3, 258)
        Me.lblDGVTextB.Name = "lblDGVTextB"
        Me.lblDGVTextB.Size = New System.Drawing.Size(609, 48)
        Me.lblDGVTextB.TabIndex = 6
        Me.lblDGVTextB.Text = resources.GetString("lblDGVTextB.Text")
        '
        'dgvCoSelectionB
        '
        Me.dgvCoSelectionB.AllowUserToAddRows = False
        Me.dgvCoSelectionB.AllowUserToDeleteRows = False
        Me.dgvCoSelectionB.AllowUserToResizeColumns = False
        Me.dgvCoSelectionB.AllowUserToResizeRows = False
        Me.dgvCoSelectionB.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCoSelectionB.BackgroundColor = System.Drawing.Color.White
        Me.dgvCoSelectionB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCoSelectionB.DataGridContextMenu = True
        Me.dgvCoSelectionB.Location = New System.Drawing.Point(3, 329)
        Me.dgvCoSelectionB.Name = "dgvCoSelectionB"
        Me.dgvCoSelectionB.RowHeadersWidth = 20
        Me.dgvCoSelectionB.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCoSelectionB.Size = New System.Drawing.Size(622, 100)
        Me.dgvCoSelectionB.TabIndex = 8
        '
        'chkSelectAllB
        '
        Me.chkSelectAllB.AutoSize = True
        Me.chkSelectAllB.BackColor = System.Drawing.Color.Transparent
        Me.chkSelectAllB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectAllB.Location = New System.Drawing.Point(543, 304)
        Me.chkSelectAllB.Name = "chkSelectAllB"
        Me.chkSelectAllB.Size = New System.Drawing.Size(79, 19)
        Me.chkSelectAllB.TabIndex = 7
        Me.chkSelectAllB.Text = "Select All "
        Me.chkSelectAllB.UseVisualStyleBackColor = False
        '
        'T_ClearImportSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(630, 550)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlBack)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "T_ClearImportSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Clear Import Group File Setting"
        Me.pnlBack.ResumeLayout(False)
        Me.pnlBack.PerformLayout()
        CType(Me.dgvCoSelection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCoSelectionB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBack As VbPowerPack.BlendPanel
    Friend WithEvents lblClearImpGrpFileSetting As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnClearImpSetting As System.Windows.Forms.Button
    Friend WithEvents lblDGVText As System.Windows.Forms.Label
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents dgvCoSelection As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblFewMinute As System.Windows.Forms.Label
    Friend WithEvents lblDGVTextB As System.Windows.Forms.Label
    Friend WithEvents lblLast As System.Windows.Forms.Label
    Friend WithEvents dgvCoSelectionB As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkSelectAllB As System.Windows.Forms.CheckBox
End Class
