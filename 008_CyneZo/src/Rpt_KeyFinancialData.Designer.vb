<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_KeyFinancialData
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
        Me.cboYearToPeriod = New DrateTix.FMerge_LookUp
        Me.pnlchartType = New System.Windows.Forms.Panel
        Me.rdPie = New System.Windows.Forms.RadioButton
        Me.rdCylinder = New System.Windows.Forms.RadioButton
        Me.rdBar = New System.Windows.Forms.RadioButton
        Me.rdLine = New System.Windows.Forms.RadioButton
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblChartOptionLine = New System.Windows.Forms.Label
        Me.lblFilterOptionLine = New System.Windows.Forms.Label
        Me.lblTypeLine = New System.Windows.Forms.Label
        Me.lblReportTypeLine = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.rdQuarterly = New System.Windows.Forms.RadioButton
        Me.pnlchartOption = New System.Windows.Forms.Panel
        Me.rd2dBarChart = New System.Windows.Forms.RadioButton
        Me.rd3dBarChart = New System.Windows.Forms.RadioButton
        Me.lblChartOption = New System.Windows.Forms.Label
        Me.cboToPeriod = New DrateTix.FMerge_LookUp
        Me.lblToPeriod = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.rdAnalysisYearly = New System.Windows.Forms.RadioButton
        Me.rdMonthly = New System.Windows.Forms.RadioButton
        Me.dgReportList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblType = New System.Windows.Forms.Label
        Me.rdYearToDate = New System.Windows.Forms.RadioButton
        Me.lblReportType = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.Label2 = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlchartType.SuspendLayout()
        Me.pnlchartOption.SuspendLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.cboYearToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.pnlchartType)
        Me.bpnlBsForm.Controls.Add(Me.lblTo)
        Me.bpnlBsForm.Controls.Add(Me.lblFrom)
        Me.bpnlBsForm.Controls.Add(Me.lblChartOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.lblReportTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.rdQuarterly)
        Me.bpnlBsForm.Controls.Add(Me.pnlchartOption)
        Me.bpnlBsForm.Controls.Add(Me.lblChartOption)
        Me.bpnlBsForm.Controls.Add(Me.cboToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisYearly)
        Me.bpnlBsForm.Controls.Add(Me.rdMonthly)
        Me.bpnlBsForm.Controls.Add(Me.dgReportList)
        Me.bpnlBsForm.Controls.Add(Me.lblType)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToDate)
        Me.bpnlBsForm.Controls.Add(Me.lblReportType)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Controls.Add(Me.tlbBsForm)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(834, 448)
        Me.bpnlBsForm.TabIndex = 3
        '
        'cboYearToPeriod
        '
        Me.cboYearToPeriod.AddFormDescription = Nothing
        Me.cboYearToPeriod.AddFormName = Nothing
        Me.cboYearToPeriod.AllowTextValidating = True
        Me.cboYearToPeriod.assemblyName = Nothing
        Me.cboYearToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboYearToPeriod.ConnectionString = Nothing
        Me.cboYearToPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboYearToPeriod.DecimalPoint = 0
        Me.cboYearToPeriod.IncludeField = Nothing
        Me.cboYearToPeriod.IncludeID = False
        Me.cboYearToPeriod.Location = New System.Drawing.Point(341, 211)
        Me.cboYearToPeriod.LookupDataBinding = Nothing
        Me.cboYearToPeriod.MaxLength = Nothing
        Me.cboYearToPeriod.Name = "cboYearToPeriod"
        Me.cboYearToPeriod.OrderBy = Nothing
        Me.cboYearToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboYearToPeriod.ReturnValue = Nothing
        Me.cboYearToPeriod.RowsPerPage = 0
        Me.cboYearToPeriod.SetQuerry = Nothing
        Me.cboYearToPeriod.Size = New System.Drawing.Size(195, 21)
        Me.cboYearToPeriod.StarRankingField = Nothing
        Me.cboYearToPeriod.TabIndex = 15
        Me.cboYearToPeriod.Visible = False
        Me.cboYearToPeriod.WhereClause = Nothing
        '
        'pnlchartType
        '
        Me.pnlchartType.BackColor = System.Drawing.Color.Transparent
        Me.pnlchartType.Controls.Add(Me.rdPie)
        Me.pnlchartType.Controls.Add(Me.rdCylinder)
        Me.pnlchartType.Controls.Add(Me.rdBar)
        Me.pnlchartType.Controls.Add(Me.rdLine)
        Me.pnlchartType.Location = New System.Drawing.Point(195, 342)
        Me.pnlchartType.Name = "pnlchartType"
        Me.pnlchartType.Size = New System.Drawing.Size(241, 61)
        Me.pnlchartType.TabIndex = 23
        '
        'rdPie
        '
        Me.rdPie.AutoSize = True
        Me.rdPie.BackColor = System.Drawing.Color.Transparent
        Me.rdPie.Location = New System.Drawing.Point(120, 24)
        Me.rdPie.Name = "rdPie"
        Me.rdPie.Size = New System.Drawing.Size(68, 17)
        Me.rdPie.TabIndex = 4
        Me.rdPie.Text = "Pie Chart"
        Me.rdPie.UseVisualStyleBackColor = False
        '
        'rdCylinder
        '
        Me.rdCylinder.AutoSize = True
        Me.rdCylinder.BackColor = System.Drawing.Color.Transparent
        Me.rdCylinder.Location = New System.Drawing.Point(120, 3)
        Me.rdCylinder.Name = "rdCylinder"
        Me.rdCylinder.Size = New System.Drawing.Size(90, 17)
        Me.rdCylinder.TabIndex = 3
        Me.rdCylinder.Text = "Cylinder Chart"
        Me.rdCylinder.UseVisualStyleBackColor = False
        '
        'rdBar
        '
        Me.rdBar.AutoSize = True
        Me.rdBar.BackColor = System.Drawing.Color.Transparent
        Me.rdBar.Checked = True
        Me.rdBar.Location = New System.Drawing.Point(16, 3)
        Me.rdBar.Name = "rdBar"
        Me.rdBar.Size = New System.Drawing.Size(69, 17)
        Me.rdBar.TabIndex = 1
        Me.rdBar.TabStop = True
        Me.rdBar.Text = "Bar Chart"
        Me.rdBar.UseVisualStyleBackColor = False
        '
        'rdLine
        '
        Me.rdLine.AutoSize = True
        Me.rdLine.BackColor = System.Drawing.Color.Transparent
        Me.rdLine.Location = New System.Drawing.Point(16, 24)
        Me.rdLine.Name = "rdLine"
        Me.rdLine.Size = New System.Drawing.Size(73, 17)
        Me.rdLine.TabIndex = 2
        Me.rdLine.Text = "Line Chart"
        Me.rdLine.UseVisualStyleBackColor = False
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.BackColor = System.Drawing.Color.Transparent
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(27, 214)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(21, 15)
        Me.lblTo.TabIndex = 12
        Me.lblTo.Text = "To"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(27, 188)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(36, 15)
        Me.lblFrom.TabIndex = 9
        Me.lblFrom.Text = "From"
        '
        'lblChartOptionLine
        '
        Me.lblChartOptionLine.AutoSize = True
        Me.lblChartOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblChartOptionLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblChartOptionLine.Location = New System.Drawing.Point(104, 321)
        Me.lblChartOptionLine.Name = "lblChartOptionLine"
        Me.lblChartOptionLine.Size = New System.Drawing.Size(385, 13)
        Me.lblChartOptionLine.TabIndex = 21
        Me.lblChartOptionLine.Text = "_______________________________________________________________"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(124, 161)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(367, 13)
        Me.lblFilterOptionLine.TabIndex = 8
        Me.lblFilterOptionLine.Text = "____________________________________________________________"
        '
        'lblTypeLine
        '
        Me.lblTypeLine.AutoSize = True
        Me.lblTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTypeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblTypeLine.Location = New System.Drawing.Point(589, 48)
        Me.lblTypeLine.Name = "lblTypeLine"
        Me.lblTypeLine.Size = New System.Drawing.Size(235, 13)
        Me.lblTypeLine.TabIndex = 25
        Me.lblTypeLine.Text = "______________________________________"
        '
        'lblReportTypeLine
        '
        Me.lblReportTypeLine.AutoSize = True
        Me.lblReportTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblReportTypeLine.Location = New System.Drawing.Point(104, 48)
        Me.lblReportTypeLine.Name = "lblReportTypeLine"
        Me.lblReportTypeLine.Size = New System.Drawing.Size(385, 13)
        Me.lblReportTypeLine.TabIndex = 2
        Me.lblReportTypeLine.Text = "_______________________________________________________________"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(0, 420)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 27
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'rdQuarterly
        '
        Me.rdQuarterly.AutoSize = True
        Me.rdQuarterly.BackColor = System.Drawing.Color.Transparent
        Me.rdQuarterly.Location = New System.Drawing.Point(25, 116)
        Me.rdQuarterly.Name = "rdQuarterly"
        Me.rdQuarterly.Size = New System.Drawing.Size(102, 17)
        Me.rdQuarterly.TabIndex = 5
        Me.rdQuarterly.Text = "Quarterly Report"
        Me.rdQuarterly.UseVisualStyleBackColor = False
        '
        'pnlchartOption
        '
        Me.pnlchartOption.BackColor = System.Drawing.Color.Transparent
        Me.pnlchartOption.Controls.Add(Me.rd2dBarChart)
        Me.pnlchartOption.Controls.Add(Me.rd3dBarChart)
        Me.pnlchartOption.Location = New System.Drawing.Point(15, 342)
        Me.pnlchartOption.Name = "pnlchartOption"
        Me.pnlchartOption.Size = New System.Drawing.Size(159, 44)
        Me.pnlchartOption.TabIndex = 22
        '
        'rd2dBarChart
        '
        Me.rd2dBarChart.AutoSize = True
        Me.rd2dBarChart.BackColor = System.Drawing.Color.Transparent
        Me.rd2dBarChart.Checked = True
        Me.rd2dBarChart.Location = New System.Drawing.Point(16, 3)
        Me.rd2dBarChart.Name = "rd2dBarChart"
        Me.rd2dBarChart.Size = New System.Drawing.Size(84, 17)
        Me.rd2dBarChart.TabIndex = 1
        Me.rd2dBarChart.TabStop = True
        Me.rd2dBarChart.Text = "2d Bar Chart"
        Me.rd2dBarChart.UseVisualStyleBackColor = False
        '
        'rd3dBarChart
        '
        Me.rd3dBarChart.AutoSize = True
        Me.rd3dBarChart.BackColor = System.Drawing.Color.Transparent
        Me.rd3dBarChart.Location = New System.Drawing.Point(15, 26)
        Me.rd3dBarChart.Name = "rd3dBarChart"
        Me.rd3dBarChart.Size = New System.Drawing.Size(84, 17)
        Me.rd3dBarChart.TabIndex = 2
        Me.rd3dBarChart.Text = "3d Bar Chart"
        Me.rd3dBarChart.UseVisualStyleBackColor = False
        '
        'lblChartOption
        '
        Me.lblChartOption.AutoSize = True
        Me.lblChartOption.BackColor = System.Drawing.Color.Transparent
        Me.lblChartOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblChartOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblChartOption.Location = New System.Drawing.Point(12, 319)
        Me.lblChartOption.Name = "lblChartOption"
        Me.lblChartOption.Size = New System.Drawing.Size(87, 15)
        Me.lblChartOption.TabIndex = 20
        Me.lblChartOption.Text = "Chart Option"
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
        Me.cboToPeriod.Location = New System.Drawing.Point(131, 211)
        Me.cboToPeriod.LookupDataBinding = Nothing
        Me.cboToPeriod.MaxLength = Nothing
        Me.cboToPeriod.Name = "cboToPeriod"
        Me.cboToPeriod.OrderBy = Nothing
        Me.cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToPeriod.ReturnValue = Nothing
        Me.cboToPeriod.RowsPerPage = 0
        Me.cboToPeriod.SetQuerry = Nothing
        Me.cboToPeriod.Size = New System.Drawing.Size(195, 21)
        Me.cboToPeriod.StarRankingField = Nothing
        Me.cboToPeriod.TabIndex = 14
        Me.cboToPeriod.WhereClause = Nothing
        '
        'lblToPeriod
        '
        Me.lblToPeriod.AutoSize = True
        Me.lblToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPeriod.Location = New System.Drawing.Point(45, 214)
        Me.lblToPeriod.Name = "lblToPeriod"
        Me.lblToPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblToPeriod.TabIndex = 13
        Me.lblToPeriod.Text = "Period"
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(131, 184)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(195, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 11
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'rdAnalysisYearly
        '
        Me.rdAnalysisYearly.AutoSize = True
        Me.rdAnalysisYearly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(25, 135)
        Me.rdAnalysisYearly.Name = "rdAnalysisYearly"
        Me.rdAnalysisYearly.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly.TabIndex = 6
        Me.rdAnalysisYearly.Text = "Yearly Report"
        Me.rdAnalysisYearly.UseVisualStyleBackColor = False
        '
        'rdMonthly
        '
        Me.rdMonthly.AutoSize = True
        Me.rdMonthly.BackColor = System.Drawing.Color.Transparent
        Me.rdMonthly.Location = New System.Drawing.Point(25, 97)
        Me.rdMonthly.Name = "rdMonthly"
        Me.rdMonthly.Size = New System.Drawing.Size(166, 17)
        Me.rdMonthly.TabIndex = 4
        Me.rdMonthly.Text = "Period Report - Current Period" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rdMonthly.UseVisualStyleBackColor = False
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
        Me.dgReportList.Location = New System.Drawing.Point(549, 78)
        Me.dgReportList.MultiSelect = False
        Me.dgReportList.Name = "dgReportList"
        Me.dgReportList.RowHeadersVisible = False
        Me.dgReportList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgReportList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgReportList.Size = New System.Drawing.Size(273, 357)
        Me.dgReportList.TabIndex = 26
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.BackColor = System.Drawing.Color.Transparent
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblType.Location = New System.Drawing.Point(546, 46)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(37, 15)
        Me.lblType.TabIndex = 24
        Me.lblType.Text = "Type"
        '
        'rdYearToDate
        '
        Me.rdYearToDate.AutoSize = True
        Me.rdYearToDate.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate.Checked = True
        Me.rdYearToDate.Location = New System.Drawing.Point(25, 78)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(157, 17)
        Me.rdYearToDate.TabIndex = 3
        Me.rdYearToDate.TabStop = True
        Me.rdYearToDate.Text = "Period Report - Year to date"
        Me.rdYearToDate.UseVisualStyleBackColor = False
        '
        'lblReportType
        '
        Me.lblReportType.AutoSize = True
        Me.lblReportType.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType.Location = New System.Drawing.Point(12, 46)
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
        Me.cboEntity.Location = New System.Drawing.Point(131, 265)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(195, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 19
        Me.cboEntity.WhereClause = Nothing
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
        Me.cboGroup.Location = New System.Drawing.Point(131, 238)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(195, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 17
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(27, 241)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(98, 15)
        Me.lblGroup.TabIndex = 16
        Me.lblGroup.Text = "Reporting Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(27, 268)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 18
        Me.lblEntity.Text = "Entity"
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(59, 188)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 10
        Me.lblFromPeriod.Text = "Period"
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(12, 159)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 7
        Me.lblSelectPeriod.Text = "Filtering Option"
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
        Me.tlbBsForm.ShowCopyButton = False
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = True
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(834, 25)
        Me.tlbBsForm.TabIndex = 28
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(27, 214)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 15)
        Me.Label2.TabIndex = 236
        Me.Label2.Text = "To Period"
        '
        'Rpt_KeyFinancialData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 448)
        Me.Controls.Add(Me.bpnlBsForm)
        Me.Name = "Rpt_KeyFinancialData"
        Me.Text = "Liquidity Ratios"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.pnlchartType.ResumeLayout(False)
        Me.pnlchartType.PerformLayout()
        Me.pnlchartOption.ResumeLayout(False)
        Me.pnlchartOption.PerformLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Public WithEvents bpnlBsForm As VbPowerPack.BlendPanel
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents rdAnalysisYearly As System.Windows.Forms.RadioButton
    Friend WithEvents rdMonthly As System.Windows.Forms.RadioButton
    Friend WithEvents dgReportList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportType As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents cboToPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblToPeriod As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlchartOption As System.Windows.Forms.Panel
    Friend WithEvents lblChartOption As System.Windows.Forms.Label
    Friend WithEvents rd2dBarChart As System.Windows.Forms.RadioButton
    Friend WithEvents rd3dBarChart As System.Windows.Forms.RadioButton
    Friend WithEvents rdQuarterly As System.Windows.Forms.RadioButton
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents lblTypeLine As System.Windows.Forms.Label
    Friend WithEvents lblReportTypeLine As System.Windows.Forms.Label
    Friend WithEvents lblChartOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents pnlchartType As System.Windows.Forms.Panel
    Friend WithEvents rdBar As System.Windows.Forms.RadioButton
    Friend WithEvents rdLine As System.Windows.Forms.RadioButton
    Friend WithEvents rdPie As System.Windows.Forms.RadioButton
    Friend WithEvents rdCylinder As System.Windows.Forms.RadioButton
    Friend WithEvents cboYearToPeriod As DrateTix.FMerge_LookUp
End Class
