<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_BatchImportTB_MultiPeriod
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
        Me.bpnlBsForm = New VbPowerPack.BlendPanel
        Me.tabInfomation = New System.Windows.Forms.TabControl
        Me.tabpSummary = New System.Windows.Forms.TabPage
        Me.dgvSummary = New DrateTix.FMerge_DataGridView_Ext
        Me.tabpDetails = New System.Windows.Forms.TabPage
        Me.bpnlTabPage = New VbPowerPack.BlendPanel
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.pnlHeaderInfo = New System.Windows.Forms.Panel
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.lblImportLocation = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboToPeriod = New DrateTix.FMerge_LookUp
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblToPeriod = New System.Windows.Forms.Label
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblDetailsLine = New System.Windows.Forms.Label
        Me.chkAutoPostEquityMV = New System.Windows.Forms.CheckBox
        Me.chkReImport = New System.Windows.Forms.CheckBox
        Me.lblDetails = New System.Windows.Forms.Label
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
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
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 584)
        Me.bpnlBsForm.TabIndex = 2
        '
        'tabInfomation
        '
        Me.tabInfomation.Controls.Add(Me.tabpSummary)
        Me.tabInfomation.Controls.Add(Me.tabpDetails)
        Me.tabInfomation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabInfomation.Location = New System.Drawing.Point(0, 0)
        Me.tabInfomation.Name = "tabInfomation"
        Me.tabInfomation.SelectedIndex = 0
        Me.tabInfomation.Size = New System.Drawing.Size(984, 584)
        Me.tabInfomation.TabIndex = 1
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.dgvSummary)
        Me.tabpSummary.Location = New System.Drawing.Point(4, 22)
        Me.tabpSummary.Name = "tabpSummary"
        Me.tabpSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpSummary.Size = New System.Drawing.Size(976, 558)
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
        Me.dgvSummary.Size = New System.Drawing.Size(970, 552)
        Me.dgvSummary.TabIndex = 0
        '
        'tabpDetails
        '
        Me.tabpDetails.Controls.Add(Me.bpnlTabPage)
        Me.tabpDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabpDetails.Name = "tabpDetails"
        Me.tabpDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpDetails.Size = New System.Drawing.Size(976, 558)
        Me.tabpDetails.TabIndex = 1
        Me.tabpDetails.Text = "Details"
        Me.tabpDetails.UseVisualStyleBackColor = True
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.pnlHeaderInfo)
        Me.bpnlTabPage.Controls.Add(Me.tlbBsForm)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTabPage.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTabPage.Name = "bpnlTabPage"
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 552)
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
        Me.dgvDetails.Location = New System.Drawing.Point(5, 143)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(956, 404)
        Me.dgvDetails.TabIndex = 1
        '
        'pnlHeaderInfo
        '
        Me.pnlHeaderInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeaderInfo.Controls.Add(Me.txtImportLocation)
        Me.pnlHeaderInfo.Controls.Add(Me.lblImportLocation)
        Me.pnlHeaderInfo.Controls.Add(Me.btnBrowse)
        Me.pnlHeaderInfo.Controls.Add(Me.lblEntity)
        Me.pnlHeaderInfo.Controls.Add(Me.cboEntity)
        Me.pnlHeaderInfo.Controls.Add(Me.cboToPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.cboFromPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.lblToPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.lblFromPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetailsLine)
        Me.pnlHeaderInfo.Controls.Add(Me.chkAutoPostEquityMV)
        Me.pnlHeaderInfo.Controls.Add(Me.chkReImport)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetails)
        Me.pnlHeaderInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderInfo.Location = New System.Drawing.Point(0, 25)
        Me.pnlHeaderInfo.Name = "pnlHeaderInfo"
        Me.pnlHeaderInfo.Size = New System.Drawing.Size(970, 112)
        Me.pnlHeaderInfo.TabIndex = 0
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(165, 36)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(318, 20)
        Me.txtImportLocation.TabIndex = 4
        '
        'lblImportLocation
        '
        Me.lblImportLocation.AutoSize = True
        Me.lblImportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportLocation.Location = New System.Drawing.Point(15, 39)
        Me.lblImportLocation.Name = "lblImportLocation"
        Me.lblImportLocation.Size = New System.Drawing.Size(146, 15)
        Me.lblImportLocation.TabIndex = 3
        Me.lblImportLocation.Text = "Error Log Export Location"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(494, 35)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(15, 13)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(165, 9)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.WhereClause = Nothing
        '
        'cboToPeriod
        '
        Me.cboToPeriod.AddFormDescription = Nothing
        Me.cboToPeriod.AddFormName = Nothing
        Me.cboToPeriod.AllowTextValidating = True
        Me.cboToPeriod.assemblyName = Nothing
        Me.cboToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboToPeriod.ConnectionString = Nothing
        Me.cboToPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToPeriod.DecimalPoint = 0
        Me.cboToPeriod.IncludeField = Nothing
        Me.cboToPeriod.IncludeID = False
        Me.cboToPeriod.Location = New System.Drawing.Point(597, 62)
        Me.cboToPeriod.LookupDataBinding = Nothing
        Me.cboToPeriod.MaxLength = Nothing
        Me.cboToPeriod.Name = "cboToPeriod"
        Me.cboToPeriod.OrderBy = Nothing
        Me.cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToPeriod.ReturnValue = Nothing
        Me.cboToPeriod.RowsPerPage = 0
        Me.cboToPeriod.SetQuerry = Nothing
        Me.cboToPeriod.Size = New System.Drawing.Size(200, 21)
        Me.cboToPeriod.StarRankingField = Nothing
        Me.cboToPeriod.TabIndex = 9
        Me.cboToPeriod.WhereClause = Nothing
        '
        'cboFromPeriod
        '
        Me.cboFromPeriod.AddFormDescription = Nothing
        Me.cboFromPeriod.AddFormName = Nothing
        Me.cboFromPeriod.AllowTextValidating = True
        Me.cboFromPeriod.assemblyName = Nothing
        Me.cboFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod.ConnectionString = Nothing
        Me.cboFromPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod.DecimalPoint = 0
        Me.cboFromPeriod.IncludeField = Nothing
        Me.cboFromPeriod.IncludeID = False
        Me.cboFromPeriod.Location = New System.Drawing.Point(165, 62)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(200, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 7
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblToPeriod
        '
        Me.lblToPeriod.AutoSize = True
        Me.lblToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod.Location = New System.Drawing.Point(533, 66)
        Me.lblToPeriod.Name = "lblToPeriod"
        Me.lblToPeriod.Size = New System.Drawing.Size(53, 13)
        Me.lblToPeriod.TabIndex = 8
        Me.lblToPeriod.Text = "To Period"
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Location = New System.Drawing.Point(15, 66)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(63, 13)
        Me.lblFromPeriod.TabIndex = 6
        Me.lblFromPeriod.Text = "From Period"
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailsLine.Location = New System.Drawing.Point(68, 89)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(784, 15)
        Me.lblDetailsLine.TabIndex = 11
        Me.lblDetailsLine.Text = "_______________________________________________________________________________________________________________"
        Me.lblDetailsLine.Visible = False
        '
        'chkAutoPostEquityMV
        '
        Me.chkAutoPostEquityMV.AutoSize = True
        Me.chkAutoPostEquityMV.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoPostEquityMV.Location = New System.Drawing.Point(826, 66)
        Me.chkAutoPostEquityMV.Name = "chkAutoPostEquityMV"
        Me.chkAutoPostEquityMV.Size = New System.Drawing.Size(137, 17)
        Me.chkAutoPostEquityMV.TabIndex = 12
        Me.chkAutoPostEquityMV.Text = "Auto Posting Equity MV"
        Me.chkAutoPostEquityMV.UseVisualStyleBackColor = False
        Me.chkAutoPostEquityMV.Visible = False
        '
        'chkReImport
        '
        Me.chkReImport.AutoSize = True
        Me.chkReImport.BackColor = System.Drawing.Color.Transparent
        Me.chkReImport.Location = New System.Drawing.Point(863, 89)
        Me.chkReImport.Name = "chkReImport"
        Me.chkReImport.Size = New System.Drawing.Size(100, 17)
        Me.chkReImport.TabIndex = 13
        Me.chkReImport.Text = "Allow Re-Import"
        Me.chkReImport.UseVisualStyleBackColor = False
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(10, 89)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 10
        Me.lblDetails.Text = "Details"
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
        Me.tlbBsForm.ShowCopyButton = False
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(970, 25)
        Me.tlbBsForm.TabIndex = 2
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(118, 168)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(227, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 0
        Me.cboPeriod.TabStop = False
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(45, 168)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 0
        Me.lblPeriod.Text = "Period"
        '
        'Trx_BatchImportTB_MultiPeriod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 584)
        Me.Controls.Add(Me.bpnlBsForm)
        Me.KeyPreview = True
        Me.Name = "Trx_BatchImportTB_MultiPeriod"
        Me.Text = "Trx_BatchImportTB_MultiPeriod"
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
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents pnlHeaderInfo As System.Windows.Forms.Panel
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents chkReImport As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoPostEquityMV As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents cboToPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblToPeriod As System.Windows.Forms.Label
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Public WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblImportLocation As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
End Class
