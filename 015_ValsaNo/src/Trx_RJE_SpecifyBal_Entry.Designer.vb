<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_RJE_SpecifyBal_Entry
    Inherits DrateTix.bsForm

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
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.btnRate = New System.Windows.Forms.Button
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.lblCurAvrRate = New System.Windows.Forms.Label
        Me.lblCurCloRate = New System.Windows.Forms.Label
        Me.numAddCloRate = New DrateTix.FMerge_NumberBox
        Me.numAddCloDesc = New DrateTix.FMerge_TextBox
        Me.numAddCloCode = New DrateTix.FMerge_TextBox
        Me.lblRJESpecifyBalLine = New System.Windows.Forms.Label
        Me.lblRJESpecifyBal = New System.Windows.Forms.Label
        Me.chkDoNotValidateSpecifyBal = New System.Windows.Forms.CheckBox
        Me.tabRJESpecifyBal = New System.Windows.Forms.TabControl
        Me.TabRJESpecifyBalGroup = New System.Windows.Forms.TabPage
        Me.bpnlRJESpecifyBalGroup = New VbPowerPack.BlendPanel
        Me.dgvRJESpecifyBalGroup = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblRJESpecifiedBalGroupLine = New System.Windows.Forms.Label
        Me.lblRJESpecifiedBalGroup = New System.Windows.Forms.Label
        Me.TabRJESpecifyBalEntity = New System.Windows.Forms.TabPage
        Me.bpnlRJESpecifyBalEntity = New VbPowerPack.BlendPanel
        Me.dgvRJESpecifyBalEntity = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblRJESpecifyBalEntityLine = New System.Windows.Forms.Label
        Me.lblRJESpecifyBalEntity = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabRJESpecifyBal.SuspendLayout()
        Me.TabRJESpecifyBalGroup.SuspendLayout()
        Me.bpnlRJESpecifyBalGroup.SuspendLayout()
        CType(Me.dgvRJESpecifyBalGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabRJESpecifyBalEntity.SuspendLayout()
        Me.bpnlRJESpecifyBalEntity.SuspendLayout()
        CType(Me.dgvRJESpecifyBalEntity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(984, 562)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(976, 536)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(976, 536)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkDoNotValidateSpecifyBal)
        Me.bpnlTabPage.Controls.Add(Me.btnRate)
        Me.bpnlTabPage.Controls.Add(Me.tabRJESpecifyBal)
        Me.bpnlTabPage.Controls.Add(Me.lblRJESpecifyBalLine)
        Me.bpnlTabPage.Controls.Add(Me.lblRJESpecifyBal)
        Me.bpnlTabPage.Controls.Add(Me.lblCurCloRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddCloCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCurAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrCode)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 530)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCurAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddCloRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCurCloRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRJESpecifyBal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRJESpecifyBalLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabRJESpecifyBal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDoNotValidateSpecifyBal, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(970, 25)
        Me.tlbBsForm.TabIndex = 20
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 562)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "RJE Specified Balance Data Entry"
        Me.dgvSummary.AddFormName = "RJE Specified Balance Data Entry"
        Me.dgvSummary.DGVTitle = "RJE Specified Balance Data Entry"
        Me.dgvSummary.Size = New System.Drawing.Size(970, 530)
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(50, 59)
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
        Me.cboEntity.Location = New System.Drawing.Point(168, 55)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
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
        Me.lblPeriod.Location = New System.Drawing.Point(50, 86)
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
        Me.cboPeriod.Location = New System.Drawing.Point(168, 82)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(202, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 6
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(873, 293)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(882, 15)
        Me.lblDetailLine.TabIndex = 18
        Me.lblDetailLine.Text = "_____________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(815, 293)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 17
        Me.lblDetails.Text = "Details"
        '
        'btnRate
        '
        Me.btnRate.Location = New System.Drawing.Point(826, 111)
        Me.btnRate.Name = "btnRate"
        Me.btnRate.Size = New System.Drawing.Size(116, 23)
        Me.btnRate.TabIndex = 16
        Me.btnRate.Text = "Refresh Rate"
        Me.btnRate.UseVisualStyleBackColor = True
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAddAvrRate.BackColor = System.Drawing.Color.White
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = 13
        Me.numAddAvrRate.Enabled = False
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(619, 82)
        Me.numAddAvrRate.Name = "numAddAvrRate"
        Me.numAddAvrRate.ReadOnly = True
        Me.numAddAvrRate.Size = New System.Drawing.Size(111, 21)
        Me.numAddAvrRate.TabIndex = 10
        Me.numAddAvrRate.TabStop = False
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAddAvrRate.Visible = False
        '
        'numAddAvrDesc
        '
        Me.numAddAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrDesc.Enabled = False
        Me.numAddAvrDesc.Location = New System.Drawing.Point(845, 55)
        Me.numAddAvrDesc.Name = "numAddAvrDesc"
        Me.numAddAvrDesc.Size = New System.Drawing.Size(92, 20)
        Me.numAddAvrDesc.TabIndex = 12
        Me.numAddAvrDesc.TabStop = False
        Me.numAddAvrDesc.Visible = False
        '
        'numAddAvrCode
        '
        Me.numAddAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrCode.Enabled = False
        Me.numAddAvrCode.Location = New System.Drawing.Point(778, 54)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddAvrCode.TabIndex = 11
        Me.numAddAvrCode.TabStop = False
        Me.numAddAvrCode.Visible = False
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(200, 100)
        Me.BlendPanel1.TabIndex = 0
        '
        'lblCurAvrRate
        '
        Me.lblCurAvrRate.AutoSize = True
        Me.lblCurAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurAvrRate.Location = New System.Drawing.Point(487, 86)
        Me.lblCurAvrRate.Name = "lblCurAvrRate"
        Me.lblCurAvrRate.Size = New System.Drawing.Size(123, 15)
        Me.lblCurAvrRate.TabIndex = 9
        Me.lblCurAvrRate.Text = "Current Average Rate"
        Me.lblCurAvrRate.Visible = False
        '
        'lblCurCloRate
        '
        Me.lblCurCloRate.AutoSize = True
        Me.lblCurCloRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurCloRate.Location = New System.Drawing.Point(487, 59)
        Me.lblCurCloRate.Name = "lblCurCloRate"
        Me.lblCurCloRate.Size = New System.Drawing.Size(120, 15)
        Me.lblCurCloRate.TabIndex = 7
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
        Me.numAddCloRate.Location = New System.Drawing.Point(619, 55)
        Me.numAddCloRate.Name = "numAddCloRate"
        Me.numAddCloRate.ReadOnly = True
        Me.numAddCloRate.Size = New System.Drawing.Size(111, 21)
        Me.numAddCloRate.TabIndex = 8
        Me.numAddCloRate.Text = "0"
        Me.numAddCloRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numAddCloDesc
        '
        Me.numAddCloDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddCloDesc.Enabled = False
        Me.numAddCloDesc.Location = New System.Drawing.Point(845, 81)
        Me.numAddCloDesc.Name = "numAddCloDesc"
        Me.numAddCloDesc.Size = New System.Drawing.Size(92, 20)
        Me.numAddCloDesc.TabIndex = 14
        Me.numAddCloDesc.TabStop = False
        Me.numAddCloDesc.Visible = False
        '
        'numAddCloCode
        '
        Me.numAddCloCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddCloCode.Enabled = False
        Me.numAddCloCode.Location = New System.Drawing.Point(778, 80)
        Me.numAddCloCode.Name = "numAddCloCode"
        Me.numAddCloCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddCloCode.TabIndex = 13
        Me.numAddCloCode.TabStop = False
        Me.numAddCloCode.Visible = False
        '
        'lblRJESpecifyBalLine
        '
        Me.lblRJESpecifyBalLine.AutoSize = True
        Me.lblRJESpecifyBalLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRJESpecifyBalLine.ForeColor = System.Drawing.Color.Gray
        Me.lblRJESpecifyBalLine.Location = New System.Drawing.Point(245, 33)
        Me.lblRJESpecifyBalLine.Name = "lblRJESpecifyBalLine"
        Me.lblRJESpecifyBalLine.Size = New System.Drawing.Size(693, 15)
        Me.lblRJESpecifyBalLine.TabIndex = 2
        Me.lblRJESpecifyBalLine.Text = "__________________________________________________________________________________________________"
        '
        'lblRJESpecifyBal
        '
        Me.lblRJESpecifyBal.AutoSize = True
        Me.lblRJESpecifyBal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRJESpecifyBal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRJESpecifyBal.Location = New System.Drawing.Point(8, 33)
        Me.lblRJESpecifyBal.Name = "lblRJESpecifyBal"
        Me.lblRJESpecifyBal.Size = New System.Drawing.Size(223, 15)
        Me.lblRJESpecifyBal.TabIndex = 1
        Me.lblRJESpecifyBal.Text = "RJE Specified Balance Data Entry"
        '
        'chkDoNotValidateSpecifyBal
        '
        Me.chkDoNotValidateSpecifyBal.AutoSize = True
        Me.chkDoNotValidateSpecifyBal.Location = New System.Drawing.Point(489, 117)
        Me.chkDoNotValidateSpecifyBal.Name = "chkDoNotValidateSpecifyBal"
        Me.chkDoNotValidateSpecifyBal.Size = New System.Drawing.Size(222, 17)
        Me.chkDoNotValidateSpecifyBal.TabIndex = 15
        Me.chkDoNotValidateSpecifyBal.Text = "Do not validate specified balance amount"
        Me.chkDoNotValidateSpecifyBal.UseVisualStyleBackColor = True
        '
        'tabRJESpecifyBal
        '
        Me.tabRJESpecifyBal.Controls.Add(Me.TabRJESpecifyBalEntity)
        Me.tabRJESpecifyBal.Controls.Add(Me.TabRJESpecifyBalGroup)
        Me.tabRJESpecifyBal.Location = New System.Drawing.Point(5, 130)
        Me.tabRJESpecifyBal.Name = "tabRJESpecifyBal"
        Me.tabRJESpecifyBal.SelectedIndex = 0
        Me.tabRJESpecifyBal.Size = New System.Drawing.Size(962, 390)
        Me.tabRJESpecifyBal.TabIndex = 21
        '
        'TabRJESpecifyBalGroup
        '
        Me.TabRJESpecifyBalGroup.Controls.Add(Me.bpnlRJESpecifyBalGroup)
        Me.TabRJESpecifyBalGroup.Location = New System.Drawing.Point(4, 22)
        Me.TabRJESpecifyBalGroup.Name = "TabRJESpecifyBalGroup"
        Me.TabRJESpecifyBalGroup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRJESpecifyBalGroup.Size = New System.Drawing.Size(954, 364)
        Me.TabRJESpecifyBalGroup.TabIndex = 0
        Me.TabRJESpecifyBalGroup.Text = "RJE Specified Balance Group"
        Me.TabRJESpecifyBalGroup.UseVisualStyleBackColor = True
        '
        'bpnlRJESpecifyBalGroup
        '
        Me.bpnlRJESpecifyBalGroup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlRJESpecifyBalGroup.Controls.Add(Me.dgvRJESpecifyBalGroup)
        Me.bpnlRJESpecifyBalGroup.Controls.Add(Me.lblRJESpecifiedBalGroupLine)
        Me.bpnlRJESpecifyBalGroup.Controls.Add(Me.lblRJESpecifiedBalGroup)
        Me.bpnlRJESpecifyBalGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlRJESpecifyBalGroup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlRJESpecifyBalGroup.Name = "bpnlRJESpecifyBalGroup"
        Me.bpnlRJESpecifyBalGroup.Size = New System.Drawing.Size(948, 358)
        Me.bpnlRJESpecifyBalGroup.TabIndex = 2
        '
        'dgvRJESpecifyBalGroup
        '
        Me.dgvRJESpecifyBalGroup.AllowUserToDeleteRows = False
        Me.dgvRJESpecifyBalGroup.AllowUserToResizeColumns = False
        Me.dgvRJESpecifyBalGroup.AllowUserToResizeRows = False
        Me.dgvRJESpecifyBalGroup.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRJESpecifyBalGroup.BackgroundColor = System.Drawing.Color.White
        Me.dgvRJESpecifyBalGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRJESpecifyBalGroup.DataGridContextMenu = True
        Me.dgvRJESpecifyBalGroup.Location = New System.Drawing.Point(2, 32)
        Me.dgvRJESpecifyBalGroup.Name = "dgvRJESpecifyBalGroup"
        Me.dgvRJESpecifyBalGroup.RowHeadersWidth = 20
        Me.dgvRJESpecifyBalGroup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvRJESpecifyBalGroup.Size = New System.Drawing.Size(940, 320)
        Me.dgvRJESpecifyBalGroup.TabIndex = 3
        '
        'lblRJESpecifiedBalGroupLine
        '
        Me.lblRJESpecifiedBalGroupLine.AutoSize = True
        Me.lblRJESpecifiedBalGroupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblRJESpecifiedBalGroupLine.Location = New System.Drawing.Point(240, 6)
        Me.lblRJESpecifiedBalGroupLine.Name = "lblRJESpecifiedBalGroupLine"
        Me.lblRJESpecifiedBalGroupLine.Size = New System.Drawing.Size(691, 13)
        Me.lblRJESpecifiedBalGroupLine.TabIndex = 2
        Me.lblRJESpecifiedBalGroupLine.Text = "__________________________________________________________________________________________________________________"
        '
        'lblRJESpecifiedBalGroup
        '
        Me.lblRJESpecifiedBalGroup.AutoSize = True
        Me.lblRJESpecifiedBalGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRJESpecifiedBalGroup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRJESpecifiedBalGroup.Location = New System.Drawing.Point(5, 7)
        Me.lblRJESpecifiedBalGroup.Name = "lblRJESpecifiedBalGroup"
        Me.lblRJESpecifiedBalGroup.Size = New System.Drawing.Size(230, 15)
        Me.lblRJESpecifiedBalGroup.TabIndex = 1
        Me.lblRJESpecifiedBalGroup.Text = "RJE Specified Balance Group Data"
        '
        'TabRJESpecifyBalEntity
        '
        Me.TabRJESpecifyBalEntity.Controls.Add(Me.bpnlRJESpecifyBalEntity)
        Me.TabRJESpecifyBalEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabRJESpecifyBalEntity.Name = "TabRJESpecifyBalEntity"
        Me.TabRJESpecifyBalEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabRJESpecifyBalEntity.Size = New System.Drawing.Size(954, 364)
        Me.TabRJESpecifyBalEntity.TabIndex = 1
        Me.TabRJESpecifyBalEntity.Text = "RJE Specified Balance Entity"
        Me.TabRJESpecifyBalEntity.UseVisualStyleBackColor = True
        '
        'bpnlRJESpecifyBalEntity
        '
        Me.bpnlRJESpecifyBalEntity.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlRJESpecifyBalEntity.Controls.Add(Me.dgvRJESpecifyBalEntity)
        Me.bpnlRJESpecifyBalEntity.Controls.Add(Me.lblRJESpecifyBalEntityLine)
        Me.bpnlRJESpecifyBalEntity.Controls.Add(Me.lblRJESpecifyBalEntity)
        Me.bpnlRJESpecifyBalEntity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlRJESpecifyBalEntity.Location = New System.Drawing.Point(3, 3)
        Me.bpnlRJESpecifyBalEntity.Name = "bpnlRJESpecifyBalEntity"
        Me.bpnlRJESpecifyBalEntity.Size = New System.Drawing.Size(948, 358)
        Me.bpnlRJESpecifyBalEntity.TabIndex = 3
        '
        'dgvRJESpecifyBalEntity
        '
        Me.dgvRJESpecifyBalEntity.AllowUserToDeleteRows = False
        Me.dgvRJESpecifyBalEntity.AllowUserToResizeColumns = False
        Me.dgvRJESpecifyBalEntity.AllowUserToResizeRows = False
        Me.dgvRJESpecifyBalEntity.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvRJESpecifyBalEntity.BackgroundColor = System.Drawing.Color.White
        Me.dgvRJESpecifyBalEntity.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRJESpecifyBalEntity.DataGridContextMenu = True
        Me.dgvRJESpecifyBalEntity.Location = New System.Drawing.Point(2, 32)
        Me.dgvRJESpecifyBalEntity.Name = "dgvRJESpecifyBalEntity"
        Me.dgvRJESpecifyBalEntity.RowHeadersWidth = 20
        Me.dgvRJESpecifyBalEntity.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvRJESpecifyBalEntity.Size = New System.Drawing.Size(940, 320)
        Me.dgvRJESpecifyBalEntity.TabIndex = 3
        '
        'lblRJESpecifyBalEntityLine
        '
        Me.lblRJESpecifyBalEntityLine.AutoSize = True
        Me.lblRJESpecifyBalEntityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblRJESpecifyBalEntityLine.Location = New System.Drawing.Point(240, 6)
        Me.lblRJESpecifyBalEntityLine.Name = "lblRJESpecifyBalEntityLine"
        Me.lblRJESpecifyBalEntityLine.Size = New System.Drawing.Size(691, 13)
        Me.lblRJESpecifyBalEntityLine.TabIndex = 2
        Me.lblRJESpecifyBalEntityLine.Text = "__________________________________________________________________________________________________________________"
        '
        'lblRJESpecifyBalEntity
        '
        Me.lblRJESpecifyBalEntity.AutoSize = True
        Me.lblRJESpecifyBalEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRJESpecifyBalEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRJESpecifyBalEntity.Location = New System.Drawing.Point(5, 7)
        Me.lblRJESpecifyBalEntity.Name = "lblRJESpecifyBalEntity"
        Me.lblRJESpecifyBalEntity.Size = New System.Drawing.Size(226, 15)
        Me.lblRJESpecifyBalEntity.TabIndex = 1
        Me.lblRJESpecifyBalEntity.Text = "RJE Specified Balance Entity Data"
        '
        'Trx_RJE_SpecifyBal_Entry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 562)
        Me.Name = "Trx_RJE_SpecifyBal_Entry"
        Me.Text = "RJE Specified Balance Data Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabRJESpecifyBal.ResumeLayout(False)
        Me.TabRJESpecifyBalGroup.ResumeLayout(False)
        Me.bpnlRJESpecifyBalGroup.ResumeLayout(False)
        Me.bpnlRJESpecifyBalGroup.PerformLayout()
        CType(Me.dgvRJESpecifyBalGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabRJESpecifyBalEntity.ResumeLayout(False)
        Me.bpnlRJESpecifyBalEntity.ResumeLayout(False)
        Me.bpnlRJESpecifyBalEntity.PerformLayout()
        CType(Me.dgvRJESpecifyBalEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents btnRate As System.Windows.Forms.Button
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents lblCurAvrRate As System.Windows.Forms.Label
    Friend WithEvents lblCurCloRate As System.Windows.Forms.Label
    Friend WithEvents numAddCloRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddCloDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddCloCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblRJESpecifyBalLine As System.Windows.Forms.Label
    Friend WithEvents lblRJESpecifyBal As System.Windows.Forms.Label
    Friend WithEvents chkDoNotValidateSpecifyBal As System.Windows.Forms.CheckBox
    Friend WithEvents tabRJESpecifyBal As System.Windows.Forms.TabControl
    Friend WithEvents TabRJESpecifyBalGroup As System.Windows.Forms.TabPage
    Friend WithEvents TabRJESpecifyBalEntity As System.Windows.Forms.TabPage
    Friend WithEvents bpnlRJESpecifyBalGroup As VbPowerPack.BlendPanel
    Friend WithEvents dgvRJESpecifyBalGroup As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblRJESpecifiedBalGroupLine As System.Windows.Forms.Label
    Friend WithEvents lblRJESpecifiedBalGroup As System.Windows.Forms.Label
    Friend WithEvents bpnlRJESpecifyBalEntity As VbPowerPack.BlendPanel
    Friend WithEvents dgvRJESpecifyBalEntity As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblRJESpecifyBalEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblRJESpecifyBalEntity As System.Windows.Forms.Label
End Class
