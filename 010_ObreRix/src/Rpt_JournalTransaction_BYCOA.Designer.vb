<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_JournalTransaction_BYCOA
    Inherits DrateTix.bsFormSingle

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
        Me.lblFilterOptionLine = New System.Windows.Forms.Label
        Me.lblFilterOption = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboDetails = New DrateTix.FMerge_LookUp
        Me.lblView = New System.Windows.Forms.Label
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox
        Me.cboCOALevel4 = New DrateTix.FMerge_LookUp
        Me.lblCOA = New System.Windows.Forms.Label
        Me.cboFromYear = New DrateTix.FMerge_LookUp
        Me.lblFromYear = New System.Windows.Forms.Label
        Me.cboToYear = New DrateTix.FMerge_LookUp
        Me.lblToYear = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.cboToPeriod = New DrateTix.FMerge_LookUp
        Me.lblToPeriod = New System.Windows.Forms.Label
        Me.lblToTo = New System.Windows.Forms.Label
        Me.lblFromTo = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.chkDividendPLPreYear = New System.Windows.Forms.CheckBox
        Me.chkExcludeAutoReversal = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkExcludeAutoReversal)
        Me.bpnlBsForm.Controls.Add(Me.chkDividendPLPreYear)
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
        Me.bpnlBsForm.Controls.Add(Me.cboCOALevel4)
        Me.bpnlBsForm.Controls.Add(Me.lblCOA)
        Me.bpnlBsForm.Controls.Add(Me.chkRemoveZero)
        Me.bpnlBsForm.Controls.Add(Me.cboDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblView)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOption)
        Me.bpnlBsForm.Size = New System.Drawing.Size(684, 332)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOption, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblView, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkRemoveZero, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCOA, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboCOALevel4, 0)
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
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkDividendPLPreYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkExcludeAutoReversal, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(684, 25)
        Me.tlbBsForm.TabIndex = 25
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(135, 48)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(541, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "_________________________________________________________________________________________"
        '
        'lblFilterOption
        '
        Me.lblFilterOption.AutoSize = True
        Me.lblFilterOption.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption.Location = New System.Drawing.Point(23, 48)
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
        Me.cboEntity.Location = New System.Drawing.Point(123, 111)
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
        Me.cboEntity.TabIndex = 6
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
        Me.cboGroup.Location = New System.Drawing.Point(123, 84)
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
        Me.cboGroup.TabIndex = 4
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(50, 88)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 3
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(50, 114)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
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
        Me.cboDetails.Location = New System.Drawing.Point(123, 219)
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
        Me.cboDetails.TabIndex = 21
        Me.cboDetails.WhereClause = Nothing
        '
        'lblView
        '
        Me.lblView.AutoSize = True
        Me.lblView.BackColor = System.Drawing.Color.Transparent
        Me.lblView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblView.Location = New System.Drawing.Point(50, 222)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(45, 15)
        Me.lblView.TabIndex = 20
        Me.lblView.Text = "Sort By"
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero.Location = New System.Drawing.Point(123, 248)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 22
        Me.chkRemoveZero.TabStop = False
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'cboCOALevel4
        '
        Me.cboCOALevel4.AddFormDescription = Nothing
        Me.cboCOALevel4.AddFormName = Nothing
        Me.cboCOALevel4.AllowTextValidating = True
        Me.cboCOALevel4.assemblyName = Nothing
        Me.cboCOALevel4.BackColor = System.Drawing.Color.Transparent
        Me.cboCOALevel4.ConnectionString = Nothing
        Me.cboCOALevel4.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCOALevel4.DecimalPoint = 0
        Me.cboCOALevel4.IncludeField = Nothing
        Me.cboCOALevel4.IncludeID = False
        Me.cboCOALevel4.Location = New System.Drawing.Point(123, 138)
        Me.cboCOALevel4.LookupDataBinding = Nothing
        Me.cboCOALevel4.MaxLength = Nothing
        Me.cboCOALevel4.Name = "cboCOALevel4"
        Me.cboCOALevel4.OrderBy = Nothing
        Me.cboCOALevel4.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCOALevel4.ReturnValue = Nothing
        Me.cboCOALevel4.RowsPerPage = 0
        Me.cboCOALevel4.SetQuerry = Nothing
        Me.cboCOALevel4.Size = New System.Drawing.Size(212, 21)
        Me.cboCOALevel4.StarRankingField = Nothing
        Me.cboCOALevel4.TabIndex = 8
        Me.cboCOALevel4.WhereClause = Nothing
        '
        'lblCOA
        '
        Me.lblCOA.AutoSize = True
        Me.lblCOA.BackColor = System.Drawing.Color.Transparent
        Me.lblCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCOA.Location = New System.Drawing.Point(50, 142)
        Me.lblCOA.Name = "lblCOA"
        Me.lblCOA.Size = New System.Drawing.Size(73, 15)
        Me.lblCOA.TabIndex = 7
        Me.lblCOA.Text = "COA Level 4"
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
        Me.cboFromYear.Location = New System.Drawing.Point(123, 165)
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
        Me.cboFromYear.TabIndex = 11
        Me.cboFromYear.WhereClause = Nothing
        '
        'lblFromYear
        '
        Me.lblFromYear.AutoSize = True
        Me.lblFromYear.BackColor = System.Drawing.Color.Transparent
        Me.lblFromYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromYear.Location = New System.Drawing.Point(50, 168)
        Me.lblFromYear.Name = "lblFromYear"
        Me.lblFromYear.Size = New System.Drawing.Size(64, 15)
        Me.lblFromYear.TabIndex = 10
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
        Me.cboToYear.Location = New System.Drawing.Point(123, 192)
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
        Me.cboToYear.TabIndex = 16
        Me.cboToYear.WhereClause = Nothing
        '
        'lblToYear
        '
        Me.lblToYear.AutoSize = True
        Me.lblToYear.BackColor = System.Drawing.Color.Transparent
        Me.lblToYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToYear.Location = New System.Drawing.Point(50, 195)
        Me.lblToYear.Name = "lblToYear"
        Me.lblToYear.Size = New System.Drawing.Size(49, 15)
        Me.lblToYear.TabIndex = 15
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(447, 165)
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
        Me.cboFromPeriod.TabIndex = 14
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(397, 168)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 13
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
        Me.cboToPeriod.Location = New System.Drawing.Point(447, 192)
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
        Me.cboToPeriod.TabIndex = 19
        Me.cboToPeriod.WhereClause = Nothing
        '
        'lblToPeriod
        '
        Me.lblToPeriod.AutoSize = True
        Me.lblToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblToPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToPeriod.Location = New System.Drawing.Point(383, 195)
        Me.lblToPeriod.Name = "lblToPeriod"
        Me.lblToPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblToPeriod.TabIndex = 18
        Me.lblToPeriod.Text = "Period"
        '
        'lblToTo
        '
        Me.lblToTo.AutoSize = True
        Me.lblToTo.BackColor = System.Drawing.Color.Transparent
        Me.lblToTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToTo.Location = New System.Drawing.Point(365, 195)
        Me.lblToTo.Name = "lblToTo"
        Me.lblToTo.Size = New System.Drawing.Size(21, 15)
        Me.lblToTo.TabIndex = 17
        Me.lblToTo.Text = "To"
        '
        'lblFromTo
        '
        Me.lblFromTo.AutoSize = True
        Me.lblFromTo.BackColor = System.Drawing.Color.Transparent
        Me.lblFromTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromTo.Location = New System.Drawing.Point(365, 168)
        Me.lblFromTo.Name = "lblFromTo"
        Me.lblFromTo.Size = New System.Drawing.Size(36, 15)
        Me.lblFromTo.TabIndex = 12
        Me.lblFromTo.Text = "From"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.BottomLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(3, 300)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 24
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'chkDividendPLPreYear
        '
        Me.chkDividendPLPreYear.AutoSize = True
        Me.chkDividendPLPreYear.BackColor = System.Drawing.Color.Transparent
        Me.chkDividendPLPreYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDividendPLPreYear.Location = New System.Drawing.Point(368, 140)
        Me.chkDividendPLPreYear.Name = "chkDividendPLPreYear"
        Me.chkDividendPLPreYear.Size = New System.Drawing.Size(306, 19)
        Me.chkDividendPLPreYear.TabIndex = 9
        Me.chkDividendPLPreYear.Text = "Include Dividends and P/L Items For Previous Years"
        Me.chkDividendPLPreYear.UseVisualStyleBackColor = False
        Me.chkDividendPLPreYear.Visible = False
        '
        'chkExcludeAutoReversal
        '
        Me.chkExcludeAutoReversal.AutoSize = True
        Me.chkExcludeAutoReversal.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeAutoReversal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeAutoReversal.Location = New System.Drawing.Point(123, 273)
        Me.chkExcludeAutoReversal.Name = "chkExcludeAutoReversal"
        Me.chkExcludeAutoReversal.Size = New System.Drawing.Size(192, 19)
        Me.chkExcludeAutoReversal.TabIndex = 23
        Me.chkExcludeAutoReversal.Text = "Exclude Auto Reversal Journal"
        Me.chkExcludeAutoReversal.UseVisualStyleBackColor = False
        '
        'Rpt_JournalTransaction_BYCOA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 332)
        Me.Name = "Rpt_JournalTransaction_BYCOA"
        Me.Text = "Rpt_JournalTransaction_BYCOA"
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
    Public WithEvents cboDetails As DrateTix.FMerge_LookUp
    Public WithEvents lblView As System.Windows.Forms.Label
    Friend WithEvents cboCOALevel4 As DrateTix.FMerge_LookUp
    Friend WithEvents lblCOA As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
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
    Friend WithEvents chkDividendPLPreYear As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeAutoReversal As System.Windows.Forms.CheckBox
End Class
