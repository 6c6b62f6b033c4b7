<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_UpdateJrNo_Batch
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
		Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
		Me.ChkAll = New System.Windows.Forms.CheckBox
		Me.lblDetailLine = New System.Windows.Forms.Label
		Me.chkShowAll = New System.Windows.Forms.CheckBox
		Me.lblDetail = New System.Windows.Forms.Label
		Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
		Me.lblPrefix = New System.Windows.Forms.Label
		Me.txtPrefix = New DrateTix.FMerge_TextBox
		Me.cboEntity = New DrateTix.FMerge_LookUp
		Me.lblEntity = New System.Windows.Forms.Label
		Me.cboInvestingCo = New DrateTix.FMerge_LookUp
		Me.lblGroup = New System.Windows.Forms.Label
		Me.chkAllGroup = New System.Windows.Forms.CheckBox
		Me.chkAllEntity = New System.Windows.Forms.CheckBox
		Me.cboJournalType = New DrateTix.FMerge_LookUp
		Me.lblJournalType = New System.Windows.Forms.Label
		Me.cboYear = New DrateTix.FMerge_LookUp
		Me.lblYear = New System.Windows.Forms.Label
		Me.cboToPeriod = New DrateTix.FMerge_LookUp
		Me.lblToPeriod = New System.Windows.Forms.Label
		Me.cboFromPeriod = New DrateTix.FMerge_LookUp
		Me.lblFromPeriod = New System.Windows.Forms.Label
		Me.txtRunningNo = New DrateTix.FMerge_NumberBox
		Me.lblRunningNo = New System.Windows.Forms.Label
		Me.btnRetrieveJr = New System.Windows.Forms.Button
		Me.btnGenerateJrNo = New System.Windows.Forms.Button
		Me.cboSortBy = New DrateTix.FMerge_LookUp
		Me.lblSortBy = New System.Windows.Forms.Label
		Me.lblFilterOptionLine = New System.Windows.Forms.Label
		Me.lblFilterOption = New System.Windows.Forms.Label
		Me.lblJrNoLine = New System.Windows.Forms.Label
		Me.lblJrNo = New System.Windows.Forms.Label
		Me.tabInfomation.SuspendLayout()
		Me.tabpSummary.SuspendLayout()
		Me.tabpDetails.SuspendLayout()
		Me.bpnlTabPage.SuspendLayout()
		Me.bpnlBsForm.SuspendLayout()
		CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'tabInfomation
		'
		Me.tabInfomation.Size = New System.Drawing.Size(1084, 611)
		'
		'tabpSummary
		'
		Me.tabpSummary.Size = New System.Drawing.Size(1076, 585)
		'
		'tabpDetails
		'
		Me.tabpDetails.Size = New System.Drawing.Size(1076, 585)
		'
		'bpnlTabPage
		'
		Me.bpnlTabPage.Controls.Add(Me.btnRetrieveJr)
		Me.bpnlTabPage.Controls.Add(Me.lblJrNoLine)
		Me.bpnlTabPage.Controls.Add(Me.lblJrNo)
		Me.bpnlTabPage.Controls.Add(Me.lblFilterOptionLine)
		Me.bpnlTabPage.Controls.Add(Me.lblFilterOption)
		Me.bpnlTabPage.Controls.Add(Me.cboSortBy)
		Me.bpnlTabPage.Controls.Add(Me.lblSortBy)
		Me.bpnlTabPage.Controls.Add(Me.btnGenerateJrNo)
		Me.bpnlTabPage.Controls.Add(Me.txtRunningNo)
		Me.bpnlTabPage.Controls.Add(Me.lblRunningNo)
		Me.bpnlTabPage.Controls.Add(Me.cboToPeriod)
		Me.bpnlTabPage.Controls.Add(Me.lblToPeriod)
		Me.bpnlTabPage.Controls.Add(Me.cboFromPeriod)
		Me.bpnlTabPage.Controls.Add(Me.lblFromPeriod)
		Me.bpnlTabPage.Controls.Add(Me.cboYear)
		Me.bpnlTabPage.Controls.Add(Me.lblYear)
		Me.bpnlTabPage.Controls.Add(Me.cboJournalType)
		Me.bpnlTabPage.Controls.Add(Me.lblJournalType)
		Me.bpnlTabPage.Controls.Add(Me.chkAllEntity)
		Me.bpnlTabPage.Controls.Add(Me.chkAllGroup)
		Me.bpnlTabPage.Controls.Add(Me.cboEntity)
		Me.bpnlTabPage.Controls.Add(Me.lblEntity)
		Me.bpnlTabPage.Controls.Add(Me.cboInvestingCo)
		Me.bpnlTabPage.Controls.Add(Me.lblGroup)
		Me.bpnlTabPage.Controls.Add(Me.txtPrefix)
		Me.bpnlTabPage.Controls.Add(Me.lblPrefix)
		Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
		Me.bpnlTabPage.Controls.Add(Me.ChkAll)
		Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
		Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
		Me.bpnlTabPage.Controls.Add(Me.lblDetail)
		Me.bpnlTabPage.Size = New System.Drawing.Size(1070, 579)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPrefix, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.txtPrefix, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestingCo, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAllGroup, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAllEntity, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalType, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.cboJournalType, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblYear, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.cboYear, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFromPeriod, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.cboFromPeriod, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblToPeriod, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.cboToPeriod, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRunningNo, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRunningNo, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.btnGenerateJrNo, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSortBy, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSortBy, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFilterOption, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJrNo, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJrNoLine, 0)
		Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRetrieveJr, 0)
		'
		'tlbBsForm
		'
		Me.tlbBsForm.ShowDeleteButton = False
		Me.tlbBsForm.ShowDownButton = False
		Me.tlbBsForm.ShowProcessButton = True
		Me.tlbBsForm.ShowSaveNCloseButton = False
		Me.tlbBsForm.ShowSaveNNewButton = False
		Me.tlbBsForm.ShowUpButton = False
		Me.tlbBsForm.Size = New System.Drawing.Size(1070, 25)
		Me.tlbBsForm.TabIndex = 32
		'
		'bpnlBsForm
		'
		Me.bpnlBsForm.Size = New System.Drawing.Size(1084, 611)
		'
		'dgvSummary
		'
		Me.dgvSummary.Size = New System.Drawing.Size(1070, 579)
		'
		'ChkAll
		'
		Me.ChkAll.AutoSize = True
		Me.ChkAll.BackColor = System.Drawing.Color.Transparent
		Me.ChkAll.Location = New System.Drawing.Point(900, 207)
		Me.ChkAll.Name = "ChkAll"
		Me.ChkAll.Size = New System.Drawing.Size(67, 17)
		Me.ChkAll.TabIndex = 29
		Me.ChkAll.Text = "Show All"
		Me.ChkAll.UseVisualStyleBackColor = False
		'
		'lblDetailLine
		'
		Me.lblDetailLine.AutoSize = True
		Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
		Me.lblDetailLine.Location = New System.Drawing.Point(59, 203)
		Me.lblDetailLine.Name = "lblDetailLine"
		Me.lblDetailLine.Size = New System.Drawing.Size(840, 15)
		Me.lblDetailLine.TabIndex = 28
		Me.lblDetailLine.Text = "_______________________________________________________________________________________________________________________"
		'
		'chkShowAll
		'
		Me.chkShowAll.AutoSize = True
		Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
		Me.chkShowAll.Location = New System.Drawing.Point(972, 207)
		Me.chkShowAll.Name = "chkShowAll"
		Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
		Me.chkShowAll.TabIndex = 30
		Me.chkShowAll.Text = "Select All "
		Me.chkShowAll.UseVisualStyleBackColor = False
		'
		'lblDetail
		'
		Me.lblDetail.AutoSize = True
		Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
		Me.lblDetail.Location = New System.Drawing.Point(11, 207)
		Me.lblDetail.Name = "lblDetail"
		Me.lblDetail.Size = New System.Drawing.Size(52, 15)
		Me.lblDetail.TabIndex = 27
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
		Me.dgvDetails.Location = New System.Drawing.Point(3, 228)
		Me.dgvDetails.MultiSelect = False
		Me.dgvDetails.Name = "dgvDetails"
		DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle7.BackColor = System.Drawing.Color.LightSteelBlue
		DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.LightSteelBlue
		DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
		Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
		Me.dgvDetails.Size = New System.Drawing.Size(1060, 348)
		Me.dgvDetails.TabIndex = 31
		'
		'lblPrefix
		'
		Me.lblPrefix.AutoSize = True
		Me.lblPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
		Me.lblPrefix.Location = New System.Drawing.Point(15, 181)
		Me.lblPrefix.Name = "lblPrefix"
		Me.lblPrefix.Size = New System.Drawing.Size(38, 15)
		Me.lblPrefix.TabIndex = 22
		Me.lblPrefix.Text = "Prefix"
		'
		'txtPrefix
		'
		Me.txtPrefix.DataType = DrateTix.FMerge_TextBox.intDataType.String
		Me.txtPrefix.Location = New System.Drawing.Point(109, 178)
		Me.txtPrefix.MaxLength = 10
		Me.txtPrefix.Name = "txtPrefix"
		Me.txtPrefix.Size = New System.Drawing.Size(130, 20)
		Me.txtPrefix.TabIndex = 23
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
		Me.cboEntity.Location = New System.Drawing.Point(109, 79)
		Me.cboEntity.LookupDataBinding = Nothing
		Me.cboEntity.MaxLength = Nothing
		Me.cboEntity.Name = "cboEntity"
		Me.cboEntity.OrderBy = Nothing
		Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
		Me.cboEntity.ReturnValue = Nothing
		Me.cboEntity.RowsPerPage = 0
		Me.cboEntity.SetQuerry = Nothing
		Me.cboEntity.Size = New System.Drawing.Size(280, 21)
		Me.cboEntity.StarRankingField = Nothing
		Me.cboEntity.TabIndex = 7
		Me.cboEntity.WhereClause = Nothing
		'
		'lblEntity
		'
		Me.lblEntity.AutoSize = True
		Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEntity.Location = New System.Drawing.Point(15, 82)
		Me.lblEntity.Name = "lblEntity"
		Me.lblEntity.Size = New System.Drawing.Size(36, 15)
		Me.lblEntity.TabIndex = 6
		Me.lblEntity.Text = "Entity"
		'
		'cboInvestingCo
		'
		Me.cboInvestingCo.AddFormDescription = "Group"
		Me.cboInvestingCo.AddFormName = "M_Entity"
		Me.cboInvestingCo.AllowTextValidating = True
		Me.cboInvestingCo.assemblyName = "ObreRix"
		Me.cboInvestingCo.BackColor = System.Drawing.Color.Transparent
		Me.cboInvestingCo.ConnectionString = Nothing
		Me.cboInvestingCo.DataType = DrateTix.FMerge_LookUp.intDataType.String
		Me.cboInvestingCo.DecimalPoint = 0
		Me.cboInvestingCo.IncludeField = Nothing
		Me.cboInvestingCo.IncludeID = False
		Me.cboInvestingCo.Location = New System.Drawing.Point(109, 54)
		Me.cboInvestingCo.LookupDataBinding = Nothing
		Me.cboInvestingCo.MaxLength = Nothing
		Me.cboInvestingCo.Name = "cboInvestingCo"
		Me.cboInvestingCo.OrderBy = Nothing
		Me.cboInvestingCo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
		Me.cboInvestingCo.ReturnValue = Nothing
		Me.cboInvestingCo.RowsPerPage = 0
		Me.cboInvestingCo.SetQuerry = Nothing
		Me.cboInvestingCo.Size = New System.Drawing.Size(280, 21)
		Me.cboInvestingCo.StarRankingField = Nothing
		Me.cboInvestingCo.TabIndex = 4
		Me.cboInvestingCo.WhereClause = Nothing
		'
		'lblGroup
		'
		Me.lblGroup.AutoSize = True
		Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGroup.Location = New System.Drawing.Point(15, 57)
		Me.lblGroup.Name = "lblGroup"
		Me.lblGroup.Size = New System.Drawing.Size(41, 15)
		Me.lblGroup.TabIndex = 3
		Me.lblGroup.Text = "Group"
		'
		'chkAllGroup
		'
		Me.chkAllGroup.AutoSize = True
		Me.chkAllGroup.BackColor = System.Drawing.Color.Transparent
		Me.chkAllGroup.Location = New System.Drawing.Point(407, 56)
		Me.chkAllGroup.Name = "chkAllGroup"
		Me.chkAllGroup.Size = New System.Drawing.Size(74, 17)
		Me.chkAllGroup.TabIndex = 5
		Me.chkAllGroup.Text = "All Groups"
		Me.chkAllGroup.UseVisualStyleBackColor = False
		'
		'chkAllEntity
		'
		Me.chkAllEntity.AutoSize = True
		Me.chkAllEntity.BackColor = System.Drawing.Color.Transparent
		Me.chkAllEntity.Location = New System.Drawing.Point(407, 82)
		Me.chkAllEntity.Name = "chkAllEntity"
		Me.chkAllEntity.Size = New System.Drawing.Size(74, 17)
		Me.chkAllEntity.TabIndex = 8
		Me.chkAllEntity.Text = "All Entities"
		Me.chkAllEntity.UseVisualStyleBackColor = False
		'
		'cboJournalType
		'
		Me.cboJournalType.AddFormDescription = "Entity"
		Me.cboJournalType.AddFormName = "M_Entity"
		Me.cboJournalType.AllowTextValidating = True
		Me.cboJournalType.assemblyName = "ObreRix"
		Me.cboJournalType.BackColor = System.Drawing.Color.Transparent
		Me.cboJournalType.ConnectionString = Nothing
		Me.cboJournalType.DataType = DrateTix.FMerge_LookUp.intDataType.String
		Me.cboJournalType.DecimalPoint = 0
		Me.cboJournalType.IncludeField = Nothing
		Me.cboJournalType.IncludeID = False
		Me.cboJournalType.Location = New System.Drawing.Point(109, 104)
		Me.cboJournalType.LookupDataBinding = Nothing
		Me.cboJournalType.MaxLength = Nothing
		Me.cboJournalType.Name = "cboJournalType"
		Me.cboJournalType.OrderBy = Nothing
		Me.cboJournalType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
		Me.cboJournalType.ReturnValue = Nothing
		Me.cboJournalType.RowsPerPage = 0
		Me.cboJournalType.SetQuerry = Nothing
		Me.cboJournalType.Size = New System.Drawing.Size(280, 21)
		Me.cboJournalType.StarRankingField = Nothing
		Me.cboJournalType.TabIndex = 10
		Me.cboJournalType.WhereClause = Nothing
		'
		'lblJournalType
		'
		Me.lblJournalType.AutoSize = True
		Me.lblJournalType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblJournalType.Location = New System.Drawing.Point(15, 107)
		Me.lblJournalType.Name = "lblJournalType"
		Me.lblJournalType.Size = New System.Drawing.Size(77, 15)
		Me.lblJournalType.TabIndex = 9
		Me.lblJournalType.Text = "Journal Type"
		'
		'cboYear
		'
		Me.cboYear.AddFormDescription = Nothing
		Me.cboYear.AddFormName = Nothing
		Me.cboYear.AllowTextValidating = True
		Me.cboYear.assemblyName = Nothing
		Me.cboYear.BackColor = System.Drawing.Color.Transparent
		Me.cboYear.ConnectionString = Nothing
		Me.cboYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
		Me.cboYear.DecimalPoint = 0
		Me.cboYear.IncludeField = Nothing
		Me.cboYear.IncludeID = False
		Me.cboYear.Location = New System.Drawing.Point(636, 54)
		Me.cboYear.LookupDataBinding = Nothing
		Me.cboYear.MaxLength = Nothing
		Me.cboYear.Name = "cboYear"
		Me.cboYear.OrderBy = Nothing
		Me.cboYear.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
		Me.cboYear.ReturnValue = Nothing
		Me.cboYear.RowsPerPage = 0
		Me.cboYear.SetQuerry = Nothing
		Me.cboYear.Size = New System.Drawing.Size(280, 21)
		Me.cboYear.StarRankingField = Nothing
		Me.cboYear.TabIndex = 14
		Me.cboYear.WhereClause = Nothing
		'
		'lblYear
		'
		Me.lblYear.AutoSize = True
		Me.lblYear.BackColor = System.Drawing.Color.Transparent
		Me.lblYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblYear.Location = New System.Drawing.Point(542, 57)
		Me.lblYear.Name = "lblYear"
		Me.lblYear.Size = New System.Drawing.Size(32, 15)
		Me.lblYear.TabIndex = 13
		Me.lblYear.Text = "Year"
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
		Me.cboToPeriod.Location = New System.Drawing.Point(636, 104)
		Me.cboToPeriod.LookupDataBinding = Nothing
		Me.cboToPeriod.MaxLength = Nothing
		Me.cboToPeriod.Name = "cboToPeriod"
		Me.cboToPeriod.OrderBy = Nothing
		Me.cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
		Me.cboToPeriod.ReturnValue = Nothing
		Me.cboToPeriod.RowsPerPage = 0
		Me.cboToPeriod.SetQuerry = Nothing
		Me.cboToPeriod.Size = New System.Drawing.Size(280, 21)
		Me.cboToPeriod.StarRankingField = Nothing
		Me.cboToPeriod.TabIndex = 18
		Me.cboToPeriod.WhereClause = Nothing
		'
		'lblToPeriod
		'
		Me.lblToPeriod.AutoSize = True
		Me.lblToPeriod.BackColor = System.Drawing.Color.Transparent
		Me.lblToPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblToPeriod.Location = New System.Drawing.Point(542, 107)
		Me.lblToPeriod.Name = "lblToPeriod"
		Me.lblToPeriod.Size = New System.Drawing.Size(60, 15)
		Me.lblToPeriod.TabIndex = 17
		Me.lblToPeriod.Text = "To Period"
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
		Me.cboFromPeriod.Location = New System.Drawing.Point(636, 79)
		Me.cboFromPeriod.LookupDataBinding = Nothing
		Me.cboFromPeriod.MaxLength = Nothing
		Me.cboFromPeriod.Name = "cboFromPeriod"
		Me.cboFromPeriod.OrderBy = Nothing
		Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
		Me.cboFromPeriod.ReturnValue = Nothing
		Me.cboFromPeriod.RowsPerPage = 0
		Me.cboFromPeriod.SetQuerry = Nothing
		Me.cboFromPeriod.Size = New System.Drawing.Size(280, 21)
		Me.cboFromPeriod.StarRankingField = Nothing
		Me.cboFromPeriod.TabIndex = 16
		Me.cboFromPeriod.WhereClause = Nothing
		'
		'lblFromPeriod
		'
		Me.lblFromPeriod.AutoSize = True
		Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
		Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFromPeriod.Location = New System.Drawing.Point(542, 82)
		Me.lblFromPeriod.Name = "lblFromPeriod"
		Me.lblFromPeriod.Size = New System.Drawing.Size(75, 15)
		Me.lblFromPeriod.TabIndex = 15
		Me.lblFromPeriod.Text = "From Period"
		'
		'txtRunningNo
		'
		Me.txtRunningNo.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
		Me.txtRunningNo.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
		Me.txtRunningNo.DecimalPoint = 0
		Me.txtRunningNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRunningNo.Location = New System.Drawing.Point(636, 178)
		Me.txtRunningNo.MaxLength = 3
		Me.txtRunningNo.Name = "txtRunningNo"
		Me.txtRunningNo.Size = New System.Drawing.Size(130, 21)
		Me.txtRunningNo.TabIndex = 25
		Me.txtRunningNo.Text = "0"
		Me.txtRunningNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lblRunningNo
		'
		Me.lblRunningNo.AutoSize = True
		Me.lblRunningNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
		Me.lblRunningNo.Location = New System.Drawing.Point(542, 181)
		Me.lblRunningNo.Name = "lblRunningNo"
		Me.lblRunningNo.Size = New System.Drawing.Size(73, 15)
		Me.lblRunningNo.TabIndex = 24
		Me.lblRunningNo.Text = "Running No"
		'
		'btnRetrieveJr
		'
		Me.btnRetrieveJr.Location = New System.Drawing.Point(913, 132)
		Me.btnRetrieveJr.Name = "btnRetrieveJr"
		Me.btnRetrieveJr.Size = New System.Drawing.Size(120, 23)
		Me.btnRetrieveJr.TabIndex = 19
		Me.btnRetrieveJr.Text = "Retrieve"
		Me.btnRetrieveJr.UseVisualStyleBackColor = True
		'
		'btnGenerateJrNo
		'
		Me.btnGenerateJrNo.Location = New System.Drawing.Point(913, 176)
		Me.btnGenerateJrNo.Name = "btnGenerateJrNo"
		Me.btnGenerateJrNo.Size = New System.Drawing.Size(120, 23)
		Me.btnGenerateJrNo.TabIndex = 26
		Me.btnGenerateJrNo.Text = "Generate Jr No"
		Me.btnGenerateJrNo.UseVisualStyleBackColor = True
		'
		'cboSortBy
		'
		Me.cboSortBy.AddFormDescription = "Entity"
		Me.cboSortBy.AddFormName = "M_Entity"
		Me.cboSortBy.AllowTextValidating = True
		Me.cboSortBy.assemblyName = "ObreRix"
		Me.cboSortBy.BackColor = System.Drawing.Color.Transparent
		Me.cboSortBy.ConnectionString = Nothing
		Me.cboSortBy.DataType = DrateTix.FMerge_LookUp.intDataType.String
		Me.cboSortBy.DecimalPoint = 0
		Me.cboSortBy.IncludeField = Nothing
		Me.cboSortBy.IncludeID = False
		Me.cboSortBy.Location = New System.Drawing.Point(109, 129)
		Me.cboSortBy.LookupDataBinding = Nothing
		Me.cboSortBy.MaxLength = Nothing
		Me.cboSortBy.Name = "cboSortBy"
		Me.cboSortBy.OrderBy = Nothing
		Me.cboSortBy.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
		Me.cboSortBy.ReturnValue = Nothing
		Me.cboSortBy.RowsPerPage = 0
		Me.cboSortBy.SetQuerry = Nothing
		Me.cboSortBy.Size = New System.Drawing.Size(280, 21)
		Me.cboSortBy.StarRankingField = Nothing
		Me.cboSortBy.TabIndex = 12
		Me.cboSortBy.WhereClause = Nothing
		'
		'lblSortBy
		'
		Me.lblSortBy.AutoSize = True
		Me.lblSortBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSortBy.Location = New System.Drawing.Point(15, 132)
		Me.lblSortBy.Name = "lblSortBy"
		Me.lblSortBy.Size = New System.Drawing.Size(45, 15)
		Me.lblSortBy.TabIndex = 11
		Me.lblSortBy.Text = "Sort By"
		'
		'lblFilterOptionLine
		'
		Me.lblFilterOptionLine.AutoSize = True
		Me.lblFilterOptionLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
		Me.lblFilterOptionLine.Location = New System.Drawing.Point(124, 28)
		Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
		Me.lblFilterOptionLine.Size = New System.Drawing.Size(938, 15)
		Me.lblFilterOptionLine.TabIndex = 2
		Me.lblFilterOptionLine.Text = "_____________________________________________________________________________________________________________________________________"
		'
		'lblFilterOption
		'
		Me.lblFilterOption.AutoSize = True
		Me.lblFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFilterOption.ForeColor = System.Drawing.Color.MidnightBlue
		Me.lblFilterOption.Location = New System.Drawing.Point(11, 32)
		Me.lblFilterOption.Name = "lblFilterOption"
		Me.lblFilterOption.Size = New System.Drawing.Size(106, 15)
		Me.lblFilterOption.TabIndex = 1
		Me.lblFilterOption.Text = "Filtering Option"
		'
		'lblJrNoLine
		'
		Me.lblJrNoLine.AutoSize = True
		Me.lblJrNoLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblJrNoLine.ForeColor = System.Drawing.Color.Gray
		Me.lblJrNoLine.Location = New System.Drawing.Point(99, 153)
		Me.lblJrNoLine.Name = "lblJrNoLine"
		Me.lblJrNoLine.Size = New System.Drawing.Size(966, 15)
		Me.lblJrNoLine.TabIndex = 21
		Me.lblJrNoLine.Text = "_________________________________________________________________________________________________________________________________________"
		'
		'lblJrNo
		'
		Me.lblJrNo.AutoSize = True
		Me.lblJrNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblJrNo.ForeColor = System.Drawing.Color.MidnightBlue
		Me.lblJrNo.Location = New System.Drawing.Point(11, 157)
		Me.lblJrNo.Name = "lblJrNo"
		Me.lblJrNo.Size = New System.Drawing.Size(77, 15)
		Me.lblJrNo.TabIndex = 20
		Me.lblJrNo.Text = "Journal No"
		'
		'Trx_UpdateJrNo_Batch
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1084, 611)
		Me.Name = "Trx_UpdateJrNo_Batch"
		Me.Text = "Trx_UpdateJrNo_Batch"
		Me.tabInfomation.ResumeLayout(False)
		Me.tabpSummary.ResumeLayout(False)
		Me.tabpDetails.ResumeLayout(False)
		Me.bpnlTabPage.ResumeLayout(False)
		Me.bpnlTabPage.PerformLayout()
		Me.bpnlBsForm.ResumeLayout(False)
		CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
	Friend WithEvents lblDetailLine As System.Windows.Forms.Label
	Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
	Friend WithEvents lblDetail As System.Windows.Forms.Label
	Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
	Friend WithEvents txtPrefix As DrateTix.FMerge_TextBox
	Friend WithEvents lblPrefix As System.Windows.Forms.Label
	Public WithEvents cboEntity As DrateTix.FMerge_LookUp
	Public WithEvents lblEntity As System.Windows.Forms.Label
	Public WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
	Public WithEvents lblGroup As System.Windows.Forms.Label
	Public WithEvents cboJournalType As DrateTix.FMerge_LookUp
	Public WithEvents lblJournalType As System.Windows.Forms.Label
	Friend WithEvents chkAllEntity As System.Windows.Forms.CheckBox
	Friend WithEvents chkAllGroup As System.Windows.Forms.CheckBox
	Friend WithEvents cboYear As DrateTix.FMerge_LookUp
	Public WithEvents lblYear As System.Windows.Forms.Label
	Friend WithEvents cboToPeriod As DrateTix.FMerge_LookUp
	Public WithEvents lblToPeriod As System.Windows.Forms.Label
	Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
	Public WithEvents lblFromPeriod As System.Windows.Forms.Label
	Friend WithEvents txtRunningNo As DrateTix.FMerge_NumberBox
	Friend WithEvents lblRunningNo As System.Windows.Forms.Label
	Friend WithEvents btnGenerateJrNo As System.Windows.Forms.Button
	Friend WithEvents btnRetrieveJr As System.Windows.Forms.Button
	Public WithEvents cboSortBy As DrateTix.FMerge_LookUp
	Public WithEvents lblSortBy As System.Windows.Forms.Label
	Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
	Friend WithEvents lblFilterOption As System.Windows.Forms.Label
	Friend WithEvents lblJrNoLine As System.Windows.Forms.Label
	Friend WithEvents lblJrNo As System.Windows.Forms.Label
End Class
