<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_BS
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
        Me.components = New System.ComponentModel.Container
        Me.dgReportList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblFormatType = New System.Windows.Forms.Label
        Me.chkCompare = New System.Windows.Forms.CheckBox
        Me.rdAnalysisQuarterly = New System.Windows.Forms.RadioButton
        Me.rdAnalysisYearly = New System.Windows.Forms.RadioButton
        Me.rdYearToDate = New System.Windows.Forms.RadioButton
        Me.lblReportType = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboLevel = New DrateTix.FMerge_LookUp
        Me.lblLevel = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox
        Me.chkShowDetail = New System.Windows.Forms.CheckBox
        Me.lblEntity = New System.Windows.Forms.Label
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.rdAnalysisComparison = New System.Windows.Forms.RadioButton
        Me.cboDetails = New DrateTix.FMerge_LookUp
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.lblReportTypeLine = New System.Windows.Forms.Label
        Me.lblFilterOptionLine = New System.Windows.Forms.Label
        Me.lblFormatTypeLine = New System.Windows.Forms.Label
        Me.chkCustomDetailTotalOnly = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkCustomDetailTotalOnly)
        Me.bpnlBsForm.Controls.Add(Me.lblFormatTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblReportTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboDetails)
        Me.bpnlBsForm.Controls.Add(Me.Label2)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisComparison)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.dgReportList)
        Me.bpnlBsForm.Controls.Add(Me.lblFormatType)
        Me.bpnlBsForm.Controls.Add(Me.chkCompare)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisQuarterly)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisYearly)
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
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(824, 429)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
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
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisYearly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisQuarterly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCompare, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFormatType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgReportList, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisComparison, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportTypeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFormatTypeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCustomDetailTotalOnly, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(824, 25)
        Me.tlbBsForm.TabIndex = 27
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
        Me.dgReportList.Location = New System.Drawing.Point(540, 78)
        Me.dgReportList.MultiSelect = False
        Me.dgReportList.Name = "dgReportList"
        Me.dgReportList.RowHeadersVisible = False
        Me.dgReportList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgReportList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgReportList.Size = New System.Drawing.Size(273, 324)
        Me.dgReportList.TabIndex = 25
        '
        'lblFormatType
        '
        Me.lblFormatType.AutoSize = True
        Me.lblFormatType.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFormatType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFormatType.Location = New System.Drawing.Point(525, 46)
        Me.lblFormatType.Name = "lblFormatType"
        Me.lblFormatType.Size = New System.Drawing.Size(86, 15)
        Me.lblFormatType.TabIndex = 23
        Me.lblFormatType.Text = "Format Type"
        '
        'chkCompare
        '
        Me.chkCompare.AutoSize = True
        Me.chkCompare.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompare.Location = New System.Drawing.Point(334, 236)
        Me.chkCompare.Name = "chkCompare"
        Me.chkCompare.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare.TabIndex = 21
        Me.chkCompare.TabStop = False
        Me.chkCompare.Text = "Preceding Year"
        Me.chkCompare.UseVisualStyleBackColor = False
        '
        'rdAnalysisQuarterly
        '
        Me.rdAnalysisQuarterly.AutoSize = True
        Me.rdAnalysisQuarterly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly.Location = New System.Drawing.Point(26, 124)
        Me.rdAnalysisQuarterly.Name = "rdAnalysisQuarterly"
        Me.rdAnalysisQuarterly.Size = New System.Drawing.Size(199, 17)
        Me.rdAnalysisQuarterly.TabIndex = 5
        Me.rdAnalysisQuarterly.Text = "Quarterly and Preceding Year Report"
        Me.rdAnalysisQuarterly.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly
        '
        Me.rdAnalysisYearly.AutoSize = True
        Me.rdAnalysisYearly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(26, 101)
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
        Me.rdYearToDate.Location = New System.Drawing.Point(26, 78)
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
        Me.lblReportType.Location = New System.Drawing.Point(7, 46)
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
        Me.cboEntity.Location = New System.Drawing.Point(101, 242)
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
        Me.cboLevel.Location = New System.Drawing.Point(101, 269)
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
        Me.lblLevel.Location = New System.Drawing.Point(23, 271)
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
        Me.cboGroup.Location = New System.Drawing.Point(101, 215)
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
        Me.lblGroup.Location = New System.Drawing.Point(23, 215)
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
        Me.chkRemoveZero.Location = New System.Drawing.Point(334, 186)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 19
        Me.chkRemoveZero.TabStop = False
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail.Location = New System.Drawing.Point(334, 211)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail.TabIndex = 20
        Me.chkShowDetail.TabStop = False
        Me.chkShowDetail.Text = "Include Account Code"
        Me.chkShowDetail.UseVisualStyleBackColor = False
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(23, 243)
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
        Me.lblFromPeriod.Location = New System.Drawing.Point(23, 187)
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
        Me.lblSelectPeriod.Location = New System.Drawing.Point(7, 159)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 7
        Me.lblSelectPeriod.Text = "Filtering Option"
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(101, 184)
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
        Me.cboFromPeriod.TabIndex = 10
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'rdAnalysisComparison
        '
        Me.rdAnalysisComparison.AutoSize = True
        Me.rdAnalysisComparison.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison.Location = New System.Drawing.Point(225, 78)
        Me.rdAnalysisComparison.Name = "rdAnalysisComparison"
        Me.rdAnalysisComparison.Size = New System.Drawing.Size(129, 17)
        Me.rdAnalysisComparison.TabIndex = 6
        Me.rdAnalysisComparison.Text = "Multiple Period Report"
        Me.rdAnalysisComparison.UseVisualStyleBackColor = False
        '
        'cboDetails
        '
        Me.cboDetails.AddFormDescription = Nothing
        Me.cboDetails.AddFormName = Nothing
        Me.cboDetails.AllowTextValidating = True
        Me.cboDetails.assemblyName = Nothing
        Me.cboDetails.BackColor = System.Drawing.Color.Transparent
        Me.cboDetails.ConnectionString = Nothing
        Me.cboDetails.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDetails.DecimalPoint = 0
        Me.cboDetails.IncludeField = Nothing
        Me.cboDetails.IncludeID = False
        Me.cboDetails.Location = New System.Drawing.Point(101, 296)
        Me.cboDetails.LookupDataBinding = Nothing
        Me.cboDetails.MaxLength = Nothing
        Me.cboDetails.Name = "cboDetails"
        Me.cboDetails.OrderBy = Nothing
        Me.cboDetails.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDetails.ReturnValue = Nothing
        Me.cboDetails.RowsPerPage = 0
        Me.cboDetails.SetQuerry = Nothing
        Me.cboDetails.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails.StarRankingField = Nothing
        Me.cboDetails.TabIndex = 18
        Me.cboDetails.WhereClause = Nothing
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(23, 298)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 15)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "View"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.bottomleft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(0, 400)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 26
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'lblReportTypeLine
        '
        Me.lblReportTypeLine.AutoSize = True
        Me.lblReportTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblReportTypeLine.Location = New System.Drawing.Point(110, 48)
        Me.lblReportTypeLine.Name = "lblReportTypeLine"
        Me.lblReportTypeLine.Size = New System.Drawing.Size(367, 13)
        Me.lblReportTypeLine.TabIndex = 2
        Me.lblReportTypeLine.Text = "____________________________________________________________"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(114, 159)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(367, 13)
        Me.lblFilterOptionLine.TabIndex = 8
        Me.lblFilterOptionLine.Text = "____________________________________________________________"
        '
        'lblFormatTypeLine
        '
        Me.lblFormatTypeLine.AutoSize = True
        Me.lblFormatTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatTypeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblFormatTypeLine.Location = New System.Drawing.Point(611, 48)
        Me.lblFormatTypeLine.Name = "lblFormatTypeLine"
        Me.lblFormatTypeLine.Size = New System.Drawing.Size(211, 13)
        Me.lblFormatTypeLine.TabIndex = 24
        Me.lblFormatTypeLine.Text = "__________________________________"
        '
        'chkCustomDetailTotalOnly
        '
        Me.chkCustomDetailTotalOnly.AutoSize = True
        Me.chkCustomDetailTotalOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly.Location = New System.Drawing.Point(334, 261)
        Me.chkCustomDetailTotalOnly.Name = "chkCustomDetailTotalOnly"
        Me.chkCustomDetailTotalOnly.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly.TabIndex = 22
        Me.chkCustomDetailTotalOnly.TabStop = False
        Me.chkCustomDetailTotalOnly.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly.UseVisualStyleBackColor = False
        '
        'Rpt_Reports_BS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(824, 429)
        Me.Name = "Rpt_Reports_BS"
        Me.Text = "Balance Sheet"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgReportList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblFormatType As System.Windows.Forms.Label
    Friend WithEvents chkCompare As System.Windows.Forms.CheckBox
    Friend WithEvents rdAnalysisQuarterly As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisYearly As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportType As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail As System.Windows.Forms.CheckBox
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents rdAnalysisComparison As System.Windows.Forms.RadioButton
    Friend WithEvents cboDetails As DrateTix.FMerge_LookUp
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents lblReportTypeLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblFormatTypeLine As System.Windows.Forms.Label
    Friend WithEvents chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox

End Class
