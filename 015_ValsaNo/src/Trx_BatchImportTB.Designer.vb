<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_BatchImportTB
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
        Me.btnAISelect = New System.Windows.Forms.Button
        Me.pnlImportLoc = New System.Windows.Forms.Panel
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.lblImportLocation = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblTBImportMethod = New System.Windows.Forms.Label
        Me.rbtnSubGroup = New System.Windows.Forms.RadioButton
        Me.rbtnExcelFile = New System.Windows.Forms.RadioButton
        Me.rbtnTBRawData = New System.Windows.Forms.RadioButton
        Me.lblDetailsLine = New System.Windows.Forms.Label
        Me.chkAutoPostEquityMV = New System.Windows.Forms.CheckBox
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.chkReImport = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.lblDetails = New System.Windows.Forms.Label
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
        Me.pnlImportLoc.SuspendLayout()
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
        Me.tabInfomation.Size = New System.Drawing.Size(984, 581)
        Me.tabInfomation.TabIndex = 1
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.dgvSummary)
        Me.tabpSummary.Location = New System.Drawing.Point(4, 22)
        Me.tabpSummary.Name = "tabpSummary"
        Me.tabpSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpSummary.Size = New System.Drawing.Size(976, 555)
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
        Me.dgvSummary.Size = New System.Drawing.Size(970, 549)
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
        Me.dgvDetails.Location = New System.Drawing.Point(5, 138)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(956, 406)
        Me.dgvDetails.TabIndex = 18
        '
        'pnlHeaderInfo
        '
        Me.pnlHeaderInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeaderInfo.Controls.Add(Me.btnSetDefaultDir)
        Me.pnlHeaderInfo.Controls.Add(Me.btnAISelect)
        Me.pnlHeaderInfo.Controls.Add(Me.pnlImportLoc)
        Me.pnlHeaderInfo.Controls.Add(Me.lblTBImportMethod)
        Me.pnlHeaderInfo.Controls.Add(Me.rbtnSubGroup)
        Me.pnlHeaderInfo.Controls.Add(Me.rbtnExcelFile)
        Me.pnlHeaderInfo.Controls.Add(Me.rbtnTBRawData)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetailsLine)
        Me.pnlHeaderInfo.Controls.Add(Me.chkAutoPostEquityMV)
        Me.pnlHeaderInfo.Controls.Add(Me.ChkAll)
        Me.pnlHeaderInfo.Controls.Add(Me.chkReImport)
        Me.pnlHeaderInfo.Controls.Add(Me.Label3)
        Me.pnlHeaderInfo.Controls.Add(Me.cboBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.chkShowAll)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetails)
        Me.pnlHeaderInfo.Controls.Add(Me.lblPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.cboPeriod)
        Me.pnlHeaderInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderInfo.Location = New System.Drawing.Point(0, 25)
        Me.pnlHeaderInfo.Name = "pnlHeaderInfo"
        Me.pnlHeaderInfo.Size = New System.Drawing.Size(970, 109)
        Me.pnlHeaderInfo.TabIndex = 0
        '
        'btnAISelect
        '
        Me.btnAISelect.Location = New System.Drawing.Point(648, 59)
        Me.btnAISelect.Name = "btnAISelect"
        Me.btnAISelect.Size = New System.Drawing.Size(75, 23)
        Me.btnAISelect.TabIndex = 9
        Me.btnAISelect.Text = "AI Select"
        Me.btnAISelect.UseVisualStyleBackColor = True
        '
        'pnlImportLoc
        '
        Me.pnlImportLoc.Controls.Add(Me.txtImportLocation)
        Me.pnlImportLoc.Controls.Add(Me.lblImportLocation)
        Me.pnlImportLoc.Controls.Add(Me.btnBrowse)
        Me.pnlImportLoc.Location = New System.Drawing.Point(5, 58)
        Me.pnlImportLoc.Name = "pnlImportLoc"
        Me.pnlImportLoc.Size = New System.Drawing.Size(555, 30)
        Me.pnlImportLoc.TabIndex = 7
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(155, 3)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 2
        '
        'lblImportLocation
        '
        Me.lblImportLocation.AutoSize = True
        Me.lblImportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportLocation.Location = New System.Drawing.Point(6, 5)
        Me.lblImportLocation.Name = "lblImportLocation"
        Me.lblImportLocation.Size = New System.Drawing.Size(97, 15)
        Me.lblImportLocation.TabIndex = 1
        Me.lblImportLocation.Text = "Default Directory"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(521, 1)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 3
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblTBImportMethod
        '
        Me.lblTBImportMethod.AutoSize = True
        Me.lblTBImportMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBImportMethod.Location = New System.Drawing.Point(9, 36)
        Me.lblTBImportMethod.Name = "lblTBImportMethod"
        Me.lblTBImportMethod.Size = New System.Drawing.Size(105, 15)
        Me.lblTBImportMethod.TabIndex = 3
        Me.lblTBImportMethod.Text = "TB Import Method"
        '
        'rbtnSubGroup
        '
        Me.rbtnSubGroup.AutoSize = True
        Me.rbtnSubGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnSubGroup.Location = New System.Drawing.Point(437, 34)
        Me.rbtnSubGroup.Name = "rbtnSubGroup"
        Me.rbtnSubGroup.Size = New System.Drawing.Size(236, 19)
        Me.rbtnSubGroup.TabIndex = 6
        Me.rbtnSubGroup.TabStop = True
        Me.rbtnSubGroup.Text = "From ObreRix Sub Group Data File"
        Me.rbtnSubGroup.UseVisualStyleBackColor = True
        '
        'rbtnExcelFile
        '
        Me.rbtnExcelFile.AutoSize = True
        Me.rbtnExcelFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnExcelFile.Location = New System.Drawing.Point(160, 34)
        Me.rbtnExcelFile.Name = "rbtnExcelFile"
        Me.rbtnExcelFile.Size = New System.Drawing.Size(128, 19)
        Me.rbtnExcelFile.TabIndex = 4
        Me.rbtnExcelFile.TabStop = True
        Me.rbtnExcelFile.Text = "From TB Excel File"
        Me.rbtnExcelFile.UseVisualStyleBackColor = True
        '
        'rbtnTBRawData
        '
        Me.rbtnTBRawData.AutoSize = True
        Me.rbtnTBRawData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnTBRawData.Location = New System.Drawing.Point(302, 34)
        Me.rbtnTBRawData.Name = "rbtnTBRawData"
        Me.rbtnTBRawData.Size = New System.Drawing.Size(129, 19)
        Me.rbtnTBRawData.TabIndex = 5
        Me.rbtnTBRawData.TabStop = True
        Me.rbtnTBRawData.Text = "From TB Raw Data"
        Me.rbtnTBRawData.UseVisualStyleBackColor = True
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailsLine.Location = New System.Drawing.Point(68, 89)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(707, 15)
        Me.lblDetailsLine.TabIndex = 15
        Me.lblDetailsLine.Text = "____________________________________________________________________________________________________"
        Me.lblDetailsLine.Visible = False
        '
        'chkAutoPostEquityMV
        '
        Me.chkAutoPostEquityMV.AutoSize = True
        Me.chkAutoPostEquityMV.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoPostEquityMV.Location = New System.Drawing.Point(736, 65)
        Me.chkAutoPostEquityMV.Name = "chkAutoPostEquityMV"
        Me.chkAutoPostEquityMV.Size = New System.Drawing.Size(137, 17)
        Me.chkAutoPostEquityMV.TabIndex = 12
        Me.chkAutoPostEquityMV.Text = "Auto Posting Equity MV"
        Me.chkAutoPostEquityMV.UseVisualStyleBackColor = False
        Me.chkAutoPostEquityMV.Visible = False
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(888, 66)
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
        Me.chkReImport.Location = New System.Drawing.Point(782, 89)
        Me.chkReImport.Name = "chkReImport"
        Me.chkReImport.Size = New System.Drawing.Size(100, 17)
        Me.chkReImport.TabIndex = 16
        Me.chkReImport.Text = "Allow Re-Import"
        Me.chkReImport.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(11, 10)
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
        Me.cboBatch.Location = New System.Drawing.Point(160, 7)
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
        Me.chkShowAll.Location = New System.Drawing.Point(888, 89)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 17
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(10, 89)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 14
        Me.lblDetails.Text = "Details"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(582, 11)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 10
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
        Me.cboPeriod.Location = New System.Drawing.Point(655, 7)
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
        Me.cboPeriod.TabIndex = 11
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
        Me.tlbBsForm.TabIndex = 19
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(561, 59)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 8
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Trx_BatchImportTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 581)
        Me.Controls.Add(Me.bpnlBsForm)
        Me.KeyPreview = True
        Me.Name = "Trx_BatchImportTB"
        Me.Text = "Trx_BatchImportTB"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeaderInfo.ResumeLayout(False)
        Me.pnlHeaderInfo.PerformLayout()
        Me.pnlImportLoc.ResumeLayout(False)
        Me.pnlImportLoc.PerformLayout()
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
    Friend WithEvents lblImportLocation As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents chkReImport As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoPostEquityMV As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Public WithEvents rbtnTBRawData As System.Windows.Forms.RadioButton
    Public WithEvents rbtnExcelFile As System.Windows.Forms.RadioButton
    Public WithEvents rbtnSubGroup As System.Windows.Forms.RadioButton
    Friend WithEvents lblTBImportMethod As System.Windows.Forms.Label
    Friend WithEvents pnlImportLoc As System.Windows.Forms.Panel
    Friend WithEvents btnAISelect As System.Windows.Forms.Button
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
