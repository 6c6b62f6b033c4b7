<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_InvTELNODOR_Batch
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblDefaultAggCode2 = New System.Windows.Forms.Label
        Me.txtDefaultAggregate = New DrateTix.FMerge_TextBox
        Me.lblBatchDesc = New System.Windows.Forms.Label
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.lblDetail = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.txtDefaultRemark = New DrateTix.FMerge_TextBox
        Me.lblDefaultRemark = New System.Windows.Forms.Label
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboMIPL = New DrateTix.FMerge_LookUp
        Me.lblMIPL = New System.Windows.Forms.Label
        Me.cboMIBS = New DrateTix.FMerge_LookUp
        Me.lblMIBS = New System.Windows.Forms.Label
        Me.cboAgrGroup = New DrateTix.FMerge_LookUp
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(984, 546)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(970, 520)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(976, 520)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.cboAgrGroup)
        Me.bpnlTabPage.Controls.Add(Me.cboMIPL)
        Me.bpnlTabPage.Controls.Add(Me.lblMIPL)
        Me.bpnlTabPage.Controls.Add(Me.cboMIBS)
        Me.bpnlTabPage.Controls.Add(Me.lblMIBS)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalCredit)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalDebit)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.ChkAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblDefaultRemark)
        Me.bpnlTabPage.Controls.Add(Me.lblDefaultAggCode2)
        Me.bpnlTabPage.Controls.Add(Me.txtDefaultRemark)
        Me.bpnlTabPage.Controls.Add(Me.txtDefaultAggregate)
        Me.bpnlTabPage.Controls.Add(Me.lblBatchDesc)
        Me.bpnlTabPage.Controls.Add(Me.cboBatch)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.dgResult)
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 514)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBatchDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDefaultAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDefaultRemark, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDefaultAggCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDefaultRemark, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalDebit, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalCredit, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMIBS, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMIBS, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMIPL, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMIPL, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAgrGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowPrintButton = True
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(970, 25)
        Me.tlbBsForm.TabIndex = 18
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 546)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(964, 514)
        '
        'lblDefaultAggCode2
        '
        Me.lblDefaultAggCode2.AutoSize = True
        Me.lblDefaultAggCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultAggCode2.Location = New System.Drawing.Point(529, 32)
        Me.lblDefaultAggCode2.Name = "lblDefaultAggCode2"
        Me.lblDefaultAggCode2.Size = New System.Drawing.Size(149, 30)
        Me.lblDefaultAggCode2.TabIndex = 9
        Me.lblDefaultAggCode2.Text = "Default Aggregate Code 2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(For ""Group By"" item only) "
        '
        'txtDefaultAggregate
        '
        Me.txtDefaultAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDefaultAggregate.Location = New System.Drawing.Point(690, 37)
        Me.txtDefaultAggregate.Name = "txtDefaultAggregate"
        Me.txtDefaultAggregate.Size = New System.Drawing.Size(262, 20)
        Me.txtDefaultAggregate.TabIndex = 10
        Me.txtDefaultAggregate.Tag = "AggregateCode"
        '
        'lblBatchDesc
        '
        Me.lblBatchDesc.AutoSize = True
        Me.lblBatchDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatchDesc.Location = New System.Drawing.Point(12, 40)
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
        Me.cboBatch.DecimalPoint = 0
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(200, 37)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(299, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 2
        Me.cboBatch.WhereClause = Nothing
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
        Me.cboPeriod.Location = New System.Drawing.Point(200, 62)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(299, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 4
        Me.cboPeriod.WhereClause = Nothing
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(800, 143)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 15
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(58, 137)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(728, 15)
        Me.lblDetailLine.TabIndex = 14
        Me.lblDetailLine.Text = "_______________________________________________________________________________________________________"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(872, 143)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 16
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(10, 141)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 13
        Me.lblDetail.Text = "Details"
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
        Me.dgvDetails.Location = New System.Drawing.Point(4, 161)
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
        Me.dgvDetails.Size = New System.Drawing.Size(956, 350)
        Me.dgvDetails.TabIndex = 17
        '
        'txtDefaultRemark
        '
        Me.txtDefaultRemark.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDefaultRemark.Location = New System.Drawing.Point(690, 62)
        Me.txtDefaultRemark.Name = "txtDefaultRemark"
        Me.txtDefaultRemark.Size = New System.Drawing.Size(262, 20)
        Me.txtDefaultRemark.TabIndex = 12
        Me.txtDefaultRemark.Tag = ""
        '
        'lblDefaultRemark
        '
        Me.lblDefaultRemark.AutoSize = True
        Me.lblDefaultRemark.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultRemark.Location = New System.Drawing.Point(529, 65)
        Me.lblDefaultRemark.Name = "lblDefaultRemark"
        Me.lblDefaultRemark.Size = New System.Drawing.Size(93, 15)
        Me.lblDefaultRemark.TabIndex = 11
        Me.lblDefaultRemark.Text = "Default Remark"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(12, 65)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 3
        Me.lblPeriod.Text = "Period"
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
        Me.dgResult.Location = New System.Drawing.Point(10, 235)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(945, 83)
        Me.dgResult.TabIndex = 214
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(738, 175)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(44, 21)
        Me.txtTotalCredit.TabIndex = 5
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(621, 175)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(50, 21)
        Me.txtTotalDebit.TabIndex = 4
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(61, 201)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(112, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 2
        Me.cboGroup.WhereClause = Nothing
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(61, 175)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(112, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'cboMIPL
        '
        Me.cboMIPL.AddFormDescription = Nothing
        Me.cboMIPL.AddFormName = Nothing
        Me.cboMIPL.AllowTextValidating = True
        Me.cboMIPL.assemblyName = Nothing
        Me.cboMIPL.BackColor = System.Drawing.Color.Transparent
        Me.cboMIPL.ConnectionString = Nothing
        Me.cboMIPL.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMIPL.DecimalPoint = 0
        Me.cboMIPL.IncludeField = Nothing
        Me.cboMIPL.IncludeID = False
        Me.cboMIPL.Location = New System.Drawing.Point(200, 114)
        Me.cboMIPL.LookupDataBinding = Nothing
        Me.cboMIPL.MaxLength = Nothing
        Me.cboMIPL.Name = "cboMIPL"
        Me.cboMIPL.OrderBy = Nothing
        Me.cboMIPL.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMIPL.ReturnValue = Nothing
        Me.cboMIPL.RowsPerPage = 0
        Me.cboMIPL.SetQuerry = Nothing
        Me.cboMIPL.Size = New System.Drawing.Size(299, 21)
        Me.cboMIPL.StarRankingField = Nothing
        Me.cboMIPL.TabIndex = 8
        Me.cboMIPL.WhereClause = Nothing
        '
        'lblMIPL
        '
        Me.lblMIPL.AutoSize = True
        Me.lblMIPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMIPL.Location = New System.Drawing.Point(12, 118)
        Me.lblMIPL.Name = "lblMIPL"
        Me.lblMIPL.Size = New System.Drawing.Size(159, 15)
        Me.lblMIPL.TabIndex = 7
        Me.lblMIPL.Text = "Noncontrolling Interest (P/L)"
        '
        'cboMIBS
        '
        Me.cboMIBS.AddFormDescription = Nothing
        Me.cboMIBS.AddFormName = Nothing
        Me.cboMIBS.AllowTextValidating = True
        Me.cboMIBS.assemblyName = Nothing
        Me.cboMIBS.BackColor = System.Drawing.Color.Transparent
        Me.cboMIBS.ConnectionString = Nothing
        Me.cboMIBS.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMIBS.DecimalPoint = 0
        Me.cboMIBS.IncludeField = Nothing
        Me.cboMIBS.IncludeID = False
        Me.cboMIBS.Location = New System.Drawing.Point(200, 88)
        Me.cboMIBS.LookupDataBinding = Nothing
        Me.cboMIBS.MaxLength = Nothing
        Me.cboMIBS.Name = "cboMIBS"
        Me.cboMIBS.OrderBy = Nothing
        Me.cboMIBS.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMIBS.ReturnValue = Nothing
        Me.cboMIBS.RowsPerPage = 0
        Me.cboMIBS.SetQuerry = Nothing
        Me.cboMIBS.Size = New System.Drawing.Size(299, 21)
        Me.cboMIBS.StarRankingField = Nothing
        Me.cboMIBS.TabIndex = 6
        Me.cboMIBS.WhereClause = Nothing
        '
        'lblMIBS
        '
        Me.lblMIBS.AutoSize = True
        Me.lblMIBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMIBS.Location = New System.Drawing.Point(12, 92)
        Me.lblMIBS.Name = "lblMIBS"
        Me.lblMIBS.Size = New System.Drawing.Size(173, 15)
        Me.lblMIBS.TabIndex = 5
        Me.lblMIBS.Text = "Noncontrolling Interest (SOFP)"
        '
        'cboAgrGroup
        '
        Me.cboAgrGroup.AddFormDescription = Nothing
        Me.cboAgrGroup.AddFormName = Nothing
        Me.cboAgrGroup.AllowTextValidating = True
        Me.cboAgrGroup.assemblyName = Nothing
        Me.cboAgrGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboAgrGroup.ConnectionString = Nothing
        Me.cboAgrGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAgrGroup.DecimalPoint = 0
        Me.cboAgrGroup.IncludeField = Nothing
        Me.cboAgrGroup.IncludeID = False
        Me.cboAgrGroup.Location = New System.Drawing.Point(278, 175)
        Me.cboAgrGroup.LookupDataBinding = Nothing
        Me.cboAgrGroup.MaxLength = Nothing
        Me.cboAgrGroup.Name = "cboAgrGroup"
        Me.cboAgrGroup.OrderBy = Nothing
        Me.cboAgrGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAgrGroup.ReturnValue = Nothing
        Me.cboAgrGroup.RowsPerPage = 0
        Me.cboAgrGroup.SetQuerry = Nothing
        Me.cboAgrGroup.Size = New System.Drawing.Size(112, 21)
        Me.cboAgrGroup.StarRankingField = Nothing
        Me.cboAgrGroup.TabIndex = 3
        Me.cboAgrGroup.WhereClause = Nothing
        '
        'Trx_InvTELNODOR_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 546)
        Me.Name = "Trx_InvTELNODOR_Batch"
        Me.Text = "Trx_InvTELNODOR_Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDefaultAggCode2 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultAggregate As DrateTix.FMerge_TextBox
    Friend WithEvents lblBatchDesc As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblDefaultRemark As System.Windows.Forms.Label
    Friend WithEvents txtDefaultRemark As DrateTix.FMerge_TextBox
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboMIPL As DrateTix.FMerge_LookUp
    Friend WithEvents lblMIPL As System.Windows.Forms.Label
    Friend WithEvents cboMIBS As DrateTix.FMerge_LookUp
    Friend WithEvents lblMIBS As System.Windows.Forms.Label
    Friend WithEvents cboAgrGroup As DrateTix.FMerge_LookUp

End Class
