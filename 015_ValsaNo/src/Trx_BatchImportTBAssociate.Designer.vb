<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_BatchImportTBAssociate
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
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.btnAISelect = New System.Windows.Forms.Button
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.chkReImport = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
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
        Me.bpnlBsForm.Blend = New VbPowerPack.BlendFill(CType(1, VbPowerPack.BlendStyle), System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlBsForm.Controls.Add(Me.tabInfomation)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 584)
        Me.bpnlBsForm.TabIndex = 3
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
        Me.bpnlTabPage.Blend = New VbPowerPack.BlendFill(CType(1, VbPowerPack.BlendStyle), System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.pnlHeaderInfo)
        Me.bpnlTabPage.Controls.Add(Me.tlbBsForm)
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
        Me.dgvDetails.Location = New System.Drawing.Point(5, 135)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(956, 412)
        Me.dgvDetails.TabIndex = 15
        '
        'pnlHeaderInfo
        '
        Me.pnlHeaderInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeaderInfo.Controls.Add(Me.btnSetDefaultDir)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetailLine)
        Me.pnlHeaderInfo.Controls.Add(Me.btnAISelect)
        Me.pnlHeaderInfo.Controls.Add(Me.ChkAll)
        Me.pnlHeaderInfo.Controls.Add(Me.chkReImport)
        Me.pnlHeaderInfo.Controls.Add(Me.Label3)
        Me.pnlHeaderInfo.Controls.Add(Me.cboBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.chkShowAll)
        Me.pnlHeaderInfo.Controls.Add(Me.btnBrowse)
        Me.pnlHeaderInfo.Controls.Add(Me.txtImportLocation)
        Me.pnlHeaderInfo.Controls.Add(Me.Label5)
        Me.pnlHeaderInfo.Controls.Add(Me.Label1)
        Me.pnlHeaderInfo.Controls.Add(Me.lblPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.cboPeriod)
        Me.pnlHeaderInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderInfo.Location = New System.Drawing.Point(0, 25)
        Me.pnlHeaderInfo.Name = "pnlHeaderInfo"
        Me.pnlHeaderInfo.Size = New System.Drawing.Size(970, 104)
        Me.pnlHeaderInfo.TabIndex = 0
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(68, 81)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(707, 15)
        Me.lblDetailLine.TabIndex = 11
        Me.lblDetailLine.Text = "____________________________________________________________________________________________________"
        '
        'btnAISelect
        '
        Me.btnAISelect.Location = New System.Drawing.Point(623, 39)
        Me.btnAISelect.Name = "btnAISelect"
        Me.btnAISelect.Size = New System.Drawing.Size(75, 23)
        Me.btnAISelect.TabIndex = 7
        Me.btnAISelect.Text = "AI Select"
        Me.btnAISelect.UseVisualStyleBackColor = True
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(888, 60)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 13
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'chkReImport
        '
        Me.chkReImport.AutoSize = True
        Me.chkReImport.BackColor = System.Drawing.Color.Transparent
        Me.chkReImport.Location = New System.Drawing.Point(782, 83)
        Me.chkReImport.Name = "chkReImport"
        Me.chkReImport.Size = New System.Drawing.Size(100, 17)
        Me.chkReImport.TabIndex = 12
        Me.chkReImport.Text = "Allow Re-Import"
        Me.chkReImport.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(11, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Batch Description"
        '
        'cboBatch
        '
        Me.cboBatch.AddFormDescription = ""
        Me.cboBatch.AddFormName = ""
        Me.cboBatch.AllowTextValidating = False
        Me.cboBatch.assemblyName = ""
        Me.cboBatch.BackColor = System.Drawing.Color.Transparent
        Me.cboBatch.ConnectionString = Nothing
        Me.cboBatch.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBatch.DecimalPoint = 0
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(142, 18)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(254, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 2
        Me.cboBatch.WhereClause = Nothing
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(888, 83)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 14
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(503, 39)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(142, 41)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label5.Location = New System.Drawing.Point(10, 83)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 15)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Details"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Default directory"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(720, 18)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 8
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
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(784, 18)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(170, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 9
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
        Me.tlbBsForm.TabIndex = 16
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(536, 39)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 6
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Trx_BatchImportTBAssociate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 584)
        Me.Controls.Add(Me.bpnlBsForm)
        Me.Name = "Trx_BatchImportTBAssociate"
        Me.Text = "Trx_BatchImportTBAssociate"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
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
    Friend WithEvents chkReImport As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnAISelect As System.Windows.Forms.Button
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
