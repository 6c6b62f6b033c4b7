<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_SmallBal_ExclList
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
        Me.btnReset = New System.Windows.Forms.Button()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.lblExclListSetupLine = New System.Windows.Forms.Label()
        Me.lblExclListSetup = New System.Windows.Forms.Label()
        Me.tabExclList = New System.Windows.Forms.TabControl()
        Me.TabUserDefine = New System.Windows.Forms.TabPage()
        Me.bpnlUserDefine = New VbPowerPack.BlendPanel()
        Me.dgvUserDefine = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblUserDefineLine = New System.Windows.Forms.Label()
        Me.lblUserDefine = New System.Windows.Forms.Label()
        Me.TabDefaultList = New System.Windows.Forms.TabPage()
        Me.bpnlDefaultList = New VbPowerPack.BlendPanel()
        Me.dgvDefault = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblDefaultListLine = New System.Windows.Forms.Label()
        Me.lblDefaultList = New System.Windows.Forms.Label()
        Me.TabSystemList = New System.Windows.Forms.TabPage()
        Me.bpnlSystemList = New VbPowerPack.BlendPanel()
        Me.dgvSystem = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblSystemListLine = New System.Windows.Forms.Label()
        Me.lblSystemList = New System.Windows.Forms.Label()
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.lblCodeSign = New System.Windows.Forms.Label()
        Me.lblDescSign = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabExclList.SuspendLayout()
        Me.TabUserDefine.SuspendLayout()
        Me.bpnlUserDefine.SuspendLayout()
        CType(Me.dgvUserDefine, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabDefaultList.SuspendLayout()
        Me.bpnlDefaultList.SuspendLayout()
        CType(Me.dgvDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabSystemList.SuspendLayout()
        Me.bpnlSystemList.SuspendLayout()
        CType(Me.dgvSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(694, 562)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(686, 536)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(686, 536)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.tabExclList)
        Me.bpnlTabPage.Controls.Add(Me.lblExclListSetupLine)
        Me.bpnlTabPage.Controls.Add(Me.lblExclListSetup)
        Me.bpnlTabPage.Size = New System.Drawing.Size(680, 530)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblExclListSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblExclListSetupLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabExclList, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(680, 25)
        Me.tlbBsForm.TabIndex = 20
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(694, 562)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Exclusion List Setup"
        Me.dgvSummary.AddFormName = "Exclusion List Setup"
        Me.dgvSummary.DGVTitle = "Exclusion List Setup"
        Me.dgvSummary.Size = New System.Drawing.Size(680, 530)
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(536, 22)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(116, 23)
        Me.btnReset.TabIndex = 3
        Me.btnReset.Text = "Reset to Default"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(200, 100)
        Me.BlendPanel1.TabIndex = 0
        '
        'lblExclListSetupLine
        '
        Me.lblExclListSetupLine.AutoSize = True
        Me.lblExclListSetupLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExclListSetupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblExclListSetupLine.Location = New System.Drawing.Point(181, 33)
        Me.lblExclListSetupLine.Name = "lblExclListSetupLine"
        Me.lblExclListSetupLine.Size = New System.Drawing.Size(490, 15)
        Me.lblExclListSetupLine.TabIndex = 2
        Me.lblExclListSetupLine.Text = "_____________________________________________________________________"
        '
        'lblExclListSetup
        '
        Me.lblExclListSetup.AutoSize = True
        Me.lblExclListSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExclListSetup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblExclListSetup.Location = New System.Drawing.Point(8, 33)
        Me.lblExclListSetup.Name = "lblExclListSetup"
        Me.lblExclListSetup.Size = New System.Drawing.Size(137, 15)
        Me.lblExclListSetup.TabIndex = 1
        Me.lblExclListSetup.Text = "Exclusion List Setup"
        '
        'tabExclList
        '
        Me.tabExclList.Controls.Add(Me.TabUserDefine)
        Me.tabExclList.Controls.Add(Me.TabDefaultList)
        Me.tabExclList.Controls.Add(Me.TabSystemList)
        Me.tabExclList.Location = New System.Drawing.Point(5, 130)
        Me.tabExclList.Name = "tabExclList"
        Me.tabExclList.SelectedIndex = 0
        Me.tabExclList.Size = New System.Drawing.Size(672, 390)
        Me.tabExclList.TabIndex = 9
        '
        'TabUserDefine
        '
        Me.TabUserDefine.Controls.Add(Me.bpnlUserDefine)
        Me.TabUserDefine.Location = New System.Drawing.Point(4, 22)
        Me.TabUserDefine.Name = "TabUserDefine"
        Me.TabUserDefine.Padding = New System.Windows.Forms.Padding(3)
        Me.TabUserDefine.Size = New System.Drawing.Size(664, 364)
        Me.TabUserDefine.TabIndex = 1
        Me.TabUserDefine.Text = "User-Defined List"
        Me.TabUserDefine.UseVisualStyleBackColor = True
        '
        'bpnlUserDefine
        '
        Me.bpnlUserDefine.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlUserDefine.Controls.Add(Me.dgvUserDefine)
        Me.bpnlUserDefine.Controls.Add(Me.lblUserDefineLine)
        Me.bpnlUserDefine.Controls.Add(Me.lblUserDefine)
        Me.bpnlUserDefine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlUserDefine.Location = New System.Drawing.Point(3, 3)
        Me.bpnlUserDefine.Name = "bpnlUserDefine"
        Me.bpnlUserDefine.Size = New System.Drawing.Size(658, 358)
        Me.bpnlUserDefine.TabIndex = 3
        '
        'dgvUserDefine
        '
        Me.dgvUserDefine.AllowUserToDeleteRows = False
        Me.dgvUserDefine.AllowUserToResizeColumns = False
        Me.dgvUserDefine.AllowUserToResizeRows = False
        Me.dgvUserDefine.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvUserDefine.BackgroundColor = System.Drawing.Color.White
        Me.dgvUserDefine.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUserDefine.DataGridContextMenu = True
        Me.dgvUserDefine.Location = New System.Drawing.Point(2, 32)
        Me.dgvUserDefine.Name = "dgvUserDefine"
        Me.dgvUserDefine.RowHeadersWidth = 20
        Me.dgvUserDefine.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvUserDefine.Size = New System.Drawing.Size(650, 320)
        Me.dgvUserDefine.TabIndex = 3
        '
        'lblUserDefineLine
        '
        Me.lblUserDefineLine.AutoSize = True
        Me.lblUserDefineLine.ForeColor = System.Drawing.Color.Gray
        Me.lblUserDefineLine.Location = New System.Drawing.Point(132, 6)
        Me.lblUserDefineLine.Name = "lblUserDefineLine"
        Me.lblUserDefineLine.Size = New System.Drawing.Size(523, 13)
        Me.lblUserDefineLine.TabIndex = 2
        Me.lblUserDefineLine.Text = "______________________________________________________________________________________"
        '
        'lblUserDefine
        '
        Me.lblUserDefine.AutoSize = True
        Me.lblUserDefine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserDefine.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblUserDefine.Location = New System.Drawing.Point(5, 7)
        Me.lblUserDefine.Name = "lblUserDefine"
        Me.lblUserDefine.Size = New System.Drawing.Size(119, 15)
        Me.lblUserDefine.TabIndex = 1
        Me.lblUserDefine.Text = "User-Defined List"
        '
        'TabDefaultList
        '
        Me.TabDefaultList.Controls.Add(Me.bpnlDefaultList)
        Me.TabDefaultList.Location = New System.Drawing.Point(4, 22)
        Me.TabDefaultList.Name = "TabDefaultList"
        Me.TabDefaultList.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDefaultList.Size = New System.Drawing.Size(664, 364)
        Me.TabDefaultList.TabIndex = 0
        Me.TabDefaultList.Text = "Default List"
        Me.TabDefaultList.UseVisualStyleBackColor = True
        '
        'bpnlDefaultList
        '
        Me.bpnlDefaultList.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlDefaultList.Controls.Add(Me.dgvDefault)
        Me.bpnlDefaultList.Controls.Add(Me.lblDefaultListLine)
        Me.bpnlDefaultList.Controls.Add(Me.lblDefaultList)
        Me.bpnlDefaultList.Controls.Add(Me.btnReset)
        Me.bpnlDefaultList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlDefaultList.Location = New System.Drawing.Point(3, 3)
        Me.bpnlDefaultList.Name = "bpnlDefaultList"
        Me.bpnlDefaultList.Size = New System.Drawing.Size(658, 358)
        Me.bpnlDefaultList.TabIndex = 2
        '
        'dgvDefault
        '
        Me.dgvDefault.AllowUserToDeleteRows = False
        Me.dgvDefault.AllowUserToResizeColumns = False
        Me.dgvDefault.AllowUserToResizeRows = False
        Me.dgvDefault.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDefault.BackgroundColor = System.Drawing.Color.White
        Me.dgvDefault.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDefault.DataGridContextMenu = True
        Me.dgvDefault.Location = New System.Drawing.Point(2, 51)
        Me.dgvDefault.Name = "dgvDefault"
        Me.dgvDefault.RowHeadersWidth = 20
        Me.dgvDefault.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDefault.Size = New System.Drawing.Size(650, 301)
        Me.dgvDefault.TabIndex = 4
        '
        'lblDefaultListLine
        '
        Me.lblDefaultListLine.AutoSize = True
        Me.lblDefaultListLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDefaultListLine.Location = New System.Drawing.Point(132, 6)
        Me.lblDefaultListLine.Name = "lblDefaultListLine"
        Me.lblDefaultListLine.Size = New System.Drawing.Size(523, 13)
        Me.lblDefaultListLine.TabIndex = 2
        Me.lblDefaultListLine.Text = "______________________________________________________________________________________"
        '
        'lblDefaultList
        '
        Me.lblDefaultList.AutoSize = True
        Me.lblDefaultList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultList.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDefaultList.Location = New System.Drawing.Point(5, 7)
        Me.lblDefaultList.Name = "lblDefaultList"
        Me.lblDefaultList.Size = New System.Drawing.Size(80, 15)
        Me.lblDefaultList.TabIndex = 1
        Me.lblDefaultList.Text = "Default List"
        '
        'TabSystemList
        '
        Me.TabSystemList.Controls.Add(Me.bpnlSystemList)
        Me.TabSystemList.Location = New System.Drawing.Point(4, 22)
        Me.TabSystemList.Name = "TabSystemList"
        Me.TabSystemList.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSystemList.Size = New System.Drawing.Size(664, 364)
        Me.TabSystemList.TabIndex = 2
        Me.TabSystemList.Text = "System List"
        Me.TabSystemList.UseVisualStyleBackColor = True
        '
        'bpnlSystemList
        '
        Me.bpnlSystemList.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlSystemList.Controls.Add(Me.dgvSystem)
        Me.bpnlSystemList.Controls.Add(Me.lblSystemListLine)
        Me.bpnlSystemList.Controls.Add(Me.lblSystemList)
        Me.bpnlSystemList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlSystemList.Location = New System.Drawing.Point(3, 3)
        Me.bpnlSystemList.Name = "bpnlSystemList"
        Me.bpnlSystemList.Size = New System.Drawing.Size(658, 358)
        Me.bpnlSystemList.TabIndex = 3
        '
        'dgvSystem
        '
        Me.dgvSystem.AllowUserToAddRows = False
        Me.dgvSystem.AllowUserToDeleteRows = False
        Me.dgvSystem.AllowUserToResizeColumns = False
        Me.dgvSystem.AllowUserToResizeRows = False
        Me.dgvSystem.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSystem.BackgroundColor = System.Drawing.Color.White
        Me.dgvSystem.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSystem.DataGridContextMenu = False
        Me.dgvSystem.Location = New System.Drawing.Point(2, 32)
        Me.dgvSystem.Name = "dgvSystem"
        Me.dgvSystem.RowHeadersWidth = 20
        Me.dgvSystem.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSystem.Size = New System.Drawing.Size(650, 320)
        Me.dgvSystem.TabIndex = 3
        '
        'lblSystemListLine
        '
        Me.lblSystemListLine.AutoSize = True
        Me.lblSystemListLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSystemListLine.Location = New System.Drawing.Point(132, 6)
        Me.lblSystemListLine.Name = "lblSystemListLine"
        Me.lblSystemListLine.Size = New System.Drawing.Size(523, 13)
        Me.lblSystemListLine.TabIndex = 2
        Me.lblSystemListLine.Text = "______________________________________________________________________________________"
        '
        'lblSystemList
        '
        Me.lblSystemList.AutoSize = True
        Me.lblSystemList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSystemList.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSystemList.Location = New System.Drawing.Point(5, 7)
        Me.lblSystemList.Name = "lblSystemList"
        Me.lblSystemList.Size = New System.Drawing.Size(80, 15)
        Me.lblSystemList.TabIndex = 1
        Me.lblSystemList.Text = "System List"
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(184, 62)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(370, 21)
        Me.txtCode.TabIndex = 5
        Me.txtCode.Tag = ""
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(32, 68)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        '
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(32, 95)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(184, 88)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(50, 91)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(50, 65)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "Code"
        '
        'M_SmallBal_ExclList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 562)
        Me.Name = "M_SmallBal_ExclList"
        Me.Text = "M_SmallBal_ExclList"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabExclList.ResumeLayout(False)
        Me.TabUserDefine.ResumeLayout(False)
        Me.bpnlUserDefine.ResumeLayout(False)
        Me.bpnlUserDefine.PerformLayout()
        CType(Me.dgvUserDefine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabDefaultList.ResumeLayout(False)
        Me.bpnlDefaultList.ResumeLayout(False)
        Me.bpnlDefaultList.PerformLayout()
        CType(Me.dgvDefault, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabSystemList.ResumeLayout(False)
        Me.bpnlSystemList.ResumeLayout(False)
        Me.bpnlSystemList.PerformLayout()
        CType(Me.dgvSystem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents lblExclListSetupLine As System.Windows.Forms.Label
    Friend WithEvents lblExclListSetup As System.Windows.Forms.Label
    Friend WithEvents tabExclList As System.Windows.Forms.TabControl
    Friend WithEvents TabDefaultList As System.Windows.Forms.TabPage
    Friend WithEvents TabUserDefine As System.Windows.Forms.TabPage
    Friend WithEvents bpnlDefaultList As VbPowerPack.BlendPanel
    Friend WithEvents dgvDefault As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblDefaultListLine As System.Windows.Forms.Label
    Friend WithEvents lblDefaultList As System.Windows.Forms.Label
    Friend WithEvents bpnlUserDefine As VbPowerPack.BlendPanel
    Friend WithEvents dgvUserDefine As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblUserDefineLine As System.Windows.Forms.Label
    Friend WithEvents lblUserDefine As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents TabSystemList As System.Windows.Forms.TabPage
    Friend WithEvents bpnlSystemList As VbPowerPack.BlendPanel
    Friend WithEvents dgvSystem As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblSystemListLine As System.Windows.Forms.Label
    Friend WithEvents lblSystemList As System.Windows.Forms.Label
End Class
