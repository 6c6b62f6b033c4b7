<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Budget_CompareTB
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
        Me.rdAnalysisComparisonYTD = New System.Windows.Forms.RadioButton
        Me.rdAnalysisComparison = New System.Windows.Forms.RadioButton
        Me.chkCompare = New System.Windows.Forms.CheckBox
        Me.rdYearToQuarter = New System.Windows.Forms.RadioButton
        Me.rdAnalysisQuarterly = New System.Windows.Forms.RadioButton
        Me.rdAnalysisYearly = New System.Windows.Forms.RadioButton
        Me.rdYearToPeriod = New System.Windows.Forms.RadioButton
        Me.rdYearToDate = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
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
        Me.cboPlanFrom = New DrateTix.FMerge_LookUp
        Me.lblPlanFrom = New System.Windows.Forms.Label
        Me.cboPlanTo = New DrateTix.FMerge_LookUp
        Me.lblPlanTo = New System.Windows.Forms.Label
        Me.lblReportTypeLine = New System.Windows.Forms.Label
        Me.lblFilterOptionLine = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblReportTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.cboPlanTo)
        Me.bpnlBsForm.Controls.Add(Me.lblPlanTo)
        Me.bpnlBsForm.Controls.Add(Me.cboPlanFrom)
        Me.bpnlBsForm.Controls.Add(Me.lblPlanFrom)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisComparisonYTD)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisComparison)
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
        Me.bpnlBsForm.Size = New System.Drawing.Size(529, 414)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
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
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisYearly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisQuarterly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToQuarter, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCompare, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisComparison, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisComparisonYTD, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPlanFrom, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPlanFrom, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPlanTo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPlanTo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportTypeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(529, 25)
        Me.tlbBsForm.TabIndex = 28
        '
        'rdAnalysisComparisonYTD
        '
        Me.rdAnalysisComparisonYTD.AutoSize = True
        Me.rdAnalysisComparisonYTD.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparisonYTD.Location = New System.Drawing.Point(157, 115)
        Me.rdAnalysisComparisonYTD.Name = "rdAnalysisComparisonYTD"
        Me.rdAnalysisComparisonYTD.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparisonYTD.TabIndex = 9
        Me.rdAnalysisComparisonYTD.Text = "Multiple Period Report (Year to date)"
        Me.rdAnalysisComparisonYTD.UseVisualStyleBackColor = False
        Me.rdAnalysisComparisonYTD.Visible = False
        '
        'rdAnalysisComparison
        '
        Me.rdAnalysisComparison.AutoSize = True
        Me.rdAnalysisComparison.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison.Location = New System.Drawing.Point(157, 94)
        Me.rdAnalysisComparison.Name = "rdAnalysisComparison"
        Me.rdAnalysisComparison.Size = New System.Drawing.Size(175, 17)
        Me.rdAnalysisComparison.TabIndex = 8
        Me.rdAnalysisComparison.Text = "Multiple Period Report (Monthly)"
        Me.rdAnalysisComparison.UseVisualStyleBackColor = False
        Me.rdAnalysisComparison.Visible = False
        '
        'chkCompare
        '
        Me.chkCompare.AutoSize = True
        Me.chkCompare.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare.Location = New System.Drawing.Point(335, 245)
        Me.chkCompare.Name = "chkCompare"
        Me.chkCompare.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare.TabIndex = 26
        Me.chkCompare.TabStop = False
        Me.chkCompare.Text = "Preceding Year"
        Me.chkCompare.UseVisualStyleBackColor = False
        '
        'rdYearToQuarter
        '
        Me.rdYearToQuarter.AutoSize = True
        Me.rdYearToQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter.Location = New System.Drawing.Point(27, 94)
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
        Me.rdAnalysisQuarterly.Location = New System.Drawing.Point(157, 73)
        Me.rdAnalysisQuarterly.Name = "rdAnalysisQuarterly"
        Me.rdAnalysisQuarterly.Size = New System.Drawing.Size(179, 17)
        Me.rdAnalysisQuarterly.TabIndex = 7
        Me.rdAnalysisQuarterly.Text = "Quarterly and Year to date report"
        Me.rdAnalysisQuarterly.UseVisualStyleBackColor = False
        Me.rdAnalysisQuarterly.Visible = False
        '
        'rdAnalysisYearly
        '
        Me.rdAnalysisYearly.AutoSize = True
        Me.rdAnalysisYearly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(27, 138)
        Me.rdAnalysisYearly.Name = "rdAnalysisYearly"
        Me.rdAnalysisYearly.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly.TabIndex = 6
        Me.rdAnalysisYearly.Text = "Yearly Report"
        Me.rdAnalysisYearly.UseVisualStyleBackColor = False
        Me.rdAnalysisYearly.Visible = False
        '
        'rdYearToPeriod
        '
        Me.rdYearToPeriod.AutoSize = True
        Me.rdYearToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod.Checked = True
        Me.rdYearToPeriod.Location = New System.Drawing.Point(27, 73)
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
        Me.rdYearToDate.Location = New System.Drawing.Point(27, 115)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(113, 17)
        Me.rdYearToDate.TabIndex = 5
        Me.rdYearToDate.Text = "Year to date report"
        Me.rdYearToDate.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label3.Location = New System.Drawing.Point(8, 41)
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
        Me.cboEntity.Location = New System.Drawing.Point(102, 250)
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
        Me.cboEntity.TabIndex = 17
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
        Me.cboLevel.Location = New System.Drawing.Point(102, 277)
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
        Me.cboLevel.TabIndex = 19
        Me.cboLevel.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(24, 277)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel.TabIndex = 18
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
        Me.cboGroup.Location = New System.Drawing.Point(101, 224)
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
        Me.cboGroup.TabIndex = 15
        Me.cboGroup.TabStop = False
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(24, 224)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 14
        Me.lblGroup.Text = "Group"
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero.Location = New System.Drawing.Point(335, 195)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 24
        Me.chkRemoveZero.TabStop = False
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail.Location = New System.Drawing.Point(335, 220)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail.TabIndex = 25
        Me.chkShowDetail.TabStop = False
        Me.chkShowDetail.Text = "Include Account Code"
        Me.chkShowDetail.UseVisualStyleBackColor = False
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(24, 250)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 16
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(102, 196)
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
        Me.cboFromPeriod.TabIndex = 13
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(24, 196)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 12
        Me.lblFromPeriod.Text = "Period"
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(8, 169)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 10
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'cboPlanFrom
        '
        Me.cboPlanFrom.AddFormDescription = Nothing
        Me.cboPlanFrom.AddFormName = Nothing
        Me.cboPlanFrom.AllowTextValidating = True
        Me.cboPlanFrom.assemblyName = Nothing
        Me.cboPlanFrom.BackColor = System.Drawing.Color.Transparent
        Me.cboPlanFrom.ConnectionString = Nothing
        Me.cboPlanFrom.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPlanFrom.DecimalPoint = 0
        Me.cboPlanFrom.IncludeField = Nothing
        Me.cboPlanFrom.IncludeID = False
        Me.cboPlanFrom.Location = New System.Drawing.Point(102, 304)
        Me.cboPlanFrom.LookupDataBinding = Nothing
        Me.cboPlanFrom.MaxLength = Nothing
        Me.cboPlanFrom.Name = "cboPlanFrom"
        Me.cboPlanFrom.OrderBy = Nothing
        Me.cboPlanFrom.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPlanFrom.ReturnValue = Nothing
        Me.cboPlanFrom.RowsPerPage = 0
        Me.cboPlanFrom.SetQuerry = Nothing
        Me.cboPlanFrom.Size = New System.Drawing.Size(212, 21)
        Me.cboPlanFrom.StarRankingField = Nothing
        Me.cboPlanFrom.TabIndex = 21
        Me.cboPlanFrom.WhereClause = Nothing
        '
        'lblPlanFrom
        '
        Me.lblPlanFrom.AutoSize = True
        Me.lblPlanFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblPlanFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlanFrom.Location = New System.Drawing.Point(24, 304)
        Me.lblPlanFrom.Name = "lblPlanFrom"
        Me.lblPlanFrom.Size = New System.Drawing.Size(42, 15)
        Me.lblPlanFrom.TabIndex = 20
        Me.lblPlanFrom.Text = "Plan 1"
        '
        'cboPlanTo
        '
        Me.cboPlanTo.AddFormDescription = Nothing
        Me.cboPlanTo.AddFormName = Nothing
        Me.cboPlanTo.AllowTextValidating = True
        Me.cboPlanTo.assemblyName = Nothing
        Me.cboPlanTo.BackColor = System.Drawing.Color.Transparent
        Me.cboPlanTo.ConnectionString = Nothing
        Me.cboPlanTo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPlanTo.DecimalPoint = 0
        Me.cboPlanTo.IncludeField = Nothing
        Me.cboPlanTo.IncludeID = False
        Me.cboPlanTo.Location = New System.Drawing.Point(102, 331)
        Me.cboPlanTo.LookupDataBinding = Nothing
        Me.cboPlanTo.MaxLength = Nothing
        Me.cboPlanTo.Name = "cboPlanTo"
        Me.cboPlanTo.OrderBy = Nothing
        Me.cboPlanTo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPlanTo.ReturnValue = Nothing
        Me.cboPlanTo.RowsPerPage = 0
        Me.cboPlanTo.SetQuerry = Nothing
        Me.cboPlanTo.Size = New System.Drawing.Size(212, 21)
        Me.cboPlanTo.StarRankingField = Nothing
        Me.cboPlanTo.TabIndex = 23
        Me.cboPlanTo.WhereClause = Nothing
        '
        'lblPlanTo
        '
        Me.lblPlanTo.AutoSize = True
        Me.lblPlanTo.BackColor = System.Drawing.Color.Transparent
        Me.lblPlanTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlanTo.Location = New System.Drawing.Point(24, 331)
        Me.lblPlanTo.Name = "lblPlanTo"
        Me.lblPlanTo.Size = New System.Drawing.Size(42, 15)
        Me.lblPlanTo.TabIndex = 22
        Me.lblPlanTo.Text = "Plan 2"
        '
        'lblReportTypeLine
        '
        Me.lblReportTypeLine.AutoSize = True
        Me.lblReportTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine.ForeColor = System.Drawing.Color.Silver
        Me.lblReportTypeLine.Location = New System.Drawing.Point(110, 41)
        Me.lblReportTypeLine.Name = "lblReportTypeLine"
        Me.lblReportTypeLine.Size = New System.Drawing.Size(373, 13)
        Me.lblReportTypeLine.TabIndex = 2
        Me.lblReportTypeLine.Text = "_____________________________________________________________"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(120, 168)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(373, 13)
        Me.lblFilterOptionLine.TabIndex = 11
        Me.lblFilterOptionLine.Text = "_____________________________________________________________"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = CType(16, FMergeControl.FMerge_CheckBoxThm.Align)
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(2, 386)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 27
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'Rpt_Budget_CompareTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(529, 414)
        Me.Name = "Rpt_Budget_CompareTB"
        Me.Text = "Budget Plan Comparison"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rdAnalysisComparisonYTD As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisComparison As System.Windows.Forms.RadioButton
    Friend WithEvents chkCompare As System.Windows.Forms.CheckBox
    Friend WithEvents rdYearToQuarter As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisQuarterly As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisYearly As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail As System.Windows.Forms.CheckBox
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPlanFrom As DrateTix.FMerge_LookUp
    Friend WithEvents lblPlanFrom As System.Windows.Forms.Label
    Friend WithEvents cboPlanTo As DrateTix.FMerge_LookUp
    Friend WithEvents lblPlanTo As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblReportTypeLine As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
End Class
