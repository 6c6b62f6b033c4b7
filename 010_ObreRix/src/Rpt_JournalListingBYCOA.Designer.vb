<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_JournalListingBYCOA
    Inherits bsFormSingle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFilterOptionLine = New System.Windows.Forms.Label()
        Me.lblFilterOption = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboView = New DrateTix.FMerge_LookUp()
        Me.lblView = New System.Windows.Forms.Label()
        Me.cboFromYear = New DrateTix.FMerge_LookUp()
        Me.lblFromYear = New System.Windows.Forms.Label()
        Me.cboToYear = New DrateTix.FMerge_LookUp()
        Me.lblToYear = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.cboToPeriod = New DrateTix.FMerge_LookUp()
        Me.lblToPeriod = New System.Windows.Forms.Label()
        Me.lblToTo = New System.Windows.Forms.Label()
        Me.lblFromTo = New System.Windows.Forms.Label()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.cboAgrEntity = New DrateTix.FMerge_LookUp()
        Me.cboAgrGroup = New DrateTix.FMerge_LookUp()
        Me.lblAgrGroup = New System.Windows.Forms.Label()
        Me.lblAgrEntity = New System.Windows.Forms.Label()
        Me.cboSortBy = New DrateTix.FMerge_LookUp()
        Me.lblSortBy = New System.Windows.Forms.Label()
        Me.chkExcludeAutoReversal = New System.Windows.Forms.CheckBox()
        Me.chkChangePLDivtoRE = New System.Windows.Forms.CheckBox()
        Me.chkAllGroup = New System.Windows.Forms.CheckBox()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkAllGroup)
        Me.bpnlBsForm.Controls.Add(Me.chkChangePLDivtoRE)
        Me.bpnlBsForm.Controls.Add(Me.chkExcludeAutoReversal)
        Me.bpnlBsForm.Controls.Add(Me.cboSortBy)
        Me.bpnlBsForm.Controls.Add(Me.lblSortBy)
        Me.bpnlBsForm.Controls.Add(Me.cboAgrEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboAgrGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblAgrGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblAgrEntity)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.lblToTo)
        Me.bpnlBsForm.Controls.Add(Me.lblFromTo)
        Me.bpnlBsForm.Controls.Add(Me.cboToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboToYear)
        Me.bpnlBsForm.Controls.Add(Me.lblToYear)
        Me.bpnlBsForm.Controls.Add(Me.cboFromYear)
        Me.bpnlBsForm.Controls.Add(Me.lblFromYear)
        Me.bpnlBsForm.Controls.Add(Me.cboView)
        Me.bpnlBsForm.Controls.Add(Me.lblView)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOption)
        Me.bpnlBsForm.Size = New System.Drawing.Size(584, 391)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOption, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblView, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboView, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromTo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblToTo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblAgrEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblAgrGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboAgrGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboAgrEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSortBy, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboSortBy, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkExcludeAutoReversal, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkChangePLDivtoRE, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAllGroup, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(584, 25)
        Me.tlbBsForm.TabIndex = 29
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(135, 34)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(433, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "_______________________________________________________________________"
        '
        'lblFilterOption
        '
        Me.lblFilterOption.AutoSize = True
        Me.lblFilterOption.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption.Location = New System.Drawing.Point(23, 34)
        Me.lblFilterOption.Name = "lblFilterOption"
        Me.lblFilterOption.Size = New System.Drawing.Size(106, 15)
        Me.lblFilterOption.TabIndex = 1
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
        Me.cboEntity.Location = New System.Drawing.Point(202, 184)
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
        Me.cboGroup.Location = New System.Drawing.Point(202, 159)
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
        Me.cboGroup.TabIndex = 14
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(41, 162)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 13
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(41, 188)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 16
        Me.lblEntity.Text = "Entity"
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
        Me.cboView.Location = New System.Drawing.Point(202, 259)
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
        Me.cboView.TabIndex = 23
        Me.cboView.WhereClause = Nothing
        '
        'lblView
        '
        Me.lblView.AutoSize = True
        Me.lblView.BackColor = System.Drawing.Color.Transparent
        Me.lblView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblView.Location = New System.Drawing.Point(41, 262)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(33, 15)
        Me.lblView.TabIndex = 22
        Me.lblView.Text = "View"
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
        Me.cboFromYear.Location = New System.Drawing.Point(202, 59)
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
        Me.lblFromYear.Location = New System.Drawing.Point(41, 62)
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
        Me.cboToYear.Location = New System.Drawing.Point(202, 109)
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
        Me.cboToYear.TabIndex = 9
        Me.cboToYear.WhereClause = Nothing
        '
        'lblToYear
        '
        Me.lblToYear.AutoSize = True
        Me.lblToYear.BackColor = System.Drawing.Color.Transparent
        Me.lblToYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToYear.Location = New System.Drawing.Point(41, 113)
        Me.lblToYear.Name = "lblToYear"
        Me.lblToYear.Size = New System.Drawing.Size(49, 15)
        Me.lblToYear.TabIndex = 8
        Me.lblToYear.Text = "To Year"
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(202, 84)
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
        Me.cboFromPeriod.TabIndex = 7
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(75, 88)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 6
        Me.lblFromPeriod.Text = "Period"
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
        Me.cboToPeriod.Location = New System.Drawing.Point(202, 134)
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
        Me.cboToPeriod.TabIndex = 12
        Me.cboToPeriod.WhereClause = Nothing
        '
        'lblToPeriod
        '
        Me.lblToPeriod.AutoSize = True
        Me.lblToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPeriod.Location = New System.Drawing.Point(60, 137)
        Me.lblToPeriod.Name = "lblToPeriod"
        Me.lblToPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblToPeriod.TabIndex = 11
        Me.lblToPeriod.Text = "Period"
        '
        'lblToTo
        '
        Me.lblToTo.AutoSize = True
        Me.lblToTo.BackColor = System.Drawing.Color.Transparent
        Me.lblToTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToTo.Location = New System.Drawing.Point(41, 137)
        Me.lblToTo.Name = "lblToTo"
        Me.lblToTo.Size = New System.Drawing.Size(21, 15)
        Me.lblToTo.TabIndex = 10
        Me.lblToTo.Text = "To"
        '
        'lblFromTo
        '
        Me.lblFromTo.AutoSize = True
        Me.lblFromTo.BackColor = System.Drawing.Color.Transparent
        Me.lblFromTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromTo.Location = New System.Drawing.Point(41, 88)
        Me.lblFromTo.Name = "lblFromTo"
        Me.lblFromTo.Size = New System.Drawing.Size(36, 15)
        Me.lblFromTo.TabIndex = 5
        Me.lblFromTo.Text = "From"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = CType(16, FMergeControl.FMerge_CheckBoxThm.Align)
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(3, 359)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 28
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'cboAgrEntity
        '
        Me.cboAgrEntity.AddFormDescription = Nothing
        Me.cboAgrEntity.AddFormName = Nothing
        Me.cboAgrEntity.AllowTextValidating = True
        Me.cboAgrEntity.assemblyName = Nothing
        Me.cboAgrEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboAgrEntity.ConnectionString = Nothing
        Me.cboAgrEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAgrEntity.DecimalPoint = 0
        Me.cboAgrEntity.IncludeField = Nothing
        Me.cboAgrEntity.IncludeID = False
        Me.cboAgrEntity.Location = New System.Drawing.Point(202, 234)
        Me.cboAgrEntity.LookupDataBinding = Nothing
        Me.cboAgrEntity.MaxLength = Nothing
        Me.cboAgrEntity.Name = "cboAgrEntity"
        Me.cboAgrEntity.OrderBy = Nothing
        Me.cboAgrEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAgrEntity.ReturnValue = Nothing
        Me.cboAgrEntity.RowsPerPage = 0
        Me.cboAgrEntity.SetQuerry = Nothing
        Me.cboAgrEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboAgrEntity.StarRankingField = Nothing
        Me.cboAgrEntity.TabIndex = 21
        Me.cboAgrEntity.WhereClause = Nothing
        '
        'cboAgrGroup
        '
        Me.cboAgrGroup.AddFormDescription = Nothing
        Me.cboAgrGroup.AddFormName = Nothing
        Me.cboAgrGroup.AllowTextValidating = True
        Me.cboAgrGroup.assemblyName = Nothing
        Me.cboAgrGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboAgrGroup.ConnectionString = Nothing
        Me.cboAgrGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAgrGroup.DecimalPoint = 0
        Me.cboAgrGroup.IncludeField = Nothing
        Me.cboAgrGroup.IncludeID = False
        Me.cboAgrGroup.Location = New System.Drawing.Point(202, 209)
        Me.cboAgrGroup.LookupDataBinding = Nothing
        Me.cboAgrGroup.MaxLength = Nothing
        Me.cboAgrGroup.Name = "cboAgrGroup"
        Me.cboAgrGroup.OrderBy = Nothing
        Me.cboAgrGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAgrGroup.ReturnValue = Nothing
        Me.cboAgrGroup.RowsPerPage = 0
        Me.cboAgrGroup.SetQuerry = Nothing
        Me.cboAgrGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboAgrGroup.StarRankingField = Nothing
        Me.cboAgrGroup.TabIndex = 19
        Me.cboAgrGroup.WhereClause = Nothing
        '
        'lblAgrGroup
        '
        Me.lblAgrGroup.AutoSize = True
        Me.lblAgrGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblAgrGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgrGroup.Location = New System.Drawing.Point(41, 212)
        Me.lblAgrGroup.Name = "lblAgrGroup"
        Me.lblAgrGroup.Size = New System.Drawing.Size(142, 15)
        Me.lblAgrGroup.TabIndex = 18
        Me.lblAgrGroup.Text = "Aggregate Code 1 Group"
        '
        'lblAgrEntity
        '
        Me.lblAgrEntity.AutoSize = True
        Me.lblAgrEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblAgrEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAgrEntity.Location = New System.Drawing.Point(41, 238)
        Me.lblAgrEntity.Name = "lblAgrEntity"
        Me.lblAgrEntity.Size = New System.Drawing.Size(137, 15)
        Me.lblAgrEntity.TabIndex = 20
        Me.lblAgrEntity.Text = "Aggregate Code 1 Entity"
        '
        'cboSortBy
        '
        Me.cboSortBy.AddFormDescription = Nothing
        Me.cboSortBy.AddFormName = Nothing
        Me.cboSortBy.AllowTextValidating = True
        Me.cboSortBy.assemblyName = Nothing
        Me.cboSortBy.BackColor = System.Drawing.Color.Transparent
        Me.cboSortBy.ConnectionString = Nothing
        Me.cboSortBy.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSortBy.DecimalPoint = 0
        Me.cboSortBy.IncludeField = Nothing
        Me.cboSortBy.IncludeID = False
        Me.cboSortBy.Location = New System.Drawing.Point(202, 284)
        Me.cboSortBy.LookupDataBinding = Nothing
        Me.cboSortBy.MaxLength = Nothing
        Me.cboSortBy.Name = "cboSortBy"
        Me.cboSortBy.OrderBy = Nothing
        Me.cboSortBy.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSortBy.ReturnValue = Nothing
        Me.cboSortBy.RowsPerPage = 0
        Me.cboSortBy.SetQuerry = Nothing
        Me.cboSortBy.Size = New System.Drawing.Size(212, 21)
        Me.cboSortBy.StarRankingField = Nothing
        Me.cboSortBy.TabIndex = 25
        Me.cboSortBy.WhereClause = Nothing
        '
        'lblSortBy
        '
        Me.lblSortBy.AutoSize = True
        Me.lblSortBy.BackColor = System.Drawing.Color.Transparent
        Me.lblSortBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSortBy.Location = New System.Drawing.Point(41, 287)
        Me.lblSortBy.Name = "lblSortBy"
        Me.lblSortBy.Size = New System.Drawing.Size(45, 15)
        Me.lblSortBy.TabIndex = 24
        Me.lblSortBy.Text = "Sort By"
        '
        'chkExcludeAutoReversal
        '
        Me.chkExcludeAutoReversal.AutoSize = True
        Me.chkExcludeAutoReversal.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeAutoReversal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeAutoReversal.Location = New System.Drawing.Point(41, 313)
        Me.chkExcludeAutoReversal.Name = "chkExcludeAutoReversal"
        Me.chkExcludeAutoReversal.Size = New System.Drawing.Size(275, 19)
        Me.chkExcludeAutoReversal.TabIndex = 26
        Me.chkExcludeAutoReversal.TabStop = False
        Me.chkExcludeAutoReversal.Text = "Exclude Journal and its Auto Reversal Journal"
        Me.chkExcludeAutoReversal.UseVisualStyleBackColor = False
        '
        'chkChangePLDivtoRE
        '
        Me.chkChangePLDivtoRE.AutoSize = True
        Me.chkChangePLDivtoRE.BackColor = System.Drawing.Color.Transparent
        Me.chkChangePLDivtoRE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkChangePLDivtoRE.Location = New System.Drawing.Point(41, 334)
        Me.chkChangePLDivtoRE.Name = "chkChangePLDivtoRE"
        Me.chkChangePLDivtoRE.Size = New System.Drawing.Size(405, 19)
        Me.chkChangePLDivtoRE.TabIndex = 27
        Me.chkChangePLDivtoRE.TabStop = False
        Me.chkChangePLDivtoRE.Text = "Change past year's SOPL items and dividends into Retained Earnings"
        Me.chkChangePLDivtoRE.UseVisualStyleBackColor = False
        '
        'chkAllGroup
        '
        Me.chkAllGroup.AutoSize = True
        Me.chkAllGroup.BackColor = System.Drawing.Color.Transparent
        Me.chkAllGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllGroup.Location = New System.Drawing.Point(433, 160)
        Me.chkAllGroup.Name = "chkAllGroup"
        Me.chkAllGroup.Size = New System.Drawing.Size(76, 19)
        Me.chkAllGroup.TabIndex = 15
        Me.chkAllGroup.TabStop = False
        Me.chkAllGroup.Text = "All Group"
        Me.chkAllGroup.UseVisualStyleBackColor = False
        '
        'Rpt_JournalListingBYCOA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 391)
        Me.Name = "Rpt_JournalListingBYCOA"
        Me.Text = "Rpt_JournalListingBYCOA"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterOption As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents cboView As DrateTix.FMerge_LookUp
    Public WithEvents lblView As System.Windows.Forms.Label
    Friend WithEvents cboToPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblToPeriod As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents cboToYear As DrateTix.FMerge_LookUp
    Public WithEvents lblToYear As System.Windows.Forms.Label
    Friend WithEvents cboFromYear As DrateTix.FMerge_LookUp
    Public WithEvents lblFromYear As System.Windows.Forms.Label
    Public WithEvents lblToTo As System.Windows.Forms.Label
    Public WithEvents lblFromTo As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents cboAgrEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboAgrGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblAgrGroup As System.Windows.Forms.Label
    Friend WithEvents lblAgrEntity As System.Windows.Forms.Label
    Public WithEvents cboSortBy As DrateTix.FMerge_LookUp
    Public WithEvents lblSortBy As System.Windows.Forms.Label
    Friend WithEvents chkAllGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkChangePLDivtoRE As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeAutoReversal As System.Windows.Forms.CheckBox
End Class
