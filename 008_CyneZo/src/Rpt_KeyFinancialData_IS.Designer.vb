<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_KeyFinancialData_IS
    Inherits DrateTix.bsFormSingle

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
        Me.cboLevel = New DrateTix.FMerge_LookUp
        Me.lblLevel = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox
        Me.chkShowDetail = New System.Windows.Forms.CheckBox
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.Label3 = New System.Windows.Forms.Label
        Me.rdYearToPeriod = New System.Windows.Forms.RadioButton
        Me.rdYearToDate = New System.Windows.Forms.RadioButton
        Me.rdAnalysisQuarterly = New System.Windows.Forms.RadioButton
        Me.rdAnalysisYearly = New System.Windows.Forms.RadioButton
        Me.rdYearToQuarter = New System.Windows.Forms.RadioButton
        Me.chkCompare = New System.Windows.Forms.CheckBox
        Me.lblFormatType = New System.Windows.Forms.Label
        Me.dgReportList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.rdAnalysisComparison = New System.Windows.Forms.RadioButton
        Me.rdAnalysisComparisonYTD = New System.Windows.Forms.RadioButton
        Me.lblLine1 = New System.Windows.Forms.Label
        Me.lblLine2 = New System.Windows.Forms.Label
        Me.lblLine3 = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.rdMultipleQuarter = New System.Windows.Forms.RadioButton
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.rdMultipleQuarter)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.lblLine3)
        Me.bpnlBsForm.Controls.Add(Me.lblLine2)
        Me.bpnlBsForm.Controls.Add(Me.lblLine1)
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
        Me.bpnlBsForm.Controls.Add(Me.Label3)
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
        Me.bpnlBsForm.Size = New System.Drawing.Size(814, 429)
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
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label3, 0)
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
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLine1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLine2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLine3, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdMultipleQuarter, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(814, 27)
        Me.tlbBsForm.TabIndex = 28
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
        Me.cboLevel.Location = New System.Drawing.Point(130, 283)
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
        Me.lblLevel.Location = New System.Drawing.Point(28, 286)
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
        Me.cboGroup.Location = New System.Drawing.Point(130, 229)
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
        Me.lblGroup.Location = New System.Drawing.Point(28, 231)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(98, 15)
        Me.lblGroup.TabIndex = 15
        Me.lblGroup.Text = "Reporting Group"
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero.Location = New System.Drawing.Point(360, 200)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 21
        Me.chkRemoveZero.TabStop = False
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail.Location = New System.Drawing.Point(360, 225)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail.TabIndex = 22
        Me.chkShowDetail.TabStop = False
        Me.chkShowDetail.Text = "Include Account Code"
        Me.chkShowDetail.UseVisualStyleBackColor = False
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(28, 258)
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(130, 201)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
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
        Me.lblFromPeriod.Location = New System.Drawing.Point(28, 203)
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
        Me.lblSelectPeriod.Location = New System.Drawing.Point(12, 174)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 11
        Me.lblSelectPeriod.Text = "Filtering Option"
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
        Me.cboEntity.Location = New System.Drawing.Point(130, 256)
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
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label3.Location = New System.Drawing.Point(12, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Report Type"
        '
        'rdYearToPeriod
        '
        Me.rdYearToPeriod.AutoSize = True
        Me.rdYearToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod.Checked = True
        Me.rdYearToPeriod.Location = New System.Drawing.Point(31, 78)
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
        Me.rdYearToDate.Location = New System.Drawing.Point(31, 120)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate.TabIndex = 5
        Me.rdYearToDate.Text = "Year to date Report"
        Me.rdYearToDate.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly
        '
        Me.rdAnalysisQuarterly.AutoSize = True
        Me.rdAnalysisQuarterly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly.Location = New System.Drawing.Point(161, 78)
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
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(31, 143)
        Me.rdAnalysisYearly.Name = "rdAnalysisYearly"
        Me.rdAnalysisYearly.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly.TabIndex = 6
        Me.rdAnalysisYearly.Text = "Yearly Report"
        Me.rdAnalysisYearly.UseVisualStyleBackColor = False
        '
        'rdYearToQuarter
        '
        Me.rdYearToQuarter.AutoSize = True
        Me.rdYearToQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter.Location = New System.Drawing.Point(31, 99)
        Me.rdYearToQuarter.Name = "rdYearToQuarter"
        Me.rdYearToQuarter.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter.TabIndex = 4
        Me.rdYearToQuarter.Text = "Quarterly Report "
        Me.rdYearToQuarter.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter.UseVisualStyleBackColor = False
        '
        'chkCompare
        '
        Me.chkCompare.AutoSize = True
        Me.chkCompare.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare.Location = New System.Drawing.Point(360, 250)
        Me.chkCompare.Name = "chkCompare"
        Me.chkCompare.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare.TabIndex = 23
        Me.chkCompare.TabStop = False
        Me.chkCompare.Text = "Preceding Year"
        Me.chkCompare.UseVisualStyleBackColor = False
        '
        'lblFormatType
        '
        Me.lblFormatType.AutoSize = True
        Me.lblFormatType.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFormatType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFormatType.Location = New System.Drawing.Point(513, 46)
        Me.lblFormatType.Name = "lblFormatType"
        Me.lblFormatType.Size = New System.Drawing.Size(86, 15)
        Me.lblFormatType.TabIndex = 24
        Me.lblFormatType.Text = "Format Type"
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
        Me.dgReportList.Location = New System.Drawing.Point(528, 78)
        Me.dgReportList.MultiSelect = False
        Me.dgReportList.Name = "dgReportList"
        Me.dgReportList.RowHeadersVisible = False
        Me.dgReportList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgReportList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgReportList.Size = New System.Drawing.Size(273, 324)
        Me.dgReportList.TabIndex = 26
        '
        'rdAnalysisComparison
        '
        Me.rdAnalysisComparison.AutoSize = True
        Me.rdAnalysisComparison.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison.Location = New System.Drawing.Point(161, 99)
        Me.rdAnalysisComparison.Name = "rdAnalysisComparison"
        Me.rdAnalysisComparison.Size = New System.Drawing.Size(175, 17)
        Me.rdAnalysisComparison.TabIndex = 8
        Me.rdAnalysisComparison.Text = "Multiple Period Report (Monthly)"
        Me.rdAnalysisComparison.UseVisualStyleBackColor = False
        '
        'rdAnalysisComparisonYTD
        '
        Me.rdAnalysisComparisonYTD.AutoSize = True
        Me.rdAnalysisComparisonYTD.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparisonYTD.Location = New System.Drawing.Point(161, 143)
        Me.rdAnalysisComparisonYTD.Name = "rdAnalysisComparisonYTD"
        Me.rdAnalysisComparisonYTD.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparisonYTD.TabIndex = 10
        Me.rdAnalysisComparisonYTD.Text = "Multiple Period Report (Year to date)"
        Me.rdAnalysisComparisonYTD.UseVisualStyleBackColor = False
        '
        'lblLine1
        '
        Me.lblLine1.AutoSize = True
        Me.lblLine1.BackColor = System.Drawing.Color.Transparent
        Me.lblLine1.ForeColor = System.Drawing.Color.Gray
        Me.lblLine1.Location = New System.Drawing.Point(105, 43)
        Me.lblLine1.Name = "lblLine1"
        Me.lblLine1.Size = New System.Drawing.Size(385, 13)
        Me.lblLine1.TabIndex = 2
        Me.lblLine1.Text = "_______________________________________________________________"
        '
        'lblLine2
        '
        Me.lblLine2.AutoSize = True
        Me.lblLine2.BackColor = System.Drawing.Color.Transparent
        Me.lblLine2.ForeColor = System.Drawing.Color.Gray
        Me.lblLine2.Location = New System.Drawing.Point(599, 43)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(211, 13)
        Me.lblLine2.TabIndex = 25
        Me.lblLine2.Text = "__________________________________"
        '
        'lblLine3
        '
        Me.lblLine3.AutoSize = True
        Me.lblLine3.BackColor = System.Drawing.Color.Transparent
        Me.lblLine3.ForeColor = System.Drawing.Color.DarkGray
        Me.lblLine3.Location = New System.Drawing.Point(118, 172)
        Me.lblLine3.Name = "lblLine3"
        Me.lblLine3.Size = New System.Drawing.Size(391, 13)
        Me.lblLine3.TabIndex = 12
        Me.lblLine3.Text = "________________________________________________________________"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = CType(16, FMergeControl.FMerge_CheckBoxThm.Align)
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(4, 399)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 27
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'rdMultipleQuarter
        '
        Me.rdMultipleQuarter.AutoSize = True
        Me.rdMultipleQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdMultipleQuarter.Location = New System.Drawing.Point(161, 120)
        Me.rdMultipleQuarter.Name = "rdMultipleQuarter"
        Me.rdMultipleQuarter.Size = New System.Drawing.Size(180, 17)
        Me.rdMultipleQuarter.TabIndex = 9
        Me.rdMultipleQuarter.Text = "Multiple Period Report (Quarterly)"
        Me.rdMultipleQuarter.UseVisualStyleBackColor = False
        '
        'Rpt_KeyFinancialData_IS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(814, 429)
        Me.Name = "Rpt_KeyFinancialData_IS"
        Me.Text = "Income Statement"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail As System.Windows.Forms.CheckBox
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rdAnalysisQuarterly As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisYearly As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToQuarter As System.Windows.Forms.RadioButton
    Friend WithEvents chkCompare As System.Windows.Forms.CheckBox
    Public WithEvents lblFormatType As System.Windows.Forms.Label
    Public WithEvents dgReportList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents rdAnalysisComparison As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisComparisonYTD As System.Windows.Forms.RadioButton
    Friend WithEvents lblLine1 As System.Windows.Forms.Label
    Public WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents lblLine3 As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents rdMultipleQuarter As System.Windows.Forms.RadioButton
End Class
