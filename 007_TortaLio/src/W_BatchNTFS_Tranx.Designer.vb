<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_BatchNTFS_Tranx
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.tabInfomation = New System.Windows.Forms.TabControl
        Me.tabpSummary = New System.Windows.Forms.TabPage
        Me.dgvSummary = New DrateTix.FMerge_DataGridView_Ext
        Me.tabpDetails = New System.Windows.Forms.TabPage
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblCompany = New System.Windows.Forms.Label
        Me.pnlHeaderInfo = New System.Windows.Forms.Panel
        Me.btnAISelect = New System.Windows.Forms.Button
        Me.lblExportFormula = New System.Windows.Forms.Label
        Me.cboExportFormula = New DrateTix.FMerge_LookUp
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.chkExistingData = New System.Windows.Forms.CheckBox
        Me.chkShowHiddenDesc = New System.Windows.Forms.CheckBox
        Me.chkValidatedTemplate = New System.Windows.Forms.CheckBox
        Me.chkAllowOverwrite = New System.Windows.Forms.CheckBox
        Me.chkHideExRateSheet = New System.Windows.Forms.CheckBox
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.chkProtected = New System.Windows.Forms.CheckBox
        Me.chkTemplatePlan = New System.Windows.Forms.CheckBox
        Me.chkHideWs = New System.Windows.Forms.CheckBox
        Me.chkAllTemplate = New System.Windows.Forms.CheckBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.lblLocation = New System.Windows.Forms.Label
        Me.lblTemplate = New System.Windows.Forms.Label
        Me.lblBatch = New System.Windows.Forms.Label
        Me.cboPassword = New DrateTix.FMerge_LookUp
        Me.cboTemplate = New DrateTix.FMerge_LookUp
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.rbtnExport = New System.Windows.Forms.RadioButton
        Me.rbtnImport = New System.Windows.Forms.RadioButton
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeaderInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Controls.Add(Me.tabpSummary)
        Me.tabInfomation.Controls.Add(Me.tabpDetails)
        Me.tabInfomation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabInfomation.Location = New System.Drawing.Point(0, 0)
        Me.tabInfomation.Name = "tabInfomation"
        Me.tabInfomation.SelectedIndex = 0
        Me.tabInfomation.Size = New System.Drawing.Size(1004, 547)
        Me.tabInfomation.TabIndex = 4
        '
        'tabpSummary
        '
        Me.tabpSummary.Controls.Add(Me.dgvSummary)
        Me.tabpSummary.Location = New System.Drawing.Point(4, 22)
        Me.tabpSummary.Name = "tabpSummary"
        Me.tabpSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpSummary.Size = New System.Drawing.Size(981, 521)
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
        Me.dgvSummary.Size = New System.Drawing.Size(975, 515)
        Me.dgvSummary.TabIndex = 0
        '
        'tabpDetails
        '
        Me.tabpDetails.Controls.Add(Me.BlendPanel1)
        Me.tabpDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabpDetails.Name = "tabpDetails"
        Me.tabpDetails.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpDetails.Size = New System.Drawing.Size(996, 521)
        Me.tabpDetails.TabIndex = 1
        Me.tabpDetails.Text = "Details"
        Me.tabpDetails.UseVisualStyleBackColor = True
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.dgvDetails)
        Me.BlendPanel1.Controls.Add(Me.cboGroup)
        Me.BlendPanel1.Controls.Add(Me.Label2)
        Me.BlendPanel1.Controls.Add(Me.cboEntity)
        Me.BlendPanel1.Controls.Add(Me.lblCompany)
        Me.BlendPanel1.Controls.Add(Me.pnlHeaderInfo)
        Me.BlendPanel1.Controls.Add(Me.tlbBsForm)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(990, 515)
        Me.BlendPanel1.TabIndex = 9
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
        Me.dgvDetails.Location = New System.Drawing.Point(5, 201)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(975, 308)
        Me.dgvDetails.TabIndex = 2
        Me.dgvDetails.Visible = False
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = CType(0, Short)
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(145, 277)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = CType(0, Short)
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(117, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 234
        Me.cboGroup.WhereClause = Nothing
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(85, 279)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 15)
        Me.Label2.TabIndex = 235
        Me.Label2.Text = "Group"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = CType(0, Short)
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(145, 253)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = CType(0, Short)
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(117, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 232
        Me.cboEntity.WhereClause = Nothing
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(85, 253)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(59, 15)
        Me.lblCompany.TabIndex = 233
        Me.lblCompany.Text = "Company"
        '
        'pnlHeaderInfo
        '
        Me.pnlHeaderInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeaderInfo.Controls.Add(Me.btnSetDefaultDir)
        Me.pnlHeaderInfo.Controls.Add(Me.btnAISelect)
        Me.pnlHeaderInfo.Controls.Add(Me.lblExportFormula)
        Me.pnlHeaderInfo.Controls.Add(Me.cboExportFormula)
        Me.pnlHeaderInfo.Controls.Add(Me.chkShowAll)
        Me.pnlHeaderInfo.Controls.Add(Me.chkExistingData)
        Me.pnlHeaderInfo.Controls.Add(Me.chkShowHiddenDesc)
        Me.pnlHeaderInfo.Controls.Add(Me.chkValidatedTemplate)
        Me.pnlHeaderInfo.Controls.Add(Me.chkAllowOverwrite)
        Me.pnlHeaderInfo.Controls.Add(Me.chkHideExRateSheet)
        Me.pnlHeaderInfo.Controls.Add(Me.ChkAll)
        Me.pnlHeaderInfo.Controls.Add(Me.chkProtected)
        Me.pnlHeaderInfo.Controls.Add(Me.chkTemplatePlan)
        Me.pnlHeaderInfo.Controls.Add(Me.chkHideWs)
        Me.pnlHeaderInfo.Controls.Add(Me.chkAllTemplate)
        Me.pnlHeaderInfo.Controls.Add(Me.lblPassword)
        Me.pnlHeaderInfo.Controls.Add(Me.lblPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.cboPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.Label6)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetailLine)
        Me.pnlHeaderInfo.Controls.Add(Me.btnBrowse)
        Me.pnlHeaderInfo.Controls.Add(Me.txtImportLocation)
        Me.pnlHeaderInfo.Controls.Add(Me.lblLocation)
        Me.pnlHeaderInfo.Controls.Add(Me.lblTemplate)
        Me.pnlHeaderInfo.Controls.Add(Me.lblBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.cboPassword)
        Me.pnlHeaderInfo.Controls.Add(Me.cboTemplate)
        Me.pnlHeaderInfo.Controls.Add(Me.cboBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.rbtnExport)
        Me.pnlHeaderInfo.Controls.Add(Me.rbtnImport)
        Me.pnlHeaderInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderInfo.Location = New System.Drawing.Point(0, 25)
        Me.pnlHeaderInfo.Name = "pnlHeaderInfo"
        Me.pnlHeaderInfo.Size = New System.Drawing.Size(990, 170)
        Me.pnlHeaderInfo.TabIndex = 1
        '
        'btnAISelect
        '
        Me.btnAISelect.Location = New System.Drawing.Point(560, 49)
        Me.btnAISelect.Name = "btnAISelect"
        Me.btnAISelect.Size = New System.Drawing.Size(75, 23)
        Me.btnAISelect.TabIndex = 9
        Me.btnAISelect.Text = "AI Select"
        Me.btnAISelect.UseVisualStyleBackColor = True
        '
        'lblExportFormula
        '
        Me.lblExportFormula.AutoSize = True
        Me.lblExportFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportFormula.Location = New System.Drawing.Point(654, 32)
        Me.lblExportFormula.Name = "lblExportFormula"
        Me.lblExportFormula.Size = New System.Drawing.Size(92, 15)
        Me.lblExportFormula.TabIndex = 19
        Me.lblExportFormula.Text = "Formula Option"
        '
        'cboExportFormula
        '
        Me.cboExportFormula.AddFormDescription = ""
        Me.cboExportFormula.AddFormName = ""
        Me.cboExportFormula.AllowTextValidating = True
        Me.cboExportFormula.assemblyName = ""
        Me.cboExportFormula.BackColor = System.Drawing.Color.Transparent
        Me.cboExportFormula.ConnectionString = Nothing
        Me.cboExportFormula.DataType = CType(0, Short)
        Me.cboExportFormula.DecimalPoint = 0
        Me.cboExportFormula.IncludeField = Nothing
        Me.cboExportFormula.IncludeID = False
        Me.cboExportFormula.Location = New System.Drawing.Point(775, 28)
        Me.cboExportFormula.LookupDataBinding = Nothing
        Me.cboExportFormula.MaxLength = Nothing
        Me.cboExportFormula.Name = "cboExportFormula"
        Me.cboExportFormula.OrderBy = Nothing
        Me.cboExportFormula.QuerryType = CType(0, Short)
        Me.cboExportFormula.ReturnValue = Nothing
        Me.cboExportFormula.RowsPerPage = 0
        Me.cboExportFormula.SetQuerry = Nothing
        Me.cboExportFormula.Size = New System.Drawing.Size(200, 21)
        Me.cboExportFormula.StarRankingField = Nothing
        Me.cboExportFormula.TabIndex = 20
        Me.cboExportFormula.WhereClause = Nothing
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAll.Location = New System.Drawing.Point(898, 142)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(79, 19)
        Me.chkShowAll.TabIndex = 28
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'chkExistingData
        '
        Me.chkExistingData.AutoSize = True
        Me.chkExistingData.BackColor = System.Drawing.Color.Transparent
        Me.chkExistingData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExistingData.Location = New System.Drawing.Point(118, 142)
        Me.chkExistingData.Name = "chkExistingData"
        Me.chkExistingData.Size = New System.Drawing.Size(195, 19)
        Me.chkExistingData.TabIndex = 15
        Me.chkExistingData.Text = "Include existing user input data"
        Me.chkExistingData.UseVisualStyleBackColor = False
        '
        'chkShowHiddenDesc
        '
        Me.chkShowHiddenDesc.AutoSize = True
        Me.chkShowHiddenDesc.BackColor = System.Drawing.Color.Transparent
        Me.chkShowHiddenDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowHiddenDesc.Location = New System.Drawing.Point(420, 142)
        Me.chkShowHiddenDesc.Name = "chkShowHiddenDesc"
        Me.chkShowHiddenDesc.Size = New System.Drawing.Size(161, 19)
        Me.chkShowHiddenDesc.TabIndex = 18
        Me.chkShowHiddenDesc.Text = "Show hidden description"
        Me.chkShowHiddenDesc.UseVisualStyleBackColor = False
        '
        'chkValidatedTemplate
        '
        Me.chkValidatedTemplate.AutoSize = True
        Me.chkValidatedTemplate.BackColor = System.Drawing.Color.Transparent
        Me.chkValidatedTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkValidatedTemplate.Location = New System.Drawing.Point(118, 120)
        Me.chkValidatedTemplate.Name = "chkValidatedTemplate"
        Me.chkValidatedTemplate.Size = New System.Drawing.Size(189, 19)
        Me.chkValidatedTemplate.TabIndex = 14
        Me.chkValidatedTemplate.Text = "Validate Data Template Setup"
        Me.chkValidatedTemplate.UseVisualStyleBackColor = False
        '
        'chkAllowOverwrite
        '
        Me.chkAllowOverwrite.AutoSize = True
        Me.chkAllowOverwrite.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowOverwrite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowOverwrite.Location = New System.Drawing.Point(589, 142)
        Me.chkAllowOverwrite.Name = "chkAllowOverwrite"
        Me.chkAllowOverwrite.Size = New System.Drawing.Size(178, 19)
        Me.chkAllowOverwrite.TabIndex = 25
        Me.chkAllowOverwrite.Text = "Allow Overwrite Existing File"
        Me.chkAllowOverwrite.UseVisualStyleBackColor = False
        '
        'chkHideExRateSheet
        '
        Me.chkHideExRateSheet.AutoSize = True
        Me.chkHideExRateSheet.Checked = True
        Me.chkHideExRateSheet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHideExRateSheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideExRateSheet.Location = New System.Drawing.Point(781, 120)
        Me.chkHideExRateSheet.Name = "chkHideExRateSheet"
        Me.chkHideExRateSheet.Size = New System.Drawing.Size(200, 19)
        Me.chkHideExRateSheet.TabIndex = 26
        Me.chkHideExRateSheet.TabStop = False
        Me.chkHideExRateSheet.Text = "Hide Exchange Rate Worksheet"
        Me.chkHideExRateSheet.UseVisualStyleBackColor = True
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAll.Location = New System.Drawing.Point(820, 142)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(73, 19)
        Me.ChkAll.TabIndex = 27
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'chkProtected
        '
        Me.chkProtected.AutoSize = True
        Me.chkProtected.BackColor = System.Drawing.Color.Transparent
        Me.chkProtected.Location = New System.Drawing.Point(657, 57)
        Me.chkProtected.Name = "chkProtected"
        Me.chkProtected.Size = New System.Drawing.Size(181, 17)
        Me.chkProtected.TabIndex = 21
        Me.chkProtected.Text = "Lock Cell and Protect Workbook"
        Me.chkProtected.UseVisualStyleBackColor = False
        '
        'chkTemplatePlan
        '
        Me.chkTemplatePlan.AutoSize = True
        Me.chkTemplatePlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTemplatePlan.Location = New System.Drawing.Point(420, 97)
        Me.chkTemplatePlan.Name = "chkTemplatePlan"
        Me.chkTemplatePlan.Size = New System.Drawing.Size(108, 19)
        Me.chkTemplatePlan.TabIndex = 16
        Me.chkTemplatePlan.TabStop = False
        Me.chkTemplatePlan.Text = "Template Pack"
        Me.chkTemplatePlan.UseVisualStyleBackColor = True
        '
        'chkHideWs
        '
        Me.chkHideWs.AutoSize = True
        Me.chkHideWs.Checked = True
        Me.chkHideWs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHideWs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideWs.Location = New System.Drawing.Point(589, 120)
        Me.chkHideWs.Name = "chkHideWs"
        Me.chkHideWs.Size = New System.Drawing.Size(161, 19)
        Me.chkHideWs.TabIndex = 24
        Me.chkHideWs.TabStop = False
        Me.chkHideWs.Text = "Hide Working Worksheet"
        Me.chkHideWs.UseVisualStyleBackColor = True
        '
        'chkAllTemplate
        '
        Me.chkAllTemplate.AutoSize = True
        Me.chkAllTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllTemplate.Location = New System.Drawing.Point(420, 120)
        Me.chkAllTemplate.Name = "chkAllTemplate"
        Me.chkAllTemplate.Size = New System.Drawing.Size(131, 19)
        Me.chkAllTemplate.TabIndex = 17
        Me.chkAllTemplate.TabStop = False
        Me.chkAllTemplate.Text = "Select All Template"
        Me.chkAllTemplate.UseVisualStyleBackColor = True
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(654, 80)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(115, 15)
        Me.lblPassword.TabIndex = 22
        Me.lblPassword.Text = "Password Selection"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(10, 77)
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
        Me.cboPeriod.DataType = CType(0, Short)
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(118, 73)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = CType(1, Short)
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(200, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 11
        Me.cboPeriod.WhereClause = Nothing
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label6.Location = New System.Drawing.Point(6, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 15)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Details"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(54, 150)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(931, 15)
        Me.lblDetailLine.TabIndex = 30
        Me.lblDetailLine.Text = "____________________________________________________________________________________________________________________________________"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(440, 50)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 7
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = CType(0, Short)
        Me.txtImportLocation.Location = New System.Drawing.Point(118, 51)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(320, 20)
        Me.txtImportLocation.TabIndex = 6
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(10, 54)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(97, 15)
        Me.lblLocation.TabIndex = 5
        Me.lblLocation.Text = "Default Directory"
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemplate.Location = New System.Drawing.Point(10, 100)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(59, 15)
        Me.lblTemplate.TabIndex = 12
        Me.lblTemplate.Text = "Template"
        '
        'lblBatch
        '
        Me.lblBatch.AutoSize = True
        Me.lblBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatch.Location = New System.Drawing.Point(10, 31)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(103, 15)
        Me.lblBatch.TabIndex = 3
        Me.lblBatch.Text = "Batch Description"
        '
        'cboPassword
        '
        Me.cboPassword.AddFormDescription = "Default Password"
        Me.cboPassword.AddFormName = "M_Notes_DefaultPasswordSetup"
        Me.cboPassword.AllowTextValidating = True
        Me.cboPassword.assemblyName = "TortaLio"
        Me.cboPassword.BackColor = System.Drawing.Color.Transparent
        Me.cboPassword.ConnectionString = Nothing
        Me.cboPassword.DataType = CType(0, Short)
        Me.cboPassword.DecimalPoint = 0
        Me.cboPassword.IncludeField = Nothing
        Me.cboPassword.IncludeID = False
        Me.cboPassword.Location = New System.Drawing.Point(775, 76)
        Me.cboPassword.LookupDataBinding = Nothing
        Me.cboPassword.MaxLength = Nothing
        Me.cboPassword.Name = "cboPassword"
        Me.cboPassword.OrderBy = Nothing
        Me.cboPassword.QuerryType = CType(0, Short)
        Me.cboPassword.ReturnValue = Nothing
        Me.cboPassword.RowsPerPage = 0
        Me.cboPassword.SetQuerry = Nothing
        Me.cboPassword.Size = New System.Drawing.Size(200, 21)
        Me.cboPassword.StarRankingField = Nothing
        Me.cboPassword.TabIndex = 23
        Me.cboPassword.WhereClause = Nothing
        '
        'cboTemplate
        '
        Me.cboTemplate.AddFormDescription = ""
        Me.cboTemplate.AddFormName = ""
        Me.cboTemplate.AllowTextValidating = True
        Me.cboTemplate.assemblyName = ""
        Me.cboTemplate.BackColor = System.Drawing.Color.Transparent
        Me.cboTemplate.ConnectionString = Nothing
        Me.cboTemplate.DataType = CType(0, Short)
        Me.cboTemplate.DecimalPoint = 0
        Me.cboTemplate.IncludeField = Nothing
        Me.cboTemplate.IncludeID = False
        Me.cboTemplate.Location = New System.Drawing.Point(118, 96)
        Me.cboTemplate.LookupDataBinding = Nothing
        Me.cboTemplate.MaxLength = Nothing
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.OrderBy = Nothing
        Me.cboTemplate.QuerryType = CType(0, Short)
        Me.cboTemplate.ReturnValue = Nothing
        Me.cboTemplate.RowsPerPage = 0
        Me.cboTemplate.SetQuerry = Nothing
        Me.cboTemplate.Size = New System.Drawing.Size(260, 21)
        Me.cboTemplate.StarRankingField = Nothing
        Me.cboTemplate.TabIndex = 13
        Me.cboTemplate.WhereClause = Nothing
        '
        'cboBatch
        '
        Me.cboBatch.AddFormDescription = ""
        Me.cboBatch.AddFormName = ""
        Me.cboBatch.AllowTextValidating = False
        Me.cboBatch.assemblyName = ""
        Me.cboBatch.BackColor = System.Drawing.Color.Transparent
        Me.cboBatch.ConnectionString = Nothing
        Me.cboBatch.DataType = CType(0, Short)
        Me.cboBatch.DecimalPoint = 0
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(118, 28)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = CType(0, Short)
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(260, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 4
        Me.cboBatch.WhereClause = Nothing
        '
        'rbtnExport
        '
        Me.rbtnExport.AutoSize = True
        Me.rbtnExport.Location = New System.Drawing.Point(84, 7)
        Me.rbtnExport.Name = "rbtnExport"
        Me.rbtnExport.Size = New System.Drawing.Size(55, 17)
        Me.rbtnExport.TabIndex = 2
        Me.rbtnExport.Text = "Export"
        Me.rbtnExport.UseVisualStyleBackColor = True
        '
        'rbtnImport
        '
        Me.rbtnImport.AutoSize = True
        Me.rbtnImport.Location = New System.Drawing.Point(15, 7)
        Me.rbtnImport.Name = "rbtnImport"
        Me.rbtnImport.Size = New System.Drawing.Size(54, 17)
        Me.rbtnImport.TabIndex = 1
        Me.rbtnImport.Text = "Import"
        Me.rbtnImport.UseVisualStyleBackColor = True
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
        Me.tlbBsForm.Size = New System.Drawing.Size(990, 25)
        Me.tlbBsForm.TabIndex = 3
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(473, 49)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 8
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'W_BatchNTFS_Tranx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ClientSize = New System.Drawing.Size(1004, 547)
        Me.Controls.Add(Me.tabInfomation)
        Me.Name = "W_BatchNTFS_Tranx"
        Me.Text = "W_BatchNTFS_Tranx"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeaderInfo.ResumeLayout(False)
        Me.pnlHeaderInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tabInfomation As System.Windows.Forms.TabControl
    Public WithEvents tabpSummary As System.Windows.Forms.TabPage
    Public WithEvents dgvSummary As DrateTix.FMerge_DataGridView_Ext
    Public WithEvents tabpDetails As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Friend WithEvents pnlHeaderInfo As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents cboTemplate As DrateTix.FMerge_LookUp
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents rbtnExport As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnImport As System.Windows.Forms.RadioButton
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents chkAllTemplate As System.Windows.Forms.CheckBox
    Friend WithEvents chkProtected As System.Windows.Forms.CheckBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents cboPassword As DrateTix.FMerge_LookUp
    Public WithEvents chkTemplatePlan As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Public WithEvents chkHideWs As System.Windows.Forms.CheckBox
    Public WithEvents chkHideExRateSheet As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents chkValidatedTemplate As System.Windows.Forms.CheckBox
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents chkShowHiddenDesc As System.Windows.Forms.CheckBox
    Friend WithEvents chkExistingData As System.Windows.Forms.CheckBox
    Friend WithEvents lblExportFormula As System.Windows.Forms.Label
    Friend WithEvents cboExportFormula As DrateTix.FMerge_LookUp
    Friend WithEvents btnAISelect As System.Windows.Forms.Button
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
