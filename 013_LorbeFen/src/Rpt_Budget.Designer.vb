<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Budget
    Inherits bsFormSingle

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
        Me.components = New System.ComponentModel.Container()
        Me.rdAnalysisComparisonYTD = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisComparison = New System.Windows.Forms.RadioButton()
        Me.dgReportList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblFormatType = New System.Windows.Forms.Label()
        Me.chkCompare = New System.Windows.Forms.CheckBox()
        Me.rdYearToQuarter = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisQuarterly = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisYearly = New System.Windows.Forms.RadioButton()
        Me.rdYearToPeriod = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate = New System.Windows.Forms.RadioButton()
        Me.lblReportType = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboLevel = New DrateTix.FMerge_LookUp()
        Me.lblLevel = New System.Windows.Forms.Label()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail = New System.Windows.Forms.CheckBox()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.lblSelectPeriod = New System.Windows.Forms.Label()
        Me.cboPlan = New DrateTix.FMerge_LookUp()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Fmerge_DropDownPanel = New DrateTix.Fmerge_DropDownPanel()
        Me.chkPreviousM = New System.Windows.Forms.CheckBox()
        Me.chkPercentage = New System.Windows.Forms.CheckBox()
        Me.chkPriorYear = New System.Windows.Forms.CheckBox()
        Me.lblReportTypeLine = New System.Windows.Forms.Label()
        Me.lblFormatTypeLine = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine = New System.Windows.Forms.Label()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.cboAdjustmentGroup = New DrateTix.FMerge_LookUp()
        Me.lblAdjustmentGroup = New System.Windows.Forms.Label()
        Me.chkActualEqualBudget = New System.Windows.Forms.CheckBox()
        Me.chkCustomDetailTotalOnly = New System.Windows.Forms.CheckBox()
        Me.cboView = New DrateTix.FMerge_LookUp()
        Me.lblView = New System.Windows.Forms.Label()
        Me.rdMultipleQuarter = New System.Windows.Forms.RadioButton()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fmerge_DropDownPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.rdMultipleQuarter)
        Me.bpnlBsForm.Controls.Add(Me.cboView)
        Me.bpnlBsForm.Controls.Add(Me.lblView)
        Me.bpnlBsForm.Controls.Add(Me.chkCustomDetailTotalOnly)
        Me.bpnlBsForm.Controls.Add(Me.chkActualEqualBudget)
        Me.bpnlBsForm.Controls.Add(Me.lblAdjustmentGroup)
        Me.bpnlBsForm.Controls.Add(Me.cboAdjustmentGroup)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFormatTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.lblReportTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.Fmerge_DropDownPanel)
        Me.bpnlBsForm.Controls.Add(Me.cboPlan)
        Me.bpnlBsForm.Controls.Add(Me.Label2)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisComparisonYTD)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisComparison)
        Me.bpnlBsForm.Controls.Add(Me.dgReportList)
        Me.bpnlBsForm.Controls.Add(Me.lblFormatType)
        Me.bpnlBsForm.Controls.Add(Me.chkCompare)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToQuarter)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisQuarterly)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisYearly)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToDate)
        Me.bpnlBsForm.Controls.Add(Me.lblReportType)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboLevel)
        Me.bpnlBsForm.Controls.Add(Me.lblLevel)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.chkRemoveZero)
        Me.bpnlBsForm.Controls.Add(Me.chkShowDetail)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(894, 442)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkShowDetail, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkRemoveZero, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisYearly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisQuarterly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToQuarter, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCompare, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFormatType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgReportList, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisComparison, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisComparisonYTD, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPlan, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Fmerge_DropDownPanel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportTypeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFormatTypeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboAdjustmentGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblAdjustmentGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkActualEqualBudget, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCustomDetailTotalOnly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblView, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboView, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdMultipleQuarter, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(894, 25)
        Me.tlbBsForm.TabIndex = 40
        '
        'rdAnalysisComparisonYTD
        '
        Me.rdAnalysisComparisonYTD.AutoSize = True
        Me.rdAnalysisComparisonYTD.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparisonYTD.Location = New System.Drawing.Point(157, 125)
        Me.rdAnalysisComparisonYTD.Name = "rdAnalysisComparisonYTD"
        Me.rdAnalysisComparisonYTD.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparisonYTD.TabIndex = 10
        Me.rdAnalysisComparisonYTD.Text = "Multiple Period Report (Year to date)"
        Me.rdAnalysisComparisonYTD.UseVisualStyleBackColor = False
        '
        'rdAnalysisComparison
        '
        Me.rdAnalysisComparison.AutoSize = True
        Me.rdAnalysisComparison.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison.Location = New System.Drawing.Point(157, 81)
        Me.rdAnalysisComparison.Name = "rdAnalysisComparison"
        Me.rdAnalysisComparison.Size = New System.Drawing.Size(175, 17)
        Me.rdAnalysisComparison.TabIndex = 8
        Me.rdAnalysisComparison.Text = "Multiple Period Report (Monthly)"
        Me.rdAnalysisComparison.UseVisualStyleBackColor = False
        '
        'dgReportList
        '
        Me.dgReportList.AllowUserToAddRows = False
        Me.dgReportList.AllowUserToDeleteRows = False
        Me.dgReportList.AllowUserToResizeColumns = False
        Me.dgReportList.AllowUserToResizeRows = False
        Me.dgReportList.BackgroundColor = System.Drawing.Color.White
        Me.dgReportList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgReportList.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgReportList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgReportList.DataGridContextMenu = True
        Me.dgReportList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgReportList.Location = New System.Drawing.Point(597, 65)
        Me.dgReportList.MultiSelect = False
        Me.dgReportList.Name = "dgReportList"
        Me.dgReportList.RowHeadersVisible = False
        Me.dgReportList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgReportList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgReportList.Size = New System.Drawing.Size(273, 324)
        Me.dgReportList.TabIndex = 38
        '
        'lblFormatType
        '
        Me.lblFormatType.AutoSize = True
        Me.lblFormatType.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFormatType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFormatType.Location = New System.Drawing.Point(587, 33)
        Me.lblFormatType.Name = "lblFormatType"
        Me.lblFormatType.Size = New System.Drawing.Size(86, 15)
        Me.lblFormatType.TabIndex = 36
        Me.lblFormatType.Text = "Format Type"
        '
        'chkCompare
        '
        Me.chkCompare.AutoSize = True
        Me.chkCompare.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare.Location = New System.Drawing.Point(386, 232)
        Me.chkCompare.Name = "chkCompare"
        Me.chkCompare.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare.TabIndex = 30
        Me.chkCompare.TabStop = False
        Me.chkCompare.Text = "Preceding Year"
        Me.chkCompare.UseVisualStyleBackColor = False
        '
        'rdYearToQuarter
        '
        Me.rdYearToQuarter.AutoSize = True
        Me.rdYearToQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter.Location = New System.Drawing.Point(27, 81)
        Me.rdYearToQuarter.Name = "rdYearToQuarter"
        Me.rdYearToQuarter.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter.TabIndex = 4
        Me.rdYearToQuarter.Text = "Quarterly Report "
        Me.rdYearToQuarter.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly
        '
        Me.rdAnalysisQuarterly.AutoSize = True
        Me.rdAnalysisQuarterly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly.Location = New System.Drawing.Point(157, 60)
        Me.rdAnalysisQuarterly.Name = "rdAnalysisQuarterly"
        Me.rdAnalysisQuarterly.Size = New System.Drawing.Size(184, 17)
        Me.rdAnalysisQuarterly.TabIndex = 7
        Me.rdAnalysisQuarterly.Text = "Quarterly and Year to date Report"
        Me.rdAnalysisQuarterly.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly
        '
        Me.rdAnalysisYearly.AutoSize = True
        Me.rdAnalysisYearly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(27, 125)
        Me.rdAnalysisYearly.Name = "rdAnalysisYearly"
        Me.rdAnalysisYearly.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly.TabIndex = 6
        Me.rdAnalysisYearly.Text = "Yearly Report"
        Me.rdAnalysisYearly.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod
        '
        Me.rdYearToPeriod.AutoSize = True
        Me.rdYearToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod.Checked = True
        Me.rdYearToPeriod.Location = New System.Drawing.Point(27, 60)
        Me.rdYearToPeriod.Name = "rdYearToPeriod"
        Me.rdYearToPeriod.Size = New System.Drawing.Size(100, 17)
        Me.rdYearToPeriod.TabIndex = 3
        Me.rdYearToPeriod.TabStop = True
        Me.rdYearToPeriod.Text = "Monthly Report "
        Me.rdYearToPeriod.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToPeriod.UseVisualStyleBackColor = False
        '
        'rdYearToDate
        '
        Me.rdYearToDate.AutoSize = True
        Me.rdYearToDate.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate.Location = New System.Drawing.Point(27, 102)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate.TabIndex = 5
        Me.rdYearToDate.Text = "Year to date Report"
        Me.rdYearToDate.UseVisualStyleBackColor = False
        '
        'lblReportType
        '
        Me.lblReportType.AutoSize = True
        Me.lblReportType.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType.Location = New System.Drawing.Point(8, 33)
        Me.lblReportType.Name = "lblReportType"
        Me.lblReportType.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType.TabIndex = 1
        Me.lblReportType.Text = "Report Type"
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
        Me.cboEntity.Location = New System.Drawing.Point(138, 237)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 18
        Me.cboEntity.WhereClause = Nothing
        '
        'cboLevel
        '
        Me.cboLevel.AddFormDescription = Nothing
        Me.cboLevel.AddFormName = Nothing
        Me.cboLevel.AllowTextValidating = True
        Me.cboLevel.assemblyName = Nothing
        Me.cboLevel.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel.ConnectionString = Nothing
        Me.cboLevel.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel.DecimalPoint = 0
        Me.cboLevel.IncludeField = Nothing
        Me.cboLevel.IncludeID = False
        Me.cboLevel.Location = New System.Drawing.Point(138, 264)
        Me.cboLevel.LookupDataBinding = Nothing
        Me.cboLevel.MaxLength = Nothing
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.OrderBy = Nothing
        Me.cboLevel.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel.ReturnValue = Nothing
        Me.cboLevel.RowsPerPage = 0
        Me.cboLevel.SetQuerry = Nothing
        Me.cboLevel.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel.StarRankingField = Nothing
        Me.cboLevel.TabIndex = 20
        Me.cboLevel.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(25, 267)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel.TabIndex = 19
        Me.lblLevel.Text = "Level"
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
        Me.cboGroup.Location = New System.Drawing.Point(138, 210)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 16
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(25, 214)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(83, 15)
        Me.lblGroup.TabIndex = 15
        Me.lblGroup.Text = "Budget Group"
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero.Location = New System.Drawing.Point(386, 182)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 28
        Me.chkRemoveZero.TabStop = False
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail.Location = New System.Drawing.Point(386, 207)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail.TabIndex = 29
        Me.chkShowDetail.TabStop = False
        Me.chkShowDetail.Text = "Include Account Code"
        Me.chkShowDetail.UseVisualStyleBackColor = False
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(25, 241)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 17
        Me.lblEntity.Text = "Entity"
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(138, 183)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 14
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(25, 187)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 13
        Me.lblFromPeriod.Text = "Period"
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(8, 156)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 11
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'cboPlan
        '
        Me.cboPlan.AddFormDescription = Nothing
        Me.cboPlan.AddFormName = Nothing
        Me.cboPlan.AllowTextValidating = True
        Me.cboPlan.assemblyName = Nothing
        Me.cboPlan.BackColor = System.Drawing.Color.Transparent
        Me.cboPlan.ConnectionString = Nothing
        Me.cboPlan.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPlan.DecimalPoint = 0
        Me.cboPlan.IncludeField = Nothing
        Me.cboPlan.IncludeID = False
        Me.cboPlan.Location = New System.Drawing.Point(138, 291)
        Me.cboPlan.LookupDataBinding = Nothing
        Me.cboPlan.MaxLength = Nothing
        Me.cboPlan.Name = "cboPlan"
        Me.cboPlan.OrderBy = Nothing
        Me.cboPlan.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPlan.ReturnValue = Nothing
        Me.cboPlan.RowsPerPage = 0
        Me.cboPlan.SetQuerry = Nothing
        Me.cboPlan.Size = New System.Drawing.Size(212, 21)
        Me.cboPlan.StarRankingField = Nothing
        Me.cboPlan.TabIndex = 22
        Me.cboPlan.WhereClause = Nothing
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 294)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 15)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Budget Plan"
        '
        'Fmerge_DropDownPanel
        '
        Me.Fmerge_DropDownPanel.AutoControlMargin = 5
        Me.Fmerge_DropDownPanel.BackColor = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.BackgroundImage = False
        Me.Fmerge_DropDownPanel.BackgroundImageLayout = False
        Me.Fmerge_DropDownPanel.BorderStyle = False
        Me.Fmerge_DropDownPanel.ButtonShape = DrateTix.Fmerge_DropDownPanel.eButtonShape.RoundedRectangle
        Me.Fmerge_DropDownPanel.Controls.Add(Me.chkPreviousM)
        Me.Fmerge_DropDownPanel.Controls.Add(Me.chkPercentage)
        Me.Fmerge_DropDownPanel.Controls.Add(Me.chkPriorYear)
        Me.Fmerge_DropDownPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fmerge_DropDownPanel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Fmerge_DropDownPanel.GraphicAutoWidth = False
        Me.Fmerge_DropDownPanel.GraphicBorderColor = System.Drawing.Color.Gray
        Me.Fmerge_DropDownPanel.GraphicImage = Nothing
        Me.Fmerge_DropDownPanel.GraphicWidth = 30
        Me.Fmerge_DropDownPanel.HeaderWidth = 211
        Me.Fmerge_DropDownPanel.IsOpen = True
        Me.Fmerge_DropDownPanel.Location = New System.Drawing.Point(363, 285)
        Me.Fmerge_DropDownPanel.Name = "Fmerge_DropDownPanel"
        Me.Fmerge_DropDownPanel.PanelBackColorA = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.PanelBackColorB = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.PanelBorderColor = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.PanelGradientType = DrateTix.Fmerge_DropDownPanel.eGradientType.Solid
        Me.Fmerge_DropDownPanel.PanelSize = New System.Drawing.Size(230, 125)
        Me.Fmerge_DropDownPanel.PushPinState = DrateTix.Fmerge_DropDownPanel.ePushPinState.Pushed
        Me.Fmerge_DropDownPanel.ShowPushPin = False
        Me.Fmerge_DropDownPanel.Size = New System.Drawing.Size(230, 146)
        Me.Fmerge_DropDownPanel.StartUpState = DrateTix.Fmerge_DropDownPanel.eStartUpState.Expanded
        Me.Fmerge_DropDownPanel.TabIndex = 32
        Me.Fmerge_DropDownPanel.Text = "More options"
        Me.Fmerge_DropDownPanel.TextBoxBackColorA = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.TextBoxBackColorB = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.TextBoxBorderColor = System.Drawing.Color.Transparent
        Me.Fmerge_DropDownPanel.TextBoxGradientType = DrateTix.Fmerge_DropDownPanel.eGradientType.Solid
        '
        'chkPreviousM
        '
        Me.chkPreviousM.AutoSize = True
        Me.chkPreviousM.BackColor = System.Drawing.Color.Transparent
        Me.chkPreviousM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPreviousM.ForeColor = System.Drawing.Color.Black
        Me.chkPreviousM.Location = New System.Drawing.Point(24, 89)
        Me.chkPreviousM.Name = "chkPreviousM"
        Me.chkPreviousM.Size = New System.Drawing.Size(158, 19)
        Me.chkPreviousM.TabIndex = 35
        Me.chkPreviousM.TabStop = False
        Me.chkPreviousM.Text = "Previous Month/ Quarter"
        Me.chkPreviousM.UseVisualStyleBackColor = False
        '
        'chkPercentage
        '
        Me.chkPercentage.AutoSize = True
        Me.chkPercentage.BackColor = System.Drawing.Color.Transparent
        Me.chkPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPercentage.ForeColor = System.Drawing.Color.Black
        Me.chkPercentage.Location = New System.Drawing.Point(24, 64)
        Me.chkPercentage.Name = "chkPercentage"
        Me.chkPercentage.Size = New System.Drawing.Size(89, 19)
        Me.chkPercentage.TabIndex = 34
        Me.chkPercentage.TabStop = False
        Me.chkPercentage.Text = "Percentage"
        Me.chkPercentage.UseVisualStyleBackColor = False
        '
        'chkPriorYear
        '
        Me.chkPriorYear.AutoSize = True
        Me.chkPriorYear.BackColor = System.Drawing.Color.Transparent
        Me.chkPriorYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPriorYear.ForeColor = System.Drawing.Color.Black
        Me.chkPriorYear.Location = New System.Drawing.Point(24, 39)
        Me.chkPriorYear.Name = "chkPriorYear"
        Me.chkPriorYear.Size = New System.Drawing.Size(80, 19)
        Me.chkPriorYear.TabIndex = 33
        Me.chkPriorYear.TabStop = False
        Me.chkPriorYear.Text = "Prior Year"
        Me.chkPriorYear.UseVisualStyleBackColor = False
        '
        'lblReportTypeLine
        '
        Me.lblReportTypeLine.AutoSize = True
        Me.lblReportTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine.Location = New System.Drawing.Point(110, 31)
        Me.lblReportTypeLine.Name = "lblReportTypeLine"
        Me.lblReportTypeLine.Size = New System.Drawing.Size(385, 13)
        Me.lblReportTypeLine.TabIndex = 2
        Me.lblReportTypeLine.Text = "_______________________________________________________________"
        '
        'lblFormatTypeLine
        '
        Me.lblFormatTypeLine.AutoSize = True
        Me.lblFormatTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatTypeLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFormatTypeLine.Location = New System.Drawing.Point(679, 32)
        Me.lblFormatTypeLine.Name = "lblFormatTypeLine"
        Me.lblFormatTypeLine.Size = New System.Drawing.Size(211, 13)
        Me.lblFormatTypeLine.TabIndex = 37
        Me.lblFormatTypeLine.Text = "__________________________________"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(119, 154)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(379, 13)
        Me.lblFilterOptionLine.TabIndex = 12
        Me.lblFilterOptionLine.Text = "______________________________________________________________"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(2, 410)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 39
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'cboAdjustmentGroup
        '
        Me.cboAdjustmentGroup.AddFormDescription = Nothing
        Me.cboAdjustmentGroup.AddFormName = Nothing
        Me.cboAdjustmentGroup.AllowTextValidating = True
        Me.cboAdjustmentGroup.assemblyName = Nothing
        Me.cboAdjustmentGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboAdjustmentGroup.ConnectionString = Nothing
        Me.cboAdjustmentGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAdjustmentGroup.DecimalPoint = 0
        Me.cboAdjustmentGroup.IncludeField = Nothing
        Me.cboAdjustmentGroup.IncludeID = False
        Me.cboAdjustmentGroup.Location = New System.Drawing.Point(138, 345)
        Me.cboAdjustmentGroup.LookupDataBinding = Nothing
        Me.cboAdjustmentGroup.MaxLength = Nothing
        Me.cboAdjustmentGroup.Name = "cboAdjustmentGroup"
        Me.cboAdjustmentGroup.OrderBy = Nothing
        Me.cboAdjustmentGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAdjustmentGroup.ReturnValue = Nothing
        Me.cboAdjustmentGroup.RowsPerPage = 0
        Me.cboAdjustmentGroup.SetQuerry = Nothing
        Me.cboAdjustmentGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboAdjustmentGroup.StarRankingField = Nothing
        Me.cboAdjustmentGroup.TabIndex = 26
        Me.cboAdjustmentGroup.Visible = False
        Me.cboAdjustmentGroup.WhereClause = Nothing
        '
        'lblAdjustmentGroup
        '
        Me.lblAdjustmentGroup.AutoSize = True
        Me.lblAdjustmentGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblAdjustmentGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjustmentGroup.Location = New System.Drawing.Point(25, 349)
        Me.lblAdjustmentGroup.Name = "lblAdjustmentGroup"
        Me.lblAdjustmentGroup.Size = New System.Drawing.Size(85, 15)
        Me.lblAdjustmentGroup.TabIndex = 25
        Me.lblAdjustmentGroup.Text = "Journal Group"
        Me.lblAdjustmentGroup.Visible = False
        '
        'chkActualEqualBudget
        '
        Me.chkActualEqualBudget.AutoSize = True
        Me.chkActualEqualBudget.BackColor = System.Drawing.Color.Transparent
        Me.chkActualEqualBudget.Location = New System.Drawing.Point(138, 373)
        Me.chkActualEqualBudget.Name = "chkActualEqualBudget"
        Me.chkActualEqualBudget.Size = New System.Drawing.Size(212, 17)
        Me.chkActualEqualBudget.TabIndex = 27
        Me.chkActualEqualBudget.Text = "Based on budget group's consol journal"
        Me.chkActualEqualBudget.UseVisualStyleBackColor = False
        '
        'chkCustomDetailTotalOnly
        '
        Me.chkCustomDetailTotalOnly.AutoSize = True
        Me.chkCustomDetailTotalOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly.Location = New System.Drawing.Point(386, 257)
        Me.chkCustomDetailTotalOnly.Name = "chkCustomDetailTotalOnly"
        Me.chkCustomDetailTotalOnly.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly.TabIndex = 31
        Me.chkCustomDetailTotalOnly.TabStop = False
        Me.chkCustomDetailTotalOnly.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly.UseVisualStyleBackColor = False
        '
        'cboView
        '
        Me.cboView.AddFormDescription = Nothing
        Me.cboView.AddFormName = Nothing
        Me.cboView.AllowTextValidating = True
        Me.cboView.assemblyName = Nothing
        Me.cboView.BackColor = System.Drawing.Color.Transparent
        Me.cboView.ConnectionString = Nothing
        Me.cboView.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboView.DecimalPoint = 0
        Me.cboView.IncludeField = Nothing
        Me.cboView.IncludeID = False
        Me.cboView.Location = New System.Drawing.Point(138, 318)
        Me.cboView.LookupDataBinding = Nothing
        Me.cboView.MaxLength = Nothing
        Me.cboView.Name = "cboView"
        Me.cboView.OrderBy = Nothing
        Me.cboView.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboView.ReturnValue = Nothing
        Me.cboView.RowsPerPage = 0
        Me.cboView.SetQuerry = Nothing
        Me.cboView.Size = New System.Drawing.Size(212, 21)
        Me.cboView.StarRankingField = Nothing
        Me.cboView.TabIndex = 24
        Me.cboView.WhereClause = Nothing
        '
        'lblView
        '
        Me.lblView.AutoSize = True
        Me.lblView.BackColor = System.Drawing.Color.Transparent
        Me.lblView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblView.Location = New System.Drawing.Point(25, 321)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(33, 15)
        Me.lblView.TabIndex = 23
        Me.lblView.Text = "View"
        '
        'rdMultipleQuarter
        '
        Me.rdMultipleQuarter.AutoSize = True
        Me.rdMultipleQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdMultipleQuarter.Location = New System.Drawing.Point(157, 102)
        Me.rdMultipleQuarter.Name = "rdMultipleQuarter"
        Me.rdMultipleQuarter.Size = New System.Drawing.Size(180, 17)
        Me.rdMultipleQuarter.TabIndex = 9
        Me.rdMultipleQuarter.Text = "Multiple Period Report (Quarterly)"
        Me.rdMultipleQuarter.UseVisualStyleBackColor = False
        '
        'Rpt_Budget
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(894, 442)
        Me.Name = "Rpt_Budget"
        Me.Text = "Group Financial Performance"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fmerge_DropDownPanel.ResumeLayout(False)
        Me.Fmerge_DropDownPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgReportList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblFormatType As System.Windows.Forms.Label
    Friend WithEvents rdYearToQuarter As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportType As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail As System.Windows.Forms.CheckBox
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents chkPreviousM As System.Windows.Forms.CheckBox
    Friend WithEvents chkPercentage As System.Windows.Forms.CheckBox
    Friend WithEvents chkPriorYear As System.Windows.Forms.CheckBox
    Friend WithEvents lblFormatTypeLine As System.Windows.Forms.Label
    Friend WithEvents lblReportTypeLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Public WithEvents cboLevel As DrateTix.FMerge_LookUp
    Public WithEvents lblLevel As System.Windows.Forms.Label
    Public WithEvents cboPlan As DrateTix.FMerge_LookUp
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblAdjustmentGroup As System.Windows.Forms.Label
    Public WithEvents chkCompare As System.Windows.Forms.CheckBox
    Public WithEvents Fmerge_DropDownPanel As DrateTix.Fmerge_DropDownPanel
    Public WithEvents cboAdjustmentGroup As DrateTix.FMerge_LookUp
    Public WithEvents chkActualEqualBudget As System.Windows.Forms.CheckBox
    Public WithEvents chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox
    Public WithEvents cboView As DrateTix.FMerge_LookUp
    Public WithEvents lblView As System.Windows.Forms.Label
    Public WithEvents rdAnalysisComparisonYTD As System.Windows.Forms.RadioButton
    Public WithEvents rdAnalysisComparison As System.Windows.Forms.RadioButton
    Public WithEvents rdAnalysisQuarterly As System.Windows.Forms.RadioButton
    Public WithEvents rdAnalysisYearly As System.Windows.Forms.RadioButton
    Public WithEvents rdMultipleQuarter As System.Windows.Forms.RadioButton

End Class
