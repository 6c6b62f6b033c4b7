<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_BatchNTFSVarPostv2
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlHeaderInfo = New System.Windows.Forms.Panel()
        Me.rdPeriod = New System.Windows.Forms.RadioButton()
        Me.rdYTD = New System.Windows.Forms.RadioButton()
        Me.lblAggregateCode2 = New System.Windows.Forms.Label()
        Me.txtAggregate = New DrateTix.FMerge_TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboNTFSBatch = New DrateTix.FMerge_LookUp()
        Me.chkNTFSBatch = New System.Windows.Forms.CheckBox()
        Me.chkTemplatePlan = New System.Windows.Forms.CheckBox()
        Me.chkAllTemplate = New System.Windows.Forms.CheckBox()
        Me.lblSeperateLine = New System.Windows.Forms.Label()
        Me.ChkAll = New System.Windows.Forms.CheckBox()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.cboTemplate = New DrateTix.FMerge_LookUp()
        Me.lblBatchDesc = New System.Windows.Forms.Label()
        Me.cboBatch = New DrateTix.FMerge_LookUp()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.txtTotal = New DrateTix.FMerge_TextBox()
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlHeaderInfo.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(984, 547)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(971, 521)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(976, 521)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblTotal)
        Me.bpnlTabPage.Controls.Add(Me.txtTotal)
        Me.bpnlTabPage.Controls.Add(Me.dgResult)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.pnlHeaderInfo)
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 515)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlHeaderInfo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotal, 0)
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
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 547)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(965, 515)
        '
        'pnlHeaderInfo
        '
        Me.pnlHeaderInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeaderInfo.Controls.Add(Me.rdPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.rdYTD)
        Me.pnlHeaderInfo.Controls.Add(Me.lblAggregateCode2)
        Me.pnlHeaderInfo.Controls.Add(Me.txtAggregate)
        Me.pnlHeaderInfo.Controls.Add(Me.Label2)
        Me.pnlHeaderInfo.Controls.Add(Me.cboNTFSBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.chkNTFSBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.chkTemplatePlan)
        Me.pnlHeaderInfo.Controls.Add(Me.chkAllTemplate)
        Me.pnlHeaderInfo.Controls.Add(Me.lblSeperateLine)
        Me.pnlHeaderInfo.Controls.Add(Me.ChkAll)
        Me.pnlHeaderInfo.Controls.Add(Me.chkShowAll)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetailLine)
        Me.pnlHeaderInfo.Controls.Add(Me.lblTemplate)
        Me.pnlHeaderInfo.Controls.Add(Me.cboTemplate)
        Me.pnlHeaderInfo.Controls.Add(Me.lblBatchDesc)
        Me.pnlHeaderInfo.Controls.Add(Me.cboBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetails)
        Me.pnlHeaderInfo.Controls.Add(Me.lblPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.cboPeriod)
        Me.pnlHeaderInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderInfo.Location = New System.Drawing.Point(0, 25)
        Me.pnlHeaderInfo.Name = "pnlHeaderInfo"
        Me.pnlHeaderInfo.Size = New System.Drawing.Size(970, 176)
        Me.pnlHeaderInfo.TabIndex = 1
        '
        'rdPeriod
        '
        Me.rdPeriod.AutoSize = True
        Me.rdPeriod.BackColor = System.Drawing.Color.Transparent
        Me.rdPeriod.Location = New System.Drawing.Point(760, 32)
        Me.rdPeriod.Name = "rdPeriod"
        Me.rdPeriod.Size = New System.Drawing.Size(100, 17)
        Me.rdPeriod.TabIndex = 10
        Me.rdPeriod.Text = "Selected Period"
        Me.rdPeriod.UseVisualStyleBackColor = False
        '
        'rdYTD
        '
        Me.rdYTD.AutoSize = True
        Me.rdYTD.BackColor = System.Drawing.Color.Transparent
        Me.rdYTD.Checked = True
        Me.rdYTD.Location = New System.Drawing.Point(621, 32)
        Me.rdYTD.Name = "rdYTD"
        Me.rdYTD.Size = New System.Drawing.Size(89, 17)
        Me.rdYTD.TabIndex = 9
        Me.rdYTD.TabStop = True
        Me.rdYTD.Text = "Year To Date"
        Me.rdYTD.UseVisualStyleBackColor = False
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode2.Location = New System.Drawing.Point(477, 59)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode2.TabIndex = 11
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Location = New System.Drawing.Point(618, 56)
        Me.txtAggregate.MaxLength = 100
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(300, 20)
        Me.txtAggregate.TabIndex = 12
        Me.txtAggregate.Tag = "AggregateCode"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(456, 15)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Batch Description from Notes to Financial Statement Template Import/Export Batch"
        '
        'cboNTFSBatch
        '
        Me.cboNTFSBatch.AddFormDescription = ""
        Me.cboNTFSBatch.AddFormName = ""
        Me.cboNTFSBatch.AllowTextValidating = False
        Me.cboNTFSBatch.assemblyName = ""
        Me.cboNTFSBatch.BackColor = System.Drawing.Color.Transparent
        Me.cboNTFSBatch.ConnectionString = Nothing
        Me.cboNTFSBatch.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNTFSBatch.DecimalPoint = CType(0, Short)
        Me.cboNTFSBatch.Enabled = False
        Me.cboNTFSBatch.IncludeField = Nothing
        Me.cboNTFSBatch.IncludeID = False
        Me.cboNTFSBatch.Location = New System.Drawing.Point(480, 116)
        Me.cboNTFSBatch.LookupDataBinding = Nothing
        Me.cboNTFSBatch.MaxLength = Nothing
        Me.cboNTFSBatch.Name = "cboNTFSBatch"
        Me.cboNTFSBatch.OrderBy = Nothing
        Me.cboNTFSBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNTFSBatch.ReturnValue = Nothing
        Me.cboNTFSBatch.RowsPerPage = 0
        Me.cboNTFSBatch.SetQuerry = Nothing
        Me.cboNTFSBatch.Size = New System.Drawing.Size(300, 21)
        Me.cboNTFSBatch.StarRankingField = Nothing
        Me.cboNTFSBatch.TabIndex = 16
        Me.cboNTFSBatch.WhereClause = Nothing
        '
        'chkNTFSBatch
        '
        Me.chkNTFSBatch.AutoSize = True
        Me.chkNTFSBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNTFSBatch.Location = New System.Drawing.Point(17, 90)
        Me.chkNTFSBatch.Name = "chkNTFSBatch"
        Me.chkNTFSBatch.Size = New System.Drawing.Size(504, 19)
        Me.chkNTFSBatch.TabIndex = 14
        Me.chkNTFSBatch.TabStop = False
        Me.chkNTFSBatch.Text = "Tick to retrieve the data from Notes to Financial Statement Template Import/Expor" & _
            "t Batch"
        Me.chkNTFSBatch.UseVisualStyleBackColor = True
        '
        'chkTemplatePlan
        '
        Me.chkTemplatePlan.AutoSize = True
        Me.chkTemplatePlan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTemplatePlan.Location = New System.Drawing.Point(142, 59)
        Me.chkTemplatePlan.Name = "chkTemplatePlan"
        Me.chkTemplatePlan.Size = New System.Drawing.Size(108, 19)
        Me.chkTemplatePlan.TabIndex = 5
        Me.chkTemplatePlan.TabStop = False
        Me.chkTemplatePlan.Text = "Template Pack"
        Me.chkTemplatePlan.UseVisualStyleBackColor = True
        '
        'chkAllTemplate
        '
        Me.chkAllTemplate.AutoSize = True
        Me.chkAllTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllTemplate.Location = New System.Drawing.Point(266, 59)
        Me.chkAllTemplate.Name = "chkAllTemplate"
        Me.chkAllTemplate.Size = New System.Drawing.Size(131, 19)
        Me.chkAllTemplate.TabIndex = 6
        Me.chkAllTemplate.TabStop = False
        Me.chkAllTemplate.Text = "Select All Template"
        Me.chkAllTemplate.UseVisualStyleBackColor = True
        '
        'lblSeperateLine
        '
        Me.lblSeperateLine.AutoSize = True
        Me.lblSeperateLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeperateLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSeperateLine.Location = New System.Drawing.Point(5, 68)
        Me.lblSeperateLine.Name = "lblSeperateLine"
        Me.lblSeperateLine.Size = New System.Drawing.Size(952, 15)
        Me.lblSeperateLine.TabIndex = 13
        Me.lblSeperateLine.Text = "_______________________________________________________________________________________________________________________________________"
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(762, 145)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 17
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(856, 145)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 18
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(63, 153)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(889, 15)
        Me.lblDetailLine.TabIndex = 20
        Me.lblDetailLine.Text = "______________________________________________________________________________________________________________________________"
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemplate.Location = New System.Drawing.Point(14, 36)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(59, 15)
        Me.lblTemplate.TabIndex = 3
        Me.lblTemplate.Text = "Template"
        '
        'cboTemplate
        '
        Me.cboTemplate.AddFormDescription = ""
        Me.cboTemplate.AddFormName = ""
        Me.cboTemplate.AllowTextValidating = True
        Me.cboTemplate.assemblyName = ""
        Me.cboTemplate.BackColor = System.Drawing.Color.Transparent
        Me.cboTemplate.ConnectionString = Nothing
        Me.cboTemplate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTemplate.DecimalPoint = CType(0, Short)
        Me.cboTemplate.IncludeField = Nothing
        Me.cboTemplate.IncludeID = False
        Me.cboTemplate.Location = New System.Drawing.Point(142, 33)
        Me.cboTemplate.LookupDataBinding = Nothing
        Me.cboTemplate.MaxLength = Nothing
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.OrderBy = Nothing
        Me.cboTemplate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTemplate.ReturnValue = Nothing
        Me.cboTemplate.RowsPerPage = 0
        Me.cboTemplate.SetQuerry = Nothing
        Me.cboTemplate.Size = New System.Drawing.Size(300, 21)
        Me.cboTemplate.StarRankingField = Nothing
        Me.cboTemplate.TabIndex = 4
        Me.cboTemplate.WhereClause = Nothing
        '
        'lblBatchDesc
        '
        Me.lblBatchDesc.AutoSize = True
        Me.lblBatchDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatchDesc.Location = New System.Drawing.Point(14, 9)
        Me.lblBatchDesc.Name = "lblBatchDesc"
        Me.lblBatchDesc.Size = New System.Drawing.Size(103, 15)
        Me.lblBatchDesc.TabIndex = 1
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
        Me.cboBatch.DecimalPoint = CType(0, Short)
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(142, 5)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(300, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 2
        Me.cboBatch.WhereClause = Nothing
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(5, 153)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 19
        Me.lblDetails.Text = "Details"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(477, 9)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 7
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
        Me.cboPeriod.DecimalPoint = CType(0, Short)
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(618, 5)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(300, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 8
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
        Me.dgvDetails.Location = New System.Drawing.Point(1, 207)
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
        Me.dgvDetails.Size = New System.Drawing.Size(961, 305)
        Me.dgvDetails.TabIndex = 2
        Me.dgvDetails.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Location = New System.Drawing.Point(308, 225)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(31, 13)
        Me.lblTotal.TabIndex = 3
        Me.lblTotal.Text = "Total"
        '
        'txtTotal
        '
        Me.txtTotal.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotal.Enabled = False
        Me.txtTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal.Location = New System.Drawing.Point(346, 220)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.Size = New System.Drawing.Size(132, 21)
        Me.txtTotal.TabIndex = 4
        Me.txtTotal.TabStop = False
        '
        'dgResult
        '
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResult.BackgroundColor = System.Drawing.Color.White
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = False
        Me.dgResult.Location = New System.Drawing.Point(6, 251)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(956, 122)
        Me.dgResult.TabIndex = 5
        Me.dgResult.TabStop = False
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
        Me.cboEntity.DecimalPoint = CType(0, Short)
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(53, 220)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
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
        'W_BatchNTFSVarPostv2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 547)
        Me.Name = "W_BatchNTFSVarPostv2"
        Me.Text = "NTFS Variance Posting Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.pnlHeaderInfo.ResumeLayout(False)
        Me.pnlHeaderInfo.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeaderInfo As System.Windows.Forms.Panel
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Friend WithEvents lblBatchDesc As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents chkTemplatePlan As System.Windows.Forms.CheckBox
    Public WithEvents chkAllTemplate As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents cboTemplate As DrateTix.FMerge_LookUp
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents txtTotal As DrateTix.FMerge_TextBox
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents lblSeperateLine As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboNTFSBatch As DrateTix.FMerge_LookUp
    Public WithEvents chkNTFSBatch As System.Windows.Forms.CheckBox
    Friend WithEvents rdPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents rdYTD As System.Windows.Forms.RadioButton
End Class
