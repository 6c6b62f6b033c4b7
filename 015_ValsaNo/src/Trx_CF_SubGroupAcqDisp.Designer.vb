<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_CF_SubGroupAcqDisp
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
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.btnRate = New System.Windows.Forms.Button
        Me.lblTransactionType = New System.Windows.Forms.Label
        Me.cboType = New DrateTix.FMerge_LookUp
        Me.lblNetAmount = New System.Windows.Forms.Label
        Me.txtNetAmount = New DrateTix.FMerge_NumberBox
        Me.numClosingRate = New DrateTix.FMerge_NumberBox
        Me.numClosingDesc = New DrateTix.FMerge_TextBox
        Me.numClosingCode = New DrateTix.FMerge_TextBox
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox
        Me.txtNetDeCre = New DrateTix.FMerge_NumberBox
        Me.lblVarCOACode = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.cboVarCOACode = New DrateTix.FMerge_LookUp
        Me.txtVariance = New DrateTix.FMerge_NumberBox
        Me.txtTotalDeCre = New DrateTix.FMerge_NumberBox
        Me.txtTotalAmt = New DrateTix.FMerge_NumberBox
        Me.lblVariance = New System.Windows.Forms.Label
        Me.lblNotice = New System.Windows.Forms.Label
        Me.pnlDetailBottom = New System.Windows.Forms.Panel
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDetailBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(984, 567)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(976, 541)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(976, 541)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.pnlDetailBottom)
        Me.bpnlTabPage.Controls.Add(Me.txtNetDeCre)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrCode)
        Me.bpnlTabPage.Controls.Add(Me.numClosingRate)
        Me.bpnlTabPage.Controls.Add(Me.numClosingDesc)
        Me.bpnlTabPage.Controls.Add(Me.numClosingCode)
        Me.bpnlTabPage.Controls.Add(Me.txtNetAmount)
        Me.bpnlTabPage.Controls.Add(Me.lblNetAmount)
        Me.bpnlTabPage.Controls.Add(Me.lblTransactionType)
        Me.bpnlTabPage.Controls.Add(Me.cboType)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.btnRate)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 535)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTransactionType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNetAmount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtNetAmount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtNetDeCre, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlDetailBottom, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(970, 25)
        Me.tlbBsForm.TabIndex = 21
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 567)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Cash Flow Subgroup Acquisition && Disposal Data Entry"
        Me.dgvSummary.AddFormName = "Cash Flow Subgroup Acquisition && Disposal Data Entry"
        Me.dgvSummary.DGVTitle = "Cash Flow Subgroup Acquisition && Disposal Data Entry"
        Me.dgvSummary.Size = New System.Drawing.Size(970, 535)
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(17, 38)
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
        Me.cboEntity.Location = New System.Drawing.Point(214, 34)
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
        Me.lblPeriod.Location = New System.Drawing.Point(494, 38)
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
        Me.cboPeriod.Location = New System.Drawing.Point(554, 34)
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
        Me.lblDetailLine.Location = New System.Drawing.Point(64, 107)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(889, 15)
        Me.lblDetailLine.TabIndex = 15
        Me.lblDetailLine.Text = "______________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(6, 107)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 14
        Me.lblDetails.Text = "Details"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AllowUserToResizeColumns = False
        Me.dgvDetails.AllowUserToResizeRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = True
        Me.dgvDetails.Location = New System.Drawing.Point(5, 127)
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidth = 20
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(960, 280)
        Me.dgvDetails.TabIndex = 16
        '
        'btnRate
        '
        Me.btnRate.Location = New System.Drawing.Point(844, 90)
        Me.btnRate.Name = "btnRate"
        Me.btnRate.Size = New System.Drawing.Size(116, 23)
        Me.btnRate.TabIndex = 13
        Me.btnRate.Text = "Refresh Rate"
        Me.btnRate.UseVisualStyleBackColor = True
        '
        'lblTransactionType
        '
        Me.lblTransactionType.AutoSize = True
        Me.lblTransactionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransactionType.Location = New System.Drawing.Point(17, 64)
        Me.lblTransactionType.Name = "lblTransactionType"
        Me.lblTransactionType.Size = New System.Drawing.Size(100, 15)
        Me.lblTransactionType.TabIndex = 3
        Me.lblTransactionType.Text = "Transaction Type"
        '
        'cboType
        '
        Me.cboType.AddFormDescription = ""
        Me.cboType.AddFormName = ""
        Me.cboType.AllowTextValidating = True
        Me.cboType.assemblyName = ""
        Me.cboType.BackColor = System.Drawing.Color.Transparent
        Me.cboType.ConnectionString = Nothing
        Me.cboType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboType.DecimalPoint = 0
        Me.cboType.IncludeField = Nothing
        Me.cboType.IncludeID = False
        Me.cboType.Location = New System.Drawing.Point(214, 60)
        Me.cboType.LookupDataBinding = Nothing
        Me.cboType.MaxLength = Nothing
        Me.cboType.Name = "cboType"
        Me.cboType.OrderBy = Nothing
        Me.cboType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboType.ReturnValue = Nothing
        Me.cboType.RowsPerPage = 0
        Me.cboType.SetQuerry = Nothing
        Me.cboType.Size = New System.Drawing.Size(255, 21)
        Me.cboType.StarRankingField = Nothing
        Me.cboType.TabIndex = 4
        Me.cboType.WhereClause = Nothing
        '
        'lblNetAmount
        '
        Me.lblNetAmount.AutoSize = True
        Me.lblNetAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetAmount.Location = New System.Drawing.Point(434, 415)
        Me.lblNetAmount.Name = "lblNetAmount"
        Me.lblNetAmount.Size = New System.Drawing.Size(71, 15)
        Me.lblNetAmount.TabIndex = 17
        Me.lblNetAmount.Text = "Net amount"
        '
        'txtNetAmount
        '
        Me.txtNetAmount.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtNetAmount.BackColor = System.Drawing.Color.White
        Me.txtNetAmount.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtNetAmount.DecimalPoint = 13
        Me.txtNetAmount.Enabled = False
        Me.txtNetAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNetAmount.Location = New System.Drawing.Point(677, 412)
        Me.txtNetAmount.Name = "txtNetAmount"
        Me.txtNetAmount.ReadOnly = True
        Me.txtNetAmount.Size = New System.Drawing.Size(123, 21)
        Me.txtNetAmount.TabIndex = 19
        Me.txtNetAmount.Text = "0"
        Me.txtNetAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'numClosingRate
        '
        Me.numClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numClosingRate.DecimalPoint = 13
        Me.numClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numClosingRate.Location = New System.Drawing.Point(514, 86)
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
        Me.numClosingDesc.Location = New System.Drawing.Point(363, 87)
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
        Me.numClosingCode.Location = New System.Drawing.Point(283, 87)
        Me.numClosingCode.Name = "numClosingCode"
        Me.numClosingCode.Size = New System.Drawing.Size(61, 20)
        Me.numClosingCode.TabIndex = 7
        Me.numClosingCode.TabStop = False
        Me.numClosingCode.Visible = False
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = 13
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(862, 68)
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
        Me.numAddAvrDesc.Location = New System.Drawing.Point(711, 68)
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
        Me.numAddAvrCode.Location = New System.Drawing.Point(644, 68)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddAvrCode.TabIndex = 10
        Me.numAddAvrCode.TabStop = False
        Me.numAddAvrCode.Visible = False
        '
        'txtNetDeCre
        '
        Me.txtNetDeCre.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtNetDeCre.BackColor = System.Drawing.Color.White
        Me.txtNetDeCre.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtNetDeCre.DecimalPoint = 13
        Me.txtNetDeCre.Enabled = False
        Me.txtNetDeCre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNetDeCre.Location = New System.Drawing.Point(514, 412)
        Me.txtNetDeCre.Name = "txtNetDeCre"
        Me.txtNetDeCre.ReadOnly = True
        Me.txtNetDeCre.Size = New System.Drawing.Size(123, 21)
        Me.txtNetDeCre.TabIndex = 18
        Me.txtNetDeCre.Text = "0"
        Me.txtNetDeCre.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVarCOACode
        '
        Me.lblVarCOACode.AutoSize = True
        Me.lblVarCOACode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVarCOACode.Location = New System.Drawing.Point(8, 7)
        Me.lblVarCOACode.Name = "lblVarCOACode"
        Me.lblVarCOACode.Size = New System.Drawing.Size(129, 15)
        Me.lblVarCOACode.TabIndex = 1
        Me.lblVarCOACode.Text = "Variance Level 4 Code"
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(429, 32)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(77, 15)
        Me.lblTotal.TabIndex = 5
        Me.lblTotal.Text = "Net Variance"
        '
        'cboVarCOACode
        '
        Me.cboVarCOACode.AddFormDescription = ""
        Me.cboVarCOACode.AddFormName = ""
        Me.cboVarCOACode.AllowTextValidating = True
        Me.cboVarCOACode.assemblyName = ""
        Me.cboVarCOACode.BackColor = System.Drawing.Color.Transparent
        Me.cboVarCOACode.ConnectionString = Nothing
        Me.cboVarCOACode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboVarCOACode.DecimalPoint = 0
        Me.cboVarCOACode.IncludeField = Nothing
        Me.cboVarCOACode.IncludeID = False
        Me.cboVarCOACode.Location = New System.Drawing.Point(150, 5)
        Me.cboVarCOACode.LookupDataBinding = Nothing
        Me.cboVarCOACode.MaxLength = Nothing
        Me.cboVarCOACode.Name = "cboVarCOACode"
        Me.cboVarCOACode.OrderBy = Nothing
        Me.cboVarCOACode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboVarCOACode.ReturnValue = Nothing
        Me.cboVarCOACode.RowsPerPage = 0
        Me.cboVarCOACode.SetQuerry = Nothing
        Me.cboVarCOACode.Size = New System.Drawing.Size(255, 21)
        Me.cboVarCOACode.StarRankingField = Nothing
        Me.cboVarCOACode.TabIndex = 2
        Me.cboVarCOACode.WhereClause = Nothing
        '
        'txtVariance
        '
        Me.txtVariance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtVariance.BackColor = System.Drawing.Color.White
        Me.txtVariance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtVariance.DecimalPoint = 13
        Me.txtVariance.Enabled = False
        Me.txtVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariance.Location = New System.Drawing.Point(672, 3)
        Me.txtVariance.Name = "txtVariance"
        Me.txtVariance.ReadOnly = True
        Me.txtVariance.Size = New System.Drawing.Size(123, 21)
        Me.txtVariance.TabIndex = 4
        Me.txtVariance.Text = "0"
        Me.txtVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalDeCre
        '
        Me.txtTotalDeCre.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalDeCre.BackColor = System.Drawing.Color.White
        Me.txtTotalDeCre.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalDeCre.DecimalPoint = 13
        Me.txtTotalDeCre.Enabled = False
        Me.txtTotalDeCre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDeCre.Location = New System.Drawing.Point(509, 29)
        Me.txtTotalDeCre.Name = "txtTotalDeCre"
        Me.txtTotalDeCre.ReadOnly = True
        Me.txtTotalDeCre.Size = New System.Drawing.Size(123, 21)
        Me.txtTotalDeCre.TabIndex = 6
        Me.txtTotalDeCre.Text = "0"
        Me.txtTotalDeCre.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalAmt
        '
        Me.txtTotalAmt.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalAmt.BackColor = System.Drawing.Color.White
        Me.txtTotalAmt.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalAmt.DecimalPoint = 13
        Me.txtTotalAmt.Enabled = False
        Me.txtTotalAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalAmt.Location = New System.Drawing.Point(672, 29)
        Me.txtTotalAmt.Name = "txtTotalAmt"
        Me.txtTotalAmt.ReadOnly = True
        Me.txtTotalAmt.Size = New System.Drawing.Size(123, 21)
        Me.txtTotalAmt.TabIndex = 7
        Me.txtTotalAmt.Text = "0"
        Me.txtTotalAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVariance
        '
        Me.lblVariance.AutoSize = True
        Me.lblVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVariance.Location = New System.Drawing.Point(429, 7)
        Me.lblVariance.Name = "lblVariance"
        Me.lblVariance.Size = New System.Drawing.Size(55, 15)
        Me.lblVariance.TabIndex = 3
        Me.lblVariance.Text = "Variance"
        '
        'lblNotice
        '
        Me.lblNotice.AutoSize = True
        Me.lblNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotice.ForeColor = System.Drawing.Color.Red
        Me.lblNotice.Location = New System.Drawing.Point(1, 55)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(951, 30)
        Me.lblNotice.TabIndex = 8
        Me.lblNotice.Text = "Important Notice: All TB data must be entered and ""Net amount"" must be zero. Howe" & _
            "ver, data with COA level one code 50 to 57 will not be posted to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Cash Flow Data Entry"
        '
        'pnlDetailBottom
        '
        Me.pnlDetailBottom.Controls.Add(Me.lblVarCOACode)
        Me.pnlDetailBottom.Controls.Add(Me.lblNotice)
        Me.pnlDetailBottom.Controls.Add(Me.txtTotalAmt)
        Me.pnlDetailBottom.Controls.Add(Me.lblTotal)
        Me.pnlDetailBottom.Controls.Add(Me.txtVariance)
        Me.pnlDetailBottom.Controls.Add(Me.lblVariance)
        Me.pnlDetailBottom.Controls.Add(Me.txtTotalDeCre)
        Me.pnlDetailBottom.Controls.Add(Me.cboVarCOACode)
        Me.pnlDetailBottom.Location = New System.Drawing.Point(5, 439)
        Me.pnlDetailBottom.Name = "pnlDetailBottom"
        Me.pnlDetailBottom.Size = New System.Drawing.Size(962, 91)
        Me.pnlDetailBottom.TabIndex = 20
        '
        'Trx_CF_SubGroupAcqDisp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 567)
        Me.Name = "Trx_CF_SubGroupAcqDisp"
        Me.Text = "Cash Flow Subgroup Acquisition & Disposal Data Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDetailBottom.ResumeLayout(False)
        Me.pnlDetailBottom.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnRate As System.Windows.Forms.Button
    Friend WithEvents lblTransactionType As System.Windows.Forms.Label
    Friend WithEvents cboType As DrateTix.FMerge_LookUp
    Friend WithEvents txtNetAmount As DrateTix.FMerge_NumberBox
    Friend WithEvents lblNetAmount As System.Windows.Forms.Label
    Friend WithEvents numClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents txtNetDeCre As DrateTix.FMerge_NumberBox
    Friend WithEvents lblVariance As System.Windows.Forms.Label
    Friend WithEvents txtTotalDeCre As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalAmt As DrateTix.FMerge_NumberBox
    Friend WithEvents txtVariance As DrateTix.FMerge_NumberBox
    Friend WithEvents cboVarCOACode As DrateTix.FMerge_LookUp
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblVarCOACode As System.Windows.Forms.Label
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents pnlDetailBottom As System.Windows.Forms.Panel

End Class
