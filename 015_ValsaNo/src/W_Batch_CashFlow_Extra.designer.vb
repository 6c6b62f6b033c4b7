<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_Batch_CashFlow_Extra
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnlHeaderInfo = New System.Windows.Forms.Panel
        Me.btnAISelect = New System.Windows.Forms.Button
        Me.cboImportOption = New DrateTix.FMerge_LookUp
        Me.lblExportOption = New System.Windows.Forms.Label
        Me.cboExportOption = New DrateTix.FMerge_LookUp
        Me.rbtnExport = New System.Windows.Forms.RadioButton
        Me.rbtnImport = New System.Windows.Forms.RadioButton
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblBatchDesc = New System.Windows.Forms.Label
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.lblDetails = New System.Windows.Forms.Label
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox
        Me.lblPLExchangeRate = New System.Windows.Forms.Label
        Me.numAddCloRate = New DrateTix.FMerge_NumberBox
        Me.numAddCloDesc = New DrateTix.FMerge_TextBox
        Me.numAddCloCode = New DrateTix.FMerge_TextBox
        Me.lblBSExchangeRate = New System.Windows.Forms.Label
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlHeaderInfo.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(984, 582)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(976, 556)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(976, 556)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloCode)
        Me.bpnlTabPage.Controls.Add(Me.lblBSExchangeRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrCode)
        Me.bpnlTabPage.Controls.Add(Me.lblPLExchangeRate)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.pnlHeaderInfo)
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 550)
        Me.bpnlTabPage.TabIndex = 14
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlHeaderInfo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPLExchangeRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBSExchangeRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(970, 25)
        Me.tlbBsForm.TabIndex = 3
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 582)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(970, 550)
        '
        'pnlHeaderInfo
        '
        Me.pnlHeaderInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeaderInfo.Controls.Add(Me.btnSetDefaultDir)
        Me.pnlHeaderInfo.Controls.Add(Me.btnAISelect)
        Me.pnlHeaderInfo.Controls.Add(Me.cboImportOption)
        Me.pnlHeaderInfo.Controls.Add(Me.lblExportOption)
        Me.pnlHeaderInfo.Controls.Add(Me.cboExportOption)
        Me.pnlHeaderInfo.Controls.Add(Me.rbtnExport)
        Me.pnlHeaderInfo.Controls.Add(Me.rbtnImport)
        Me.pnlHeaderInfo.Controls.Add(Me.btnBrowse)
        Me.pnlHeaderInfo.Controls.Add(Me.txtImportLocation)
        Me.pnlHeaderInfo.Controls.Add(Me.Label4)
        Me.pnlHeaderInfo.Controls.Add(Me.ChkAll)
        Me.pnlHeaderInfo.Controls.Add(Me.chkShowAll)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetailLine)
        Me.pnlHeaderInfo.Controls.Add(Me.lblBatchDesc)
        Me.pnlHeaderInfo.Controls.Add(Me.cboBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetails)
        Me.pnlHeaderInfo.Controls.Add(Me.lblPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.cboPeriod)
        Me.pnlHeaderInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderInfo.Location = New System.Drawing.Point(0, 25)
        Me.pnlHeaderInfo.Name = "pnlHeaderInfo"
        Me.pnlHeaderInfo.Size = New System.Drawing.Size(970, 140)
        Me.pnlHeaderInfo.TabIndex = 1
        '
        'btnAISelect
        '
        Me.btnAISelect.Location = New System.Drawing.Point(619, 59)
        Me.btnAISelect.Name = "btnAISelect"
        Me.btnAISelect.Size = New System.Drawing.Size(75, 23)
        Me.btnAISelect.TabIndex = 9
        Me.btnAISelect.Text = "AI Select"
        Me.btnAISelect.UseVisualStyleBackColor = True
        '
        'cboImportOption
        '
        Me.cboImportOption.AddFormDescription = ""
        Me.cboImportOption.AddFormName = ""
        Me.cboImportOption.AllowTextValidating = True
        Me.cboImportOption.assemblyName = ""
        Me.cboImportOption.BackColor = System.Drawing.Color.Transparent
        Me.cboImportOption.ConnectionString = Nothing
        Me.cboImportOption.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboImportOption.DecimalPoint = 0
        Me.cboImportOption.IncludeField = Nothing
        Me.cboImportOption.IncludeID = False
        Me.cboImportOption.Location = New System.Drawing.Point(142, 87)
        Me.cboImportOption.LookupDataBinding = Nothing
        Me.cboImportOption.MaxLength = Nothing
        Me.cboImportOption.Name = "cboImportOption"
        Me.cboImportOption.OrderBy = Nothing
        Me.cboImportOption.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboImportOption.ReturnValue = Nothing
        Me.cboImportOption.RowsPerPage = CType(0, Short)
        Me.cboImportOption.SetQuerry = Nothing
        Me.cboImportOption.Size = New System.Drawing.Size(300, 21)
        Me.cboImportOption.StarRankingField = Nothing
        Me.cboImportOption.TabIndex = 11
        Me.cboImportOption.WhereClause = Nothing
        '
        'lblExportOption
        '
        Me.lblExportOption.AutoSize = True
        Me.lblExportOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblExportOption.Location = New System.Drawing.Point(20, 90)
        Me.lblExportOption.Name = "lblExportOption"
        Me.lblExportOption.Size = New System.Drawing.Size(81, 15)
        Me.lblExportOption.TabIndex = 10
        Me.lblExportOption.Text = "Export Option"
        '
        'cboExportOption
        '
        Me.cboExportOption.AddFormDescription = Nothing
        Me.cboExportOption.AddFormName = Nothing
        Me.cboExportOption.AllowTextValidating = True
        Me.cboExportOption.assemblyName = Nothing
        Me.cboExportOption.BackColor = System.Drawing.Color.Transparent
        Me.cboExportOption.ConnectionString = Nothing
        Me.cboExportOption.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboExportOption.DecimalPoint = 0
        Me.cboExportOption.IncludeField = Nothing
        Me.cboExportOption.IncludeID = False
        Me.cboExportOption.Location = New System.Drawing.Point(142, 87)
        Me.cboExportOption.LookupDataBinding = Nothing
        Me.cboExportOption.MaxLength = Nothing
        Me.cboExportOption.Name = "cboExportOption"
        Me.cboExportOption.OrderBy = Nothing
        Me.cboExportOption.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboExportOption.ReturnValue = Nothing
        Me.cboExportOption.RowsPerPage = CType(0, Short)
        Me.cboExportOption.SetQuerry = Nothing
        Me.cboExportOption.Size = New System.Drawing.Size(360, 21)
        Me.cboExportOption.StarRankingField = Nothing
        Me.cboExportOption.TabIndex = 11
        Me.cboExportOption.WhereClause = Nothing
        '
        'rbtnExport
        '
        Me.rbtnExport.AutoSize = True
        Me.rbtnExport.Location = New System.Drawing.Point(92, 11)
        Me.rbtnExport.Name = "rbtnExport"
        Me.rbtnExport.Size = New System.Drawing.Size(55, 17)
        Me.rbtnExport.TabIndex = 2
        Me.rbtnExport.Text = "Export"
        Me.rbtnExport.UseVisualStyleBackColor = True
        '
        'rbtnImport
        '
        Me.rbtnImport.AutoSize = True
        Me.rbtnImport.Location = New System.Drawing.Point(23, 11)
        Me.rbtnImport.Name = "rbtnImport"
        Me.rbtnImport.Size = New System.Drawing.Size(54, 17)
        Me.rbtnImport.TabIndex = 1
        Me.rbtnImport.Text = "Import"
        Me.rbtnImport.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(502, 59)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 7
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(142, 61)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(20, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 15)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Default Directory"
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(762, 110)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 16
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(856, 110)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 17
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(63, 118)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(889, 15)
        Me.lblDetailLine.TabIndex = 15
        Me.lblDetailLine.Text = "______________________________________________________________________________________________________________________________"
        '
        'lblBatchDesc
        '
        Me.lblBatchDesc.AutoSize = True
        Me.lblBatchDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatchDesc.Location = New System.Drawing.Point(20, 37)
        Me.lblBatchDesc.Name = "lblBatchDesc"
        Me.lblBatchDesc.Size = New System.Drawing.Size(103, 15)
        Me.lblBatchDesc.TabIndex = 3
        Me.lblBatchDesc.Text = "Batch Description"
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
        Me.cboBatch.Location = New System.Drawing.Point(142, 34)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = CType(0, Short)
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(300, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 4
        Me.cboBatch.WhereClause = Nothing
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(5, 118)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 14
        Me.lblDetails.Text = "Details"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(700, 37)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 12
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
        Me.cboPeriod.Location = New System.Drawing.Point(785, 34)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = CType(0, Short)
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(160, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 13
        Me.cboPeriod.WhereClause = Nothing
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
        Me.dgvDetails.Location = New System.Drawing.Point(1, 171)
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
        Me.dgvDetails.Size = New System.Drawing.Size(961, 373)
        Me.dgvDetails.TabIndex = 2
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
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(53, 220)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = CType(0, Short)
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.TabStop = False
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(11, 225)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity"
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = CType(13, Short)
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(684, 220)
        Me.numAddAvrRate.Name = "numAddAvrRate"
        Me.numAddAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numAddAvrRate.TabIndex = 28
        Me.numAddAvrRate.TabStop = False
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAddAvrRate.Visible = False
        '
        'numAddAvrDesc
        '
        Me.numAddAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrDesc.Enabled = False
        Me.numAddAvrDesc.Location = New System.Drawing.Point(533, 220)
        Me.numAddAvrDesc.Name = "numAddAvrDesc"
        Me.numAddAvrDesc.Size = New System.Drawing.Size(145, 20)
        Me.numAddAvrDesc.TabIndex = 27
        Me.numAddAvrDesc.TabStop = False
        Me.numAddAvrDesc.Visible = False
        '
        'numAddAvrCode
        '
        Me.numAddAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrCode.Enabled = False
        Me.numAddAvrCode.Location = New System.Drawing.Point(466, 220)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddAvrCode.TabIndex = 26
        Me.numAddAvrCode.TabStop = False
        Me.numAddAvrCode.Visible = False
        '
        'lblPLExchangeRate
        '
        Me.lblPLExchangeRate.AutoSize = True
        Me.lblPLExchangeRate.Location = New System.Drawing.Point(294, 225)
        Me.lblPLExchangeRate.Name = "lblPLExchangeRate"
        Me.lblPLExchangeRate.Size = New System.Drawing.Size(148, 13)
        Me.lblPLExchangeRate.TabIndex = 25
        Me.lblPLExchangeRate.Text = "Exchange Rate (Profit && Loss)"
        Me.lblPLExchangeRate.Visible = False
        '
        'numAddCloRate
        '
        Me.numAddCloRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numAddCloRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddCloRate.DecimalPoint = CType(13, Short)
        Me.numAddCloRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddCloRate.Location = New System.Drawing.Point(684, 246)
        Me.numAddCloRate.Name = "numAddCloRate"
        Me.numAddCloRate.Size = New System.Drawing.Size(100, 21)
        Me.numAddCloRate.TabIndex = 32
        Me.numAddCloRate.TabStop = False
        Me.numAddCloRate.Text = "0"
        Me.numAddCloRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAddCloRate.Visible = False
        '
        'numAddCloDesc
        '
        Me.numAddCloDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddCloDesc.Enabled = False
        Me.numAddCloDesc.Location = New System.Drawing.Point(533, 246)
        Me.numAddCloDesc.Name = "numAddCloDesc"
        Me.numAddCloDesc.Size = New System.Drawing.Size(145, 20)
        Me.numAddCloDesc.TabIndex = 31
        Me.numAddCloDesc.TabStop = False
        Me.numAddCloDesc.Visible = False
        '
        'numAddCloCode
        '
        Me.numAddCloCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddCloCode.Enabled = False
        Me.numAddCloCode.Location = New System.Drawing.Point(466, 246)
        Me.numAddCloCode.Name = "numAddCloCode"
        Me.numAddCloCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddCloCode.TabIndex = 30
        Me.numAddCloCode.TabStop = False
        Me.numAddCloCode.Visible = False
        '
        'lblBSExchangeRate
        '
        Me.lblBSExchangeRate.AutoSize = True
        Me.lblBSExchangeRate.Location = New System.Drawing.Point(294, 251)
        Me.lblBSExchangeRate.Name = "lblBSExchangeRate"
        Me.lblBSExchangeRate.Size = New System.Drawing.Size(160, 13)
        Me.lblBSExchangeRate.TabIndex = 29
        Me.lblBSExchangeRate.Text = "Exchange Rate (Balance Sheet)"
        Me.lblBSExchangeRate.Visible = False
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(533, 59)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 8
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'W_Batch_CashFlow_Extra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 582)
        Me.Name = "W_Batch_CashFlow_Extra"
        Me.Text = "Import/Export Cash Flow Working Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.pnlHeaderInfo.ResumeLayout(False)
        Me.pnlHeaderInfo.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeaderInfo As System.Windows.Forms.Panel
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblBatchDesc As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rbtnExport As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnImport As System.Windows.Forms.RadioButton
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblPLExchangeRate As System.Windows.Forms.Label
    Friend WithEvents lblExportOption As System.Windows.Forms.Label
    Friend WithEvents cboExportOption As DrateTix.FMerge_LookUp
    Friend WithEvents cboImportOption As DrateTix.FMerge_LookUp
    Friend WithEvents numAddCloRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddCloDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddCloCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblBSExchangeRate As System.Windows.Forms.Label
    Friend WithEvents btnAISelect As System.Windows.Forms.Button
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
