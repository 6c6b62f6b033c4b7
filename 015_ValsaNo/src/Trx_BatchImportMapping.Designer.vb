<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_BatchImportMapping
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
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.bpnlBsForm = New VbPowerPack.BlendPanel
        Me.tabInfomation = New System.Windows.Forms.TabControl
        Me.tabpSummary = New System.Windows.Forms.TabPage
        Me.dgvSummary = New DrateTix.FMerge_DataGridView_Ext
        Me.tabpDetails = New System.Windows.Forms.TabPage
        Me.bpnlTabPage = New VbPowerPack.BlendPanel
        Me.dgvMapResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.pnlHeaderInfo = New System.Windows.Forms.Panel
        Me.btnAISelect = New System.Windows.Forms.Button
        Me.pnlEffectiveCOA = New System.Windows.Forms.Panel
        Me.chkEffectiveCOA = New System.Windows.Forms.CheckBox
        Me.cboEffectivePeriod = New DrateTix.FMerge_LookUp
        Me.lblEffectiveFrom = New System.Windows.Forms.Label
        Me.lblEffectiveYear = New System.Windows.Forms.Label
        Me.txtEffectiveYear = New DrateTix.FMerge_TextBox
        Me.lblEffectivePeriod = New System.Windows.Forms.Label
        Me.chkIncludeSegment = New System.Windows.Forms.CheckBox
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rdnExport = New System.Windows.Forms.RadioButton
        Me.rdnImport = New System.Windows.Forms.RadioButton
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
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.bpnlBsForm.SuspendLayout()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        CType(Me.dgvMapResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeaderInfo.SuspendLayout()
        Me.pnlEffectiveCOA.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlBsForm.Controls.Add(Me.tabInfomation)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(1034, 512)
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
        Me.tabInfomation.Size = New System.Drawing.Size(1034, 512)
        Me.tabInfomation.TabIndex = 1
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.dgvSummary)
        Me.tabpSummary.Location = New System.Drawing.Point(4, 22)
        Me.tabpSummary.Name = "tabpSummary"
        Me.tabpSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpSummary.Size = New System.Drawing.Size(1026, 486)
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
        Me.dgvSummary.Size = New System.Drawing.Size(1020, 480)
        Me.dgvSummary.TabIndex = 0
        '
        'tabpDetails
        '
        Me.tabpDetails.Controls.Add(Me.bpnlTabPage)
        Me.tabpDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabpDetails.Name = "tabpDetails"
        Me.tabpDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpDetails.Size = New System.Drawing.Size(1026, 486)
        Me.tabpDetails.TabIndex = 1
        Me.tabpDetails.Text = "Details"
        Me.tabpDetails.UseVisualStyleBackColor = True
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTabPage.Controls.Add(Me.dgvMapResult)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.pnlHeaderInfo)
        Me.bpnlTabPage.Controls.Add(Me.tlbBsForm)
        Me.bpnlTabPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTabPage.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTabPage.Name = "bpnlTabPage"
        Me.bpnlTabPage.Size = New System.Drawing.Size(1020, 480)
        Me.bpnlTabPage.TabIndex = 1
        '
        'dgvMapResult
        '
        Me.dgvMapResult.AllowUserToAddRows = False
        Me.dgvMapResult.AllowUserToDeleteRows = False
        Me.dgvMapResult.AllowUserToResizeColumns = False
        Me.dgvMapResult.AllowUserToResizeRows = False
        Me.dgvMapResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMapResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvMapResult.BackgroundColor = System.Drawing.Color.White
        Me.dgvMapResult.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.[Raised]
        Me.dgvMapResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMapResult.DataGridContextMenu = True
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvMapResult.DefaultCellStyle = DataGridViewCellStyle22
        Me.dgvMapResult.Location = New System.Drawing.Point(531, 135)
        Me.dgvMapResult.MultiSelect = False
        Me.dgvMapResult.Name = "dgvMapResult"
        Me.dgvMapResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMapResult.Size = New System.Drawing.Size(484, 335)
        Me.dgvMapResult.TabIndex = 3
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AllowUserToResizeColumns = False
        Me.dgvDetails.AllowUserToResizeRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.[Raised]
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = True
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(5, 135)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(520, 335)
        Me.dgvDetails.TabIndex = 2
        Me.dgvDetails.Visible = False
        '
        'pnlHeaderInfo
        '
        Me.pnlHeaderInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeaderInfo.Controls.Add(Me.btnSetDefaultDir)
        Me.pnlHeaderInfo.Controls.Add(Me.btnAISelect)
        Me.pnlHeaderInfo.Controls.Add(Me.pnlEffectiveCOA)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIncludeSegment)
        Me.pnlHeaderInfo.Controls.Add(Me.ChkAll)
        Me.pnlHeaderInfo.Controls.Add(Me.Panel1)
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
        Me.pnlHeaderInfo.Size = New System.Drawing.Size(1020, 104)
        Me.pnlHeaderInfo.TabIndex = 0
        '
        'btnAISelect
        '
        Me.btnAISelect.Location = New System.Drawing.Point(622, 49)
        Me.btnAISelect.Name = "btnAISelect"
        Me.btnAISelect.Size = New System.Drawing.Size(75, 23)
        Me.btnAISelect.TabIndex = 8
        Me.btnAISelect.Text = "AI Select"
        Me.btnAISelect.UseVisualStyleBackColor = True
        '
        'pnlEffectiveCOA
        '
        Me.pnlEffectiveCOA.Controls.Add(Me.chkEffectiveCOA)
        Me.pnlEffectiveCOA.Controls.Add(Me.cboEffectivePeriod)
        Me.pnlEffectiveCOA.Controls.Add(Me.lblEffectiveFrom)
        Me.pnlEffectiveCOA.Controls.Add(Me.lblEffectiveYear)
        Me.pnlEffectiveCOA.Controls.Add(Me.txtEffectiveYear)
        Me.pnlEffectiveCOA.Controls.Add(Me.lblEffectivePeriod)
        Me.pnlEffectiveCOA.Location = New System.Drawing.Point(728, 1)
        Me.pnlEffectiveCOA.Name = "pnlEffectiveCOA"
        Me.pnlEffectiveCOA.Size = New System.Drawing.Size(274, 100)
        Me.pnlEffectiveCOA.TabIndex = 11
        '
        'chkEffectiveCOA
        '
        Me.chkEffectiveCOA.AutoSize = True
        Me.chkEffectiveCOA.BackColor = System.Drawing.Color.Transparent
        Me.chkEffectiveCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEffectiveCOA.Location = New System.Drawing.Point(10, 8)
        Me.chkEffectiveCOA.Name = "chkEffectiveCOA"
        Me.chkEffectiveCOA.Size = New System.Drawing.Size(193, 19)
        Me.chkEffectiveCOA.TabIndex = 1
        Me.chkEffectiveCOA.Text = "Update Effective COA Mapping"
        Me.chkEffectiveCOA.UseVisualStyleBackColor = False
        '
        'cboEffectivePeriod
        '
        Me.cboEffectivePeriod.AddFormDescription = "Entity"
        Me.cboEffectivePeriod.AddFormName = "M_Entity"
        Me.cboEffectivePeriod.AllowTextValidating = True
        Me.cboEffectivePeriod.assemblyName = "ObreRix"
        Me.cboEffectivePeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboEffectivePeriod.ConnectionString = Nothing
        Me.cboEffectivePeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEffectivePeriod.DecimalPoint = 0
        Me.cboEffectivePeriod.IncludeField = Nothing
        Me.cboEffectivePeriod.IncludeID = False
        Me.cboEffectivePeriod.Location = New System.Drawing.Point(68, 74)
        Me.cboEffectivePeriod.LookupDataBinding = Nothing
        Me.cboEffectivePeriod.MaxLength = Nothing
        Me.cboEffectivePeriod.Name = "cboEffectivePeriod"
        Me.cboEffectivePeriod.OrderBy = Nothing
        Me.cboEffectivePeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEffectivePeriod.ReturnValue = Nothing
        Me.cboEffectivePeriod.RowsPerPage = 0
        Me.cboEffectivePeriod.SetQuerry = Nothing
        Me.cboEffectivePeriod.Size = New System.Drawing.Size(186, 21)
        Me.cboEffectivePeriod.StarRankingField = Nothing
        Me.cboEffectivePeriod.TabIndex = 6
        Me.cboEffectivePeriod.WhereClause = Nothing
        '
        'lblEffectiveFrom
        '
        Me.lblEffectiveFrom.AutoSize = True
        Me.lblEffectiveFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveFrom.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEffectiveFrom.Location = New System.Drawing.Point(11, 29)
        Me.lblEffectiveFrom.Name = "lblEffectiveFrom"
        Me.lblEffectiveFrom.Size = New System.Drawing.Size(98, 15)
        Me.lblEffectiveFrom.TabIndex = 2
        Me.lblEffectiveFrom.Text = "Effective from:"
        '
        'lblEffectiveYear
        '
        Me.lblEffectiveYear.AutoSize = True
        Me.lblEffectiveYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveYear.Location = New System.Drawing.Point(11, 52)
        Me.lblEffectiveYear.Name = "lblEffectiveYear"
        Me.lblEffectiveYear.Size = New System.Drawing.Size(32, 15)
        Me.lblEffectiveYear.TabIndex = 3
        Me.lblEffectiveYear.Text = "Year"
        '
        'txtEffectiveYear
        '
        Me.txtEffectiveYear.DataType = DrateTix.FMerge_TextBox.intDataType.[String]
        Me.txtEffectiveYear.Enabled = False
        Me.txtEffectiveYear.Location = New System.Drawing.Point(68, 49)
        Me.txtEffectiveYear.MaxLength = 255
        Me.txtEffectiveYear.Name = "txtEffectiveYear"
        Me.txtEffectiveYear.Size = New System.Drawing.Size(186, 20)
        Me.txtEffectiveYear.TabIndex = 4
        Me.txtEffectiveYear.Tag = ""
        '
        'lblEffectivePeriod
        '
        Me.lblEffectivePeriod.AutoSize = True
        Me.lblEffectivePeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectivePeriod.Location = New System.Drawing.Point(11, 77)
        Me.lblEffectivePeriod.Name = "lblEffectivePeriod"
        Me.lblEffectivePeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblEffectivePeriod.TabIndex = 5
        Me.lblEffectivePeriod.Text = "Period"
        '
        'chkIncludeSegment
        '
        Me.chkIncludeSegment.AutoSize = True
        Me.chkIncludeSegment.BackColor = System.Drawing.Color.Transparent
        Me.chkIncludeSegment.Location = New System.Drawing.Point(532, 81)
        Me.chkIncludeSegment.Name = "chkIncludeSegment"
        Me.chkIncludeSegment.Size = New System.Drawing.Size(106, 17)
        Me.chkIncludeSegment.TabIndex = 16
        Me.chkIncludeSegment.Text = "Include Segment"
        Me.chkIncludeSegment.UseVisualStyleBackColor = False
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(458, 81)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 15
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rdnExport)
        Me.Panel1.Controls.Add(Me.rdnImport)
        Me.Panel1.Location = New System.Drawing.Point(14, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(182, 21)
        Me.Panel1.TabIndex = 1
        '
        'rdnExport
        '
        Me.rdnExport.AutoSize = True
        Me.rdnExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.rdnExport.Location = New System.Drawing.Point(69, 1)
        Me.rdnExport.Name = "rdnExport"
        Me.rdnExport.Size = New System.Drawing.Size(60, 19)
        Me.rdnExport.TabIndex = 2
        Me.rdnExport.Text = "Export"
        Me.rdnExport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdnExport.UseVisualStyleBackColor = True
        '
        'rdnImport
        '
        Me.rdnImport.AutoSize = True
        Me.rdnImport.Checked = True
        Me.rdnImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.rdnImport.Location = New System.Drawing.Point(3, 1)
        Me.rdnImport.Name = "rdnImport"
        Me.rdnImport.Size = New System.Drawing.Size(60, 19)
        Me.rdnImport.TabIndex = 1
        Me.rdnImport.TabStop = True
        Me.rdnImport.Text = "Import"
        Me.rdnImport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdnImport.UseVisualStyleBackColor = True
        '
        'chkReImport
        '
        Me.chkReImport.AutoSize = True
        Me.chkReImport.BackColor = System.Drawing.Color.Transparent
        Me.chkReImport.Location = New System.Drawing.Point(230, 81)
        Me.chkReImport.Name = "chkReImport"
        Me.chkReImport.Size = New System.Drawing.Size(147, 17)
        Me.chkReImport.TabIndex = 13
        Me.chkReImport.Text = "Overwrite existing records"
        Me.chkReImport.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(11, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 15)
        Me.Label3.TabIndex = 2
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
        Me.cboBatch.Location = New System.Drawing.Point(142, 28)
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
        Me.cboBatch.TabIndex = 3
        Me.cboBatch.WhereClause = Nothing
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(379, 81)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 14
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(499, 49)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.[String]
        Me.txtImportLocation.Location = New System.Drawing.Point(142, 51)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label5.Location = New System.Drawing.Point(10, 83)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 15)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Details"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Default Directory"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(544, 15)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 9
        Me.lblPeriod.Text = "Period"
        Me.lblPeriod.Visible = False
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
        Me.cboPeriod.Location = New System.Drawing.Point(630, 9)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(50, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 10
        Me.cboPeriod.Visible = False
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
        Me.tlbBsForm.Size = New System.Drawing.Size(1020, 25)
        Me.tlbBsForm.TabIndex = 4
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(533, 49)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 7
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Trx_BatchImportMapping
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1034, 512)
        Me.Controls.Add(Me.bpnlBsForm)
        Me.KeyPreview = True
        Me.Name = "Trx_BatchImportMapping"
        Me.Text = "Trx_BatchImportMapping"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        CType(Me.dgvMapResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeaderInfo.ResumeLayout(False)
        Me.pnlHeaderInfo.PerformLayout()
        Me.pnlEffectiveCOA.ResumeLayout(False)
        Me.pnlEffectiveCOA.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents chkReImport As System.Windows.Forms.CheckBox
    Friend WithEvents dgvMapResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdnExport As System.Windows.Forms.RadioButton
    Friend WithEvents rdnImport As System.Windows.Forms.RadioButton
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeSegment As System.Windows.Forms.CheckBox
    Public WithEvents lblEffectiveFrom As System.Windows.Forms.Label
    Public WithEvents txtEffectiveYear As DrateTix.FMerge_TextBox
    Public WithEvents lblEffectivePeriod As System.Windows.Forms.Label
    Public WithEvents lblEffectiveYear As System.Windows.Forms.Label
    Public WithEvents cboEffectivePeriod As DrateTix.FMerge_LookUp
    Friend WithEvents chkEffectiveCOA As System.Windows.Forms.CheckBox
    Friend WithEvents pnlEffectiveCOA As System.Windows.Forms.Panel
    Friend WithEvents btnAISelect As System.Windows.Forms.Button
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
