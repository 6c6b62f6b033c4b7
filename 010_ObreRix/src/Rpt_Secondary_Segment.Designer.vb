<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Secondary_Segment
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
        Me.cboLevel = New DrateTix.FMerge_LookUp()
        Me.lblLevel = New System.Windows.Forms.Label()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail = New System.Windows.Forms.CheckBox()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine = New System.Windows.Forms.Label()
        Me.lblFilterOption = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.GrpReport = New System.Windows.Forms.GroupBox()
        Me.rdMainGroup = New System.Windows.Forms.RadioButton()
        Me.rdSubGroup = New System.Windows.Forms.RadioButton()
        Me.lblReportGroup = New System.Windows.Forms.Label()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.lblSectionALine = New System.Windows.Forms.Label()
        Me.lblSectionA = New System.Windows.Forms.Label()
        Me.cboSegmentTypeA = New DrateTix.FMerge_LookUp()
        Me.lblSegmentTypeA = New System.Windows.Forms.Label()
        Me.cboFilterOptionA = New DrateTix.FMerge_LookUp()
        Me.lblFilterOptionA = New System.Windows.Forms.Label()
        Me.cboFilterOptionB = New DrateTix.FMerge_LookUp()
        Me.lblFilterOptionB = New System.Windows.Forms.Label()
        Me.cboSegmentTypeB = New DrateTix.FMerge_LookUp()
        Me.lblSegmentTypeB = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.bpnlBsForm.SuspendLayout()
        Me.GrpReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.cboFilterOptionB)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionB)
        Me.bpnlBsForm.Controls.Add(Me.cboSegmentTypeB)
        Me.bpnlBsForm.Controls.Add(Me.lblSegmentTypeB)
        Me.bpnlBsForm.Controls.Add(Me.Label7)
        Me.bpnlBsForm.Controls.Add(Me.Label8)
        Me.bpnlBsForm.Controls.Add(Me.cboFilterOptionA)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionA)
        Me.bpnlBsForm.Controls.Add(Me.cboSegmentTypeA)
        Me.bpnlBsForm.Controls.Add(Me.lblSegmentTypeA)
        Me.bpnlBsForm.Controls.Add(Me.lblSectionALine)
        Me.bpnlBsForm.Controls.Add(Me.lblSectionA)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.GrpReport)
        Me.bpnlBsForm.Controls.Add(Me.lblReportGroup)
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
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOption)
        Me.bpnlBsForm.Size = New System.Drawing.Size(569, 441)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOption, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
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
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.GrpReport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSectionA, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSectionALine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSegmentTypeA, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboSegmentTypeA, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionA, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFilterOptionA, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label8, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSegmentTypeB, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboSegmentTypeB, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionB, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFilterOptionB, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(569, 27)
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
        Me.cboLevel.Location = New System.Drawing.Point(146, 332)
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
        Me.cboLevel.TabIndex = 24
        Me.cboLevel.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(51, 336)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(33, 15)
        Me.lblLevel.TabIndex = 23
        Me.lblLevel.Text = "View"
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
        Me.cboGroup.Location = New System.Drawing.Point(145, 280)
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
        Me.cboGroup.TabIndex = 20
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(51, 283)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 19
        Me.lblGroup.Text = "Group"
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero.Location = New System.Drawing.Point(146, 359)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 25
        Me.chkRemoveZero.TabStop = False
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail.Location = New System.Drawing.Point(145, 384)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail.TabIndex = 26
        Me.chkShowDetail.TabStop = False
        Me.chkShowDetail.Text = "Include Account Code"
        Me.chkShowDetail.UseVisualStyleBackColor = False
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(51, 310)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 21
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(146, 254)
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
        Me.cboFromPeriod.TabIndex = 18
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(51, 257)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 17
        Me.lblFromPeriod.Text = "Period"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(124, 232)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(409, 13)
        Me.lblFilterOptionLine.TabIndex = 16
        Me.lblFilterOptionLine.Text = "___________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblFilterOption
        '
        Me.lblFilterOption.AutoSize = True
        Me.lblFilterOption.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption.Location = New System.Drawing.Point(12, 232)
        Me.lblFilterOption.Name = "lblFilterOption"
        Me.lblFilterOption.Size = New System.Drawing.Size(106, 15)
        Me.lblFilterOption.TabIndex = 15
        Me.lblFilterOption.Text = "Filtering Option"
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
        Me.cboEntity.Location = New System.Drawing.Point(145, 306)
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
        Me.cboEntity.TabIndex = 22
        Me.cboEntity.WhereClause = Nothing
        '
        'GrpReport
        '
        Me.GrpReport.BackColor = System.Drawing.Color.Transparent
        Me.GrpReport.Controls.Add(Me.rdMainGroup)
        Me.GrpReport.Controls.Add(Me.rdSubGroup)
        Me.GrpReport.ForeColor = System.Drawing.Color.Black
        Me.GrpReport.Location = New System.Drawing.Point(136, 34)
        Me.GrpReport.Name = "GrpReport"
        Me.GrpReport.Size = New System.Drawing.Size(406, 36)
        Me.GrpReport.TabIndex = 2
        Me.GrpReport.TabStop = False
        '
        'rdMainGroup
        '
        Me.rdMainGroup.AutoSize = True
        Me.rdMainGroup.BackColor = System.Drawing.Color.Transparent
        Me.rdMainGroup.Location = New System.Drawing.Point(120, 13)
        Me.rdMainGroup.Name = "rdMainGroup"
        Me.rdMainGroup.Size = New System.Drawing.Size(95, 17)
        Me.rdMainGroup.TabIndex = 2
        Me.rdMainGroup.Text = "By Main Group"
        Me.rdMainGroup.UseVisualStyleBackColor = False
        '
        'rdSubGroup
        '
        Me.rdSubGroup.AutoSize = True
        Me.rdSubGroup.BackColor = System.Drawing.Color.Transparent
        Me.rdSubGroup.Checked = True
        Me.rdSubGroup.Location = New System.Drawing.Point(6, 13)
        Me.rdSubGroup.Name = "rdSubGroup"
        Me.rdSubGroup.Size = New System.Drawing.Size(91, 17)
        Me.rdSubGroup.TabIndex = 1
        Me.rdSubGroup.TabStop = True
        Me.rdSubGroup.Text = "By Sub Group"
        Me.rdSubGroup.UseVisualStyleBackColor = False
        '
        'lblReportGroup
        '
        Me.lblReportGroup.AutoSize = True
        Me.lblReportGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblReportGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportGroup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportGroup.Location = New System.Drawing.Point(12, 46)
        Me.lblReportGroup.Name = "lblReportGroup"
        Me.lblReportGroup.Size = New System.Drawing.Size(107, 15)
        Me.lblReportGroup.TabIndex = 1
        Me.lblReportGroup.Text = "Segment Group"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(4, 410)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 27
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'lblSectionALine
        '
        Me.lblSectionALine.AutoSize = True
        Me.lblSectionALine.BackColor = System.Drawing.Color.Transparent
        Me.lblSectionALine.ForeColor = System.Drawing.Color.Gray
        Me.lblSectionALine.Location = New System.Drawing.Point(186, 80)
        Me.lblSectionALine.Name = "lblSectionALine"
        Me.lblSectionALine.Size = New System.Drawing.Size(349, 13)
        Me.lblSectionALine.TabIndex = 4
        Me.lblSectionALine.Text = "_________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSectionA
        '
        Me.lblSectionA.AutoSize = True
        Me.lblSectionA.BackColor = System.Drawing.Color.Transparent
        Me.lblSectionA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSectionA.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSectionA.Location = New System.Drawing.Point(12, 80)
        Me.lblSectionA.Name = "lblSectionA"
        Me.lblSectionA.Size = New System.Drawing.Size(176, 15)
        Me.lblSectionA.TabIndex = 3
        Me.lblSectionA.Text = "Setion A Report Filtering : "
        '
        'cboSegmentTypeA
        '
        Me.cboSegmentTypeA.AddFormDescription = Nothing
        Me.cboSegmentTypeA.AddFormName = Nothing
        Me.cboSegmentTypeA.AllowTextValidating = True
        Me.cboSegmentTypeA.assemblyName = Nothing
        Me.cboSegmentTypeA.BackColor = System.Drawing.Color.Transparent
        Me.cboSegmentTypeA.ConnectionString = Nothing
        Me.cboSegmentTypeA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSegmentTypeA.DecimalPoint = 0
        Me.cboSegmentTypeA.IncludeField = Nothing
        Me.cboSegmentTypeA.IncludeID = False
        Me.cboSegmentTypeA.Location = New System.Drawing.Point(146, 102)
        Me.cboSegmentTypeA.LookupDataBinding = Nothing
        Me.cboSegmentTypeA.MaxLength = Nothing
        Me.cboSegmentTypeA.Name = "cboSegmentTypeA"
        Me.cboSegmentTypeA.OrderBy = Nothing
        Me.cboSegmentTypeA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSegmentTypeA.ReturnValue = Nothing
        Me.cboSegmentTypeA.RowsPerPage = 0
        Me.cboSegmentTypeA.SetQuerry = Nothing
        Me.cboSegmentTypeA.Size = New System.Drawing.Size(212, 21)
        Me.cboSegmentTypeA.StarRankingField = Nothing
        Me.cboSegmentTypeA.TabIndex = 6
        Me.cboSegmentTypeA.WhereClause = Nothing
        '
        'lblSegmentTypeA
        '
        Me.lblSegmentTypeA.AutoSize = True
        Me.lblSegmentTypeA.BackColor = System.Drawing.Color.Transparent
        Me.lblSegmentTypeA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSegmentTypeA.Location = New System.Drawing.Point(51, 106)
        Me.lblSegmentTypeA.Name = "lblSegmentTypeA"
        Me.lblSegmentTypeA.Size = New System.Drawing.Size(86, 15)
        Me.lblSegmentTypeA.TabIndex = 5
        Me.lblSegmentTypeA.Text = "Segment Type"
        '
        'cboFilterOptionA
        '
        Me.cboFilterOptionA.AddFormDescription = Nothing
        Me.cboFilterOptionA.AddFormName = Nothing
        Me.cboFilterOptionA.AllowTextValidating = True
        Me.cboFilterOptionA.assemblyName = Nothing
        Me.cboFilterOptionA.BackColor = System.Drawing.Color.Transparent
        Me.cboFilterOptionA.ConnectionString = Nothing
        Me.cboFilterOptionA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFilterOptionA.DecimalPoint = 0
        Me.cboFilterOptionA.IncludeField = Nothing
        Me.cboFilterOptionA.IncludeID = False
        Me.cboFilterOptionA.Location = New System.Drawing.Point(145, 128)
        Me.cboFilterOptionA.LookupDataBinding = Nothing
        Me.cboFilterOptionA.MaxLength = Nothing
        Me.cboFilterOptionA.Name = "cboFilterOptionA"
        Me.cboFilterOptionA.OrderBy = Nothing
        Me.cboFilterOptionA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFilterOptionA.ReturnValue = Nothing
        Me.cboFilterOptionA.RowsPerPage = 0
        Me.cboFilterOptionA.SetQuerry = Nothing
        Me.cboFilterOptionA.Size = New System.Drawing.Size(212, 21)
        Me.cboFilterOptionA.StarRankingField = Nothing
        Me.cboFilterOptionA.TabIndex = 8
        Me.cboFilterOptionA.WhereClause = Nothing
        '
        'lblFilterOptionA
        '
        Me.lblFilterOptionA.AutoSize = True
        Me.lblFilterOptionA.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterOptionA.Location = New System.Drawing.Point(51, 131)
        Me.lblFilterOptionA.Name = "lblFilterOptionA"
        Me.lblFilterOptionA.Size = New System.Drawing.Size(73, 15)
        Me.lblFilterOptionA.TabIndex = 7
        Me.lblFilterOptionA.Text = "Filter Option"
        '
        'cboFilterOptionB
        '
        Me.cboFilterOptionB.AddFormDescription = Nothing
        Me.cboFilterOptionB.AddFormName = Nothing
        Me.cboFilterOptionB.AllowTextValidating = True
        Me.cboFilterOptionB.assemblyName = Nothing
        Me.cboFilterOptionB.BackColor = System.Drawing.Color.Transparent
        Me.cboFilterOptionB.ConnectionString = Nothing
        Me.cboFilterOptionB.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFilterOptionB.DecimalPoint = 0
        Me.cboFilterOptionB.IncludeField = Nothing
        Me.cboFilterOptionB.IncludeID = False
        Me.cboFilterOptionB.Location = New System.Drawing.Point(145, 203)
        Me.cboFilterOptionB.LookupDataBinding = Nothing
        Me.cboFilterOptionB.MaxLength = Nothing
        Me.cboFilterOptionB.Name = "cboFilterOptionB"
        Me.cboFilterOptionB.OrderBy = Nothing
        Me.cboFilterOptionB.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFilterOptionB.ReturnValue = Nothing
        Me.cboFilterOptionB.RowsPerPage = 0
        Me.cboFilterOptionB.SetQuerry = Nothing
        Me.cboFilterOptionB.Size = New System.Drawing.Size(212, 21)
        Me.cboFilterOptionB.StarRankingField = Nothing
        Me.cboFilterOptionB.TabIndex = 14
        Me.cboFilterOptionB.WhereClause = Nothing
        '
        'lblFilterOptionB
        '
        Me.lblFilterOptionB.AutoSize = True
        Me.lblFilterOptionB.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterOptionB.Location = New System.Drawing.Point(51, 205)
        Me.lblFilterOptionB.Name = "lblFilterOptionB"
        Me.lblFilterOptionB.Size = New System.Drawing.Size(73, 15)
        Me.lblFilterOptionB.TabIndex = 13
        Me.lblFilterOptionB.Text = "Filter Option"
        '
        'cboSegmentTypeB
        '
        Me.cboSegmentTypeB.AddFormDescription = Nothing
        Me.cboSegmentTypeB.AddFormName = Nothing
        Me.cboSegmentTypeB.AllowTextValidating = True
        Me.cboSegmentTypeB.assemblyName = Nothing
        Me.cboSegmentTypeB.BackColor = System.Drawing.Color.Transparent
        Me.cboSegmentTypeB.ConnectionString = Nothing
        Me.cboSegmentTypeB.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSegmentTypeB.DecimalPoint = 0
        Me.cboSegmentTypeB.IncludeField = Nothing
        Me.cboSegmentTypeB.IncludeID = False
        Me.cboSegmentTypeB.Location = New System.Drawing.Point(146, 177)
        Me.cboSegmentTypeB.LookupDataBinding = Nothing
        Me.cboSegmentTypeB.MaxLength = Nothing
        Me.cboSegmentTypeB.Name = "cboSegmentTypeB"
        Me.cboSegmentTypeB.OrderBy = Nothing
        Me.cboSegmentTypeB.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSegmentTypeB.ReturnValue = Nothing
        Me.cboSegmentTypeB.RowsPerPage = 0
        Me.cboSegmentTypeB.SetQuerry = Nothing
        Me.cboSegmentTypeB.Size = New System.Drawing.Size(212, 21)
        Me.cboSegmentTypeB.StarRankingField = Nothing
        Me.cboSegmentTypeB.TabIndex = 12
        Me.cboSegmentTypeB.WhereClause = Nothing
        '
        'lblSegmentTypeB
        '
        Me.lblSegmentTypeB.AutoSize = True
        Me.lblSegmentTypeB.BackColor = System.Drawing.Color.Transparent
        Me.lblSegmentTypeB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSegmentTypeB.Location = New System.Drawing.Point(51, 181)
        Me.lblSegmentTypeB.Name = "lblSegmentTypeB"
        Me.lblSegmentTypeB.Size = New System.Drawing.Size(86, 15)
        Me.lblSegmentTypeB.TabIndex = 11
        Me.lblSegmentTypeB.Text = "Segment Type"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(186, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(349, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "_________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label8.Location = New System.Drawing.Point(12, 155)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(177, 15)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Setion B Report Filtering : "
        '
        'Rpt_Secondary_Segment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(569, 441)
        Me.Name = "Rpt_Secondary_Segment"
        Me.Text = "Secondary Disclosure "
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.GrpReport.ResumeLayout(False)
        Me.GrpReport.PerformLayout()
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
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterOption As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents GrpReport As System.Windows.Forms.GroupBox
    Friend WithEvents rdMainGroup As System.Windows.Forms.RadioButton
    Friend WithEvents rdSubGroup As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportGroup As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents lblSectionALine As System.Windows.Forms.Label
    Friend WithEvents lblSectionA As System.Windows.Forms.Label
    Friend WithEvents cboFilterOptionB As DrateTix.FMerge_LookUp
    Friend WithEvents lblFilterOptionB As System.Windows.Forms.Label
    Friend WithEvents cboSegmentTypeB As DrateTix.FMerge_LookUp
    Friend WithEvents lblSegmentTypeB As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboFilterOptionA As DrateTix.FMerge_LookUp
    Friend WithEvents lblFilterOptionA As System.Windows.Forms.Label
    Friend WithEvents cboSegmentTypeA As DrateTix.FMerge_LookUp
    Friend WithEvents lblSegmentTypeA As System.Windows.Forms.Label
End Class
