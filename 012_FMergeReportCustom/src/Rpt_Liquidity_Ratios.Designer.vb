<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Liquidity_Ratios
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
        Me.components = New System.ComponentModel.Container()
        Me.LineShape3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.bpnlBsForm = New VbPowerPack.BlendPanel()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.rdPeriodToDate = New System.Windows.Forms.RadioButton()
        Me.chkAllEntity = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rdRatio = New System.Windows.Forms.RadioButton()
        Me.rdPercentage = New System.Windows.Forms.RadioButton()
        Me.pnlchartOption = New System.Windows.Forms.Panel()
        Me.rd2dBarChart = New System.Windows.Forms.RadioButton()
        Me.rd3dBarChart = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboToPeriod = New DrateTix.FMerge_LookUp()
        Me.lblToPeriod = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.rdAnalysisYearly = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate = New System.Windows.Forms.RadioButton()
        Me.dgReportList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdYearToQuarter = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboLevel = New DrateTix.FMerge_LookUp()
        Me.lblLevel = New System.Windows.Forms.Label()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.lblSelectPeriod = New System.Windows.Forms.Label()
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape4 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.bpnlBsForm.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlchartOption.SuspendLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LineShape3
        '
        Me.LineShape3.BorderColor = System.Drawing.Color.Silver
        Me.LineShape3.Name = "LineShape3"
        Me.LineShape3.X1 = 556
        Me.LineShape3.X2 = 792
        Me.LineShape3.Y1 = 55
        Me.LineShape3.Y2 = 55
        '
        'LineShape2
        '
        Me.LineShape2.BorderColor = System.Drawing.Color.DarkGray
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 121
        Me.LineShape2.X2 = 485
        Me.LineShape2.Y1 = 167
        Me.LineShape2.Y2 = 167
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.Silver
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 113
        Me.LineShape1.X2 = 479
        Me.LineShape1.Y1 = 55
        Me.LineShape1.Y2 = 55
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Radial, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.rdPeriodToDate)
        Me.bpnlBsForm.Controls.Add(Me.chkAllEntity)
        Me.bpnlBsForm.Controls.Add(Me.Panel1)
        Me.bpnlBsForm.Controls.Add(Me.pnlchartOption)
        Me.bpnlBsForm.Controls.Add(Me.Label4)
        Me.bpnlBsForm.Controls.Add(Me.cboToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisYearly)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToDate)
        Me.bpnlBsForm.Controls.Add(Me.dgReportList)
        Me.bpnlBsForm.Controls.Add(Me.Label1)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToQuarter)
        Me.bpnlBsForm.Controls.Add(Me.Label3)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboLevel)
        Me.bpnlBsForm.Controls.Add(Me.lblLevel)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.chkRemoveZero)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Controls.Add(Me.tlbBsForm)
        Me.bpnlBsForm.Controls.Add(Me.ShapeContainer1)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(800, 437)
        Me.bpnlBsForm.TabIndex = 3
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleRight
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(2, 408)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 23
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'rdPeriodToDate
        '
        Me.rdPeriodToDate.AutoSize = True
        Me.rdPeriodToDate.BackColor = System.Drawing.Color.Transparent
        Me.rdPeriodToDate.Location = New System.Drawing.Point(31, 97)
        Me.rdPeriodToDate.Name = "rdPeriodToDate"
        Me.rdPeriodToDate.Size = New System.Drawing.Size(166, 17)
        Me.rdPeriodToDate.TabIndex = 3
        Me.rdPeriodToDate.Text = "Period Report - Current Period"
        Me.rdPeriodToDate.UseVisualStyleBackColor = False
        '
        'chkAllEntity
        '
        Me.chkAllEntity.AutoSize = True
        Me.chkAllEntity.BackColor = System.Drawing.Color.Transparent
        Me.chkAllEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllEntity.Location = New System.Drawing.Point(323, 269)
        Me.chkAllEntity.Name = "chkAllEntity"
        Me.chkAllEntity.Size = New System.Drawing.Size(115, 19)
        Me.chkAllEntity.TabIndex = 17
        Me.chkAllEntity.TabStop = False
        Me.chkAllEntity.Text = "Show all entities"
        Me.chkAllEntity.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.rdRatio)
        Me.Panel1.Controls.Add(Me.rdPercentage)
        Me.Panel1.Location = New System.Drawing.Point(199, 342)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(158, 55)
        Me.Panel1.TabIndex = 21
        '
        'rdRatio
        '
        Me.rdRatio.AutoSize = True
        Me.rdRatio.BackColor = System.Drawing.Color.Transparent
        Me.rdRatio.Checked = True
        Me.rdRatio.Location = New System.Drawing.Point(16, 3)
        Me.rdRatio.Name = "rdRatio"
        Me.rdRatio.Size = New System.Drawing.Size(60, 17)
        Me.rdRatio.TabIndex = 1
        Me.rdRatio.TabStop = True
        Me.rdRatio.Text = "By ratio"
        Me.rdRatio.UseVisualStyleBackColor = False
        '
        'rdPercentage
        '
        Me.rdPercentage.AutoSize = True
        Me.rdPercentage.BackColor = System.Drawing.Color.Transparent
        Me.rdPercentage.Location = New System.Drawing.Point(15, 27)
        Me.rdPercentage.Name = "rdPercentage"
        Me.rdPercentage.Size = New System.Drawing.Size(94, 17)
        Me.rdPercentage.TabIndex = 2
        Me.rdPercentage.Text = "By percentage"
        Me.rdPercentage.UseVisualStyleBackColor = False
        '
        'pnlchartOption
        '
        Me.pnlchartOption.BackColor = System.Drawing.Color.Transparent
        Me.pnlchartOption.Controls.Add(Me.rd2dBarChart)
        Me.pnlchartOption.Controls.Add(Me.rd3dBarChart)
        Me.pnlchartOption.Location = New System.Drawing.Point(15, 342)
        Me.pnlchartOption.Name = "pnlchartOption"
        Me.pnlchartOption.Size = New System.Drawing.Size(159, 44)
        Me.pnlchartOption.TabIndex = 11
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
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label4.Location = New System.Drawing.Point(12, 319)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 15)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Chart Option"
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
        Me.cboToPeriod.Location = New System.Drawing.Point(105, 211)
        Me.cboToPeriod.LookupDataBinding = Nothing
        Me.cboToPeriod.MaxLength = Nothing
        Me.cboToPeriod.Name = "cboToPeriod"
        Me.cboToPeriod.OrderBy = Nothing
        Me.cboToPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToPeriod.ReturnValue = Nothing
        Me.cboToPeriod.RowsPerPage = 0
        Me.cboToPeriod.SetQuerry = Nothing
        Me.cboToPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboToPeriod.StarRankingField = Nothing
        Me.cboToPeriod.TabIndex = 10
        Me.cboToPeriod.WhereClause = Nothing
        '
        'lblToPeriod
        '
        Me.lblToPeriod.AutoSize = True
        Me.lblToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPeriod.Location = New System.Drawing.Point(27, 214)
        Me.lblToPeriod.Name = "lblToPeriod"
        Me.lblToPeriod.Size = New System.Drawing.Size(60, 15)
        Me.lblToPeriod.TabIndex = 9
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(105, 184)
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
        Me.cboFromPeriod.TabIndex = 8
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'rdAnalysisYearly
        '
        Me.rdAnalysisYearly.AutoSize = True
        Me.rdAnalysisYearly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(30, 135)
        Me.rdAnalysisYearly.Name = "rdAnalysisYearly"
        Me.rdAnalysisYearly.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly.TabIndex = 5
        Me.rdAnalysisYearly.Text = "Yearly Report"
        Me.rdAnalysisYearly.UseVisualStyleBackColor = False
        '
        'rdYearToDate
        '
        Me.rdYearToDate.AutoSize = True
        Me.rdYearToDate.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate.Checked = True
        Me.rdYearToDate.Location = New System.Drawing.Point(30, 78)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(157, 17)
        Me.rdYearToDate.TabIndex = 2
        Me.rdYearToDate.TabStop = True
        Me.rdYearToDate.Text = "Period Report - Year to date"
        Me.rdYearToDate.UseVisualStyleBackColor = False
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
        Me.dgReportList.Location = New System.Drawing.Point(514, 78)
        Me.dgReportList.MultiSelect = False
        Me.dgReportList.Name = "dgReportList"
        Me.dgReportList.RowHeadersVisible = False
        Me.dgReportList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgReportList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgReportList.Size = New System.Drawing.Size(273, 324)
        Me.dgReportList.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label1.Location = New System.Drawing.Point(511, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 15)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Type"
        '
        'rdYearToQuarter
        '
        Me.rdYearToQuarter.AutoSize = True
        Me.rdYearToQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter.Location = New System.Drawing.Point(30, 116)
        Me.rdYearToQuarter.Name = "rdYearToQuarter"
        Me.rdYearToQuarter.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter.TabIndex = 4
        Me.rdYearToQuarter.Text = "Quarterly Report "
        Me.rdYearToQuarter.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter.UseVisualStyleBackColor = False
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
        Me.cboEntity.Location = New System.Drawing.Point(105, 265)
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
        Me.cboEntity.TabIndex = 14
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
        Me.cboLevel.Location = New System.Drawing.Point(105, 292)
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
        Me.cboLevel.TabIndex = 16
        Me.cboLevel.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(28, 294)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel.TabIndex = 15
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
        Me.cboGroup.Location = New System.Drawing.Point(105, 238)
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
        Me.cboGroup.TabIndex = 12
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(28, 238)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 11
        Me.lblGroup.Text = "Group"
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero.Location = New System.Drawing.Point(323, 294)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(142, 19)
        Me.chkRemoveZero.TabIndex = 18
        Me.chkRemoveZero.TabStop = False
        Me.chkRemoveZero.Text = "Exclude zero amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(28, 266)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 13
        Me.lblEntity.Text = "Entity"
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(28, 187)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(75, 15)
        Me.lblFromPeriod.TabIndex = 7
        Me.lblFromPeriod.Text = "From Period"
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
        Me.lblSelectPeriod.TabIndex = 6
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
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(800, 25)
        Me.tlbBsForm.TabIndex = 24
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape4, Me.LineShape3, Me.LineShape2, Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(800, 437)
        Me.ShapeContainer1.TabIndex = 229
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape4
        '
        Me.LineShape4.BorderColor = System.Drawing.Color.DarkGray
        Me.LineShape4.Name = "LineShape4"
        Me.LineShape4.X1 = 107
        Me.LineShape4.X2 = 481
        Me.LineShape4.Y1 = 326
        Me.LineShape4.Y2 = 326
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
        'Rpt_Liquidity_Ratios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 437)
        Me.Controls.Add(Me.bpnlBsForm)
        Me.Name = "Rpt_Liquidity_Ratios"
        Me.Text = "Liquidity Ratios"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlchartOption.ResumeLayout(False)
        Me.pnlchartOption.PerformLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Public WithEvents bpnlBsForm As VbPowerPack.BlendPanel
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents rdAnalysisYearly As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
    Friend WithEvents dgReportList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdYearToQuarter As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents cboToPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblToPeriod As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlchartOption As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents rd2dBarChart As System.Windows.Forms.RadioButton
    Friend WithEvents rd3dBarChart As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdRatio As System.Windows.Forms.RadioButton
    Friend WithEvents rdPercentage As System.Windows.Forms.RadioButton
    Friend WithEvents chkAllEntity As System.Windows.Forms.CheckBox
    Friend WithEvents rdPeriodToDate As System.Windows.Forms.RadioButton
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
End Class
