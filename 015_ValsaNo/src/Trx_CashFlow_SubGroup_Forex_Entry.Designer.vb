<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_CashFlow_SubGroup_Forex_Entry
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
        Me.tabCashFlowSubGroup = New System.Windows.Forms.TabControl
        Me.TabpCFSubGroup = New System.Windows.Forms.TabPage
        Me.bpnlSubGroupForex = New VbPowerPack.BlendPanel
        Me.lblTotalCFSubGroupForex = New System.Windows.Forms.Label
        Me.txtCFSubGroupForex = New DrateTix.FMerge_NumberBox
        Me.dgvCFSubGroupForex = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFSubGroupForexLine = New System.Windows.Forms.Label
        Me.lblCFSubGroupForex = New System.Windows.Forms.Label
        Me.TabpMIAcqDispEX = New System.Windows.Forms.TabPage
        Me.bpnlMIAcqDispEX = New VbPowerPack.BlendPanel
        Me.lblTotalNCIAcqDispEx = New System.Windows.Forms.Label
        Me.txtTotalNCIAcqDispEx = New DrateTix.FMerge_NumberBox
        Me.dgvMIAcqDispEx = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFSubGroupNCIAcqDispExLine = New System.Windows.Forms.Label
        Me.lblCFSubGroupNCIAcqDispEx = New System.Windows.Forms.Label
        Me.TabpMIAcqDispOther = New System.Windows.Forms.TabPage
        Me.bpnlMIAcqDispOther = New VbPowerPack.BlendPanel
        Me.lblCFSubGroupNCIAcqDispOtherLine = New System.Windows.Forms.Label
        Me.lblTotalNCIAcqDispOther = New System.Windows.Forms.Label
        Me.txtTotalNCIAcqDispOther = New DrateTix.FMerge_NumberBox
        Me.dgvMIAcqDispOther = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFSubGroupNCIAcqDispOther = New System.Windows.Forms.Label
        Me.btnRate = New System.Windows.Forms.Button
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox
        Me.numClosingRate = New DrateTix.FMerge_NumberBox
        Me.numClosingDesc = New DrateTix.FMerge_TextBox
        Me.numClosingCode = New DrateTix.FMerge_TextBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabCashFlowSubGroup.SuspendLayout()
        Me.TabpCFSubGroup.SuspendLayout()
        Me.bpnlSubGroupForex.SuspendLayout()
        CType(Me.dgvCFSubGroupForex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpMIAcqDispEX.SuspendLayout()
        Me.bpnlMIAcqDispEX.SuspendLayout()
        CType(Me.dgvMIAcqDispEx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpMIAcqDispOther.SuspendLayout()
        Me.bpnlMIAcqDispOther.SuspendLayout()
        CType(Me.dgvMIAcqDispOther, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(1004, 582)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(996, 556)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(996, 556)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.numClosingRate)
        Me.bpnlTabPage.Controls.Add(Me.numClosingDesc)
        Me.bpnlTabPage.Controls.Add(Me.numClosingCode)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrCode)
        Me.bpnlTabPage.Controls.Add(Me.btnRate)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.tabCashFlowSubGroup)
        Me.bpnlTabPage.Size = New System.Drawing.Size(990, 550)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabCashFlowSubGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingRate, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(990, 25)
        Me.tlbBsForm.TabIndex = 15
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(1004, 582)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Cash Flow Subgroup Forex Transaction"
        Me.dgvSummary.AddFormName = "Cash Flow Subgroup Forex Transaction"
        Me.dgvSummary.DGVTitle = "Cash Flow Subgroup Forex Transaction"
        Me.dgvSummary.Size = New System.Drawing.Size(990, 550)
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(14, 38)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 1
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
        Me.cboEntity.Location = New System.Drawing.Point(211, 34)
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
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(502, 38)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 3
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
        Me.cboPeriod.Location = New System.Drawing.Point(587, 34)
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
        Me.cboPeriod.TabIndex = 4
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(64, 62)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(917, 15)
        Me.lblDetailLine.TabIndex = 6
        Me.lblDetailLine.Text = "__________________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(6, 62)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 5
        Me.lblDetails.Text = "Details"
        '
        'tabCashFlowSubGroup
        '
        Me.tabCashFlowSubGroup.Controls.Add(Me.TabpCFSubGroup)
        Me.tabCashFlowSubGroup.Controls.Add(Me.TabpMIAcqDispEX)
        Me.tabCashFlowSubGroup.Controls.Add(Me.TabpMIAcqDispOther)
        Me.tabCashFlowSubGroup.Location = New System.Drawing.Point(5, 93)
        Me.tabCashFlowSubGroup.Name = "tabCashFlowSubGroup"
        Me.tabCashFlowSubGroup.SelectedIndex = 0
        Me.tabCashFlowSubGroup.Size = New System.Drawing.Size(980, 452)
        Me.tabCashFlowSubGroup.TabIndex = 14
        Me.tabCashFlowSubGroup.TabStop = False
        '
        'TabpCFSubGroup
        '
        Me.TabpCFSubGroup.Controls.Add(Me.bpnlSubGroupForex)
        Me.TabpCFSubGroup.Location = New System.Drawing.Point(4, 22)
        Me.TabpCFSubGroup.Name = "TabpCFSubGroup"
        Me.TabpCFSubGroup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpCFSubGroup.Size = New System.Drawing.Size(972, 426)
        Me.TabpCFSubGroup.TabIndex = 1
        Me.TabpCFSubGroup.Text = "Subgroup Forex Diff"
        Me.TabpCFSubGroup.UseVisualStyleBackColor = True
        '
        'bpnlSubGroupForex
        '
        Me.bpnlSubGroupForex.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlSubGroupForex.Controls.Add(Me.lblTotalCFSubGroupForex)
        Me.bpnlSubGroupForex.Controls.Add(Me.txtCFSubGroupForex)
        Me.bpnlSubGroupForex.Controls.Add(Me.dgvCFSubGroupForex)
        Me.bpnlSubGroupForex.Controls.Add(Me.lblCFSubGroupForexLine)
        Me.bpnlSubGroupForex.Controls.Add(Me.lblCFSubGroupForex)
        Me.bpnlSubGroupForex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlSubGroupForex.Location = New System.Drawing.Point(3, 3)
        Me.bpnlSubGroupForex.Name = "bpnlSubGroupForex"
        Me.bpnlSubGroupForex.Size = New System.Drawing.Size(966, 420)
        Me.bpnlSubGroupForex.TabIndex = 1
        '
        'lblTotalCFSubGroupForex
        '
        Me.lblTotalCFSubGroupForex.AutoSize = True
        Me.lblTotalCFSubGroupForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalCFSubGroupForex.Location = New System.Drawing.Point(804, 380)
        Me.lblTotalCFSubGroupForex.Name = "lblTotalCFSubGroupForex"
        Me.lblTotalCFSubGroupForex.Size = New System.Drawing.Size(34, 15)
        Me.lblTotalCFSubGroupForex.TabIndex = 5
        Me.lblTotalCFSubGroupForex.Text = "Total"
        '
        'txtCFSubGroupForex
        '
        Me.txtCFSubGroupForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFSubGroupForex.BackColor = System.Drawing.Color.White
        Me.txtCFSubGroupForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCFSubGroupForex.DecimalPoint = 13
        Me.txtCFSubGroupForex.Enabled = False
        Me.txtCFSubGroupForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFSubGroupForex.Location = New System.Drawing.Point(853, 377)
        Me.txtCFSubGroupForex.Name = "txtCFSubGroupForex"
        Me.txtCFSubGroupForex.ReadOnly = True
        Me.txtCFSubGroupForex.Size = New System.Drawing.Size(100, 21)
        Me.txtCFSubGroupForex.TabIndex = 6
        Me.txtCFSubGroupForex.Text = "0"
        Me.txtCFSubGroupForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgvCFSubGroupForex
        '
        Me.dgvCFSubGroupForex.AllowUserToDeleteRows = False
        Me.dgvCFSubGroupForex.AllowUserToResizeColumns = False
        Me.dgvCFSubGroupForex.AllowUserToResizeRows = False
        Me.dgvCFSubGroupForex.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCFSubGroupForex.BackgroundColor = System.Drawing.Color.White
        Me.dgvCFSubGroupForex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCFSubGroupForex.DataGridContextMenu = True
        Me.dgvCFSubGroupForex.Location = New System.Drawing.Point(2, 31)
        Me.dgvCFSubGroupForex.Name = "dgvCFSubGroupForex"
        Me.dgvCFSubGroupForex.RowHeadersWidth = 20
        Me.dgvCFSubGroupForex.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvCFSubGroupForex.Size = New System.Drawing.Size(960, 340)
        Me.dgvCFSubGroupForex.TabIndex = 4
        '
        'lblCFSubGroupForexLine
        '
        Me.lblCFSubGroupForexLine.AutoSize = True
        Me.lblCFSubGroupForexLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCFSubGroupForexLine.Location = New System.Drawing.Point(207, 6)
        Me.lblCFSubGroupForexLine.Name = "lblCFSubGroupForexLine"
        Me.lblCFSubGroupForexLine.Size = New System.Drawing.Size(757, 13)
        Me.lblCFSubGroupForexLine.TabIndex = 3
        Me.lblCFSubGroupForexLine.Text = "_____________________________________________________________________________________________________________________________"
        '
        'lblCFSubGroupForex
        '
        Me.lblCFSubGroupForex.AutoSize = True
        Me.lblCFSubGroupForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFSubGroupForex.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFSubGroupForex.Location = New System.Drawing.Point(5, 7)
        Me.lblCFSubGroupForex.Name = "lblCFSubGroupForex"
        Me.lblCFSubGroupForex.Size = New System.Drawing.Size(186, 15)
        Me.lblCFSubGroupForex.TabIndex = 2
        Me.lblCFSubGroupForex.Text = "Sub-Group Forex Difference"
        '
        'TabpMIAcqDispEX
        '
        Me.TabpMIAcqDispEX.Controls.Add(Me.bpnlMIAcqDispEX)
        Me.TabpMIAcqDispEX.Location = New System.Drawing.Point(4, 22)
        Me.TabpMIAcqDispEX.Name = "TabpMIAcqDispEX"
        Me.TabpMIAcqDispEX.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpMIAcqDispEX.Size = New System.Drawing.Size(972, 426)
        Me.TabpMIAcqDispEX.TabIndex = 2
        Me.TabpMIAcqDispEX.Text = "Subgroup NCI/Acq/Disp - Ex Reserve"
        Me.TabpMIAcqDispEX.UseVisualStyleBackColor = True
        '
        'bpnlMIAcqDispEX
        '
        Me.bpnlMIAcqDispEX.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlMIAcqDispEX.Controls.Add(Me.lblTotalNCIAcqDispEx)
        Me.bpnlMIAcqDispEX.Controls.Add(Me.txtTotalNCIAcqDispEx)
        Me.bpnlMIAcqDispEX.Controls.Add(Me.dgvMIAcqDispEx)
        Me.bpnlMIAcqDispEX.Controls.Add(Me.lblCFSubGroupNCIAcqDispExLine)
        Me.bpnlMIAcqDispEX.Controls.Add(Me.lblCFSubGroupNCIAcqDispEx)
        Me.bpnlMIAcqDispEX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlMIAcqDispEX.Location = New System.Drawing.Point(3, 3)
        Me.bpnlMIAcqDispEX.Name = "bpnlMIAcqDispEX"
        Me.bpnlMIAcqDispEX.Size = New System.Drawing.Size(966, 420)
        Me.bpnlMIAcqDispEX.TabIndex = 2
        '
        'lblTotalNCIAcqDispEx
        '
        Me.lblTotalNCIAcqDispEx.AutoSize = True
        Me.lblTotalNCIAcqDispEx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalNCIAcqDispEx.Location = New System.Drawing.Point(804, 380)
        Me.lblTotalNCIAcqDispEx.Name = "lblTotalNCIAcqDispEx"
        Me.lblTotalNCIAcqDispEx.Size = New System.Drawing.Size(34, 15)
        Me.lblTotalNCIAcqDispEx.TabIndex = 5
        Me.lblTotalNCIAcqDispEx.Text = "Total"
        '
        'txtTotalNCIAcqDispEx
        '
        Me.txtTotalNCIAcqDispEx.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalNCIAcqDispEx.BackColor = System.Drawing.Color.White
        Me.txtTotalNCIAcqDispEx.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalNCIAcqDispEx.DecimalPoint = 13
        Me.txtTotalNCIAcqDispEx.Enabled = False
        Me.txtTotalNCIAcqDispEx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalNCIAcqDispEx.Location = New System.Drawing.Point(853, 377)
        Me.txtTotalNCIAcqDispEx.Name = "txtTotalNCIAcqDispEx"
        Me.txtTotalNCIAcqDispEx.ReadOnly = True
        Me.txtTotalNCIAcqDispEx.Size = New System.Drawing.Size(100, 21)
        Me.txtTotalNCIAcqDispEx.TabIndex = 6
        Me.txtTotalNCIAcqDispEx.Text = "0"
        Me.txtTotalNCIAcqDispEx.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgvMIAcqDispEx
        '
        Me.dgvMIAcqDispEx.AllowUserToDeleteRows = False
        Me.dgvMIAcqDispEx.AllowUserToResizeColumns = False
        Me.dgvMIAcqDispEx.AllowUserToResizeRows = False
        Me.dgvMIAcqDispEx.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMIAcqDispEx.BackgroundColor = System.Drawing.Color.White
        Me.dgvMIAcqDispEx.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMIAcqDispEx.DataGridContextMenu = True
        Me.dgvMIAcqDispEx.Location = New System.Drawing.Point(2, 31)
        Me.dgvMIAcqDispEx.Name = "dgvMIAcqDispEx"
        Me.dgvMIAcqDispEx.RowHeadersWidth = 20
        Me.dgvMIAcqDispEx.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMIAcqDispEx.Size = New System.Drawing.Size(960, 340)
        Me.dgvMIAcqDispEx.TabIndex = 4
        '
        'lblCFSubGroupNCIAcqDispExLine
        '
        Me.lblCFSubGroupNCIAcqDispExLine.AutoSize = True
        Me.lblCFSubGroupNCIAcqDispExLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCFSubGroupNCIAcqDispExLine.Location = New System.Drawing.Point(308, 6)
        Me.lblCFSubGroupNCIAcqDispExLine.Name = "lblCFSubGroupNCIAcqDispExLine"
        Me.lblCFSubGroupNCIAcqDispExLine.Size = New System.Drawing.Size(655, 13)
        Me.lblCFSubGroupNCIAcqDispExLine.TabIndex = 3
        Me.lblCFSubGroupNCIAcqDispExLine.Text = "____________________________________________________________________________________________________________"
        '
        'lblCFSubGroupNCIAcqDispEx
        '
        Me.lblCFSubGroupNCIAcqDispEx.AutoSize = True
        Me.lblCFSubGroupNCIAcqDispEx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFSubGroupNCIAcqDispEx.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFSubGroupNCIAcqDispEx.Location = New System.Drawing.Point(5, 7)
        Me.lblCFSubGroupNCIAcqDispEx.Name = "lblCFSubGroupNCIAcqDispEx"
        Me.lblCFSubGroupNCIAcqDispEx.Size = New System.Drawing.Size(295, 15)
        Me.lblCFSubGroupNCIAcqDispEx.TabIndex = 2
        Me.lblCFSubGroupNCIAcqDispEx.Text = "Sub-Group NCI/Acq/Disp - Exchange Reserve"
        '
        'TabpMIAcqDispOther
        '
        Me.TabpMIAcqDispOther.Controls.Add(Me.bpnlMIAcqDispOther)
        Me.TabpMIAcqDispOther.Location = New System.Drawing.Point(4, 22)
        Me.TabpMIAcqDispOther.Name = "TabpMIAcqDispOther"
        Me.TabpMIAcqDispOther.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpMIAcqDispOther.Size = New System.Drawing.Size(972, 426)
        Me.TabpMIAcqDispOther.TabIndex = 3
        Me.TabpMIAcqDispOther.Text = "Subgroup NCI/Acq/Disp - Others"
        Me.TabpMIAcqDispOther.UseVisualStyleBackColor = True
        '
        'bpnlMIAcqDispOther
        '
        Me.bpnlMIAcqDispOther.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlMIAcqDispOther.Controls.Add(Me.lblCFSubGroupNCIAcqDispOtherLine)
        Me.bpnlMIAcqDispOther.Controls.Add(Me.lblTotalNCIAcqDispOther)
        Me.bpnlMIAcqDispOther.Controls.Add(Me.txtTotalNCIAcqDispOther)
        Me.bpnlMIAcqDispOther.Controls.Add(Me.dgvMIAcqDispOther)
        Me.bpnlMIAcqDispOther.Controls.Add(Me.lblCFSubGroupNCIAcqDispOther)
        Me.bpnlMIAcqDispOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlMIAcqDispOther.Location = New System.Drawing.Point(3, 3)
        Me.bpnlMIAcqDispOther.Name = "bpnlMIAcqDispOther"
        Me.bpnlMIAcqDispOther.Size = New System.Drawing.Size(966, 420)
        Me.bpnlMIAcqDispOther.TabIndex = 1
        '
        'lblCFSubGroupNCIAcqDispOtherLine
        '
        Me.lblCFSubGroupNCIAcqDispOtherLine.AutoSize = True
        Me.lblCFSubGroupNCIAcqDispOtherLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCFSubGroupNCIAcqDispOtherLine.Location = New System.Drawing.Point(234, 6)
        Me.lblCFSubGroupNCIAcqDispOtherLine.Name = "lblCFSubGroupNCIAcqDispOtherLine"
        Me.lblCFSubGroupNCIAcqDispOtherLine.Size = New System.Drawing.Size(727, 13)
        Me.lblCFSubGroupNCIAcqDispOtherLine.TabIndex = 3
        Me.lblCFSubGroupNCIAcqDispOtherLine.Text = "________________________________________________________________________________________________________________________"
        '
        'lblTotalNCIAcqDispOther
        '
        Me.lblTotalNCIAcqDispOther.AutoSize = True
        Me.lblTotalNCIAcqDispOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalNCIAcqDispOther.Location = New System.Drawing.Point(804, 380)
        Me.lblTotalNCIAcqDispOther.Name = "lblTotalNCIAcqDispOther"
        Me.lblTotalNCIAcqDispOther.Size = New System.Drawing.Size(34, 15)
        Me.lblTotalNCIAcqDispOther.TabIndex = 5
        Me.lblTotalNCIAcqDispOther.Text = "Total"
        '
        'txtTotalNCIAcqDispOther
        '
        Me.txtTotalNCIAcqDispOther.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalNCIAcqDispOther.BackColor = System.Drawing.Color.White
        Me.txtTotalNCIAcqDispOther.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalNCIAcqDispOther.DecimalPoint = 13
        Me.txtTotalNCIAcqDispOther.Enabled = False
        Me.txtTotalNCIAcqDispOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalNCIAcqDispOther.Location = New System.Drawing.Point(853, 377)
        Me.txtTotalNCIAcqDispOther.Name = "txtTotalNCIAcqDispOther"
        Me.txtTotalNCIAcqDispOther.ReadOnly = True
        Me.txtTotalNCIAcqDispOther.Size = New System.Drawing.Size(100, 21)
        Me.txtTotalNCIAcqDispOther.TabIndex = 6
        Me.txtTotalNCIAcqDispOther.Text = "0"
        Me.txtTotalNCIAcqDispOther.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgvMIAcqDispOther
        '
        Me.dgvMIAcqDispOther.AllowUserToDeleteRows = False
        Me.dgvMIAcqDispOther.AllowUserToResizeColumns = False
        Me.dgvMIAcqDispOther.AllowUserToResizeRows = False
        Me.dgvMIAcqDispOther.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMIAcqDispOther.BackgroundColor = System.Drawing.Color.White
        Me.dgvMIAcqDispOther.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMIAcqDispOther.DataGridContextMenu = True
        Me.dgvMIAcqDispOther.Location = New System.Drawing.Point(2, 31)
        Me.dgvMIAcqDispOther.Name = "dgvMIAcqDispOther"
        Me.dgvMIAcqDispOther.RowHeadersWidth = 20
        Me.dgvMIAcqDispOther.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMIAcqDispOther.Size = New System.Drawing.Size(960, 340)
        Me.dgvMIAcqDispOther.TabIndex = 4
        '
        'lblCFSubGroupNCIAcqDispOther
        '
        Me.lblCFSubGroupNCIAcqDispOther.AutoSize = True
        Me.lblCFSubGroupNCIAcqDispOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFSubGroupNCIAcqDispOther.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFSubGroupNCIAcqDispOther.Location = New System.Drawing.Point(5, 7)
        Me.lblCFSubGroupNCIAcqDispOther.Name = "lblCFSubGroupNCIAcqDispOther"
        Me.lblCFSubGroupNCIAcqDispOther.Size = New System.Drawing.Size(218, 15)
        Me.lblCFSubGroupNCIAcqDispOther.TabIndex = 2
        Me.lblCFSubGroupNCIAcqDispOther.Text = "Sub-Group NCI/Acq/Disp - Others"
        '
        'btnRate
        '
        Me.btnRate.Location = New System.Drawing.Point(822, 83)
        Me.btnRate.Name = "btnRate"
        Me.btnRate.Size = New System.Drawing.Size(116, 23)
        Me.btnRate.TabIndex = 13
        Me.btnRate.Text = "Refresh Rate"
        Me.btnRate.UseVisualStyleBackColor = True
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = 13
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(718, 84)
        Me.numAddAvrRate.Name = "numAddAvrRate"
        Me.numAddAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numAddAvrRate.TabIndex = 12
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAddAvrRate.Visible = False
        '
        'numAddAvrDesc
        '
        Me.numAddAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrDesc.Enabled = False
        Me.numAddAvrDesc.Location = New System.Drawing.Point(567, 84)
        Me.numAddAvrDesc.Name = "numAddAvrDesc"
        Me.numAddAvrDesc.Size = New System.Drawing.Size(145, 20)
        Me.numAddAvrDesc.TabIndex = 11
        Me.numAddAvrDesc.TabStop = False
        Me.numAddAvrDesc.Visible = False
        '
        'numAddAvrCode
        '
        Me.numAddAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrCode.Enabled = False
        Me.numAddAvrCode.Location = New System.Drawing.Point(500, 84)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddAvrCode.TabIndex = 10
        Me.numAddAvrCode.TabStop = False
        Me.numAddAvrCode.Visible = False
        '
        'numClosingRate
        '
        Me.numClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numClosingRate.DecimalPoint = 13
        Me.numClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numClosingRate.Location = New System.Drawing.Point(718, 57)
        Me.numClosingRate.Name = "numClosingRate"
        Me.numClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numClosingRate.TabIndex = 9
        Me.numClosingRate.Text = "0"
        Me.numClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numClosingRate.Visible = False
        '
        'numClosingDesc
        '
        Me.numClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numClosingDesc.Enabled = False
        Me.numClosingDesc.Location = New System.Drawing.Point(567, 58)
        Me.numClosingDesc.Name = "numClosingDesc"
        Me.numClosingDesc.Size = New System.Drawing.Size(145, 20)
        Me.numClosingDesc.TabIndex = 8
        Me.numClosingDesc.TabStop = False
        Me.numClosingDesc.Visible = False
        '
        'numClosingCode
        '
        Me.numClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numClosingCode.Enabled = False
        Me.numClosingCode.Location = New System.Drawing.Point(500, 58)
        Me.numClosingCode.Name = "numClosingCode"
        Me.numClosingCode.Size = New System.Drawing.Size(61, 20)
        Me.numClosingCode.TabIndex = 7
        Me.numClosingCode.TabStop = False
        Me.numClosingCode.Visible = False
        '
        'Trx_CashFlow_SubGroup_Forex_Entry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 582)
        Me.Name = "Trx_CashFlow_SubGroup_Forex_Entry"
        Me.Text = "Cash Flow Sub-Group Forex Transaction Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabCashFlowSubGroup.ResumeLayout(False)
        Me.TabpCFSubGroup.ResumeLayout(False)
        Me.bpnlSubGroupForex.ResumeLayout(False)
        Me.bpnlSubGroupForex.PerformLayout()
        CType(Me.dgvCFSubGroupForex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpMIAcqDispEX.ResumeLayout(False)
        Me.bpnlMIAcqDispEX.ResumeLayout(False)
        Me.bpnlMIAcqDispEX.PerformLayout()
        CType(Me.dgvMIAcqDispEx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpMIAcqDispOther.ResumeLayout(False)
        Me.bpnlMIAcqDispOther.ResumeLayout(False)
        Me.bpnlMIAcqDispOther.PerformLayout()
        CType(Me.dgvMIAcqDispOther, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Public WithEvents tabCashFlowSubGroup As System.Windows.Forms.TabControl
    Friend WithEvents TabpCFSubGroup As System.Windows.Forms.TabPage
    Friend WithEvents bpnlSubGroupForex As VbPowerPack.BlendPanel
    Friend WithEvents TabpMIAcqDispEX As System.Windows.Forms.TabPage
    Friend WithEvents bpnlMIAcqDispEX As VbPowerPack.BlendPanel
    Friend WithEvents dgvMIAcqDispEx As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblCFSubGroupNCIAcqDispExLine As System.Windows.Forms.Label
    Friend WithEvents lblCFSubGroupNCIAcqDispEx As System.Windows.Forms.Label
    Friend WithEvents dgvCFSubGroupForex As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblCFSubGroupForexLine As System.Windows.Forms.Label
    Friend WithEvents lblCFSubGroupForex As System.Windows.Forms.Label
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents btnRate As System.Windows.Forms.Button
    Friend WithEvents lblTotalCFSubGroupForex As System.Windows.Forms.Label
    Friend WithEvents txtCFSubGroupForex As DrateTix.FMerge_NumberBox
    Friend WithEvents numClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents TabpMIAcqDispOther As System.Windows.Forms.TabPage
    Friend WithEvents bpnlMIAcqDispOther As VbPowerPack.BlendPanel
    Friend WithEvents dgvMIAcqDispOther As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblCFSubGroupNCIAcqDispOtherLine As System.Windows.Forms.Label
    Friend WithEvents lblCFSubGroupNCIAcqDispOther As System.Windows.Forms.Label
    Friend WithEvents lblTotalNCIAcqDispEx As System.Windows.Forms.Label
    Friend WithEvents txtTotalNCIAcqDispEx As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTotalNCIAcqDispOther As System.Windows.Forms.Label
    Friend WithEvents txtTotalNCIAcqDispOther As DrateTix.FMerge_NumberBox
End Class
