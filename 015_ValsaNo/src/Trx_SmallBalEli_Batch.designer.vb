<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_SmallBalEli_Batch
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblAggregateCode2 = New System.Windows.Forms.Label()
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox()
        Me.lblBatch = New System.Windows.Forms.Label()
        Me.cboBatch = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.ChkAll = New System.Windows.Forms.CheckBox()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkIsGroup = New System.Windows.Forms.CheckBox()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblAllocateSegmentLine = New System.Windows.Forms.Label()
        Me.lblAllocateSegment = New System.Windows.Forms.Label()
        Me.cboGrpAllocateSegment = New DrateTix.FMerge_LookUp()
        Me.lblGrpAllocateSegment = New System.Windows.Forms.Label()
        Me.cboEntityAllocateSegment = New DrateTix.FMerge_LookUp()
        Me.lblEntityAllocateSegment = New System.Windows.Forms.Label()
        Me.cboAccType = New DrateTix.FMerge_LookUp()
        Me.lblAccType = New System.Windows.Forms.Label()
        Me.cboPostAccCode = New DrateTix.FMerge_LookUp()
        Me.lblPostAccCode = New System.Windows.Forms.Label()
        Me.cboExclList = New DrateTix.FMerge_LookUp()
        Me.lblExclList = New System.Windows.Forms.Label()
        Me.txtMinThres = New DrateTix.FMerge_NumberBox()
        Me.txtMaxThres = New DrateTix.FMerge_NumberBox()
        Me.lblMinThres = New System.Windows.Forms.Label()
        Me.lblMaxThres = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(959, 577)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(951, 551)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(951, 551)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblMaxThres)
        Me.bpnlTabPage.Controls.Add(Me.lblMinThres)
        Me.bpnlTabPage.Controls.Add(Me.txtMaxThres)
        Me.bpnlTabPage.Controls.Add(Me.txtMinThres)
        Me.bpnlTabPage.Controls.Add(Me.cboExclList)
        Me.bpnlTabPage.Controls.Add(Me.lblExclList)
        Me.bpnlTabPage.Controls.Add(Me.cboPostAccCode)
        Me.bpnlTabPage.Controls.Add(Me.lblPostAccCode)
        Me.bpnlTabPage.Controls.Add(Me.cboAccType)
        Me.bpnlTabPage.Controls.Add(Me.lblAccType)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.cboEntityAllocateSegment)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityAllocateSegment)
        Me.bpnlTabPage.Controls.Add(Me.cboGrpAllocateSegment)
        Me.bpnlTabPage.Controls.Add(Me.lblGrpAllocateSegment)
        Me.bpnlTabPage.Controls.Add(Me.lblAllocateSegmentLine)
        Me.bpnlTabPage.Controls.Add(Me.lblAllocateSegment)
        Me.bpnlTabPage.Controls.Add(Me.dgResult)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.ChkAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.lblBatch)
        Me.bpnlTabPage.Controls.Add(Me.cboBatch)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.chkIsGroup)
        Me.bpnlTabPage.Size = New System.Drawing.Size(945, 545)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAllocateSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAllocateSegmentLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGrpAllocateSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGrpAllocateSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityAllocateSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntityAllocateSegment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAccType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPostAccCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPostAccCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblExclList, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboExclList, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtMinThres, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtMaxThres, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMinThres, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMaxThres, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(945, 25)
        Me.tlbBsForm.TabIndex = 28
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(959, 577)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(945, 545)
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.BackColor = System.Drawing.Color.Transparent
        Me.lblAggregateCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAggregateCode2.Location = New System.Drawing.Point(482, 110)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(105, 15)
        Me.lblAggregateCode2.TabIndex = 17
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'txtAggregateCode2
        '
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.[String]
        Me.txtAggregateCode2.Location = New System.Drawing.Point(627, 107)
        Me.txtAggregateCode2.MaxLength = 100
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(280, 20)
        Me.txtAggregateCode2.TabIndex = 18
        Me.txtAggregateCode2.Tag = ""
        '
        'lblBatch
        '
        Me.lblBatch.AutoSize = True
        Me.lblBatch.BackColor = System.Drawing.Color.Transparent
        Me.lblBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatch.Location = New System.Drawing.Point(7, 39)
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
        Me.cboBatch.Location = New System.Drawing.Point(135, 35)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(324, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 2
        Me.cboBatch.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(482, 39)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 11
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
        Me.cboPeriod.Location = New System.Drawing.Point(627, 35)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 12
        Me.cboPeriod.WhereClause = Nothing
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(856, 180)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 26
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(773, 180)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 25
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.BackColor = System.Drawing.Color.Transparent
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(4, 179)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 23
        Me.lblDetail.Text = "Details"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(59, 180)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(709, 13)
        Me.lblDetailLine.TabIndex = 24
        Me.lblDetailLine.Text = "_____________________________________________________________________________________________________________________"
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
        Me.dgResult.Location = New System.Drawing.Point(10, 294)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(914, 122)
        Me.dgResult.TabIndex = 26
        Me.dgResult.TabStop = False
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(83, 262)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(153, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 25
        Me.cboEntity.TabStop = False
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(11, 264)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 24
        Me.lblEntity.Text = "Entity"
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
        Me.dgvDetails.Location = New System.Drawing.Point(5, 203)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(927, 339)
        Me.dgvDetails.TabIndex = 27
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = True
        Me.chkIsGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsGroup.Location = New System.Drawing.Point(299, 242)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(72, 19)
        Me.chkIsGroup.TabIndex = 23
        Me.chkIsGroup.TabStop = False
        Me.chkIsGroup.Text = "Is Group"
        Me.chkIsGroup.UseVisualStyleBackColor = True
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(11, 243)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(66, 13)
        Me.lblGroup.TabIndex = 21
        Me.lblGroup.Text = "Investing Co"
        Me.lblGroup.UseWaitCursor = True
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(83, 240)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(192, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 22
        Me.cboGroup.WhereClause = Nothing
        '
        'lblAllocateSegmentLine
        '
        Me.lblAllocateSegmentLine.AutoSize = True
        Me.lblAllocateSegmentLine.ForeColor = System.Drawing.Color.Gray
        Me.lblAllocateSegmentLine.Location = New System.Drawing.Point(142, 96)
        Me.lblAllocateSegmentLine.Name = "lblAllocateSegmentLine"
        Me.lblAllocateSegmentLine.Size = New System.Drawing.Size(331, 13)
        Me.lblAllocateSegmentLine.TabIndex = 6
        Me.lblAllocateSegmentLine.Text = "______________________________________________________"
        '
        'lblAllocateSegment
        '
        Me.lblAllocateSegment.AutoSize = True
        Me.lblAllocateSegment.BackColor = System.Drawing.Color.Transparent
        Me.lblAllocateSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAllocateSegment.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAllocateSegment.Location = New System.Drawing.Point(4, 95)
        Me.lblAllocateSegment.Name = "lblAllocateSegment"
        Me.lblAllocateSegment.Size = New System.Drawing.Size(131, 15)
        Me.lblAllocateSegment.TabIndex = 5
        Me.lblAllocateSegment.Text = "Segment Allocation"
        '
        'cboGrpAllocateSegment
        '
        Me.cboGrpAllocateSegment.AddFormDescription = ""
        Me.cboGrpAllocateSegment.AddFormName = ""
        Me.cboGrpAllocateSegment.AllowTextValidating = True
        Me.cboGrpAllocateSegment.assemblyName = ""
        Me.cboGrpAllocateSegment.BackColor = System.Drawing.Color.Transparent
        Me.cboGrpAllocateSegment.ConnectionString = Nothing
        Me.cboGrpAllocateSegment.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboGrpAllocateSegment.DecimalPoint = 0
        Me.cboGrpAllocateSegment.Enabled = False
        Me.cboGrpAllocateSegment.IncludeField = Nothing
        Me.cboGrpAllocateSegment.IncludeID = False
        Me.cboGrpAllocateSegment.Location = New System.Drawing.Point(135, 118)
        Me.cboGrpAllocateSegment.LookupDataBinding = Nothing
        Me.cboGrpAllocateSegment.MaxLength = Nothing
        Me.cboGrpAllocateSegment.Name = "cboGrpAllocateSegment"
        Me.cboGrpAllocateSegment.OrderBy = Nothing
        Me.cboGrpAllocateSegment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGrpAllocateSegment.ReturnValue = Nothing
        Me.cboGrpAllocateSegment.RowsPerPage = 0
        Me.cboGrpAllocateSegment.SetQuerry = Nothing
        Me.cboGrpAllocateSegment.Size = New System.Drawing.Size(324, 21)
        Me.cboGrpAllocateSegment.StarRankingField = Nothing
        Me.cboGrpAllocateSegment.TabIndex = 8
        Me.cboGrpAllocateSegment.WhereClause = Nothing
        '
        'lblGrpAllocateSegment
        '
        Me.lblGrpAllocateSegment.AutoSize = True
        Me.lblGrpAllocateSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrpAllocateSegment.Location = New System.Drawing.Point(7, 121)
        Me.lblGrpAllocateSegment.Name = "lblGrpAllocateSegment"
        Me.lblGrpAllocateSegment.Size = New System.Drawing.Size(85, 15)
        Me.lblGrpAllocateSegment.TabIndex = 7
        Me.lblGrpAllocateSegment.Text = "Group Journal"
        '
        'cboEntityAllocateSegment
        '
        Me.cboEntityAllocateSegment.AddFormDescription = ""
        Me.cboEntityAllocateSegment.AddFormName = ""
        Me.cboEntityAllocateSegment.AllowTextValidating = True
        Me.cboEntityAllocateSegment.assemblyName = ""
        Me.cboEntityAllocateSegment.BackColor = System.Drawing.Color.Transparent
        Me.cboEntityAllocateSegment.ConnectionString = Nothing
        Me.cboEntityAllocateSegment.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboEntityAllocateSegment.DecimalPoint = 0
        Me.cboEntityAllocateSegment.Enabled = False
        Me.cboEntityAllocateSegment.IncludeField = Nothing
        Me.cboEntityAllocateSegment.IncludeID = False
        Me.cboEntityAllocateSegment.Location = New System.Drawing.Point(135, 145)
        Me.cboEntityAllocateSegment.LookupDataBinding = Nothing
        Me.cboEntityAllocateSegment.MaxLength = Nothing
        Me.cboEntityAllocateSegment.Name = "cboEntityAllocateSegment"
        Me.cboEntityAllocateSegment.OrderBy = Nothing
        Me.cboEntityAllocateSegment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntityAllocateSegment.ReturnValue = Nothing
        Me.cboEntityAllocateSegment.RowsPerPage = 0
        Me.cboEntityAllocateSegment.SetQuerry = Nothing
        Me.cboEntityAllocateSegment.Size = New System.Drawing.Size(324, 21)
        Me.cboEntityAllocateSegment.StarRankingField = Nothing
        Me.cboEntityAllocateSegment.TabIndex = 10
        Me.cboEntityAllocateSegment.WhereClause = Nothing
        '
        'lblEntityAllocateSegment
        '
        Me.lblEntityAllocateSegment.AutoSize = True
        Me.lblEntityAllocateSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityAllocateSegment.Location = New System.Drawing.Point(7, 148)
        Me.lblEntityAllocateSegment.Name = "lblEntityAllocateSegment"
        Me.lblEntityAllocateSegment.Size = New System.Drawing.Size(80, 15)
        Me.lblEntityAllocateSegment.TabIndex = 9
        Me.lblEntityAllocateSegment.Text = "Entity Journal"
        '
        'cboAccType
        '
        Me.cboAccType.AddFormDescription = ""
        Me.cboAccType.AddFormName = ""
        Me.cboAccType.AllowTextValidating = True
        Me.cboAccType.assemblyName = ""
        Me.cboAccType.BackColor = System.Drawing.Color.Transparent
        Me.cboAccType.ConnectionString = Nothing
        Me.cboAccType.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboAccType.DecimalPoint = 0
        Me.cboAccType.IncludeField = Nothing
        Me.cboAccType.IncludeID = False
        Me.cboAccType.Location = New System.Drawing.Point(627, 59)
        Me.cboAccType.LookupDataBinding = Nothing
        Me.cboAccType.MaxLength = Nothing
        Me.cboAccType.Name = "cboAccType"
        Me.cboAccType.OrderBy = Nothing
        Me.cboAccType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccType.ReturnValue = Nothing
        Me.cboAccType.RowsPerPage = 0
        Me.cboAccType.SetQuerry = Nothing
        Me.cboAccType.Size = New System.Drawing.Size(280, 21)
        Me.cboAccType.StarRankingField = Nothing
        Me.cboAccType.TabIndex = 14
        Me.cboAccType.WhereClause = Nothing
        '
        'lblAccType
        '
        Me.lblAccType.AutoSize = True
        Me.lblAccType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccType.Location = New System.Drawing.Point(482, 63)
        Me.lblAccType.Name = "lblAccType"
        Me.lblAccType.Size = New System.Drawing.Size(79, 15)
        Me.lblAccType.TabIndex = 13
        Me.lblAccType.Text = "Account Type"
        '
        'cboPostAccCode
        '
        Me.cboPostAccCode.AddFormDescription = ""
        Me.cboPostAccCode.AddFormName = ""
        Me.cboPostAccCode.AllowTextValidating = True
        Me.cboPostAccCode.assemblyName = ""
        Me.cboPostAccCode.BackColor = System.Drawing.Color.Transparent
        Me.cboPostAccCode.ConnectionString = Nothing
        Me.cboPostAccCode.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboPostAccCode.DecimalPoint = 0
        Me.cboPostAccCode.IncludeField = Nothing
        Me.cboPostAccCode.IncludeID = False
        Me.cboPostAccCode.Location = New System.Drawing.Point(627, 83)
        Me.cboPostAccCode.LookupDataBinding = Nothing
        Me.cboPostAccCode.MaxLength = Nothing
        Me.cboPostAccCode.Name = "cboPostAccCode"
        Me.cboPostAccCode.OrderBy = Nothing
        Me.cboPostAccCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPostAccCode.ReturnValue = Nothing
        Me.cboPostAccCode.RowsPerPage = 0
        Me.cboPostAccCode.SetQuerry = Nothing
        Me.cboPostAccCode.Size = New System.Drawing.Size(280, 21)
        Me.cboPostAccCode.StarRankingField = Nothing
        Me.cboPostAccCode.TabIndex = 16
        Me.cboPostAccCode.WhereClause = Nothing
        '
        'lblPostAccCode
        '
        Me.lblPostAccCode.AutoSize = True
        Me.lblPostAccCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPostAccCode.Location = New System.Drawing.Point(482, 86)
        Me.lblPostAccCode.Name = "lblPostAccCode"
        Me.lblPostAccCode.Size = New System.Drawing.Size(144, 15)
        Me.lblPostAccCode.TabIndex = 15
        Me.lblPostAccCode.Text = "Default Posting Acc Code"
        '
        'cboExclList
        '
        Me.cboExclList.AddFormDescription = ""
        Me.cboExclList.AddFormName = ""
        Me.cboExclList.AllowTextValidating = True
        Me.cboExclList.assemblyName = ""
        Me.cboExclList.BackColor = System.Drawing.Color.Transparent
        Me.cboExclList.ConnectionString = Nothing
        Me.cboExclList.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboExclList.DecimalPoint = 0
        Me.cboExclList.IncludeField = Nothing
        Me.cboExclList.IncludeID = False
        Me.cboExclList.Location = New System.Drawing.Point(135, 62)
        Me.cboExclList.LookupDataBinding = Nothing
        Me.cboExclList.MaxLength = Nothing
        Me.cboExclList.Name = "cboExclList"
        Me.cboExclList.OrderBy = Nothing
        Me.cboExclList.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboExclList.ReturnValue = Nothing
        Me.cboExclList.RowsPerPage = 0
        Me.cboExclList.SetQuerry = Nothing
        Me.cboExclList.Size = New System.Drawing.Size(324, 21)
        Me.cboExclList.StarRankingField = Nothing
        Me.cboExclList.TabIndex = 4
        Me.cboExclList.WhereClause = Nothing
        '
        'lblExclList
        '
        Me.lblExclList.AutoSize = True
        Me.lblExclList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExclList.Location = New System.Drawing.Point(7, 65)
        Me.lblExclList.Name = "lblExclList"
        Me.lblExclList.Size = New System.Drawing.Size(82, 15)
        Me.lblExclList.TabIndex = 3
        Me.lblExclList.Text = "Exclusion List"
        '
        'txtMinThres
        '
        Me.txtMinThres.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMinThres.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMinThres.DecimalPoint = 0
        Me.txtMinThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinThres.Location = New System.Drawing.Point(627, 130)
        Me.txtMinThres.Name = "txtMinThres"
        Me.txtMinThres.Size = New System.Drawing.Size(58, 21)
        Me.txtMinThres.TabIndex = 20
        Me.txtMinThres.Text = "0"
        Me.txtMinThres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaxThres
        '
        Me.txtMaxThres.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMaxThres.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMaxThres.DecimalPoint = 0
        Me.txtMaxThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxThres.Location = New System.Drawing.Point(627, 154)
        Me.txtMaxThres.Name = "txtMaxThres"
        Me.txtMaxThres.Size = New System.Drawing.Size(58, 21)
        Me.txtMaxThres.TabIndex = 22
        Me.txtMaxThres.Text = "0"
        Me.txtMaxThres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMinThres
        '
        Me.lblMinThres.AutoSize = True
        Me.lblMinThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinThres.Location = New System.Drawing.Point(482, 133)
        Me.lblMinThres.Name = "lblMinThres"
        Me.lblMinThres.Size = New System.Drawing.Size(86, 15)
        Me.lblMinThres.TabIndex = 19
        Me.lblMinThres.Text = "Min Threshold"
        '
        'lblMaxThres
        '
        Me.lblMaxThres.AutoSize = True
        Me.lblMaxThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxThres.Location = New System.Drawing.Point(482, 157)
        Me.lblMaxThres.Name = "lblMaxThres"
        Me.lblMaxThres.Size = New System.Drawing.Size(89, 15)
        Me.lblMaxThres.TabIndex = 21
        Me.lblMaxThres.Text = "Max Threshold"
        '
        'Trx_SmallBalEli_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(959, 577)
        Me.Name = "Trx_SmallBalEli_Batch"
        Me.Text = "Trx_SmallBalEli_Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents chkIsGroup As System.Windows.Forms.CheckBox
    Friend WithEvents lblAllocateSegmentLine As System.Windows.Forms.Label
    Friend WithEvents lblAllocateSegment As System.Windows.Forms.Label
    Friend WithEvents cboGrpAllocateSegment As DrateTix.FMerge_LookUp
    Friend WithEvents lblGrpAllocateSegment As System.Windows.Forms.Label
    Friend WithEvents cboEntityAllocateSegment As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntityAllocateSegment As System.Windows.Forms.Label
    Friend WithEvents cboExclList As DrateTix.FMerge_LookUp
    Friend WithEvents lblExclList As System.Windows.Forms.Label
    Friend WithEvents cboPostAccCode As DrateTix.FMerge_LookUp
    Friend WithEvents lblPostAccCode As System.Windows.Forms.Label
    Friend WithEvents cboAccType As DrateTix.FMerge_LookUp
    Friend WithEvents lblAccType As System.Windows.Forms.Label
    Friend WithEvents lblMaxThres As System.Windows.Forms.Label
    Friend WithEvents lblMinThres As System.Windows.Forms.Label
    Friend WithEvents txtMaxThres As DrateTix.FMerge_NumberBox
    Friend WithEvents txtMinThres As DrateTix.FMerge_NumberBox
End Class
