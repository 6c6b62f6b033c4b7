<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_NotesReportV2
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
    Me.components = New System.ComponentModel.Container
    Me.bpnlBsForm = New VbPowerPack.BlendPanel
    Me.chkShowHideCol = New System.Windows.Forms.CheckBox
    Me.chkTranxAlternateText = New System.Windows.Forms.CheckBox
    Me.chkCategoryAlternateText = New System.Windows.Forms.CheckBox
    Me.cboTransaction = New DrateTix.FMerge_LookUp
    Me.lblTransaction = New System.Windows.Forms.Label
    Me.cboView = New DrateTix.FMerge_LookUp
    Me.lblView = New System.Windows.Forms.Label
    Me.cboCategory = New DrateTix.FMerge_LookUp
    Me.lblLevel = New System.Windows.Forms.Label
    Me.chkShowHiddenDesc = New System.Windows.Forms.CheckBox
    Me.chkShowHiddenRow = New System.Windows.Forms.CheckBox
    Me.chkSaveUponClosing = New DralaNorControl.FMerge_CheckBoxThm
    Me.chkSelectAll = New System.Windows.Forms.CheckBox
    Me.lblFilterOptionLine = New System.Windows.Forms.Label
    Me.lblFormatTypeLine = New System.Windows.Forms.Label
    Me.dgReportList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
    Me.lblFormatType = New System.Windows.Forms.Label
    Me.cboEntity = New DrateTix.FMerge_LookUp
    Me.cboGroup = New DrateTix.FMerge_LookUp
    Me.lblGroup = New System.Windows.Forms.Label
    Me.chkRemoveZero = New System.Windows.Forms.CheckBox
    Me.lblEntity = New System.Windows.Forms.Label
    Me.cboFromPeriod = New DrateTix.FMerge_LookUp
    Me.lblFromPeriod = New System.Windows.Forms.Label
    Me.lblSelectPeriod = New System.Windows.Forms.Label
    Me.tlbBsForm = New DrateTix.FMerge_Toolbar
    Me.lblReportTypeLine = New System.Windows.Forms.Label
    Me.rdYearToQuarter = New System.Windows.Forms.RadioButton
    Me.rdYearToPeriod = New System.Windows.Forms.RadioButton
    Me.rdYearToDate = New System.Windows.Forms.RadioButton
    Me.lblReportType = New System.Windows.Forms.Label
    Me.bpnlBsForm.SuspendLayout()
    CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'bpnlBsForm
    '
    Me.bpnlBsForm.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
    Me.bpnlBsForm.Controls.Add(Me.lblReportTypeLine)
    Me.bpnlBsForm.Controls.Add(Me.rdYearToQuarter)
    Me.bpnlBsForm.Controls.Add(Me.rdYearToPeriod)
    Me.bpnlBsForm.Controls.Add(Me.rdYearToDate)
    Me.bpnlBsForm.Controls.Add(Me.lblReportType)
    Me.bpnlBsForm.Controls.Add(Me.chkShowHideCol)
    Me.bpnlBsForm.Controls.Add(Me.chkTranxAlternateText)
    Me.bpnlBsForm.Controls.Add(Me.chkCategoryAlternateText)
    Me.bpnlBsForm.Controls.Add(Me.cboTransaction)
    Me.bpnlBsForm.Controls.Add(Me.lblTransaction)
    Me.bpnlBsForm.Controls.Add(Me.cboView)
    Me.bpnlBsForm.Controls.Add(Me.lblView)
    Me.bpnlBsForm.Controls.Add(Me.cboCategory)
    Me.bpnlBsForm.Controls.Add(Me.lblLevel)
    Me.bpnlBsForm.Controls.Add(Me.chkShowHiddenDesc)
    Me.bpnlBsForm.Controls.Add(Me.chkShowHiddenRow)
    Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
    Me.bpnlBsForm.Controls.Add(Me.chkSelectAll)
    Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
    Me.bpnlBsForm.Controls.Add(Me.lblFormatTypeLine)
    Me.bpnlBsForm.Controls.Add(Me.dgReportList)
    Me.bpnlBsForm.Controls.Add(Me.lblFormatType)
    Me.bpnlBsForm.Controls.Add(Me.cboEntity)
    Me.bpnlBsForm.Controls.Add(Me.cboGroup)
    Me.bpnlBsForm.Controls.Add(Me.lblGroup)
    Me.bpnlBsForm.Controls.Add(Me.chkRemoveZero)
    Me.bpnlBsForm.Controls.Add(Me.lblEntity)
    Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
    Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
    Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
    Me.bpnlBsForm.Controls.Add(Me.tlbBsForm)
    Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
    Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
    Me.bpnlBsForm.Name = "bpnlBsForm"
    Me.bpnlBsForm.Size = New System.Drawing.Size(884, 429)
    Me.bpnlBsForm.TabIndex = 3
    '
    'chkShowHideCol
    '
    Me.chkShowHideCol.AutoSize = True
    Me.chkShowHideCol.BackColor = System.Drawing.Color.Transparent
    Me.chkShowHideCol.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkShowHideCol.Location = New System.Drawing.Point(326, 266)
    Me.chkShowHideCol.Name = "chkShowHideCol"
    Me.chkShowHideCol.Size = New System.Drawing.Size(142, 19)
    Me.chkShowHideCol.TabIndex = 23
    Me.chkShowHideCol.Text = "Show hidden column"
    Me.chkShowHideCol.UseVisualStyleBackColor = False
    '
    'chkTranxAlternateText
    '
    Me.chkTranxAlternateText.AutoSize = True
    Me.chkTranxAlternateText.BackColor = System.Drawing.Color.Transparent
    Me.chkTranxAlternateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkTranxAlternateText.Location = New System.Drawing.Point(326, 241)
    Me.chkTranxAlternateText.Name = "chkTranxAlternateText"
    Me.chkTranxAlternateText.Size = New System.Drawing.Size(176, 19)
    Me.chkTranxAlternateText.TabIndex = 22
    Me.chkTranxAlternateText.Text = "Transaction in alternate text"
    Me.chkTranxAlternateText.UseVisualStyleBackColor = False
    '
    'chkCategoryAlternateText
    '
    Me.chkCategoryAlternateText.AutoSize = True
    Me.chkCategoryAlternateText.BackColor = System.Drawing.Color.Transparent
    Me.chkCategoryAlternateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkCategoryAlternateText.Location = New System.Drawing.Point(326, 216)
    Me.chkCategoryAlternateText.Name = "chkCategoryAlternateText"
    Me.chkCategoryAlternateText.Size = New System.Drawing.Size(160, 19)
    Me.chkCategoryAlternateText.TabIndex = 21
    Me.chkCategoryAlternateText.Text = "Category in alternate text"
    Me.chkCategoryAlternateText.UseVisualStyleBackColor = False
    '
    'cboTransaction
    '
    Me.cboTransaction.AddFormDescription = Nothing
    Me.cboTransaction.AddFormName = Nothing
    Me.cboTransaction.AllowTextValidating = True
    Me.cboTransaction.assemblyName = Nothing
    Me.cboTransaction.BackColor = System.Drawing.Color.Transparent
    Me.cboTransaction.ConnectionString = Nothing
    Me.cboTransaction.DataType = DrateTix.FMerge_LookUp.intDataType.String
    Me.cboTransaction.DecimalPoint = 0
    Me.cboTransaction.IncludeField = Nothing
    Me.cboTransaction.IncludeID = False
    Me.cboTransaction.Location = New System.Drawing.Point(92, 297)
    Me.cboTransaction.LookupDataBinding = Nothing
    Me.cboTransaction.MaxLength = Nothing
    Me.cboTransaction.Name = "cboTransaction"
    Me.cboTransaction.OrderBy = Nothing
    Me.cboTransaction.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
    Me.cboTransaction.ReturnValue = Nothing
    Me.cboTransaction.RowsPerPage = 0
    Me.cboTransaction.SetQuerry = Nothing
    Me.cboTransaction.Size = New System.Drawing.Size(212, 21)
    Me.cboTransaction.StarRankingField = Nothing
    Me.cboTransaction.TabIndex = 17
    Me.cboTransaction.WhereClause = Nothing
    '
    'lblTransaction
    '
    Me.lblTransaction.AutoSize = True
    Me.lblTransaction.BackColor = System.Drawing.Color.Transparent
    Me.lblTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblTransaction.Location = New System.Drawing.Point(20, 300)
    Me.lblTransaction.Name = "lblTransaction"
    Me.lblTransaction.Size = New System.Drawing.Size(71, 15)
    Me.lblTransaction.TabIndex = 16
    Me.lblTransaction.Text = "Transaction"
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
    Me.cboView.Location = New System.Drawing.Point(91, 324)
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
    Me.cboView.TabIndex = 19
    Me.cboView.WhereClause = Nothing
    '
    'lblView
    '
    Me.lblView.AutoSize = True
    Me.lblView.BackColor = System.Drawing.Color.Transparent
    Me.lblView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblView.Location = New System.Drawing.Point(20, 327)
    Me.lblView.Name = "lblView"
    Me.lblView.Size = New System.Drawing.Size(33, 15)
    Me.lblView.TabIndex = 18
    Me.lblView.Text = "View"
    '
    'cboCategory
    '
    Me.cboCategory.AddFormDescription = Nothing
    Me.cboCategory.AddFormName = Nothing
    Me.cboCategory.AllowTextValidating = True
    Me.cboCategory.assemblyName = Nothing
    Me.cboCategory.BackColor = System.Drawing.Color.Transparent
    Me.cboCategory.ConnectionString = Nothing
    Me.cboCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
    Me.cboCategory.DecimalPoint = 0
    Me.cboCategory.IncludeField = Nothing
    Me.cboCategory.IncludeID = False
    Me.cboCategory.Location = New System.Drawing.Point(92, 271)
    Me.cboCategory.LookupDataBinding = Nothing
    Me.cboCategory.MaxLength = Nothing
    Me.cboCategory.Name = "cboCategory"
    Me.cboCategory.OrderBy = Nothing
    Me.cboCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
    Me.cboCategory.ReturnValue = Nothing
    Me.cboCategory.RowsPerPage = 0
    Me.cboCategory.SetQuerry = Nothing
    Me.cboCategory.Size = New System.Drawing.Size(212, 21)
    Me.cboCategory.StarRankingField = Nothing
    Me.cboCategory.TabIndex = 15
    Me.cboCategory.WhereClause = Nothing
    '
    'lblLevel
    '
    Me.lblLevel.AutoSize = True
    Me.lblLevel.BackColor = System.Drawing.Color.Transparent
    Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLevel.Location = New System.Drawing.Point(20, 274)
    Me.lblLevel.Name = "lblLevel"
    Me.lblLevel.Size = New System.Drawing.Size(55, 15)
    Me.lblLevel.TabIndex = 14
    Me.lblLevel.Text = "Category"
    '
    'chkShowHiddenDesc
    '
    Me.chkShowHiddenDesc.AutoSize = True
    Me.chkShowHiddenDesc.BackColor = System.Drawing.Color.Transparent
    Me.chkShowHiddenDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkShowHiddenDesc.Location = New System.Drawing.Point(327, 316)
    Me.chkShowHiddenDesc.Name = "chkShowHiddenDesc"
    Me.chkShowHiddenDesc.Size = New System.Drawing.Size(161, 19)
    Me.chkShowHiddenDesc.TabIndex = 25
    Me.chkShowHiddenDesc.Text = "Show hidden description"
    Me.chkShowHiddenDesc.UseVisualStyleBackColor = False
    '
    'chkShowHiddenRow
    '
    Me.chkShowHiddenRow.AutoSize = True
    Me.chkShowHiddenRow.BackColor = System.Drawing.Color.Transparent
    Me.chkShowHiddenRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkShowHiddenRow.Location = New System.Drawing.Point(326, 291)
    Me.chkShowHiddenRow.Name = "chkShowHiddenRow"
    Me.chkShowHiddenRow.Size = New System.Drawing.Size(121, 19)
    Me.chkShowHiddenRow.TabIndex = 24
    Me.chkShowHiddenRow.Text = "Show hidden row"
    Me.chkShowHiddenRow.UseVisualStyleBackColor = False
    '
    'chkSaveUponClosing
    '
    Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
    Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
    Me.chkSaveUponClosing.CheckAlign = DralaNorControl.FMerge_CheckBoxThm.Align.MiddleLeft
    Me.chkSaveUponClosing.Checked = False
    Me.chkSaveUponClosing.GradientMode = DralaNorControl.LinearGradientMode.Horizontal
    Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
    Me.chkSaveUponClosing.Location = New System.Drawing.Point(0, 402)
    Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
    Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
    Me.chkSaveUponClosing.TabIndex = 30
    Me.chkSaveUponClosing.UseVisualStyleBackColor = False
    '
    'chkSelectAll
    '
    Me.chkSelectAll.AutoSize = True
    Me.chkSelectAll.BackColor = System.Drawing.Color.Transparent
    Me.chkSelectAll.Location = New System.Drawing.Point(807, 56)
    Me.chkSelectAll.Name = "chkSelectAll"
    Me.chkSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.Yes
    Me.chkSelectAll.Size = New System.Drawing.Size(70, 17)
    Me.chkSelectAll.TabIndex = 28
    Me.chkSelectAll.TabStop = False
    Me.chkSelectAll.Text = "Select All"
    Me.chkSelectAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.chkSelectAll.UseVisualStyleBackColor = False
    Me.chkSelectAll.Visible = False
    '
    'lblFilterOptionLine
    '
    Me.lblFilterOptionLine.AutoSize = True
    Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
    Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.DarkGray
    Me.lblFilterOptionLine.Location = New System.Drawing.Point(116, 159)
    Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
    Me.lblFilterOptionLine.Size = New System.Drawing.Size(379, 13)
    Me.lblFilterOptionLine.TabIndex = 7
    Me.lblFilterOptionLine.Text = "______________________________________________________________"
    '
    'lblFormatTypeLine
    '
    Me.lblFormatTypeLine.AutoSize = True
    Me.lblFormatTypeLine.BackColor = System.Drawing.Color.Transparent
    Me.lblFormatTypeLine.ForeColor = System.Drawing.Color.DarkGray
    Me.lblFormatTypeLine.Location = New System.Drawing.Point(594, 40)
    Me.lblFormatTypeLine.Name = "lblFormatTypeLine"
    Me.lblFormatTypeLine.Size = New System.Drawing.Size(283, 13)
    Me.lblFormatTypeLine.TabIndex = 27
    Me.lblFormatTypeLine.Text = "______________________________________________"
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
    Me.dgReportList.Location = New System.Drawing.Point(512, 73)
    Me.dgReportList.MultiSelect = False
    Me.dgReportList.Name = "dgReportList"
    Me.dgReportList.RowHeadersVisible = False
    Me.dgReportList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
    Me.dgReportList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgReportList.Size = New System.Drawing.Size(365, 324)
    Me.dgReportList.TabIndex = 29
    '
    'lblFormatType
    '
    Me.lblFormatType.AutoSize = True
    Me.lblFormatType.BackColor = System.Drawing.Color.Transparent
    Me.lblFormatType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblFormatType.ForeColor = System.Drawing.Color.MidnightBlue
    Me.lblFormatType.Location = New System.Drawing.Point(502, 41)
    Me.lblFormatType.Name = "lblFormatType"
    Me.lblFormatType.Size = New System.Drawing.Size(86, 15)
    Me.lblFormatType.TabIndex = 26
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
    Me.cboEntity.Location = New System.Drawing.Point(92, 246)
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
    Me.cboGroup.Location = New System.Drawing.Point(92, 219)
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
    Me.lblGroup.Location = New System.Drawing.Point(20, 222)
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
    Me.chkRemoveZero.Location = New System.Drawing.Point(326, 191)
    Me.chkRemoveZero.Name = "chkRemoveZero"
    Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
    Me.chkRemoveZero.TabIndex = 20
    Me.chkRemoveZero.Text = "Exclude Zero Amount"
    Me.chkRemoveZero.UseVisualStyleBackColor = False
    '
    'lblEntity
    '
    Me.lblEntity.AutoSize = True
    Me.lblEntity.BackColor = System.Drawing.Color.Transparent
    Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblEntity.Location = New System.Drawing.Point(20, 249)
    Me.lblEntity.Name = "lblEntity"
    Me.lblEntity.Size = New System.Drawing.Size(36, 15)
    Me.lblEntity.TabIndex = 12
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
    Me.cboFromPeriod.Location = New System.Drawing.Point(92, 192)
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
    Me.cboFromPeriod.TabIndex = 9
    Me.cboFromPeriod.WhereClause = Nothing
    '
    'lblFromPeriod
    '
    Me.lblFromPeriod.AutoSize = True
    Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
    Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblFromPeriod.Location = New System.Drawing.Point(20, 195)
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
    Me.lblSelectPeriod.Location = New System.Drawing.Point(5, 161)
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
    Me.tlbBsForm.EnabledCopyButton = False
    Me.tlbBsForm.EnabledDeleteButton = False
    Me.tlbBsForm.EnabledDownButton = False
    Me.tlbBsForm.EnabledExportButton = False
    Me.tlbBsForm.EnabledGenerateButton = False
    Me.tlbBsForm.EnabledImportButton = False
    Me.tlbBsForm.EnabledPrintButton = False
    Me.tlbBsForm.EnabledProcessButton = True
    Me.tlbBsForm.EnabledRecurringButton = True
    Me.tlbBsForm.EnabledSaveNCloseButton = False
    Me.tlbBsForm.EnabledSaveNNewButton = False
    Me.tlbBsForm.EnabledUpButton = False
    Me.tlbBsForm.Location = New System.Drawing.Point(0, 0)
    Me.tlbBsForm.Name = "tlbBsForm"
    Me.tlbBsForm.ShowCloseButton = True
    Me.tlbBsForm.ShowCopyButton = False
    Me.tlbBsForm.ShowDeleteButton = False
    Me.tlbBsForm.ShowDownButton = False
    Me.tlbBsForm.ShowExportButton = False
    Me.tlbBsForm.ShowGenerateButton = False
    Me.tlbBsForm.ShowImportButton = False
    Me.tlbBsForm.ShowPrintButton = False
    Me.tlbBsForm.ShowProcessButton = True
    Me.tlbBsForm.ShowRecurringMenu = False
    Me.tlbBsForm.ShowSaveNCloseButton = False
    Me.tlbBsForm.ShowSaveNNewButton = False
    Me.tlbBsForm.ShowUpButton = False
    Me.tlbBsForm.Size = New System.Drawing.Size(884, 25)
    Me.tlbBsForm.TabIndex = 31
    '
    'lblReportTypeLine
    '
    Me.lblReportTypeLine.AutoSize = True
    Me.lblReportTypeLine.BackColor = System.Drawing.Color.Transparent
    Me.lblReportTypeLine.ForeColor = System.Drawing.Color.DarkGray
    Me.lblReportTypeLine.Location = New System.Drawing.Point(109, 39)
    Me.lblReportTypeLine.Name = "lblReportTypeLine"
    Me.lblReportTypeLine.Size = New System.Drawing.Size(385, 13)
    Me.lblReportTypeLine.TabIndex = 2
    Me.lblReportTypeLine.Text = "_______________________________________________________________"
    '
    'rdYearToQuarter
    '
    Me.rdYearToQuarter.AutoSize = True
    Me.rdYearToQuarter.BackColor = System.Drawing.Color.Transparent
    Me.rdYearToQuarter.Location = New System.Drawing.Point(19, 94)
    Me.rdYearToQuarter.Name = "rdYearToQuarter"
    Me.rdYearToQuarter.Size = New System.Drawing.Size(105, 17)
    Me.rdYearToQuarter.TabIndex = 4
    Me.rdYearToQuarter.Text = "Quarterly Report "
    Me.rdYearToQuarter.TextAlign = System.Drawing.ContentAlignment.TopLeft
    Me.rdYearToQuarter.UseVisualStyleBackColor = False
    '
    'rdYearToPeriod
    '
    Me.rdYearToPeriod.AutoSize = True
    Me.rdYearToPeriod.BackColor = System.Drawing.Color.Transparent
    Me.rdYearToPeriod.Checked = True
    Me.rdYearToPeriod.Location = New System.Drawing.Point(19, 73)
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
    Me.rdYearToDate.Location = New System.Drawing.Point(19, 115)
    Me.rdYearToDate.Name = "rdYearToDate"
    Me.rdYearToDate.Size = New System.Drawing.Size(118, 17)
    Me.rdYearToDate.TabIndex = 5
    Me.rdYearToDate.Text = "Year to date Report"
    Me.rdYearToDate.UseVisualStyleBackColor = False
    '
    'lblReportType
    '
    Me.lblReportType.AutoSize = True
    Me.lblReportType.BackColor = System.Drawing.Color.Transparent
    Me.lblReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.lblReportType.ForeColor = System.Drawing.Color.MidnightBlue
    Me.lblReportType.Location = New System.Drawing.Point(7, 41)
    Me.lblReportType.Name = "lblReportType"
    Me.lblReportType.Size = New System.Drawing.Size(84, 15)
    Me.lblReportType.TabIndex = 1
    Me.lblReportType.Text = "Report Type"
    '
    'Rpt_NotesReportV2
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(884, 429)
    Me.Controls.Add(Me.bpnlBsForm)
    Me.Name = "Rpt_NotesReportV2"
    Me.Text = "Rpt_NotesReportV2"
    Me.bpnlBsForm.ResumeLayout(False)
    Me.bpnlBsForm.PerformLayout()
    CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents bpnlBsForm As VbPowerPack.BlendPanel

  Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
  Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
  Friend WithEvents lblFormatTypeLine As System.Windows.Forms.Label
  Friend WithEvents dgReportList As DrateTix.FMerge_DataGridViewEntry
  Friend WithEvents lblFormatType As System.Windows.Forms.Label
  Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
  Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
  Friend WithEvents lblGroup As System.Windows.Forms.Label
  Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
  Friend WithEvents lblEntity As System.Windows.Forms.Label
  Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
  Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
  Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
  Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
  Public WithEvents chkSaveUponClosing As DralaNorControl.FMerge_CheckBoxThm
  Friend WithEvents chkShowHiddenDesc As System.Windows.Forms.CheckBox
  Friend WithEvents chkShowHiddenRow As System.Windows.Forms.CheckBox
  Friend WithEvents cboView As DrateTix.FMerge_LookUp
  Friend WithEvents lblView As System.Windows.Forms.Label
  Friend WithEvents cboCategory As DrateTix.FMerge_LookUp
  Friend WithEvents lblLevel As System.Windows.Forms.Label
  Friend WithEvents cboTransaction As DrateTix.FMerge_LookUp
  Friend WithEvents lblTransaction As System.Windows.Forms.Label
  Friend WithEvents chkShowHideCol As System.Windows.Forms.CheckBox
  Friend WithEvents chkTranxAlternateText As System.Windows.Forms.CheckBox
  Friend WithEvents chkCategoryAlternateText As System.Windows.Forms.CheckBox
  Friend WithEvents lblReportTypeLine As System.Windows.Forms.Label
  Friend WithEvents rdYearToQuarter As System.Windows.Forms.RadioButton
  Friend WithEvents rdYearToPeriod As System.Windows.Forms.RadioButton
  Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
  Friend WithEvents lblReportType As System.Windows.Forms.Label
End Class
