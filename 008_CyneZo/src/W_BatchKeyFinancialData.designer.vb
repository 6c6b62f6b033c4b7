<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_BatchKeyFinancialData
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
        Me.bpnlBsForm = New VbPowerPack.BlendPanel
        Me.tabInfomation = New System.Windows.Forms.TabControl
        Me.tabpSummary = New System.Windows.Forms.TabPage
        Me.dgvSummary = New DrateTix.FMerge_DataGridView_Ext
        Me.tabpDetails = New System.Windows.Forms.TabPage
        Me.bpnlTabPage = New VbPowerPack.BlendPanel
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.pnlHeaderInfo = New System.Windows.Forms.Panel
        Me.chkMultiplePeriod = New System.Windows.Forms.CheckBox
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.lblBatch = New System.Windows.Forms.Label
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.bpnlBsForm.SuspendLayout()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeaderInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlBsForm.Controls.Add(Me.tabInfomation)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 581)
        Me.bpnlBsForm.TabIndex = 4
        '
        'tabInfomation
        '
        Me.tabInfomation.Controls.Add(Me.tabpSummary)
        Me.tabInfomation.Controls.Add(Me.tabpDetails)
        Me.tabInfomation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabInfomation.Location = New System.Drawing.Point(0, 0)
        Me.tabInfomation.Name = "tabInfomation"
        Me.tabInfomation.SelectedIndex = 0
        Me.tabInfomation.Size = New System.Drawing.Size(984, 581)
        Me.tabInfomation.TabIndex = 2
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.dgvSummary)
        Me.tabpSummary.Location = New System.Drawing.Point(4, 22)
        Me.tabpSummary.Name = "tabpSummary"
        Me.tabpSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpSummary.Size = New System.Drawing.Size(970, 555)
        Me.tabpSummary.TabIndex = 0
        Me.tabpSummary.Text = "Summary"
        Me.tabpSummary.UseVisualStyleBackColor = True
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Base Form"
        Me.dgvSummary.AddFormName = "Base Form"
        Me.dgvSummary.BackColor = System.Drawing.SystemColors.Control
        Me.dgvSummary.DGVRowSelectionColor = System.Drawing.Color.RoyalBlue
        Me.dgvSummary.DGVTitle = "Base Form"
        Me.dgvSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSummary.Location = New System.Drawing.Point(3, 3)
        Me.dgvSummary.Name = "dgvSummary"
        Me.dgvSummary.Size = New System.Drawing.Size(964, 549)
        Me.dgvSummary.TabIndex = 0
        '
        'tabpDetails
        '
        Me.tabpDetails.Controls.Add(Me.bpnlTabPage)
        Me.tabpDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabpDetails.Name = "tabpDetails"
        Me.tabpDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpDetails.Size = New System.Drawing.Size(976, 555)
        Me.tabpDetails.TabIndex = 1
        Me.tabpDetails.Text = "Details"
        Me.tabpDetails.UseVisualStyleBackColor = True
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.pnlHeaderInfo)
        Me.bpnlTabPage.Controls.Add(Me.tlbBsForm)
        Me.bpnlTabPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTabPage.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTabPage.Name = "bpnlTabPage"
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 549)
        Me.bpnlTabPage.TabIndex = 1
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AllowUserToResizeColumns = False
        Me.dgvDetails.AllowUserToResizeRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = False
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(3, 120)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(958, 426)
        Me.dgvDetails.TabIndex = 11
        Me.dgvDetails.Visible = False
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(52, 127)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 184
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(10, 132)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 187
        Me.lblEntity.Text = "Entity"
        '
        'pnlHeaderInfo
        '
        Me.pnlHeaderInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeaderInfo.Controls.Add(Me.chkMultiplePeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.chkShowAll)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetailLine)
        Me.pnlHeaderInfo.Controls.Add(Me.ChkAll)
        Me.pnlHeaderInfo.Controls.Add(Me.lblBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.cboBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.Label5)
        Me.pnlHeaderInfo.Controls.Add(Me.lblPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.cboPeriod)
        Me.pnlHeaderInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderInfo.Location = New System.Drawing.Point(0, 25)
        Me.pnlHeaderInfo.Name = "pnlHeaderInfo"
        Me.pnlHeaderInfo.Size = New System.Drawing.Size(970, 93)
        Me.pnlHeaderInfo.TabIndex = 0
        '
        'chkMultiplePeriod
        '
        Me.chkMultiplePeriod.AutoSize = True
        Me.chkMultiplePeriod.BackColor = System.Drawing.Color.Transparent
        Me.chkMultiplePeriod.Location = New System.Drawing.Point(474, 46)
        Me.chkMultiplePeriod.Name = "chkMultiplePeriod"
        Me.chkMultiplePeriod.Size = New System.Drawing.Size(95, 17)
        Me.chkMultiplePeriod.TabIndex = 5
        Me.chkMultiplePeriod.Text = "Multiple Period"
        Me.chkMultiplePeriod.UseVisualStyleBackColor = False
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(844, 72)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 7
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailLine.Location = New System.Drawing.Point(69, 73)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(787, 13)
        Me.lblDetailLine.TabIndex = 9
        Me.lblDetailLine.Text = "__________________________________________________________________________________________________________________________________"
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(844, 48)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 6
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'lblBatch
        '
        Me.lblBatch.AutoSize = True
        Me.lblBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatch.Location = New System.Drawing.Point(14, 17)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(103, 15)
        Me.lblBatch.TabIndex = 1
        Me.lblBatch.Text = "Batch Description"
        '
        'cboBatch
        '
        Me.cboBatch.AddFormDescription = ""
        Me.cboBatch.AddFormName = ""
        Me.cboBatch.AllowTextValidating = False
        Me.cboBatch.assemblyName = ""
        Me.cboBatch.BackColor = System.Drawing.Color.Transparent
        Me.cboBatch.ConnectionString = Nothing
        Me.cboBatch.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboBatch.DecimalPoint = 0
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(142, 16)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(324, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 2
        Me.cboBatch.WhereClause = Nothing
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label5.Location = New System.Drawing.Point(10, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Details"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(15, 43)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 3
        Me.lblPeriod.Text = "Period"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(142, 44)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(324, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 4
        Me.cboPeriod.WhereClause = Nothing
        '
        'tlbBsForm
        '
        Me.tlbBsForm.BackColor = System.Drawing.Color.Transparent
        Me.tlbBsForm.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlbBsForm.EnabledCloseButton = True
        Me.tlbBsForm.EnabledCopyButton = True
        Me.tlbBsForm.EnabledDeleteButton = True
        Me.tlbBsForm.EnabledDownButton = True
        Me.tlbBsForm.EnabledExportButton = True
        Me.tlbBsForm.EnabledGenerateButton = True
        Me.tlbBsForm.EnabledImportButton = True
        Me.tlbBsForm.EnabledPrintButton = True
        Me.tlbBsForm.EnabledProcessButton = True
        Me.tlbBsForm.EnabledRecurringButton = True
        Me.tlbBsForm.EnabledSaveNCloseButton = True
        Me.tlbBsForm.EnabledSaveNNewButton = True
        Me.tlbBsForm.EnabledUpButton = True
        Me.tlbBsForm.Location = New System.Drawing.Point(0, 0)
        Me.tlbBsForm.Name = "tlbBsForm"
        Me.tlbBsForm.ShowCloseButton = True
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDeleteButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.ShowSaveNNewButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(970, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'W_BatchKeyFinancialData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 581)
        Me.Controls.Add(Me.bpnlBsForm)
        Me.Name = "W_BatchKeyFinancialData"
        Me.Text = "W_BatchKeyFinancialData"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeaderInfo.ResumeLayout(False)
        Me.pnlHeaderInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents bpnlBsForm As VbPowerPack.BlendPanel
    Public WithEvents tabInfomation As System.Windows.Forms.TabControl
    Public WithEvents tabpSummary As System.Windows.Forms.TabPage
    Public WithEvents dgvSummary As DrateTix.FMerge_DataGridView_Ext
    Public WithEvents tabpDetails As System.Windows.Forms.TabPage
    Public WithEvents bpnlTabPage As VbPowerPack.BlendPanel
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents pnlHeaderInfo As System.Windows.Forms.Panel
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkMultiplePeriod As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
End Class
