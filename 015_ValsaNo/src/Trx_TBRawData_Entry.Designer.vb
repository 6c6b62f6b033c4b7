<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_TBRawData_Entry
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
        Me.components = New System.ComponentModel.Container()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.tabTBRawData = New System.Windows.Forms.TabControl()
        Me.TabTB = New System.Windows.Forms.TabPage()
        Me.bpnlTB = New VbPowerPack.BlendPanel()
        Me.txtRemarks = New DrateTix.FMerge_TextBox()
        Me.lblRemarks = New System.Windows.Forms.Label()
        Me.lblTBNet = New System.Windows.Forms.Label()
        Me.txtTBNet = New DrateTix.FMerge_NumberBox()
        Me.txtTBCredit = New DrateTix.FMerge_NumberBox()
        Me.txtTBDebit = New DrateTix.FMerge_NumberBox()
        Me.lblTBTotal = New System.Windows.Forms.Label()
        Me.dgvTB = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblTBLine = New System.Windows.Forms.Label()
        Me.lblTB = New System.Windows.Forms.Label()
        Me.TabMissMapping = New System.Windows.Forms.TabPage()
        Me.bpnlMapping = New VbPowerPack.BlendPanel()
        Me.btnMapAdd = New System.Windows.Forms.Button()
        Me.dgvMapping = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblMappingLine = New System.Windows.Forms.Label()
        Me.lblMapping = New System.Windows.Forms.Label()
        Me.TabEquityMov = New System.Windows.Forms.TabPage()
        Me.bpnlEquityMov = New VbPowerPack.BlendPanel()
        Me.btnPosting = New System.Windows.Forms.Button()
        Me.dgvTBForexImported = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEquityMovTBLine = New System.Windows.Forms.Label()
        Me.lblEquityMovTB = New System.Windows.Forms.Label()
        Me.dgvTBForex = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEquityMovLine = New System.Windows.Forms.Label()
        Me.lblEquityMov = New System.Windows.Forms.Label()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.cboVersion = New DrateTix.FMerge_LookUp()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.pnlEffectiveCOA = New System.Windows.Forms.Panel()
        Me.lblUpdateEffectiveCOA = New System.Windows.Forms.Label()
        Me.cboEffectivePeriod = New DrateTix.FMerge_LookUp()
        Me.lblEffectiveFrom = New System.Windows.Forms.Label()
        Me.lblEffectiveYear = New System.Windows.Forms.Label()
        Me.txtEffectiveYear = New DrateTix.FMerge_TextBox()
        Me.lblEffectivePeriod = New System.Windows.Forms.Label()
        Me.lblCurCloRate = New System.Windows.Forms.Label()
        Me.numAddCloRate = New DrateTix.FMerge_NumberBox()
        Me.numAddCloDesc = New DrateTix.FMerge_TextBox()
        Me.numAddCloCode = New DrateTix.FMerge_TextBox()
        Me.lblCurAvrRate = New System.Windows.Forms.Label()
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox()
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox()
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabTBRawData.SuspendLayout()
        Me.TabTB.SuspendLayout()
        Me.bpnlTB.SuspendLayout()
        CType(Me.dgvTB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMissMapping.SuspendLayout()
        Me.bpnlMapping.SuspendLayout()
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabEquityMov.SuspendLayout()
        Me.bpnlEquityMov.SuspendLayout()
        CType(Me.dgvTBForexImported, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTBForex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEffectiveCOA.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(984, 561)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(976, 535)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(976, 535)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.btnRefresh)
        Me.bpnlTabPage.Controls.Add(Me.lblCurCloRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCurAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrCode)
        Me.bpnlTabPage.Controls.Add(Me.pnlEffectiveCOA)
        Me.bpnlTabPage.Controls.Add(Me.cboVersion)
        Me.bpnlTabPage.Controls.Add(Me.lblVersion)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.tabTBRawData)
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 529)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabTBRawData, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblVersion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboVersion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlEffectiveCOA, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCurAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCurCloRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRefresh, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(970, 25)
        Me.tlbBsForm.TabIndex = 19
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 561)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = ""
        Me.dgvSummary.AddFormName = ""
        Me.dgvSummary.DGVTitle = "TB Raw Data Entry"
        Me.dgvSummary.Size = New System.Drawing.Size(970, 529)
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(45, 66)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(133, 62)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(255, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(45, 92)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 5
        Me.lblPeriod.Text = "Period"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(133, 88)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(255, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 6
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(130, 30)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(819, 15)
        Me.lblDetailLine.TabIndex = 2
        Me.lblDetailLine.Text = "____________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(6, 30)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(126, 15)
        Me.lblDetails.TabIndex = 1
        Me.lblDetails.Text = "TB Raw Data Entry"
        '
        'tabTBRawData
        '
        Me.tabTBRawData.Controls.Add(Me.TabTB)
        Me.tabTBRawData.Controls.Add(Me.TabMissMapping)
        Me.tabTBRawData.Controls.Add(Me.TabEquityMov)
        Me.tabTBRawData.Location = New System.Drawing.Point(5, 161)
        Me.tabTBRawData.Name = "tabTBRawData"
        Me.tabTBRawData.SelectedIndex = 0
        Me.tabTBRawData.Size = New System.Drawing.Size(960, 357)
        Me.tabTBRawData.TabIndex = 18
        Me.tabTBRawData.TabStop = False
        '
        'TabTB
        '
        Me.TabTB.Controls.Add(Me.bpnlTB)
        Me.TabTB.Location = New System.Drawing.Point(4, 22)
        Me.TabTB.Name = "TabTB"
        Me.TabTB.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTB.Size = New System.Drawing.Size(952, 331)
        Me.TabTB.TabIndex = 1
        Me.TabTB.Text = "Trial Balance"
        Me.TabTB.UseVisualStyleBackColor = True
        '
        'bpnlTB
        '
        Me.bpnlTB.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTB.Controls.Add(Me.txtRemarks)
        Me.bpnlTB.Controls.Add(Me.lblRemarks)
        Me.bpnlTB.Controls.Add(Me.lblTBNet)
        Me.bpnlTB.Controls.Add(Me.txtTBNet)
        Me.bpnlTB.Controls.Add(Me.txtTBCredit)
        Me.bpnlTB.Controls.Add(Me.txtTBDebit)
        Me.bpnlTB.Controls.Add(Me.lblTBTotal)
        Me.bpnlTB.Controls.Add(Me.dgvTB)
        Me.bpnlTB.Controls.Add(Me.lblTBLine)
        Me.bpnlTB.Controls.Add(Me.lblTB)
        Me.bpnlTB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTB.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTB.Name = "bpnlTB"
        Me.bpnlTB.Size = New System.Drawing.Size(946, 325)
        Me.bpnlTB.TabIndex = 1
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(70, 264)
        Me.txtRemarks.MaxLength = 500
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.ReadOnly = True
        Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemarks.Size = New System.Drawing.Size(532, 56)
        Me.txtRemarks.TabIndex = 5
        Me.txtRemarks.Tag = ""
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(7, 264)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 4
        Me.lblRemarks.Text = "Remarks"
        '
        'lblTBNet
        '
        Me.lblTBNet.AutoSize = True
        Me.lblTBNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBNet.Location = New System.Drawing.Point(615, 296)
        Me.lblTBNet.Name = "lblTBNet"
        Me.lblTBNet.Size = New System.Drawing.Size(26, 15)
        Me.lblTBNet.TabIndex = 9
        Me.lblTBNet.Text = "Net"
        '
        'txtTBNet
        '
        Me.txtTBNet.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTBNet.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtTBNet.DecimalPoint = 0
        Me.txtTBNet.Enabled = False
        Me.txtTBNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBNet.Location = New System.Drawing.Point(806, 292)
        Me.txtTBNet.Name = "txtTBNet"
        Me.txtTBNet.Size = New System.Drawing.Size(114, 21)
        Me.txtTBNet.TabIndex = 10
        Me.txtTBNet.TabStop = False
        Me.txtTBNet.Text = "0"
        Me.txtTBNet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTBCredit
        '
        Me.txtTBCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTBCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtTBCredit.DecimalPoint = 0
        Me.txtTBCredit.Enabled = False
        Me.txtTBCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBCredit.Location = New System.Drawing.Point(806, 265)
        Me.txtTBCredit.Name = "txtTBCredit"
        Me.txtTBCredit.Size = New System.Drawing.Size(114, 21)
        Me.txtTBCredit.TabIndex = 8
        Me.txtTBCredit.TabStop = False
        Me.txtTBCredit.Text = "0"
        Me.txtTBCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTBDebit
        '
        Me.txtTBDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTBDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtTBDebit.DecimalPoint = 0
        Me.txtTBDebit.Enabled = False
        Me.txtTBDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTBDebit.Location = New System.Drawing.Point(679, 265)
        Me.txtTBDebit.Name = "txtTBDebit"
        Me.txtTBDebit.Size = New System.Drawing.Size(114, 21)
        Me.txtTBDebit.TabIndex = 7
        Me.txtTBDebit.TabStop = False
        Me.txtTBDebit.Text = "0"
        Me.txtTBDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTBTotal
        '
        Me.lblTBTotal.AutoSize = True
        Me.lblTBTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBTotal.Location = New System.Drawing.Point(615, 268)
        Me.lblTBTotal.Name = "lblTBTotal"
        Me.lblTBTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTBTotal.TabIndex = 6
        Me.lblTBTotal.Text = "Total"
        '
        'dgvTB
        '
        Me.dgvTB.AllowUserToAddRows = False
        Me.dgvTB.AllowUserToDeleteRows = False
        Me.dgvTB.AllowUserToResizeColumns = False
        Me.dgvTB.AllowUserToResizeRows = False
        Me.dgvTB.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTB.BackgroundColor = System.Drawing.Color.White
        Me.dgvTB.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTB.DataGridContextMenu = False
        Me.dgvTB.Location = New System.Drawing.Point(2, 26)
        Me.dgvTB.Name = "dgvTB"
        Me.dgvTB.RowHeadersWidth = 20
        Me.dgvTB.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTB.Size = New System.Drawing.Size(940, 233)
        Me.dgvTB.TabIndex = 4
        '
        'lblTBLine
        '
        Me.lblTBLine.AutoSize = True
        Me.lblTBLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTBLine.Location = New System.Drawing.Point(120, 6)
        Me.lblTBLine.Name = "lblTBLine"
        Me.lblTBLine.Size = New System.Drawing.Size(805, 13)
        Me.lblTBLine.TabIndex = 2
        Me.lblTBLine.Text = "_____________________________________________________________________________________________________________________________________"
        '
        'lblTB
        '
        Me.lblTB.AutoSize = True
        Me.lblTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTB.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTB.Location = New System.Drawing.Point(5, 7)
        Me.lblTB.Name = "lblTB"
        Me.lblTB.Size = New System.Drawing.Size(92, 15)
        Me.lblTB.TabIndex = 1
        Me.lblTB.Text = "Trial Balance"
        '
        'TabMissMapping
        '
        Me.TabMissMapping.Controls.Add(Me.bpnlMapping)
        Me.TabMissMapping.Location = New System.Drawing.Point(4, 22)
        Me.TabMissMapping.Name = "TabMissMapping"
        Me.TabMissMapping.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMissMapping.Size = New System.Drawing.Size(952, 331)
        Me.TabMissMapping.TabIndex = 2
        Me.TabMissMapping.Text = "Missing COA Mapping"
        Me.TabMissMapping.UseVisualStyleBackColor = True
        '
        'bpnlMapping
        '
        Me.bpnlMapping.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlMapping.Controls.Add(Me.btnMapAdd)
        Me.bpnlMapping.Controls.Add(Me.dgvMapping)
        Me.bpnlMapping.Controls.Add(Me.lblMappingLine)
        Me.bpnlMapping.Controls.Add(Me.lblMapping)
        Me.bpnlMapping.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlMapping.Location = New System.Drawing.Point(3, 3)
        Me.bpnlMapping.Name = "bpnlMapping"
        Me.bpnlMapping.Size = New System.Drawing.Size(946, 325)
        Me.bpnlMapping.TabIndex = 1
        '
        'btnMapAdd
        '
        Me.btnMapAdd.Location = New System.Drawing.Point(739, 292)
        Me.btnMapAdd.Name = "btnMapAdd"
        Me.btnMapAdd.Size = New System.Drawing.Size(183, 23)
        Me.btnMapAdd.TabIndex = 6
        Me.btnMapAdd.Text = "Upload COA Mapping && Refresh"
        Me.btnMapAdd.UseVisualStyleBackColor = True
        '
        'dgvMapping
        '
        Me.dgvMapping.AllowUserToAddRows = False
        Me.dgvMapping.AllowUserToDeleteRows = False
        Me.dgvMapping.AllowUserToResizeColumns = False
        Me.dgvMapping.AllowUserToResizeRows = False
        Me.dgvMapping.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMapping.BackgroundColor = System.Drawing.Color.White
        Me.dgvMapping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMapping.DataGridContextMenu = False
        Me.dgvMapping.Location = New System.Drawing.Point(2, 28)
        Me.dgvMapping.Name = "dgvMapping"
        Me.dgvMapping.RowHeadersWidth = 20
        Me.dgvMapping.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMapping.Size = New System.Drawing.Size(930, 258)
        Me.dgvMapping.TabIndex = 3
        '
        'lblMappingLine
        '
        Me.lblMappingLine.AutoSize = True
        Me.lblMappingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblMappingLine.Location = New System.Drawing.Point(166, 6)
        Me.lblMappingLine.Name = "lblMappingLine"
        Me.lblMappingLine.Size = New System.Drawing.Size(769, 13)
        Me.lblMappingLine.TabIndex = 2
        Me.lblMappingLine.Text = "_______________________________________________________________________________________________________________________________"
        '
        'lblMapping
        '
        Me.lblMapping.AutoSize = True
        Me.lblMapping.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapping.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMapping.Location = New System.Drawing.Point(5, 7)
        Me.lblMapping.Name = "lblMapping"
        Me.lblMapping.Size = New System.Drawing.Size(148, 15)
        Me.lblMapping.TabIndex = 1
        Me.lblMapping.Text = "Missing COA Mapping"
        '
        'TabEquityMov
        '
        Me.TabEquityMov.Controls.Add(Me.bpnlEquityMov)
        Me.TabEquityMov.Location = New System.Drawing.Point(4, 22)
        Me.TabEquityMov.Name = "TabEquityMov"
        Me.TabEquityMov.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEquityMov.Size = New System.Drawing.Size(952, 331)
        Me.TabEquityMov.TabIndex = 3
        Me.TabEquityMov.Text = "Equity Movement"
        Me.TabEquityMov.UseVisualStyleBackColor = True
        '
        'bpnlEquityMov
        '
        Me.bpnlEquityMov.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlEquityMov.Controls.Add(Me.btnPosting)
        Me.bpnlEquityMov.Controls.Add(Me.dgvTBForexImported)
        Me.bpnlEquityMov.Controls.Add(Me.lblEquityMovTBLine)
        Me.bpnlEquityMov.Controls.Add(Me.lblEquityMovTB)
        Me.bpnlEquityMov.Controls.Add(Me.dgvTBForex)
        Me.bpnlEquityMov.Controls.Add(Me.lblEquityMovLine)
        Me.bpnlEquityMov.Controls.Add(Me.lblEquityMov)
        Me.bpnlEquityMov.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlEquityMov.Location = New System.Drawing.Point(3, 3)
        Me.bpnlEquityMov.Name = "bpnlEquityMov"
        Me.bpnlEquityMov.Size = New System.Drawing.Size(946, 325)
        Me.bpnlEquityMov.TabIndex = 1
        '
        'btnPosting
        '
        Me.btnPosting.Location = New System.Drawing.Point(850, 170)
        Me.btnPosting.Name = "btnPosting"
        Me.btnPosting.Size = New System.Drawing.Size(75, 23)
        Me.btnPosting.TabIndex = 14
        Me.btnPosting.Text = "Posting"
        Me.btnPosting.UseVisualStyleBackColor = True
        '
        'dgvTBForexImported
        '
        Me.dgvTBForexImported.AllowUserToDeleteRows = False
        Me.dgvTBForexImported.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTBForexImported.BackgroundColor = System.Drawing.Color.White
        Me.dgvTBForexImported.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvTBForexImported.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTBForexImported.DataGridContextMenu = False
        Me.dgvTBForexImported.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTBForexImported.Location = New System.Drawing.Point(2, 199)
        Me.dgvTBForexImported.MultiSelect = False
        Me.dgvTBForexImported.Name = "dgvTBForexImported"
        Me.dgvTBForexImported.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTBForexImported.Size = New System.Drawing.Size(924, 120)
        Me.dgvTBForexImported.TabIndex = 13
        '
        'lblEquityMovTBLine
        '
        Me.lblEquityMovTBLine.AutoSize = True
        Me.lblEquityMovTBLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEquityMovTBLine.Location = New System.Drawing.Point(189, 178)
        Me.lblEquityMovTBLine.Name = "lblEquityMovTBLine"
        Me.lblEquityMovTBLine.Size = New System.Drawing.Size(739, 13)
        Me.lblEquityMovTBLine.TabIndex = 12
        Me.lblEquityMovTBLine.Text = "__________________________________________________________________________________________________________________________"
        '
        'lblEquityMovTB
        '
        Me.lblEquityMovTB.AutoSize = True
        Me.lblEquityMovTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEquityMovTB.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEquityMovTB.Location = New System.Drawing.Point(5, 179)
        Me.lblEquityMovTB.Name = "lblEquityMovTB"
        Me.lblEquityMovTB.Size = New System.Drawing.Size(177, 15)
        Me.lblEquityMovTB.TabIndex = 11
        Me.lblEquityMovTB.Text = "Imported Equity Movement"
        '
        'dgvTBForex
        '
        Me.dgvTBForex.AllowUserToDeleteRows = False
        Me.dgvTBForex.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTBForex.BackgroundColor = System.Drawing.Color.White
        Me.dgvTBForex.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvTBForex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTBForex.DataGridContextMenu = True
        Me.dgvTBForex.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvTBForex.Location = New System.Drawing.Point(2, 26)
        Me.dgvTBForex.MultiSelect = False
        Me.dgvTBForex.Name = "dgvTBForex"
        Me.dgvTBForex.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvTBForex.Size = New System.Drawing.Size(924, 140)
        Me.dgvTBForex.TabIndex = 10
        '
        'lblEquityMovLine
        '
        Me.lblEquityMovLine.AutoSize = True
        Me.lblEquityMovLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEquityMovLine.Location = New System.Drawing.Point(143, 6)
        Me.lblEquityMovLine.Name = "lblEquityMovLine"
        Me.lblEquityMovLine.Size = New System.Drawing.Size(787, 13)
        Me.lblEquityMovLine.TabIndex = 2
        Me.lblEquityMovLine.Text = "__________________________________________________________________________________________________________________________________"
        '
        'lblEquityMov
        '
        Me.lblEquityMov.AutoSize = True
        Me.lblEquityMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEquityMov.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEquityMov.Location = New System.Drawing.Point(5, 7)
        Me.lblEquityMov.Name = "lblEquityMov"
        Me.lblEquityMov.Size = New System.Drawing.Size(116, 15)
        Me.lblEquityMov.TabIndex = 1
        Me.lblEquityMov.Text = "Equity Movement"
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(200, 100)
        Me.BlendPanel1.TabIndex = 0
        '
        'cboVersion
        '
        Me.cboVersion.AddFormDescription = ""
        Me.cboVersion.AddFormName = ""
        Me.cboVersion.AllowTextValidating = True
        Me.cboVersion.assemblyName = ""
        Me.cboVersion.BackColor = System.Drawing.Color.Transparent
        Me.cboVersion.ConnectionString = Nothing
        Me.cboVersion.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboVersion.DecimalPoint = 0
        Me.cboVersion.IncludeField = Nothing
        Me.cboVersion.IncludeID = False
        Me.cboVersion.Location = New System.Drawing.Point(133, 115)
        Me.cboVersion.LookupDataBinding = Nothing
        Me.cboVersion.MaxLength = Nothing
        Me.cboVersion.Name = "cboVersion"
        Me.cboVersion.OrderBy = Nothing
        Me.cboVersion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboVersion.ReturnValue = Nothing
        Me.cboVersion.RowsPerPage = 0
        Me.cboVersion.SetQuerry = Nothing
        Me.cboVersion.Size = New System.Drawing.Size(255, 21)
        Me.cboVersion.StarRankingField = Nothing
        Me.cboVersion.TabIndex = 8
        Me.cboVersion.WhereClause = Nothing
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(45, 118)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblVersion.TabIndex = 7
        Me.lblVersion.Text = "Version"
        '
        'pnlEffectiveCOA
        '
        Me.pnlEffectiveCOA.Controls.Add(Me.lblUpdateEffectiveCOA)
        Me.pnlEffectiveCOA.Controls.Add(Me.cboEffectivePeriod)
        Me.pnlEffectiveCOA.Controls.Add(Me.lblEffectiveFrom)
        Me.pnlEffectiveCOA.Controls.Add(Me.lblEffectiveYear)
        Me.pnlEffectiveCOA.Controls.Add(Me.txtEffectiveYear)
        Me.pnlEffectiveCOA.Controls.Add(Me.lblEffectivePeriod)
        Me.pnlEffectiveCOA.Location = New System.Drawing.Point(425, 51)
        Me.pnlEffectiveCOA.Name = "pnlEffectiveCOA"
        Me.pnlEffectiveCOA.Size = New System.Drawing.Size(274, 100)
        Me.pnlEffectiveCOA.TabIndex = 9
        '
        'lblUpdateEffectiveCOA
        '
        Me.lblUpdateEffectiveCOA.AutoSize = True
        Me.lblUpdateEffectiveCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdateEffectiveCOA.Location = New System.Drawing.Point(11, 8)
        Me.lblUpdateEffectiveCOA.Name = "lblUpdateEffectiveCOA"
        Me.lblUpdateEffectiveCOA.Size = New System.Drawing.Size(174, 15)
        Me.lblUpdateEffectiveCOA.TabIndex = 1
        Me.lblUpdateEffectiveCOA.Text = "Update Effective COA Mapping"
        '
        'cboEffectivePeriod
        '
        Me.cboEffectivePeriod.AddFormDescription = "Entity"
        Me.cboEffectivePeriod.AddFormName = "M_Entity"
        Me.cboEffectivePeriod.AllowTextValidating = True
        Me.cboEffectivePeriod.assemblyName = "ObreRix"
        Me.cboEffectivePeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboEffectivePeriod.ConnectionString = Nothing
        Me.cboEffectivePeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEffectivePeriod.DecimalPoint = 0
        Me.cboEffectivePeriod.IncludeField = Nothing
        Me.cboEffectivePeriod.IncludeID = False
        Me.cboEffectivePeriod.Location = New System.Drawing.Point(68, 74)
        Me.cboEffectivePeriod.LookupDataBinding = Nothing
        Me.cboEffectivePeriod.MaxLength = Nothing
        Me.cboEffectivePeriod.Name = "cboEffectivePeriod"
        Me.cboEffectivePeriod.OrderBy = Nothing
        Me.cboEffectivePeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEffectivePeriod.ReturnValue = Nothing
        Me.cboEffectivePeriod.RowsPerPage = 0
        Me.cboEffectivePeriod.SetQuerry = Nothing
        Me.cboEffectivePeriod.Size = New System.Drawing.Size(186, 21)
        Me.cboEffectivePeriod.StarRankingField = Nothing
        Me.cboEffectivePeriod.TabIndex = 6
        Me.cboEffectivePeriod.WhereClause = Nothing
        '
        'lblEffectiveFrom
        '
        Me.lblEffectiveFrom.AutoSize = True
        Me.lblEffectiveFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveFrom.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEffectiveFrom.Location = New System.Drawing.Point(11, 29)
        Me.lblEffectiveFrom.Name = "lblEffectiveFrom"
        Me.lblEffectiveFrom.Size = New System.Drawing.Size(98, 15)
        Me.lblEffectiveFrom.TabIndex = 2
        Me.lblEffectiveFrom.Text = "Effective from:"
        '
        'lblEffectiveYear
        '
        Me.lblEffectiveYear.AutoSize = True
        Me.lblEffectiveYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveYear.Location = New System.Drawing.Point(11, 52)
        Me.lblEffectiveYear.Name = "lblEffectiveYear"
        Me.lblEffectiveYear.Size = New System.Drawing.Size(32, 15)
        Me.lblEffectiveYear.TabIndex = 3
        Me.lblEffectiveYear.Text = "Year"
        '
        'txtEffectiveYear
        '
        Me.txtEffectiveYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEffectiveYear.Enabled = False
        Me.txtEffectiveYear.Location = New System.Drawing.Point(68, 49)
        Me.txtEffectiveYear.MaxLength = 255
        Me.txtEffectiveYear.Name = "txtEffectiveYear"
        Me.txtEffectiveYear.Size = New System.Drawing.Size(186, 20)
        Me.txtEffectiveYear.TabIndex = 4
        Me.txtEffectiveYear.Tag = ""
        '
        'lblEffectivePeriod
        '
        Me.lblEffectivePeriod.AutoSize = True
        Me.lblEffectivePeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectivePeriod.Location = New System.Drawing.Point(11, 77)
        Me.lblEffectivePeriod.Name = "lblEffectivePeriod"
        Me.lblEffectivePeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblEffectivePeriod.TabIndex = 5
        Me.lblEffectivePeriod.Text = "Period"
        '
        'lblCurCloRate
        '
        Me.lblCurCloRate.AutoSize = True
        Me.lblCurCloRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurCloRate.Location = New System.Drawing.Point(711, 131)
        Me.lblCurCloRate.Name = "lblCurCloRate"
        Me.lblCurCloRate.Size = New System.Drawing.Size(120, 15)
        Me.lblCurCloRate.TabIndex = 16
        Me.lblCurCloRate.Text = "Current Closing Rate"
        '
        'numAddCloRate
        '
        Me.numAddCloRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAddCloRate.BackColor = System.Drawing.Color.White
        Me.numAddCloRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddCloRate.DecimalPoint = 13
        Me.numAddCloRate.Enabled = False
        Me.numAddCloRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddCloRate.Location = New System.Drawing.Point(845, 128)
        Me.numAddCloRate.Name = "numAddCloRate"
        Me.numAddCloRate.ReadOnly = True
        Me.numAddCloRate.Size = New System.Drawing.Size(111, 21)
        Me.numAddCloRate.TabIndex = 17
        Me.numAddCloRate.Text = "0"
        Me.numAddCloRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAddCloDesc
        '
        Me.numAddCloDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddCloDesc.Enabled = False
        Me.numAddCloDesc.Location = New System.Drawing.Point(719, 74)
        Me.numAddCloDesc.Name = "numAddCloDesc"
        Me.numAddCloDesc.Size = New System.Drawing.Size(92, 20)
        Me.numAddCloDesc.TabIndex = 12
        Me.numAddCloDesc.TabStop = False
        Me.numAddCloDesc.Visible = False
        '
        'numAddCloCode
        '
        Me.numAddCloCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddCloCode.Enabled = False
        Me.numAddCloCode.Location = New System.Drawing.Point(817, 74)
        Me.numAddCloCode.Name = "numAddCloCode"
        Me.numAddCloCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddCloCode.TabIndex = 13
        Me.numAddCloCode.TabStop = False
        Me.numAddCloCode.Visible = False
        '
        'lblCurAvrRate
        '
        Me.lblCurAvrRate.AutoSize = True
        Me.lblCurAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurAvrRate.Location = New System.Drawing.Point(711, 104)
        Me.lblCurAvrRate.Name = "lblCurAvrRate"
        Me.lblCurAvrRate.Size = New System.Drawing.Size(123, 15)
        Me.lblCurAvrRate.TabIndex = 14
        Me.lblCurAvrRate.Text = "Current Average Rate"
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAddAvrRate.BackColor = System.Drawing.Color.White
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = 13
        Me.numAddAvrRate.Enabled = False
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(845, 101)
        Me.numAddAvrRate.Name = "numAddAvrRate"
        Me.numAddAvrRate.ReadOnly = True
        Me.numAddAvrRate.Size = New System.Drawing.Size(111, 21)
        Me.numAddAvrRate.TabIndex = 15
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAddAvrDesc
        '
        Me.numAddAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrDesc.Enabled = False
        Me.numAddAvrDesc.Location = New System.Drawing.Point(786, 49)
        Me.numAddAvrDesc.Name = "numAddAvrDesc"
        Me.numAddAvrDesc.Size = New System.Drawing.Size(92, 20)
        Me.numAddAvrDesc.TabIndex = 11
        Me.numAddAvrDesc.TabStop = False
        Me.numAddAvrDesc.Visible = False
        '
        'numAddAvrCode
        '
        Me.numAddAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrCode.Enabled = False
        Me.numAddAvrCode.Location = New System.Drawing.Point(719, 48)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddAvrCode.TabIndex = 10
        Me.numAddAvrCode.TabStop = False
        Me.numAddAvrCode.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(850, 154)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(100, 23)
        Me.btnRefresh.TabIndex = 19
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'Trx_TBRawData_Entry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 561)
        Me.Name = "Trx_TBRawData_Entry"
        Me.Text = "Trx_TBRawData_Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabTBRawData.ResumeLayout(False)
        Me.TabTB.ResumeLayout(False)
        Me.bpnlTB.ResumeLayout(False)
        Me.bpnlTB.PerformLayout()
        CType(Me.dgvTB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMissMapping.ResumeLayout(False)
        Me.bpnlMapping.ResumeLayout(False)
        Me.bpnlMapping.PerformLayout()
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabEquityMov.ResumeLayout(False)
        Me.bpnlEquityMov.ResumeLayout(False)
        Me.bpnlEquityMov.PerformLayout()
        CType(Me.dgvTBForexImported, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTBForex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEffectiveCOA.ResumeLayout(False)
        Me.pnlEffectiveCOA.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Public WithEvents tabTBRawData As System.Windows.Forms.TabControl
    Friend WithEvents TabTB As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTB As VbPowerPack.BlendPanel
    Friend WithEvents TabMissMapping As System.Windows.Forms.TabPage
    Friend WithEvents bpnlMapping As VbPowerPack.BlendPanel
    Friend WithEvents dgvMapping As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblMappingLine As System.Windows.Forms.Label
    Friend WithEvents lblMapping As System.Windows.Forms.Label
    Friend WithEvents TabEquityMov As System.Windows.Forms.TabPage
    Friend WithEvents dgvTB As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblTBLine As System.Windows.Forms.Label
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents lblTBTotal As System.Windows.Forms.Label
    Friend WithEvents txtTBDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTB As System.Windows.Forms.Label
    Friend WithEvents cboVersion As DrateTix.FMerge_LookUp
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblTBNet As System.Windows.Forms.Label
    Friend WithEvents txtTBNet As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTBCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents btnMapAdd As System.Windows.Forms.Button
    Friend WithEvents bpnlEquityMov As VbPowerPack.BlendPanel
    Friend WithEvents lblEquityMovLine As System.Windows.Forms.Label
    Friend WithEvents lblEquityMov As System.Windows.Forms.Label
    Friend WithEvents pnlEffectiveCOA As System.Windows.Forms.Panel
    Public WithEvents cboEffectivePeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblEffectiveFrom As System.Windows.Forms.Label
    Public WithEvents lblEffectiveYear As System.Windows.Forms.Label
    Public WithEvents txtEffectiveYear As DrateTix.FMerge_TextBox
    Public WithEvents lblEffectivePeriod As System.Windows.Forms.Label
    Friend WithEvents lblCurCloRate As System.Windows.Forms.Label
    Friend WithEvents numAddCloRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddCloDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddCloCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCurAvrRate As System.Windows.Forms.Label
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Public WithEvents lblUpdateEffectiveCOA As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblEquityMovTBLine As System.Windows.Forms.Label
    Friend WithEvents lblEquityMovTB As System.Windows.Forms.Label
    Public WithEvents dgvTBForex As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgvTBForexImported As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents btnPosting As System.Windows.Forms.Button
    Public WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label

End Class
