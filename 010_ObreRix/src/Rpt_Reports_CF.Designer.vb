<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_CF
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
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.chkCompare = New System.Windows.Forms.CheckBox
        Me.rdAnalysisQuarterly = New System.Windows.Forms.RadioButton
        Me.rdAnalysisYearly = New System.Windows.Forms.RadioButton
        Me.rdYearToDate = New System.Windows.Forms.RadioButton
        Me.lblReportType = New System.Windows.Forms.Label
        Me.rdAnalysisComparison = New System.Windows.Forms.RadioButton
        Me.cboLevel = New DrateTix.FMerge_LookUp
        Me.lblLevel = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.lblReportTypeLine = New System.Windows.Forms.Label
        Me.lblSelectPeriodLine = New System.Windows.Forms.Label
        Me.cboMethod = New DrateTix.FMerge_LookUp
        Me.lblMethod = New System.Windows.Forms.Label
        Me.lblSelectLine2 = New System.Windows.Forms.Label
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF9 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF8 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF7 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF6 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF5 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF4 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF3 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF2 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF1 = New System.Windows.Forms.CheckBox
        Me.lblTranxExcludeText = New System.Windows.Forms.Label
        Me.lblTranxExcludeLine = New System.Windows.Forms.Label
        Me.lblTranxExclude = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblTranxExclude)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectLine2)
        Me.bpnlBsForm.Controls.Add(Me.chkAll)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF9)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF8)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF7)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF6)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF5)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF4)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF3)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF2)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF1)
        Me.bpnlBsForm.Controls.Add(Me.lblTranxExcludeText)
        Me.bpnlBsForm.Controls.Add(Me.lblTranxExcludeLine)
        Me.bpnlBsForm.Controls.Add(Me.cboMethod)
        Me.bpnlBsForm.Controls.Add(Me.lblMethod)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriodLine)
        Me.bpnlBsForm.Controls.Add(Me.lblReportTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboLevel)
        Me.bpnlBsForm.Controls.Add(Me.lblLevel)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisComparison)
        Me.bpnlBsForm.Controls.Add(Me.chkCompare)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisQuarterly)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisYearly)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToDate)
        Me.bpnlBsForm.Controls.Add(Me.lblReportType)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(584, 501)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisYearly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisQuarterly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCompare, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisComparison, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportTypeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriodLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblMethod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboMethod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTranxExcludeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTranxExcludeText, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF3, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF4, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF5, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF6, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF7, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF8, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF9, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAll, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectLine2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTranxExclude, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(584, 27)
        Me.tlbBsForm.TabIndex = 21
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
        Me.cboEntity.Location = New System.Drawing.Point(148, 217)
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
        Me.cboEntity.TabIndex = 15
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
        Me.cboGroup.Location = New System.Drawing.Point(148, 191)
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
        Me.cboGroup.TabIndex = 13
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(26, 193)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 12
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(26, 220)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 14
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(148, 163)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(212, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 10
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(26, 166)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 9
        Me.lblFromPeriod.Text = "Period"
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(12, 136)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 7
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'chkCompare
        '
        Me.chkCompare.AutoSize = True
        Me.chkCompare.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare.Location = New System.Drawing.Point(366, 165)
        Me.chkCompare.Name = "chkCompare"
        Me.chkCompare.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare.TabIndex = 11
        Me.chkCompare.TabStop = False
        Me.chkCompare.Text = "Preceding Year"
        Me.chkCompare.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly
        '
        Me.rdAnalysisQuarterly.AutoSize = True
        Me.rdAnalysisQuarterly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly.Location = New System.Drawing.Point(31, 107)
        Me.rdAnalysisQuarterly.Name = "rdAnalysisQuarterly"
        Me.rdAnalysisQuarterly.Size = New System.Drawing.Size(179, 17)
        Me.rdAnalysisQuarterly.TabIndex = 5
        Me.rdAnalysisQuarterly.Text = "YTD and Preceding Year Report"
        Me.rdAnalysisQuarterly.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly
        '
        Me.rdAnalysisYearly.AutoSize = True
        Me.rdAnalysisYearly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(31, 86)
        Me.rdAnalysisYearly.Name = "rdAnalysisYearly"
        Me.rdAnalysisYearly.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly.TabIndex = 4
        Me.rdAnalysisYearly.Text = "Yearly Report"
        Me.rdAnalysisYearly.UseVisualStyleBackColor = False
        '
        'rdYearToDate
        '
        Me.rdYearToDate.AutoSize = True
        Me.rdYearToDate.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate.Checked = True
        Me.rdYearToDate.Location = New System.Drawing.Point(31, 65)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate.TabIndex = 3
        Me.rdYearToDate.TabStop = True
        Me.rdYearToDate.Text = "Year to date Report"
        Me.rdYearToDate.UseVisualStyleBackColor = False
        '
        'lblReportType
        '
        Me.lblReportType.AutoSize = True
        Me.lblReportType.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType.Location = New System.Drawing.Point(14, 38)
        Me.lblReportType.Name = "lblReportType"
        Me.lblReportType.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType.TabIndex = 1
        Me.lblReportType.Text = "Report Type"
        '
        'rdAnalysisComparison
        '
        Me.rdAnalysisComparison.AutoSize = True
        Me.rdAnalysisComparison.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison.Location = New System.Drawing.Point(286, 65)
        Me.rdAnalysisComparison.Name = "rdAnalysisComparison"
        Me.rdAnalysisComparison.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparison.TabIndex = 6
        Me.rdAnalysisComparison.Text = "Multiple Period Report (Year to date)"
        Me.rdAnalysisComparison.UseVisualStyleBackColor = False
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
        Me.cboLevel.Location = New System.Drawing.Point(148, 243)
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
        Me.cboLevel.TabIndex = 17
        Me.cboLevel.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(26, 246)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(33, 15)
        Me.lblLevel.TabIndex = 16
        Me.lblLevel.Text = "View"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(4, 469)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 20
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'lblReportTypeLine
        '
        Me.lblReportTypeLine.AutoSize = True
        Me.lblReportTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine.Location = New System.Drawing.Point(115, 39)
        Me.lblReportTypeLine.Name = "lblReportTypeLine"
        Me.lblReportTypeLine.Size = New System.Drawing.Size(433, 13)
        Me.lblReportTypeLine.TabIndex = 2
        Me.lblReportTypeLine.Text = "_______________________________________________________________________"
        '
        'lblSelectPeriodLine
        '
        Me.lblSelectPeriodLine.AutoSize = True
        Me.lblSelectPeriodLine.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriodLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectPeriodLine.Location = New System.Drawing.Point(123, 138)
        Me.lblSelectPeriodLine.Name = "lblSelectPeriodLine"
        Me.lblSelectPeriodLine.Size = New System.Drawing.Size(427, 13)
        Me.lblSelectPeriodLine.TabIndex = 8
        Me.lblSelectPeriodLine.Text = "______________________________________________________________________"
        '
        'cboMethod
        '
        Me.cboMethod.AddFormDescription = Nothing
        Me.cboMethod.AddFormName = Nothing
        Me.cboMethod.AllowTextValidating = True
        Me.cboMethod.assemblyName = Nothing
        Me.cboMethod.BackColor = System.Drawing.Color.Transparent
        Me.cboMethod.ConnectionString = Nothing
        Me.cboMethod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMethod.DecimalPoint = 0
        Me.cboMethod.IncludeField = Nothing
        Me.cboMethod.IncludeID = False
        Me.cboMethod.Location = New System.Drawing.Point(148, 270)
        Me.cboMethod.LookupDataBinding = Nothing
        Me.cboMethod.MaxLength = Nothing
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.OrderBy = Nothing
        Me.cboMethod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMethod.ReturnValue = Nothing
        Me.cboMethod.RowsPerPage = 0
        Me.cboMethod.SetQuerry = Nothing
        Me.cboMethod.Size = New System.Drawing.Size(212, 21)
        Me.cboMethod.StarRankingField = Nothing
        Me.cboMethod.TabIndex = 19
        Me.cboMethod.WhereClause = Nothing
        '
        'lblMethod
        '
        Me.lblMethod.AutoSize = True
        Me.lblMethod.BackColor = System.Drawing.Color.Transparent
        Me.lblMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethod.Location = New System.Drawing.Point(26, 273)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(109, 15)
        Me.lblMethod.TabIndex = 18
        Me.lblMethod.Text = "Cash Flow Method"
        '
        'lblSelectLine2
        '
        Me.lblSelectLine2.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectLine2.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectLine2.Location = New System.Drawing.Point(26, 370)
        Me.lblSelectLine2.Name = "lblSelectLine2"
        Me.lblSelectLine2.Size = New System.Drawing.Size(528, 14)
        Me.lblSelectLine2.TabIndex = 33
        Me.lblSelectLine2.Text = "______________________________________________________________________________________________________"
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.BackColor = System.Drawing.Color.Transparent
        Me.chkAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAll.Location = New System.Drawing.Point(26, 352)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(76, 19)
        Me.chkAll.TabIndex = 32
        Me.chkAll.Text = "Select All"
        Me.chkAll.UseVisualStyleBackColor = False
        '
        'chkIntercoCF9
        '
        Me.chkIntercoCF9.AutoSize = True
        Me.chkIntercoCF9.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF9.Location = New System.Drawing.Point(302, 442)
        Me.chkIntercoCF9.Name = "chkIntercoCF9"
        Me.chkIntercoCF9.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF9.TabIndex = 42
        Me.chkIntercoCF9.Text = "Interco CF9"
        Me.chkIntercoCF9.UseVisualStyleBackColor = False
        '
        'chkIntercoCF8
        '
        Me.chkIntercoCF8.AutoSize = True
        Me.chkIntercoCF8.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF8.Location = New System.Drawing.Point(302, 418)
        Me.chkIntercoCF8.Name = "chkIntercoCF8"
        Me.chkIntercoCF8.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF8.TabIndex = 41
        Me.chkIntercoCF8.Text = "Interco CF8"
        Me.chkIntercoCF8.UseVisualStyleBackColor = False
        '
        'chkIntercoCF7
        '
        Me.chkIntercoCF7.AutoSize = True
        Me.chkIntercoCF7.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF7.Location = New System.Drawing.Point(302, 394)
        Me.chkIntercoCF7.Name = "chkIntercoCF7"
        Me.chkIntercoCF7.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF7.TabIndex = 40
        Me.chkIntercoCF7.Text = "Interco CF7"
        Me.chkIntercoCF7.UseVisualStyleBackColor = False
        '
        'chkIntercoCF6
        '
        Me.chkIntercoCF6.AutoSize = True
        Me.chkIntercoCF6.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF6.Location = New System.Drawing.Point(164, 442)
        Me.chkIntercoCF6.Name = "chkIntercoCF6"
        Me.chkIntercoCF6.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF6.TabIndex = 39
        Me.chkIntercoCF6.Text = "Interco CF6"
        Me.chkIntercoCF6.UseVisualStyleBackColor = False
        '
        'chkIntercoCF5
        '
        Me.chkIntercoCF5.AutoSize = True
        Me.chkIntercoCF5.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF5.Location = New System.Drawing.Point(164, 418)
        Me.chkIntercoCF5.Name = "chkIntercoCF5"
        Me.chkIntercoCF5.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF5.TabIndex = 38
        Me.chkIntercoCF5.Text = "Interco CF5"
        Me.chkIntercoCF5.UseVisualStyleBackColor = False
        '
        'chkIntercoCF4
        '
        Me.chkIntercoCF4.AutoSize = True
        Me.chkIntercoCF4.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF4.Location = New System.Drawing.Point(164, 394)
        Me.chkIntercoCF4.Name = "chkIntercoCF4"
        Me.chkIntercoCF4.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF4.TabIndex = 37
        Me.chkIntercoCF4.Text = "Interco CF4"
        Me.chkIntercoCF4.UseVisualStyleBackColor = False
        '
        'chkIntercoCF3
        '
        Me.chkIntercoCF3.AutoSize = True
        Me.chkIntercoCF3.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF3.Location = New System.Drawing.Point(26, 442)
        Me.chkIntercoCF3.Name = "chkIntercoCF3"
        Me.chkIntercoCF3.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF3.TabIndex = 36
        Me.chkIntercoCF3.Text = "Interco CF3"
        Me.chkIntercoCF3.UseVisualStyleBackColor = False
        '
        'chkIntercoCF2
        '
        Me.chkIntercoCF2.AutoSize = True
        Me.chkIntercoCF2.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF2.Location = New System.Drawing.Point(26, 418)
        Me.chkIntercoCF2.Name = "chkIntercoCF2"
        Me.chkIntercoCF2.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF2.TabIndex = 35
        Me.chkIntercoCF2.Text = "Interco CF2"
        Me.chkIntercoCF2.UseVisualStyleBackColor = False
        '
        'chkIntercoCF1
        '
        Me.chkIntercoCF1.AutoSize = True
        Me.chkIntercoCF1.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF1.Location = New System.Drawing.Point(26, 394)
        Me.chkIntercoCF1.Name = "chkIntercoCF1"
        Me.chkIntercoCF1.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF1.TabIndex = 34
        Me.chkIntercoCF1.Text = "Interco CF1"
        Me.chkIntercoCF1.UseVisualStyleBackColor = False
        '
        'lblTranxExcludeText
        '
        Me.lblTranxExcludeText.BackColor = System.Drawing.Color.Transparent
        Me.lblTranxExcludeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTranxExcludeText.ForeColor = System.Drawing.Color.Black
        Me.lblTranxExcludeText.Location = New System.Drawing.Point(26, 331)
        Me.lblTranxExcludeText.Name = "lblTranxExcludeText"
        Me.lblTranxExcludeText.Size = New System.Drawing.Size(522, 27)
        Me.lblTranxExcludeText.TabIndex = 31
        Me.lblTranxExcludeText.Text = "Tick to exclude cash flow transaction with the following Interco CF Setting"
        '
        'lblTranxExcludeLine
        '
        Me.lblTranxExcludeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTranxExcludeLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTranxExcludeLine.Location = New System.Drawing.Point(168, 306)
        Me.lblTranxExcludeLine.Name = "lblTranxExcludeLine"
        Me.lblTranxExcludeLine.Size = New System.Drawing.Size(382, 14)
        Me.lblTranxExcludeLine.TabIndex = 30
        Me.lblTranxExcludeLine.Text = "_____________________________________________________________________________________"
        '
        'lblTranxExclude
        '
        Me.lblTranxExclude.AutoSize = True
        Me.lblTranxExclude.BackColor = System.Drawing.Color.Transparent
        Me.lblTranxExclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTranxExclude.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTranxExclude.Location = New System.Drawing.Point(14, 306)
        Me.lblTranxExclude.Name = "lblTranxExclude"
        Me.lblTranxExclude.Size = New System.Drawing.Size(148, 15)
        Me.lblTranxExclude.TabIndex = 43
        Me.lblTranxExclude.Text = "Transaction Exclusion"
        '
        'Rpt_Reports_CF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(584, 501)
        Me.Name = "Rpt_Reports_CF"
        Me.Text = "Cash Flow"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents chkCompare As System.Windows.Forms.CheckBox
    Friend WithEvents rdAnalysisQuarterly As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisYearly As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportType As System.Windows.Forms.Label
    Friend WithEvents rdAnalysisComparison As System.Windows.Forms.RadioButton
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents lblSelectPeriodLine As System.Windows.Forms.Label
    Friend WithEvents lblReportTypeLine As System.Windows.Forms.Label
    Friend WithEvents cboMethod As DrateTix.FMerge_LookUp
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents lblTranxExclude As System.Windows.Forms.Label
    Friend WithEvents lblSelectLine2 As System.Windows.Forms.Label
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF9 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblTranxExcludeText As System.Windows.Forms.Label
    Friend WithEvents lblTranxExcludeLine As System.Windows.Forms.Label
End Class
