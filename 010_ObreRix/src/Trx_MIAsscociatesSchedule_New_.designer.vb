<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_MIAsscociatesSchedule
    Inherits bsForm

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
        Me.components = New System.ComponentModel.Container
        Me.cboPercentageShareHolding = New DrateTix.FMerge_LookUp
        Me.lblPercenatageShareHolding = New System.Windows.Forms.Label
        Me.cboType = New DrateTix.FMerge_LookUp
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblSelection = New System.Windows.Forms.Label
        Me.lblSelectionLine = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.lbldate = New System.Windows.Forms.Label
        Me.lblTransactionType = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.chkIsGroup = New System.Windows.Forms.CheckBox
        Me.lblDetails = New System.Windows.Forms.Label
        Me.lblDetailsLine = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.ImgbtnGenerate = New VbPowerPack.ImageButton
        Me.cboAccount = New DrateTix.FMerge_LookUp
        Me.lblCboAccount = New System.Windows.Forms.Label
        Me.txtTotalCredit = New DrateTix.FMerge_NumberBox
        Me.lblTotal = New System.Windows.Forms.Label
        Me.txtTotalDebit = New DrateTix.FMerge_NumberBox
        Me.txtResult = New DrateTix.FMerge_NumberBox
        Me.cboMinorityInterestPL = New DrateTix.FMerge_LookUp
        Me.lblMinorityInterestPL = New System.Windows.Forms.Label
        Me.txtAggregateCode2 = New DrateTix.FMerge_TextBox
        Me.lblAggregateCode2 = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.rbtnJVEquity = New System.Windows.Forms.RadioButton
        Me.rbtnAssociates = New System.Windows.Forms.RadioButton
        Me.lblTransType = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(892, 512)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(884, 526)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(884, 486)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtTotalCredit)
        Me.bpnlTabPage.Controls.Add(Me.lblTotal)
        Me.bpnlTabPage.Controls.Add(Me.txtTotalDebit)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.lblTransType)
        Me.bpnlTabPage.Controls.Add(Me.rbtnJVEquity)
        Me.bpnlTabPage.Controls.Add(Me.rbtnAssociates)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregateCode2)
        Me.bpnlTabPage.Controls.Add(Me.cboMinorityInterestPL)
        Me.bpnlTabPage.Controls.Add(Me.lblMinorityInterestPL)
        Me.bpnlTabPage.Controls.Add(Me.txtResult)
        Me.bpnlTabPage.Controls.Add(Me.cboAccount)
        Me.bpnlTabPage.Controls.Add(Me.lblCboAccount)
        Me.bpnlTabPage.Controls.Add(Me.ImgbtnGenerate)
        Me.bpnlTabPage.Controls.Add(Me.dgResult)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailsLine)
        Me.bpnlTabPage.Controls.Add(Me.chkIsGroup)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPercentageShareHolding)
        Me.bpnlTabPage.Controls.Add(Me.lblPercenatageShareHolding)
        Me.bpnlTabPage.Controls.Add(Me.cboType)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.Label10)
        Me.bpnlTabPage.Controls.Add(Me.lblSelection)
        Me.bpnlTabPage.Controls.Add(Me.lblSelectionLine)
        Me.bpnlTabPage.Controls.Add(Me.dtpDate)
        Me.bpnlTabPage.Controls.Add(Me.lbldate)
        Me.bpnlTabPage.Controls.Add(Me.lblTransactionType)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Size = New System.Drawing.Size(878, 480)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTransactionType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lbldate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelectionLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelection, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label10, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercenatageShareHolding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPercentageShareHolding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ImgbtnGenerate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCboAccount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAccount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMinorityInterestPL, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMinorityInterestPL, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAggregateCode2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnAssociates, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnJVEquity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTransType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalDebit, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTotal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtTotalCredit, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowPrintButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(878, 25)
        Me.tlbBsForm.TabIndex = 36
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(892, 512)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Schedule"
        Me.dgvSummary.AddFormName = "Schedule"
        Me.dgvSummary.DGVTitle = "Supporting Schedule"
        Me.dgvSummary.Size = New System.Drawing.Size(878, 520)
        '
        'cboPercentageShareHolding
        '
        Me.cboPercentageShareHolding.AddFormDescription = "Entity"
        Me.cboPercentageShareHolding.AddFormName = "M_Entity"
        Me.cboPercentageShareHolding.AllowTextValidating = True
        Me.cboPercentageShareHolding.assemblyName = "ObreRix"
        Me.cboPercentageShareHolding.BackColor = System.Drawing.Color.Transparent
        Me.cboPercentageShareHolding.ConnectionString = Nothing
        Me.cboPercentageShareHolding.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPercentageShareHolding.DecimalPoint = 0
        Me.cboPercentageShareHolding.IncludeField = Nothing
        Me.cboPercentageShareHolding.IncludeID = False
        Me.cboPercentageShareHolding.Location = New System.Drawing.Point(160, 118)
        Me.cboPercentageShareHolding.LookupDataBinding = Nothing
        Me.cboPercentageShareHolding.MaxLength = Nothing
        Me.cboPercentageShareHolding.Name = "cboPercentageShareHolding"
        Me.cboPercentageShareHolding.OrderBy = Nothing
        Me.cboPercentageShareHolding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPercentageShareHolding.ReturnValue = Nothing
        Me.cboPercentageShareHolding.RowsPerPage = 0
        Me.cboPercentageShareHolding.SetQuerry = Nothing
        Me.cboPercentageShareHolding.Size = New System.Drawing.Size(237, 21)
        Me.cboPercentageShareHolding.StarRankingField = Nothing
        Me.cboPercentageShareHolding.TabIndex = 11
        Me.cboPercentageShareHolding.WhereClause = Nothing
        '
        'lblPercenatageShareHolding
        '
        Me.lblPercenatageShareHolding.AutoSize = True
        Me.lblPercenatageShareHolding.Location = New System.Drawing.Point(18, 123)
        Me.lblPercenatageShareHolding.Name = "lblPercenatageShareHolding"
        Me.lblPercenatageShareHolding.Size = New System.Drawing.Size(97, 13)
        Me.lblPercenatageShareHolding.TabIndex = 10
        Me.lblPercenatageShareHolding.Text = "% of Shareholdings"
        '
        'cboType
        '
        Me.cboType.AddFormDescription = ""
        Me.cboType.AddFormName = ""
        Me.cboType.AllowTextValidating = True
        Me.cboType.assemblyName = "ObreRix"
        Me.cboType.BackColor = System.Drawing.Color.Transparent
        Me.cboType.ConnectionString = Nothing
        Me.cboType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboType.DecimalPoint = 0
        Me.cboType.IncludeField = Nothing
        Me.cboType.IncludeID = False
        Me.cboType.Location = New System.Drawing.Point(160, 52)
        Me.cboType.LookupDataBinding = Nothing
        Me.cboType.MaxLength = Nothing
        Me.cboType.Name = "cboType"
        Me.cboType.OrderBy = Nothing
        Me.cboType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboType.ReturnValue = Nothing
        Me.cboType.RowsPerPage = 0
        Me.cboType.SetQuerry = Nothing
        Me.cboType.Size = New System.Drawing.Size(237, 21)
        Me.cboType.StarRankingField = Nothing
        Me.cboType.TabIndex = 4
        Me.cboType.WhereClause = Nothing
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Location = New System.Drawing.Point(586, 118)
        Me.txtRemarks.MaxLength = 100
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(273, 46)
        Me.txtRemarks.TabIndex = 22
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(475, 120)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Remark"
        '
        'lblSelection
        '
        Me.lblSelection.AutoSize = True
        Me.lblSelection.BackColor = System.Drawing.Color.Transparent
        Me.lblSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelection.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelection.Location = New System.Drawing.Point(10, 34)
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.Size = New System.Drawing.Size(106, 15)
        Me.lblSelection.TabIndex = 1
        Me.lblSelection.Text = "Entity Selection"
        '
        'lblSelectionLine
        '
        Me.lblSelectionLine.AutoSize = True
        Me.lblSelectionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectionLine.Location = New System.Drawing.Point(115, 31)
        Me.lblSelectionLine.Name = "lblSelectionLine"
        Me.lblSelectionLine.Size = New System.Drawing.Size(745, 13)
        Me.lblSelectionLine.TabIndex = 2
        Me.lblSelectionLine.Text = "___________________________________________________________________________________________________________________________"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(586, 74)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(189, 21)
        Me.dtpDate.TabIndex = 18
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(475, 79)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(89, 13)
        Me.lbldate.TabIndex = 17
        Me.lbldate.Text = "Transaction Date"
        '
        'lblTransactionType
        '
        Me.lblTransactionType.AutoSize = True
        Me.lblTransactionType.Location = New System.Drawing.Point(18, 56)
        Me.lblTransactionType.Name = "lblTransactionType"
        Me.lblTransactionType.Size = New System.Drawing.Size(90, 13)
        Me.lblTransactionType.TabIndex = 3
        Me.lblTransactionType.Text = "Transaction Type"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(160, 74)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(237, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 6
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(18, 77)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = ""
        Me.cboPeriod.AddFormName = ""
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(586, 52)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(237, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 16
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(475, 54)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 15
        Me.lblPeriod.Text = "Period"
        '
        'chkIsGroup
        '
        Me.chkIsGroup.AutoSize = True
        Me.chkIsGroup.Location = New System.Drawing.Point(404, 76)
        Me.chkIsGroup.Name = "chkIsGroup"
        Me.chkIsGroup.Size = New System.Drawing.Size(66, 17)
        Me.chkIsGroup.TabIndex = 7
        Me.chkIsGroup.Text = "Is Group"
        Me.chkIsGroup.UseVisualStyleBackColor = True
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(10, 183)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 23
        Me.lblDetails.Text = "Details"
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.BackColor = System.Drawing.Color.Transparent
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailsLine.Location = New System.Drawing.Point(68, 183)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(637, 13)
        Me.lblDetailsLine.TabIndex = 24
        Me.lblDetailsLine.Text = "_________________________________________________________________________________________________________"
        '
        'dgResult
        '
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = True
        Me.dgResult.Location = New System.Drawing.Point(13, 202)
        Me.dgResult.Name = "dgResult"
        Me.dgResult.ReadOnly = True
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(851, 179)
        Me.dgResult.TabIndex = 26
        '
        'ImgbtnGenerate
        '
        Me.ImgbtnGenerate.BackColor = System.Drawing.Color.Transparent
        Me.ImgbtnGenerate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ImgbtnGenerate.Location = New System.Drawing.Point(724, 166)
        Me.ImgbtnGenerate.Name = "ImgbtnGenerate"
        Me.ImgbtnGenerate.NormalImage = My.Resources.Resources.disk_fav_32
        Me.ImgbtnGenerate.Size = New System.Drawing.Size(136, 32)
        Me.ImgbtnGenerate.SizeMode = VbPowerPack.ImageButtonSizeMode.CenterImage
        Me.ImgbtnGenerate.TabIndex = 25
        Me.ImgbtnGenerate.Text = "Re-Compute Result"
        Me.ImgbtnGenerate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboAccount
        '
        Me.cboAccount.AddFormDescription = ""
        Me.cboAccount.AddFormName = ""
        Me.cboAccount.AllowTextValidating = True
        Me.cboAccount.assemblyName = "ObreRix"
        Me.cboAccount.BackColor = System.Drawing.Color.Transparent
        Me.cboAccount.ConnectionString = Nothing
        Me.cboAccount.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAccount.DecimalPoint = 0
        Me.cboAccount.IncludeField = Nothing
        Me.cboAccount.IncludeID = False
        Me.cboAccount.Location = New System.Drawing.Point(223, 422)
        Me.cboAccount.LookupDataBinding = Nothing
        Me.cboAccount.MaxLength = Nothing
        Me.cboAccount.Name = "cboAccount"
        Me.cboAccount.OrderBy = Nothing
        Me.cboAccount.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccount.ReturnValue = Nothing
        Me.cboAccount.RowsPerPage = 0
        Me.cboAccount.SetQuerry = Nothing
        Me.cboAccount.Size = New System.Drawing.Size(237, 21)
        Me.cboAccount.StarRankingField = Nothing
        Me.cboAccount.TabIndex = 32
        Me.cboAccount.WhereClause = Nothing
        '
        'lblCboAccount
        '
        Me.lblCboAccount.AutoSize = True
        Me.lblCboAccount.Location = New System.Drawing.Point(19, 426)
        Me.lblCboAccount.Name = "lblCboAccount"
        Me.lblCboAccount.Size = New System.Drawing.Size(198, 13)
        Me.lblCboAccount.TabIndex = 31
        Me.lblCboAccount.Text = "Account label which is run time generate"
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalCredit.BackColor = System.Drawing.Color.White
        Me.txtTotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalCredit.DecimalPoint = 7
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(724, 386)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.ReadOnly = True
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 29
        Me.txtTotalCredit.TabStop = False
        Me.txtTotalCredit.Text = "0"
        Me.txtTotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Location = New System.Drawing.Point(18, 391)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(31, 13)
        Me.lblTotal.TabIndex = 27
        Me.lblTotal.Text = "Total"
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalDebit.BackColor = System.Drawing.Color.White
        Me.txtTotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalDebit.DecimalPoint = 7
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(583, 386)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.ReadOnly = True
        Me.txtTotalDebit.Size = New System.Drawing.Size(135, 21)
        Me.txtTotalDebit.TabIndex = 28
        Me.txtTotalDebit.TabStop = False
        Me.txtTotalDebit.Text = "0"
        Me.txtTotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtResult
        '
        Me.txtResult.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtResult.BackColor = System.Drawing.Color.White
        Me.txtResult.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtResult.DecimalPoint = 7
        Me.txtResult.Enabled = False
        Me.txtResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResult.Location = New System.Drawing.Point(724, 422)
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ReadOnly = True
        Me.txtResult.Size = New System.Drawing.Size(132, 21)
        Me.txtResult.TabIndex = 35
        Me.txtResult.TabStop = False
        Me.txtResult.Text = "0"
        Me.txtResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMinorityInterestPL
        '
        Me.cboMinorityInterestPL.AddFormDescription = ""
        Me.cboMinorityInterestPL.AddFormName = ""
        Me.cboMinorityInterestPL.AllowTextValidating = True
        Me.cboMinorityInterestPL.assemblyName = "ObreRix"
        Me.cboMinorityInterestPL.BackColor = System.Drawing.Color.Transparent
        Me.cboMinorityInterestPL.ConnectionString = Nothing
        Me.cboMinorityInterestPL.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMinorityInterestPL.DecimalPoint = 0
        Me.cboMinorityInterestPL.IncludeField = Nothing
        Me.cboMinorityInterestPL.IncludeID = False
        Me.cboMinorityInterestPL.Location = New System.Drawing.Point(223, 446)
        Me.cboMinorityInterestPL.LookupDataBinding = Nothing
        Me.cboMinorityInterestPL.MaxLength = Nothing
        Me.cboMinorityInterestPL.Name = "cboMinorityInterestPL"
        Me.cboMinorityInterestPL.OrderBy = Nothing
        Me.cboMinorityInterestPL.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMinorityInterestPL.ReturnValue = Nothing
        Me.cboMinorityInterestPL.RowsPerPage = 0
        Me.cboMinorityInterestPL.SetQuerry = Nothing
        Me.cboMinorityInterestPL.Size = New System.Drawing.Size(237, 21)
        Me.cboMinorityInterestPL.StarRankingField = Nothing
        Me.cboMinorityInterestPL.TabIndex = 34
        Me.cboMinorityInterestPL.WhereClause = Nothing
        '
        'lblMinorityInterestPL
        '
        Me.lblMinorityInterestPL.AutoSize = True
        Me.lblMinorityInterestPL.Location = New System.Drawing.Point(19, 450)
        Me.lblMinorityInterestPL.Name = "lblMinorityInterestPL"
        Me.lblMinorityInterestPL.Size = New System.Drawing.Size(103, 13)
        Me.lblMinorityInterestPL.TabIndex = 33
        Me.lblMinorityInterestPL.Text = "Minority Interest (PL)"
        '
        'txtAggregateCode2
        '
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode2.Location = New System.Drawing.Point(586, 96)
        Me.txtAggregateCode2.MaxLength = 100
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(237, 20)
        Me.txtAggregateCode2.TabIndex = 20
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Location = New System.Drawing.Point(475, 100)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(93, 13)
        Me.lblAggregateCode2.TabIndex = 19
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(18, 100)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(97, 13)
        Me.lblGroup.TabIndex = 8
        Me.lblGroup.Text = "Investing Company"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = ""
        Me.cboGroup.AddFormName = ""
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = "ObreRix"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(160, 96)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(237, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 9
        Me.cboGroup.WhereClause = Nothing
        '
        'rbtnJVEquity
        '
        Me.rbtnJVEquity.AutoSize = True
        Me.rbtnJVEquity.Location = New System.Drawing.Point(261, 153)
        Me.rbtnJVEquity.Name = "rbtnJVEquity"
        Me.rbtnJVEquity.Size = New System.Drawing.Size(75, 17)
        Me.rbtnJVEquity.TabIndex = 14
        Me.rbtnJVEquity.TabStop = True
        Me.rbtnJVEquity.Text = "JV - Equity"
        Me.rbtnJVEquity.UseVisualStyleBackColor = True
        '
        'rbtnAssociates
        '
        Me.rbtnAssociates.AutoSize = True
        Me.rbtnAssociates.Location = New System.Drawing.Point(160, 153)
        Me.rbtnAssociates.Name = "rbtnAssociates"
        Me.rbtnAssociates.Size = New System.Drawing.Size(76, 17)
        Me.rbtnAssociates.TabIndex = 13
        Me.rbtnAssociates.TabStop = True
        Me.rbtnAssociates.Text = "Associates"
        Me.rbtnAssociates.UseVisualStyleBackColor = True
        '
        'lblTransType
        '
        Me.lblTransType.AutoSize = True
        Me.lblTransType.Location = New System.Drawing.Point(18, 155)
        Me.lblTransType.Name = "lblTransType"
        Me.lblTransType.Size = New System.Drawing.Size(108, 13)
        Me.lblTransType.TabIndex = 12
        Me.lblTransType.Text = "Transaction Category"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(10, 400)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(847, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "____________________________________________________________________________________________________________________________________________"
        '
        'Trx_MIAsscociatesSchedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(892, 512)
        Me.Name = "Trx_MIAsscociatesSchedule"
        Me.Text = "Monthly Minority Interest/Associates Supporting Schedule"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboPercentageShareHolding As DrateTix.FMerge_LookUp
    Friend WithEvents lblPercenatageShareHolding As System.Windows.Forms.Label
    Friend WithEvents cboType As DrateTix.FMerge_LookUp
    Friend WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblSelection As System.Windows.Forms.Label
    Friend WithEvents lblSelectionLine As System.Windows.Forms.Label
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents lblTransactionType As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents chkIsGroup As System.Windows.Forms.CheckBox
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents ImgbtnGenerate As VbPowerPack.ImageButton
    Friend WithEvents cboAccount As DrateTix.FMerge_LookUp
    Friend WithEvents txtResult As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents lblCboAccount As System.Windows.Forms.Label
    Friend WithEvents cboMinorityInterestPL As DrateTix.FMerge_LookUp
    Friend WithEvents lblMinorityInterestPL As System.Windows.Forms.Label
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblTransType As System.Windows.Forms.Label
    Friend WithEvents rbtnJVEquity As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAssociates As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
