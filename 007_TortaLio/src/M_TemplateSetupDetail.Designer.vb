<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_TemplateSetupDetail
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
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.bpnlBsForm = New VbPowerPack.BlendPanel
        Me.lblNature = New System.Windows.Forms.Label
        Me.cboNature = New DrateTix.FMerge_LookUp
        Me.lblValuesSetting = New System.Windows.Forms.Label
        Me.cboValuesSetting = New DrateTix.FMerge_LookUp
        Me.lblForwardOption = New System.Windows.Forms.Label
        Me.cboForwardOption = New DrateTix.FMerge_LookUp
        Me.pnlData = New System.Windows.Forms.Panel
        Me.grpbCashFlowTransfer = New System.Windows.Forms.GroupBox
        Me.cboCFTransferNature = New DrateTix.FMerge_LookUp
        Me.lblCFTransferNature = New System.Windows.Forms.Label
        Me.cboCFTransferSubCat = New DrateTix.FMerge_LookUp
        Me.lblCFTransferSubCat = New System.Windows.Forms.Label
        Me.grpbCashFlowTransaction = New System.Windows.Forms.GroupBox
        Me.cboCFNature = New DrateTix.FMerge_LookUp
        Me.lblCFNature = New System.Windows.Forms.Label
        Me.cboTransactionHeader = New DrateTix.FMerge_LookUp
        Me.lblTransactionHeader = New System.Windows.Forms.Label
        Me.cboHeader = New DrateTix.FMerge_LookUp
        Me.lblHeader = New System.Windows.Forms.Label
        Me.grpbForex = New System.Windows.Forms.GroupBox
        Me.dgvForex = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.grpbFormula = New System.Windows.Forms.GroupBox
        Me.chkValidatedZero = New System.Windows.Forms.CheckBox
        Me.chkForex = New System.Windows.Forms.CheckBox
        Me.cboFormulaOption = New DrateTix.FMerge_LookUp
        Me.lblFormulaOption = New System.Windows.Forms.Label
        Me.txtFormula = New System.Windows.Forms.TextBox
        Me.lblFormula = New System.Windows.Forms.Label
        Me.grpBoxCOA = New System.Windows.Forms.GroupBox
        Me.dgCustomDetailExtra = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboType = New DrateTix.FMerge_LookUp
        Me.lblType = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlData.SuspendLayout()
        Me.grpbCashFlowTransfer.SuspendLayout()
        Me.grpbCashFlowTransaction.SuspendLayout()
        Me.grpbForex.SuspendLayout()
        CType(Me.dgvForex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpbFormula.SuspendLayout()
        Me.grpBoxCOA.SuspendLayout()
        CType(Me.dgCustomDetailExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlbBsForm
        '
        Me.tlbBsForm.BackColor = System.Drawing.Color.Transparent
        Me.tlbBsForm.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlbBsForm.EnabledCloseButton = True
        Me.tlbBsForm.EnabledCopyButton = True
        Me.tlbBsForm.EnabledDeleteButton = True
        Me.tlbBsForm.EnabledDownButton = True
        Me.tlbBsForm.EnabledExportButton = True
        Me.tlbBsForm.EnabledGenerateButton = True
        Me.tlbBsForm.EnabledImportButton = True
        Me.tlbBsForm.EnabledPrintButton = True
        Me.tlbBsForm.EnabledProcessButton = True
        Me.tlbBsForm.EnabledRecurringButton = True
        Me.tlbBsForm.EnabledSaveNCloseButton = True
        Me.tlbBsForm.EnabledSaveNNewButton = True
        Me.tlbBsForm.EnabledUpButton = True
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
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(304, 25)
        Me.tlbBsForm.TabIndex = 10
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblNature)
        Me.bpnlBsForm.Controls.Add(Me.cboNature)
        Me.bpnlBsForm.Controls.Add(Me.lblValuesSetting)
        Me.bpnlBsForm.Controls.Add(Me.cboValuesSetting)
        Me.bpnlBsForm.Controls.Add(Me.lblForwardOption)
        Me.bpnlBsForm.Controls.Add(Me.cboForwardOption)
        Me.bpnlBsForm.Controls.Add(Me.pnlData)
        Me.bpnlBsForm.Controls.Add(Me.cboType)
        Me.bpnlBsForm.Controls.Add(Me.lblType)
        Me.bpnlBsForm.Controls.Add(Me.tlbBsForm)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(304, 324)
        Me.bpnlBsForm.TabIndex = 3
        '
        'lblNature
        '
        Me.lblNature.AutoSize = True
        Me.lblNature.BackColor = System.Drawing.Color.Transparent
        Me.lblNature.Location = New System.Drawing.Point(6, 79)
        Me.lblNature.Name = "lblNature"
        Me.lblNature.Size = New System.Drawing.Size(39, 13)
        Me.lblNature.TabIndex = 5
        Me.lblNature.Text = "Nature"
        '
        'cboNature
        '
        Me.cboNature.AddFormDescription = Nothing
        Me.cboNature.AddFormName = Nothing
        Me.cboNature.AllowTextValidating = True
        Me.cboNature.assemblyName = Nothing
        Me.cboNature.BackColor = System.Drawing.Color.Transparent
        Me.cboNature.ConnectionString = Nothing
        Me.cboNature.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNature.DecimalPoint = 0
        Me.cboNature.IncludeField = Nothing
        Me.cboNature.IncludeID = False
        Me.cboNature.Location = New System.Drawing.Point(102, 75)
        Me.cboNature.LookupDataBinding = Nothing
        Me.cboNature.MaxLength = Nothing
        Me.cboNature.Name = "cboNature"
        Me.cboNature.OrderBy = Nothing
        Me.cboNature.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNature.ReturnValue = Nothing
        Me.cboNature.RowsPerPage = 0
        Me.cboNature.SetQuerry = Nothing
        Me.cboNature.Size = New System.Drawing.Size(166, 21)
        Me.cboNature.StarRankingField = Nothing
        Me.cboNature.TabIndex = 6
        Me.cboNature.WhereClause = Nothing
        '
        'lblValuesSetting
        '
        Me.lblValuesSetting.AutoSize = True
        Me.lblValuesSetting.BackColor = System.Drawing.Color.Transparent
        Me.lblValuesSetting.Location = New System.Drawing.Point(6, 56)
        Me.lblValuesSetting.Name = "lblValuesSetting"
        Me.lblValuesSetting.Size = New System.Drawing.Size(72, 13)
        Me.lblValuesSetting.TabIndex = 3
        Me.lblValuesSetting.Text = "Decimal Point"
        '
        'cboValuesSetting
        '
        Me.cboValuesSetting.AddFormDescription = Nothing
        Me.cboValuesSetting.AddFormName = Nothing
        Me.cboValuesSetting.AllowTextValidating = True
        Me.cboValuesSetting.assemblyName = Nothing
        Me.cboValuesSetting.BackColor = System.Drawing.Color.Transparent
        Me.cboValuesSetting.ConnectionString = Nothing
        Me.cboValuesSetting.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboValuesSetting.DecimalPoint = 0
        Me.cboValuesSetting.IncludeField = Nothing
        Me.cboValuesSetting.IncludeID = False
        Me.cboValuesSetting.Location = New System.Drawing.Point(102, 52)
        Me.cboValuesSetting.LookupDataBinding = Nothing
        Me.cboValuesSetting.MaxLength = Nothing
        Me.cboValuesSetting.Name = "cboValuesSetting"
        Me.cboValuesSetting.OrderBy = Nothing
        Me.cboValuesSetting.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboValuesSetting.ReturnValue = Nothing
        Me.cboValuesSetting.RowsPerPage = 0
        Me.cboValuesSetting.SetQuerry = Nothing
        Me.cboValuesSetting.Size = New System.Drawing.Size(166, 21)
        Me.cboValuesSetting.StarRankingField = Nothing
        Me.cboValuesSetting.TabIndex = 4
        Me.cboValuesSetting.WhereClause = Nothing
        '
        'lblForwardOption
        '
        Me.lblForwardOption.AutoSize = True
        Me.lblForwardOption.BackColor = System.Drawing.Color.Transparent
        Me.lblForwardOption.Location = New System.Drawing.Point(6, 102)
        Me.lblForwardOption.Name = "lblForwardOption"
        Me.lblForwardOption.Size = New System.Drawing.Size(89, 13)
        Me.lblForwardOption.TabIndex = 7
        Me.lblForwardOption.Text = "Account Balance"
        '
        'cboForwardOption
        '
        Me.cboForwardOption.AddFormDescription = Nothing
        Me.cboForwardOption.AddFormName = Nothing
        Me.cboForwardOption.AllowTextValidating = True
        Me.cboForwardOption.assemblyName = Nothing
        Me.cboForwardOption.BackColor = System.Drawing.Color.Transparent
        Me.cboForwardOption.ConnectionString = Nothing
        Me.cboForwardOption.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboForwardOption.DecimalPoint = 0
        Me.cboForwardOption.IncludeField = Nothing
        Me.cboForwardOption.IncludeID = False
        Me.cboForwardOption.Location = New System.Drawing.Point(102, 98)
        Me.cboForwardOption.LookupDataBinding = Nothing
        Me.cboForwardOption.MaxLength = Nothing
        Me.cboForwardOption.Name = "cboForwardOption"
        Me.cboForwardOption.OrderBy = Nothing
        Me.cboForwardOption.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboForwardOption.ReturnValue = Nothing
        Me.cboForwardOption.RowsPerPage = 0
        Me.cboForwardOption.SetQuerry = Nothing
        Me.cboForwardOption.Size = New System.Drawing.Size(166, 21)
        Me.cboForwardOption.StarRankingField = Nothing
        Me.cboForwardOption.TabIndex = 8
        Me.cboForwardOption.WhereClause = Nothing
        '
        'pnlData
        '
        Me.pnlData.BackColor = System.Drawing.Color.Transparent
        Me.pnlData.Controls.Add(Me.grpbCashFlowTransfer)
        Me.pnlData.Controls.Add(Me.grpbCashFlowTransaction)
        Me.pnlData.Controls.Add(Me.grpbForex)
        Me.pnlData.Controls.Add(Me.grpbFormula)
        Me.pnlData.Controls.Add(Me.grpBoxCOA)
        Me.pnlData.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlData.Location = New System.Drawing.Point(0, 133)
        Me.pnlData.Name = "pnlData"
        Me.pnlData.Size = New System.Drawing.Size(304, 191)
        Me.pnlData.TabIndex = 9
        '
        'grpbCashFlowTransfer
        '
        Me.grpbCashFlowTransfer.Controls.Add(Me.cboCFTransferNature)
        Me.grpbCashFlowTransfer.Controls.Add(Me.lblCFTransferNature)
        Me.grpbCashFlowTransfer.Controls.Add(Me.cboCFTransferSubCat)
        Me.grpbCashFlowTransfer.Controls.Add(Me.lblCFTransferSubCat)
        Me.grpbCashFlowTransfer.Location = New System.Drawing.Point(90, 98)
        Me.grpbCashFlowTransfer.Name = "grpbCashFlowTransfer"
        Me.grpbCashFlowTransfer.Size = New System.Drawing.Size(25, 90)
        Me.grpbCashFlowTransfer.TabIndex = 12
        Me.grpbCashFlowTransfer.TabStop = False
        Me.grpbCashFlowTransfer.Text = "Cash Flow NTFS Transfer Detail"
        '
        'cboCFTransferNature
        '
        Me.cboCFTransferNature.AddFormDescription = Nothing
        Me.cboCFTransferNature.AddFormName = Nothing
        Me.cboCFTransferNature.AllowTextValidating = True
        Me.cboCFTransferNature.assemblyName = Nothing
        Me.cboCFTransferNature.BackColor = System.Drawing.Color.Transparent
        Me.cboCFTransferNature.ConnectionString = Nothing
        Me.cboCFTransferNature.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFTransferNature.DecimalPoint = 0
        Me.cboCFTransferNature.IncludeField = Nothing
        Me.cboCFTransferNature.IncludeID = False
        Me.cboCFTransferNature.Location = New System.Drawing.Point(130, 48)
        Me.cboCFTransferNature.LookupDataBinding = Nothing
        Me.cboCFTransferNature.MaxLength = Nothing
        Me.cboCFTransferNature.Name = "cboCFTransferNature"
        Me.cboCFTransferNature.OrderBy = Nothing
        Me.cboCFTransferNature.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFTransferNature.ReturnValue = Nothing
        Me.cboCFTransferNature.RowsPerPage = 0
        Me.cboCFTransferNature.SetQuerry = Nothing
        Me.cboCFTransferNature.Size = New System.Drawing.Size(155, 21)
        Me.cboCFTransferNature.StarRankingField = Nothing
        Me.cboCFTransferNature.TabIndex = 4
        Me.cboCFTransferNature.WhereClause = Nothing
        '
        'lblCFTransferNature
        '
        Me.lblCFTransferNature.AutoSize = True
        Me.lblCFTransferNature.Location = New System.Drawing.Point(7, 52)
        Me.lblCFTransferNature.Name = "lblCFTransferNature"
        Me.lblCFTransferNature.Size = New System.Drawing.Size(97, 13)
        Me.lblCFTransferNature.TabIndex = 3
        Me.lblCFTransferNature.Text = "CF Transfer Nature"
        '
        'cboCFTransferSubCat
        '
        Me.cboCFTransferSubCat.AddFormDescription = Nothing
        Me.cboCFTransferSubCat.AddFormName = Nothing
        Me.cboCFTransferSubCat.AllowTextValidating = True
        Me.cboCFTransferSubCat.assemblyName = Nothing
        Me.cboCFTransferSubCat.BackColor = System.Drawing.Color.Transparent
        Me.cboCFTransferSubCat.ConnectionString = Nothing
        Me.cboCFTransferSubCat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFTransferSubCat.DecimalPoint = 0
        Me.cboCFTransferSubCat.IncludeField = Nothing
        Me.cboCFTransferSubCat.IncludeID = False
        Me.cboCFTransferSubCat.Location = New System.Drawing.Point(130, 23)
        Me.cboCFTransferSubCat.LookupDataBinding = Nothing
        Me.cboCFTransferSubCat.MaxLength = Nothing
        Me.cboCFTransferSubCat.Name = "cboCFTransferSubCat"
        Me.cboCFTransferSubCat.OrderBy = Nothing
        Me.cboCFTransferSubCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFTransferSubCat.ReturnValue = Nothing
        Me.cboCFTransferSubCat.RowsPerPage = 0
        Me.cboCFTransferSubCat.SetQuerry = Nothing
        Me.cboCFTransferSubCat.Size = New System.Drawing.Size(155, 21)
        Me.cboCFTransferSubCat.StarRankingField = Nothing
        Me.cboCFTransferSubCat.TabIndex = 2
        Me.cboCFTransferSubCat.WhereClause = Nothing
        '
        'lblCFTransferSubCat
        '
        Me.lblCFTransferSubCat.AutoSize = True
        Me.lblCFTransferSubCat.Location = New System.Drawing.Point(7, 27)
        Me.lblCFTransferSubCat.Name = "lblCFTransferSubCat"
        Me.lblCFTransferSubCat.Size = New System.Drawing.Size(126, 13)
        Me.lblCFTransferSubCat.TabIndex = 1
        Me.lblCFTransferSubCat.Text = "CF Transfer SubCategory"
        '
        'grpbCashFlowTransaction
        '
        Me.grpbCashFlowTransaction.Controls.Add(Me.cboCFNature)
        Me.grpbCashFlowTransaction.Controls.Add(Me.lblCFNature)
        Me.grpbCashFlowTransaction.Controls.Add(Me.cboTransactionHeader)
        Me.grpbCashFlowTransaction.Controls.Add(Me.lblTransactionHeader)
        Me.grpbCashFlowTransaction.Controls.Add(Me.cboHeader)
        Me.grpbCashFlowTransaction.Controls.Add(Me.lblHeader)
        Me.grpbCashFlowTransaction.Location = New System.Drawing.Point(60, 3)
        Me.grpbCashFlowTransaction.Name = "grpbCashFlowTransaction"
        Me.grpbCashFlowTransaction.Size = New System.Drawing.Size(24, 95)
        Me.grpbCashFlowTransaction.TabIndex = 11
        Me.grpbCashFlowTransaction.TabStop = False
        Me.grpbCashFlowTransaction.Text = "Cash Flow Movement Detail"
        '
        'cboCFNature
        '
        Me.cboCFNature.AddFormDescription = Nothing
        Me.cboCFNature.AddFormName = Nothing
        Me.cboCFNature.AllowTextValidating = True
        Me.cboCFNature.assemblyName = Nothing
        Me.cboCFNature.BackColor = System.Drawing.Color.Transparent
        Me.cboCFNature.ConnectionString = Nothing
        Me.cboCFNature.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCFNature.DecimalPoint = 0
        Me.cboCFNature.IncludeField = Nothing
        Me.cboCFNature.IncludeID = False
        Me.cboCFNature.Location = New System.Drawing.Point(130, 65)
        Me.cboCFNature.LookupDataBinding = Nothing
        Me.cboCFNature.MaxLength = Nothing
        Me.cboCFNature.Name = "cboCFNature"
        Me.cboCFNature.OrderBy = Nothing
        Me.cboCFNature.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCFNature.ReturnValue = Nothing
        Me.cboCFNature.RowsPerPage = 0
        Me.cboCFNature.SetQuerry = Nothing
        Me.cboCFNature.Size = New System.Drawing.Size(155, 21)
        Me.cboCFNature.StarRankingField = Nothing
        Me.cboCFNature.TabIndex = 6
        Me.cboCFNature.WhereClause = Nothing
        '
        'lblCFNature
        '
        Me.lblCFNature.AutoSize = True
        Me.lblCFNature.Location = New System.Drawing.Point(7, 69)
        Me.lblCFNature.Name = "lblCFNature"
        Me.lblCFNature.Size = New System.Drawing.Size(91, 13)
        Me.lblCFNature.TabIndex = 5
        Me.lblCFNature.Text = "Cash Flow Nature"
        '
        'cboTransactionHeader
        '
        Me.cboTransactionHeader.AddFormDescription = "Transaction Header"
        Me.cboTransactionHeader.AddFormName = "M_TransactionHeader"
        Me.cboTransactionHeader.AllowTextValidating = True
        Me.cboTransactionHeader.assemblyName = "ObreRix"
        Me.cboTransactionHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboTransactionHeader.ConnectionString = Nothing
        Me.cboTransactionHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTransactionHeader.DecimalPoint = 0
        Me.cboTransactionHeader.IncludeField = Nothing
        Me.cboTransactionHeader.IncludeID = False
        Me.cboTransactionHeader.Location = New System.Drawing.Point(130, 42)
        Me.cboTransactionHeader.LookupDataBinding = Nothing
        Me.cboTransactionHeader.MaxLength = Nothing
        Me.cboTransactionHeader.Name = "cboTransactionHeader"
        Me.cboTransactionHeader.OrderBy = Nothing
        Me.cboTransactionHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTransactionHeader.ReturnValue = Nothing
        Me.cboTransactionHeader.RowsPerPage = 0
        Me.cboTransactionHeader.SetQuerry = Nothing
        Me.cboTransactionHeader.Size = New System.Drawing.Size(155, 21)
        Me.cboTransactionHeader.StarRankingField = Nothing
        Me.cboTransactionHeader.TabIndex = 4
        Me.cboTransactionHeader.WhereClause = Nothing
        '
        'lblTransactionHeader
        '
        Me.lblTransactionHeader.AutoSize = True
        Me.lblTransactionHeader.Location = New System.Drawing.Point(7, 47)
        Me.lblTransactionHeader.Name = "lblTransactionHeader"
        Me.lblTransactionHeader.Size = New System.Drawing.Size(119, 13)
        Me.lblTransactionHeader.TabIndex = 3
        Me.lblTransactionHeader.Text = "Transaction Description"
        '
        'cboHeader
        '
        Me.cboHeader.AddFormDescription = Nothing
        Me.cboHeader.AddFormName = Nothing
        Me.cboHeader.AllowTextValidating = True
        Me.cboHeader.assemblyName = Nothing
        Me.cboHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboHeader.ConnectionString = Nothing
        Me.cboHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboHeader.DecimalPoint = 0
        Me.cboHeader.IncludeField = Nothing
        Me.cboHeader.IncludeID = False
        Me.cboHeader.Location = New System.Drawing.Point(130, 19)
        Me.cboHeader.LookupDataBinding = Nothing
        Me.cboHeader.MaxLength = Nothing
        Me.cboHeader.Name = "cboHeader"
        Me.cboHeader.OrderBy = Nothing
        Me.cboHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboHeader.ReturnValue = Nothing
        Me.cboHeader.RowsPerPage = 0
        Me.cboHeader.SetQuerry = Nothing
        Me.cboHeader.Size = New System.Drawing.Size(155, 21)
        Me.cboHeader.StarRankingField = Nothing
        Me.cboHeader.TabIndex = 2
        Me.cboHeader.WhereClause = Nothing
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Location = New System.Drawing.Point(7, 23)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(42, 13)
        Me.lblHeader.TabIndex = 1
        Me.lblHeader.Text = "Header"
        '
        'grpbForex
        '
        Me.grpbForex.Controls.Add(Me.dgvForex)
        Me.grpbForex.Location = New System.Drawing.Point(44, 3)
        Me.grpbForex.Name = "grpbForex"
        Me.grpbForex.Size = New System.Drawing.Size(10, 173)
        Me.grpbForex.TabIndex = 10
        Me.grpbForex.TabStop = False
        Me.grpbForex.Text = "Forex Differences Computations Details"
        '
        'dgvForex
        '
        Me.dgvForex.AllowUserToDeleteRows = False
        Me.dgvForex.BackgroundColor = System.Drawing.Color.White
        Me.dgvForex.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvForex.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvForex.DataGridContextMenu = True
        Me.dgvForex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvForex.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvForex.Location = New System.Drawing.Point(3, 16)
        Me.dgvForex.Name = "dgvForex"
        Me.dgvForex.Size = New System.Drawing.Size(4, 154)
        Me.dgvForex.TabIndex = 6
        '
        'grpbFormula
        '
        Me.grpbFormula.Controls.Add(Me.chkValidatedZero)
        Me.grpbFormula.Controls.Add(Me.chkForex)
        Me.grpbFormula.Controls.Add(Me.cboFormulaOption)
        Me.grpbFormula.Controls.Add(Me.lblFormulaOption)
        Me.grpbFormula.Controls.Add(Me.txtFormula)
        Me.grpbFormula.Controls.Add(Me.lblFormula)
        Me.grpbFormula.Location = New System.Drawing.Point(28, 3)
        Me.grpbFormula.Name = "grpbFormula"
        Me.grpbFormula.Size = New System.Drawing.Size(10, 176)
        Me.grpbFormula.TabIndex = 9
        Me.grpbFormula.TabStop = False
        Me.grpbFormula.Text = "Formula"
        '
        'chkValidatedZero
        '
        Me.chkValidatedZero.AutoSize = True
        Me.chkValidatedZero.Location = New System.Drawing.Point(15, 118)
        Me.chkValidatedZero.Name = "chkValidatedZero"
        Me.chkValidatedZero.Size = New System.Drawing.Size(275, 17)
        Me.chkValidatedZero.TabIndex = 6
        Me.chkValidatedZero.Text = "Value must be equal to zero (Validation during import)"
        Me.chkValidatedZero.UseVisualStyleBackColor = True
        '
        'chkForex
        '
        Me.chkForex.AutoSize = True
        Me.chkForex.Location = New System.Drawing.Point(15, 82)
        Me.chkForex.Name = "chkForex"
        Me.chkForex.Size = New System.Drawing.Size(223, 30)
        Me.chkForex.TabIndex = 5
        Me.chkForex.Text = "Subject to Foreign Exchange Differences " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Computation"
        Me.chkForex.UseVisualStyleBackColor = True
        '
        'cboFormulaOption
        '
        Me.cboFormulaOption.AddFormDescription = Nothing
        Me.cboFormulaOption.AddFormName = Nothing
        Me.cboFormulaOption.AllowTextValidating = True
        Me.cboFormulaOption.assemblyName = Nothing
        Me.cboFormulaOption.BackColor = System.Drawing.Color.Transparent
        Me.cboFormulaOption.ConnectionString = Nothing
        Me.cboFormulaOption.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFormulaOption.DecimalPoint = 0
        Me.cboFormulaOption.IncludeField = Nothing
        Me.cboFormulaOption.IncludeID = False
        Me.cboFormulaOption.Location = New System.Drawing.Point(96, 152)
        Me.cboFormulaOption.LookupDataBinding = Nothing
        Me.cboFormulaOption.MaxLength = Nothing
        Me.cboFormulaOption.Name = "cboFormulaOption"
        Me.cboFormulaOption.OrderBy = Nothing
        Me.cboFormulaOption.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFormulaOption.ReturnValue = Nothing
        Me.cboFormulaOption.RowsPerPage = 0
        Me.cboFormulaOption.SetQuerry = Nothing
        Me.cboFormulaOption.Size = New System.Drawing.Size(186, 21)
        Me.cboFormulaOption.StarRankingField = Nothing
        Me.cboFormulaOption.TabIndex = 4
        Me.cboFormulaOption.TabStop = False
        Me.cboFormulaOption.Visible = False
        Me.cboFormulaOption.WhereClause = Nothing
        '
        'lblFormulaOption
        '
        Me.lblFormulaOption.AutoSize = True
        Me.lblFormulaOption.Location = New System.Drawing.Point(12, 152)
        Me.lblFormulaOption.Name = "lblFormulaOption"
        Me.lblFormulaOption.Size = New System.Drawing.Size(78, 13)
        Me.lblFormulaOption.TabIndex = 3
        Me.lblFormulaOption.Text = "Formula Option"
        Me.lblFormulaOption.Visible = False
        '
        'txtFormula
        '
        Me.txtFormula.Location = New System.Drawing.Point(96, 27)
        Me.txtFormula.MaxLength = 100
        Me.txtFormula.Multiline = True
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFormula.Size = New System.Drawing.Size(186, 51)
        Me.txtFormula.TabIndex = 2
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(12, 30)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(44, 13)
        Me.lblFormula.TabIndex = 1
        Me.lblFormula.Text = "Formula"
        '
        'grpBoxCOA
        '
        Me.grpBoxCOA.Controls.Add(Me.dgCustomDetailExtra)
        Me.grpBoxCOA.Location = New System.Drawing.Point(12, 3)
        Me.grpBoxCOA.Name = "grpBoxCOA"
        Me.grpBoxCOA.Size = New System.Drawing.Size(10, 176)
        Me.grpBoxCOA.TabIndex = 8
        Me.grpBoxCOA.TabStop = False
        Me.grpBoxCOA.Text = "Chart of Account"
        '
        'dgCustomDetailExtra
        '
        Me.dgCustomDetailExtra.AllowUserToDeleteRows = False
        Me.dgCustomDetailExtra.BackgroundColor = System.Drawing.Color.White
        Me.dgCustomDetailExtra.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgCustomDetailExtra.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCustomDetailExtra.DataGridContextMenu = True
        Me.dgCustomDetailExtra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgCustomDetailExtra.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgCustomDetailExtra.Location = New System.Drawing.Point(3, 16)
        Me.dgCustomDetailExtra.Name = "dgCustomDetailExtra"
        Me.dgCustomDetailExtra.Size = New System.Drawing.Size(4, 157)
        Me.dgCustomDetailExtra.TabIndex = 5
        '
        'cboType
        '
        Me.cboType.AddFormDescription = Nothing
        Me.cboType.AddFormName = Nothing
        Me.cboType.AllowTextValidating = True
        Me.cboType.assemblyName = Nothing
        Me.cboType.BackColor = System.Drawing.Color.Transparent
        Me.cboType.ConnectionString = Nothing
        Me.cboType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboType.DecimalPoint = 0
        Me.cboType.IncludeField = Nothing
        Me.cboType.IncludeID = False
        Me.cboType.Location = New System.Drawing.Point(102, 29)
        Me.cboType.LookupDataBinding = Nothing
        Me.cboType.MaxLength = Nothing
        Me.cboType.Name = "cboType"
        Me.cboType.OrderBy = Nothing
        Me.cboType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboType.ReturnValue = Nothing
        Me.cboType.RowsPerPage = 0
        Me.cboType.SetQuerry = Nothing
        Me.cboType.Size = New System.Drawing.Size(166, 21)
        Me.cboType.StarRankingField = Nothing
        Me.cboType.TabIndex = 2
        Me.cboType.WhereClause = Nothing
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.BackColor = System.Drawing.Color.Transparent
        Me.lblType.Location = New System.Drawing.Point(6, 33)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(31, 13)
        Me.lblType.TabIndex = 1
        Me.lblType.Text = "Type"
        '
        'M_TemplateSetupDetail
        '
        Me.ClientSize = New System.Drawing.Size(304, 324)
        Me.ControlBox = False
        Me.Controls.Add(Me.bpnlBsForm)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximumSize = New System.Drawing.Size(310, 330)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(310, 330)
        Me.Name = "M_TemplateSetupDetail"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.pnlData.ResumeLayout(False)
        Me.grpbCashFlowTransfer.ResumeLayout(False)
        Me.grpbCashFlowTransfer.PerformLayout()
        Me.grpbCashFlowTransaction.ResumeLayout(False)
        Me.grpbCashFlowTransaction.PerformLayout()
        Me.grpbForex.ResumeLayout(False)
        CType(Me.dgvForex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpbFormula.ResumeLayout(False)
        Me.grpbFormula.PerformLayout()
        Me.grpBoxCOA.ResumeLayout(False)
        CType(Me.dgCustomDetailExtra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Public WithEvents bpnlBsForm As VbPowerPack.BlendPanel
    Friend WithEvents cboType As DrateTix.FMerge_LookUp
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents dgCustomDetailExtra As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents pnlData As System.Windows.Forms.Panel
    Friend WithEvents grpbFormula As System.Windows.Forms.GroupBox
    Friend WithEvents grpBoxCOA As System.Windows.Forms.GroupBox
    Friend WithEvents cboForwardOption As DrateTix.FMerge_LookUp
    Friend WithEvents lblForwardOption As System.Windows.Forms.Label
    Friend WithEvents lblValuesSetting As System.Windows.Forms.Label
    Friend WithEvents cboValuesSetting As DrateTix.FMerge_LookUp
    Friend WithEvents lblNature As System.Windows.Forms.Label
    Friend WithEvents cboNature As DrateTix.FMerge_LookUp
    Friend WithEvents cboFormulaOption As DrateTix.FMerge_LookUp
    Friend WithEvents lblFormulaOption As System.Windows.Forms.Label
    Friend WithEvents chkForex As System.Windows.Forms.CheckBox
    Friend WithEvents grpbForex As System.Windows.Forms.GroupBox
    Friend WithEvents dgvForex As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkValidatedZero As System.Windows.Forms.CheckBox
    Friend WithEvents grpbCashFlowTransaction As System.Windows.Forms.GroupBox
    Friend WithEvents lblTransactionHeader As System.Windows.Forms.Label
    Friend WithEvents cboHeader As DrateTix.FMerge_LookUp
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents cboTransactionHeader As DrateTix.FMerge_LookUp
    Friend WithEvents cboCFNature As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFNature As System.Windows.Forms.Label
    Friend WithEvents grpbCashFlowTransfer As System.Windows.Forms.GroupBox
    Friend WithEvents cboCFTransferNature As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFTransferNature As System.Windows.Forms.Label
    Friend WithEvents cboCFTransferSubCat As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFTransferSubCat As System.Windows.Forms.Label
End Class
