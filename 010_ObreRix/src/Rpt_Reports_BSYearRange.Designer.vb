<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_BSYearRange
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
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboLevel = New DrateTix.FMerge_LookUp
        Me.lblLevel = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox
        Me.chkShowDetail = New System.Windows.Forms.CheckBox
        Me.lblEntity = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.cboDetails = New DrateTix.FMerge_LookUp
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.lblSelectPeriodLine = New System.Windows.Forms.Label
        Me.lblFormatTypeLine = New System.Windows.Forms.Label
        Me.cboFromYear = New DrateTix.FMerge_LookUp
        Me.lblFromYear = New System.Windows.Forms.Label
        Me.cboToYear = New DrateTix.FMerge_LookUp
        Me.lblToYear = New System.Windows.Forms.Label
        Me.cboReportingPeriod = New DrateTix.FMerge_LookUp
        Me.lblReportingPeriod = New System.Windows.Forms.Label
        Me.cboReportingPeriodLatestYr = New DrateTix.FMerge_LookUp
        Me.lblReportingPeriodLatestYr = New System.Windows.Forms.Label
        Me.chkYearLeft = New System.Windows.Forms.CheckBox
        Me.chkCustomDetailTotalOnly = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkCustomDetailTotalOnly)
        Me.bpnlBsForm.Controls.Add(Me.chkYearLeft)
        Me.bpnlBsForm.Controls.Add(Me.cboReportingPeriodLatestYr)
        Me.bpnlBsForm.Controls.Add(Me.lblReportingPeriodLatestYr)
        Me.bpnlBsForm.Controls.Add(Me.cboReportingPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblReportingPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboToYear)
        Me.bpnlBsForm.Controls.Add(Me.lblToYear)
        Me.bpnlBsForm.Controls.Add(Me.cboFromYear)
        Me.bpnlBsForm.Controls.Add(Me.lblFromYear)
        Me.bpnlBsForm.Controls.Add(Me.lblFormatTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriodLine)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboDetails)
        Me.bpnlBsForm.Controls.Add(Me.Label2)
        Me.bpnlBsForm.Controls.Add(Me.dgReportList)
        Me.bpnlBsForm.Controls.Add(Me.lblFormatType)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboLevel)
        Me.bpnlBsForm.Controls.Add(Me.lblLevel)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.chkRemoveZero)
        Me.bpnlBsForm.Controls.Add(Me.chkShowDetail)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(949, 397)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkShowDetail, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkRemoveZero, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFormatType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgReportList, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriodLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFormatTypeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportingPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboReportingPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportingPeriodLatestYr, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboReportingPeriodLatestYr, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkYearLeft, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCustomDetailTotalOnly, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(949, 25)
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
        Me.dgReportList.Location = New System.Drawing.Point(663, 65)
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
        Me.lblFormatType.Location = New System.Drawing.Point(648, 33)
        Me.lblFormatType.Name = "lblFormatType"
        Me.lblFormatType.Size = New System.Drawing.Size(86, 15)
        Me.lblFormatType.TabIndex = 23
        Me.lblFormatType.Text = "Format Type"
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
        Me.cboEntity.Location = New System.Drawing.Point(227, 210)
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
        Me.cboLevel.Location = New System.Drawing.Point(227, 237)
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
        Me.lblLevel.Location = New System.Drawing.Point(14, 240)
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
        Me.cboGroup.Location = New System.Drawing.Point(227, 183)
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
        Me.lblGroup.Location = New System.Drawing.Point(14, 187)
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
        Me.chkRemoveZero.Location = New System.Drawing.Point(455, 127)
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
        Me.chkShowDetail.Location = New System.Drawing.Point(455, 153)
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
        Me.lblEntity.Location = New System.Drawing.Point(14, 213)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 13
        Me.lblEntity.Text = "Entity"
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(7, 33)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 1
        Me.lblSelectPeriod.Text = "Filtering Option"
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
        Me.cboDetails.Location = New System.Drawing.Point(227, 264)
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
        Me.cboDetails.TabStop = False
        Me.cboDetails.Visible = False
        Me.cboDetails.WhereClause = Nothing
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 267)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 15)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "View"
        Me.Label2.Visible = False
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(1, 365)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 26
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'lblSelectPeriodLine
        '
        Me.lblSelectPeriodLine.AutoSize = True
        Me.lblSelectPeriodLine.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriodLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectPeriodLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectPeriodLine.Location = New System.Drawing.Point(119, 33)
        Me.lblSelectPeriodLine.Name = "lblSelectPeriodLine"
        Me.lblSelectPeriodLine.Size = New System.Drawing.Size(364, 15)
        Me.lblSelectPeriodLine.TabIndex = 2
        Me.lblSelectPeriodLine.Text = "___________________________________________________"
        '
        'lblFormatTypeLine
        '
        Me.lblFormatTypeLine.AutoSize = True
        Me.lblFormatTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatTypeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblFormatTypeLine.Location = New System.Drawing.Point(734, 35)
        Me.lblFormatTypeLine.Name = "lblFormatTypeLine"
        Me.lblFormatTypeLine.Size = New System.Drawing.Size(211, 13)
        Me.lblFormatTypeLine.TabIndex = 24
        Me.lblFormatTypeLine.Text = "__________________________________"
        '
        'cboFromYear
        '
        Me.cboFromYear.AddFormDescription = Nothing
        Me.cboFromYear.AddFormName = Nothing
        Me.cboFromYear.AllowTextValidating = True
        Me.cboFromYear.assemblyName = Nothing
        Me.cboFromYear.BackColor = System.Drawing.Color.Transparent
        Me.cboFromYear.ConnectionString = Nothing
        Me.cboFromYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromYear.DecimalPoint = 0
        Me.cboFromYear.IncludeField = Nothing
        Me.cboFromYear.IncludeID = False
        Me.cboFromYear.Location = New System.Drawing.Point(227, 75)
        Me.cboFromYear.LookupDataBinding = Nothing
        Me.cboFromYear.MaxLength = Nothing
        Me.cboFromYear.Name = "cboFromYear"
        Me.cboFromYear.OrderBy = Nothing
        Me.cboFromYear.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromYear.ReturnValue = Nothing
        Me.cboFromYear.RowsPerPage = 0
        Me.cboFromYear.SetQuerry = Nothing
        Me.cboFromYear.Size = New System.Drawing.Size(211, 21)
        Me.cboFromYear.StarRankingField = Nothing
        Me.cboFromYear.TabIndex = 4
        Me.cboFromYear.WhereClause = Nothing
        '
        'lblFromYear
        '
        Me.lblFromYear.AutoSize = True
        Me.lblFromYear.BackColor = System.Drawing.Color.Transparent
        Me.lblFromYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromYear.Location = New System.Drawing.Point(14, 79)
        Me.lblFromYear.Name = "lblFromYear"
        Me.lblFromYear.Size = New System.Drawing.Size(64, 15)
        Me.lblFromYear.TabIndex = 3
        Me.lblFromYear.Text = "From Year"
        '
        'cboToYear
        '
        Me.cboToYear.AddFormDescription = Nothing
        Me.cboToYear.AddFormName = Nothing
        Me.cboToYear.AllowTextValidating = True
        Me.cboToYear.assemblyName = Nothing
        Me.cboToYear.BackColor = System.Drawing.Color.Transparent
        Me.cboToYear.ConnectionString = Nothing
        Me.cboToYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToYear.DecimalPoint = 0
        Me.cboToYear.IncludeField = Nothing
        Me.cboToYear.IncludeID = False
        Me.cboToYear.Location = New System.Drawing.Point(227, 102)
        Me.cboToYear.LookupDataBinding = Nothing
        Me.cboToYear.MaxLength = Nothing
        Me.cboToYear.Name = "cboToYear"
        Me.cboToYear.OrderBy = Nothing
        Me.cboToYear.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToYear.ReturnValue = Nothing
        Me.cboToYear.RowsPerPage = 0
        Me.cboToYear.SetQuerry = Nothing
        Me.cboToYear.Size = New System.Drawing.Size(211, 21)
        Me.cboToYear.StarRankingField = Nothing
        Me.cboToYear.TabIndex = 6
        Me.cboToYear.WhereClause = Nothing
        '
        'lblToYear
        '
        Me.lblToYear.AutoSize = True
        Me.lblToYear.BackColor = System.Drawing.Color.Transparent
        Me.lblToYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToYear.Location = New System.Drawing.Point(14, 105)
        Me.lblToYear.Name = "lblToYear"
        Me.lblToYear.Size = New System.Drawing.Size(49, 15)
        Me.lblToYear.TabIndex = 5
        Me.lblToYear.Text = "To Year"
        '
        'cboReportingPeriod
        '
        Me.cboReportingPeriod.AddFormDescription = Nothing
        Me.cboReportingPeriod.AddFormName = Nothing
        Me.cboReportingPeriod.AllowTextValidating = True
        Me.cboReportingPeriod.assemblyName = Nothing
        Me.cboReportingPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboReportingPeriod.ConnectionString = Nothing
        Me.cboReportingPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReportingPeriod.DecimalPoint = 0
        Me.cboReportingPeriod.IncludeField = Nothing
        Me.cboReportingPeriod.IncludeID = False
        Me.cboReportingPeriod.Location = New System.Drawing.Point(227, 129)
        Me.cboReportingPeriod.LookupDataBinding = Nothing
        Me.cboReportingPeriod.MaxLength = Nothing
        Me.cboReportingPeriod.Name = "cboReportingPeriod"
        Me.cboReportingPeriod.OrderBy = Nothing
        Me.cboReportingPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReportingPeriod.ReturnValue = Nothing
        Me.cboReportingPeriod.RowsPerPage = 0
        Me.cboReportingPeriod.SetQuerry = Nothing
        Me.cboReportingPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboReportingPeriod.StarRankingField = Nothing
        Me.cboReportingPeriod.TabIndex = 8
        Me.cboReportingPeriod.WhereClause = Nothing
        '
        'lblReportingPeriod
        '
        Me.lblReportingPeriod.AutoSize = True
        Me.lblReportingPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblReportingPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportingPeriod.Location = New System.Drawing.Point(14, 131)
        Me.lblReportingPeriod.Name = "lblReportingPeriod"
        Me.lblReportingPeriod.Size = New System.Drawing.Size(100, 15)
        Me.lblReportingPeriod.TabIndex = 7
        Me.lblReportingPeriod.Text = "Reporting Period"
        '
        'cboReportingPeriodLatestYr
        '
        Me.cboReportingPeriodLatestYr.AddFormDescription = Nothing
        Me.cboReportingPeriodLatestYr.AddFormName = Nothing
        Me.cboReportingPeriodLatestYr.AllowTextValidating = True
        Me.cboReportingPeriodLatestYr.assemblyName = Nothing
        Me.cboReportingPeriodLatestYr.BackColor = System.Drawing.Color.Transparent
        Me.cboReportingPeriodLatestYr.ConnectionString = Nothing
        Me.cboReportingPeriodLatestYr.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboReportingPeriodLatestYr.DecimalPoint = 0
        Me.cboReportingPeriodLatestYr.IncludeField = Nothing
        Me.cboReportingPeriodLatestYr.IncludeID = False
        Me.cboReportingPeriodLatestYr.Location = New System.Drawing.Point(227, 156)
        Me.cboReportingPeriodLatestYr.LookupDataBinding = Nothing
        Me.cboReportingPeriodLatestYr.MaxLength = Nothing
        Me.cboReportingPeriodLatestYr.Name = "cboReportingPeriodLatestYr"
        Me.cboReportingPeriodLatestYr.OrderBy = Nothing
        Me.cboReportingPeriodLatestYr.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboReportingPeriodLatestYr.ReturnValue = Nothing
        Me.cboReportingPeriodLatestYr.RowsPerPage = 0
        Me.cboReportingPeriodLatestYr.SetQuerry = Nothing
        Me.cboReportingPeriodLatestYr.Size = New System.Drawing.Size(211, 21)
        Me.cboReportingPeriodLatestYr.StarRankingField = Nothing
        Me.cboReportingPeriodLatestYr.TabIndex = 10
        Me.cboReportingPeriodLatestYr.WhereClause = Nothing
        '
        'lblReportingPeriodLatestYr
        '
        Me.lblReportingPeriodLatestYr.AutoSize = True
        Me.lblReportingPeriodLatestYr.BackColor = System.Drawing.Color.Transparent
        Me.lblReportingPeriodLatestYr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportingPeriodLatestYr.Location = New System.Drawing.Point(14, 159)
        Me.lblReportingPeriodLatestYr.Name = "lblReportingPeriodLatestYr"
        Me.lblReportingPeriodLatestYr.Size = New System.Drawing.Size(205, 15)
        Me.lblReportingPeriodLatestYr.TabIndex = 9
        Me.lblReportingPeriodLatestYr.Text = "Reporting Period for The Latest Year"
        '
        'chkYearLeft
        '
        Me.chkYearLeft.AutoSize = True
        Me.chkYearLeft.BackColor = System.Drawing.Color.Transparent
        Me.chkYearLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkYearLeft.Location = New System.Drawing.Point(455, 179)
        Me.chkYearLeft.Name = "chkYearLeft"
        Me.chkYearLeft.Size = New System.Drawing.Size(147, 19)
        Me.chkYearLeft.TabIndex = 21
        Me.chkYearLeft.TabStop = False
        Me.chkYearLeft.Text = "Latest Year on the Left"
        Me.chkYearLeft.UseVisualStyleBackColor = False
        '
        'chkCustomDetailTotalOnly
        '
        Me.chkCustomDetailTotalOnly.AutoSize = True
        Me.chkCustomDetailTotalOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCustomDetailTotalOnly.Location = New System.Drawing.Point(455, 204)
        Me.chkCustomDetailTotalOnly.Name = "chkCustomDetailTotalOnly"
        Me.chkCustomDetailTotalOnly.Size = New System.Drawing.Size(201, 19)
        Me.chkCustomDetailTotalOnly.TabIndex = 22
        Me.chkCustomDetailTotalOnly.TabStop = False
        Me.chkCustomDetailTotalOnly.Text = "Custom Detail - Show Total Only"
        Me.chkCustomDetailTotalOnly.UseVisualStyleBackColor = False
        '
        'Rpt_Reports_BSYearRange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(949, 397)
        Me.Name = "Rpt_Reports_BSYearRange"
        Me.Text = "Balance Sheet"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgReportList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail As System.Windows.Forms.CheckBox
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents cboDetails As DrateTix.FMerge_LookUp
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents lblSelectPeriodLine As System.Windows.Forms.Label
    Friend WithEvents lblFormatType As System.Windows.Forms.Label
    Friend WithEvents lblFormatTypeLine As System.Windows.Forms.Label
    Friend WithEvents cboReportingPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblReportingPeriod As System.Windows.Forms.Label
    Friend WithEvents cboToYear As DrateTix.FMerge_LookUp
    Friend WithEvents lblToYear As System.Windows.Forms.Label
    Friend WithEvents cboFromYear As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromYear As System.Windows.Forms.Label
    Friend WithEvents cboReportingPeriodLatestYr As DrateTix.FMerge_LookUp
    Friend WithEvents lblReportingPeriodLatestYr As System.Windows.Forms.Label
    Friend WithEvents chkYearLeft As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox
End Class
