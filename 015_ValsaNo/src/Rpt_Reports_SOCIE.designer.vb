<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_SOCIE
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
        Me.rdYearToQuarter = New System.Windows.Forms.RadioButton()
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
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.lblSelectPeriod = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.cboDetails = New DrateTix.FMerge_LookUp()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.lblReportTypeLine = New System.Windows.Forms.Label()
        Me.chkOCIAbovePL = New System.Windows.Forms.CheckBox()
        Me.chkHideAdjBalBf = New System.Windows.Forms.CheckBox()
        Me.chkHidePYA = New System.Windows.Forms.CheckBox()
        Me.chkHideOCI = New System.Windows.Forms.CheckBox()
        Me.chkHideOwnerTranx = New System.Windows.Forms.CheckBox()
        Me.chkVariance = New System.Windows.Forms.CheckBox()
        Me.lblSelectPeriodLine = New System.Windows.Forms.Label()
        Me.lblSelectPeriodLine2 = New System.Windows.Forms.Label()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriodLine2)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriodLine)
        Me.bpnlBsForm.Controls.Add(Me.chkVariance)
        Me.bpnlBsForm.Controls.Add(Me.chkHideOwnerTranx)
        Me.bpnlBsForm.Controls.Add(Me.chkHideOCI)
        Me.bpnlBsForm.Controls.Add(Me.chkHidePYA)
        Me.bpnlBsForm.Controls.Add(Me.chkHideAdjBalBf)
        Me.bpnlBsForm.Controls.Add(Me.chkOCIAbovePL)
        Me.bpnlBsForm.Controls.Add(Me.lblReportTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblDetails)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToQuarter)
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
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(799, 412)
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
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToQuarter, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportTypeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkOCIAbovePL, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkHideAdjBalBf, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkHidePYA, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkHideOCI, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkHideOwnerTranx, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriodLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriodLine2, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(799, 25)
        Me.tlbBsForm.TabIndex = 27
        '
        'rdYearToQuarter
        '
        Me.rdYearToQuarter.AutoSize = True
        Me.rdYearToQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter.Location = New System.Drawing.Point(31, 101)
        Me.rdYearToQuarter.Name = "rdYearToQuarter"
        Me.rdYearToQuarter.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter.TabIndex = 4
        Me.rdYearToQuarter.TabStop = True
        Me.rdYearToQuarter.Text = "Quarterly Report "
        Me.rdYearToQuarter.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod
        '
        Me.rdYearToPeriod.AutoSize = True
        Me.rdYearToPeriod.BackColor = System.Drawing.Color.Transparent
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
        Me.rdYearToDate.Checked = True
        Me.rdYearToDate.Location = New System.Drawing.Point(31, 124)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate.TabIndex = 5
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
        Me.cboEntity.Location = New System.Drawing.Point(106, 242)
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
        Me.cboEntity.TabIndex = 13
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
        Me.cboLevel.Location = New System.Drawing.Point(106, 269)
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
        Me.cboLevel.TabIndex = 15
        Me.cboLevel.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(28, 271)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel.TabIndex = 14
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
        Me.cboGroup.Location = New System.Drawing.Point(106, 215)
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
        Me.cboGroup.TabIndex = 11
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(28, 215)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 10
        Me.lblGroup.Text = "Group"
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero.Location = New System.Drawing.Point(339, 186)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 18
        Me.chkRemoveZero.TabStop = False
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail.Location = New System.Drawing.Point(339, 211)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(98, 19)
        Me.chkShowDetail.TabIndex = 19
        Me.chkShowDetail.TabStop = False
        Me.chkShowDetail.Text = "Include Code"
        Me.chkShowDetail.UseVisualStyleBackColor = False
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(28, 243)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 12
        Me.lblEntity.Text = "Entity"
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(28, 187)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 8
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
        Me.lblSelectPeriod.TabIndex = 6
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(106, 184)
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
        Me.cboFromPeriod.TabIndex = 9
        Me.cboFromPeriod.WhereClause = Nothing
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
        Me.cboDetails.Location = New System.Drawing.Point(106, 296)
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
        Me.cboDetails.TabIndex = 17
        Me.cboDetails.WhereClause = Nothing
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.Location = New System.Drawing.Point(28, 298)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(33, 15)
        Me.lblDetails.TabIndex = 16
        Me.lblDetails.Text = "View"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleRight
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Vertical
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(3, 379)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 27
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'lblReportTypeLine
        '
        Me.lblReportTypeLine.AutoSize = True
        Me.lblReportTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine.Location = New System.Drawing.Point(103, 48)
        Me.lblReportTypeLine.Name = "lblReportTypeLine"
        Me.lblReportTypeLine.Size = New System.Drawing.Size(643, 13)
        Me.lblReportTypeLine.TabIndex = 2
        Me.lblReportTypeLine.Text = "__________________________________________________________________________________________________________"
        '
        'chkOCIAbovePL
        '
        Me.chkOCIAbovePL.AutoSize = True
        Me.chkOCIAbovePL.BackColor = System.Drawing.Color.Transparent
        Me.chkOCIAbovePL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOCIAbovePL.Location = New System.Drawing.Point(339, 236)
        Me.chkOCIAbovePL.Name = "chkOCIAbovePL"
        Me.chkOCIAbovePL.Size = New System.Drawing.Size(212, 19)
        Me.chkOCIAbovePL.TabIndex = 20
        Me.chkOCIAbovePL.TabStop = False
        Me.chkOCIAbovePL.Text = "Place OCI above Profit for the Year"
        Me.chkOCIAbovePL.UseVisualStyleBackColor = False
        '
        'chkHideAdjBalBf
        '
        Me.chkHideAdjBalBf.AutoSize = True
        Me.chkHideAdjBalBf.BackColor = System.Drawing.Color.Transparent
        Me.chkHideAdjBalBf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideAdjBalBf.Location = New System.Drawing.Point(339, 283)
        Me.chkHideAdjBalBf.Name = "chkHideAdjBalBf"
        Me.chkHideAdjBalBf.Size = New System.Drawing.Size(109, 19)
        Me.chkHideAdjBalBf.TabIndex = 25
        Me.chkHideAdjBalBf.TabStop = False
        Me.chkHideAdjBalBf.Text = "Hide Adj Bal b/f"
        Me.chkHideAdjBalBf.UseVisualStyleBackColor = False
        '
        'chkHidePYA
        '
        Me.chkHidePYA.AutoSize = True
        Me.chkHidePYA.BackColor = System.Drawing.Color.Transparent
        Me.chkHidePYA.Checked = True
        Me.chkHidePYA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHidePYA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHidePYA.Location = New System.Drawing.Point(339, 308)
        Me.chkHidePYA.Name = "chkHidePYA"
        Me.chkHidePYA.Size = New System.Drawing.Size(77, 19)
        Me.chkHidePYA.TabIndex = 26
        Me.chkHidePYA.TabStop = False
        Me.chkHidePYA.Text = "Hide PYA"
        Me.chkHidePYA.UseVisualStyleBackColor = False
        '
        'chkHideOCI
        '
        Me.chkHideOCI.AutoSize = True
        Me.chkHideOCI.BackColor = System.Drawing.Color.Transparent
        Me.chkHideOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideOCI.Location = New System.Drawing.Point(570, 186)
        Me.chkHideOCI.Name = "chkHideOCI"
        Me.chkHideOCI.Size = New System.Drawing.Size(116, 19)
        Me.chkHideOCI.TabIndex = 21
        Me.chkHideOCI.TabStop = False
        Me.chkHideOCI.Text = "Hide OCI Details"
        Me.chkHideOCI.UseVisualStyleBackColor = False
        '
        'chkHideOwnerTranx
        '
        Me.chkHideOwnerTranx.AutoSize = True
        Me.chkHideOwnerTranx.BackColor = System.Drawing.Color.Transparent
        Me.chkHideOwnerTranx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideOwnerTranx.Location = New System.Drawing.Point(570, 211)
        Me.chkHideOwnerTranx.Name = "chkHideOwnerTranx"
        Me.chkHideOwnerTranx.Size = New System.Drawing.Size(166, 19)
        Me.chkHideOwnerTranx.TabIndex = 22
        Me.chkHideOwnerTranx.TabStop = False
        Me.chkHideOwnerTranx.Text = "Hide Owner Tranx Details"
        Me.chkHideOwnerTranx.UseVisualStyleBackColor = False
        '
        'chkVariance
        '
        Me.chkVariance.AutoSize = True
        Me.chkVariance.BackColor = System.Drawing.Color.Transparent
        Me.chkVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVariance.Location = New System.Drawing.Point(570, 236)
        Me.chkVariance.Name = "chkVariance"
        Me.chkVariance.Size = New System.Drawing.Size(103, 19)
        Me.chkVariance.TabIndex = 23
        Me.chkVariance.TabStop = False
        Me.chkVariance.Text = "Hide Variance"
        Me.chkVariance.UseVisualStyleBackColor = False
        '
        'lblSelectPeriodLine
        '
        Me.lblSelectPeriodLine.AutoSize = True
        Me.lblSelectPeriodLine.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriodLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectPeriodLine.Location = New System.Drawing.Point(124, 161)
        Me.lblSelectPeriodLine.Name = "lblSelectPeriodLine"
        Me.lblSelectPeriodLine.Size = New System.Drawing.Size(619, 13)
        Me.lblSelectPeriodLine.TabIndex = 7
        Me.lblSelectPeriodLine.Text = "______________________________________________________________________________________________________"
        '
        'lblSelectPeriodLine2
        '
        Me.lblSelectPeriodLine2.AutoSize = True
        Me.lblSelectPeriodLine2.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriodLine2.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectPeriodLine2.Location = New System.Drawing.Point(336, 258)
        Me.lblSelectPeriodLine2.Name = "lblSelectPeriodLine2"
        Me.lblSelectPeriodLine2.Size = New System.Drawing.Size(403, 13)
        Me.lblSelectPeriodLine2.TabIndex = 24
        Me.lblSelectPeriodLine2.Text = "__________________________________________________________________"
        '
        'Rpt_Reports_SOCIE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(799, 412)
        Me.Name = "Rpt_Reports_SOCIE"
        Me.Text = "Rpt_Reports_SOCIE"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rdYearToQuarter As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToPeriod As System.Windows.Forms.RadioButton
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
    Friend WithEvents cboDetails As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents chkHideAdjBalBf As System.Windows.Forms.CheckBox
    Friend WithEvents chkOCIAbovePL As System.Windows.Forms.CheckBox
    Friend WithEvents lblReportTypeLine As System.Windows.Forms.Label
    Friend WithEvents chkHidePYA As System.Windows.Forms.CheckBox
    Friend WithEvents chkVariance As System.Windows.Forms.CheckBox
    Friend WithEvents chkHideOwnerTranx As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelectPeriodLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriodLine2 As System.Windows.Forms.Label
    Friend WithEvents chkHideOCI As System.Windows.Forms.CheckBox
End Class
