<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_NTFSTemplateSetupDetail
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
        Me.chkSelectAll = New System.Windows.Forms.CheckBox
        Me.chkSameAsSectionAcc = New System.Windows.Forms.CheckBox
        Me.chkIsSectionAcc = New System.Windows.Forms.CheckBox
        Me.lblType = New System.Windows.Forms.Label
        Me.cboType = New DrateTix.FMerge_LookUp
        Me.pnlData = New System.Windows.Forms.Panel
        Me.grpbForex2 = New System.Windows.Forms.GroupBox
        Me.dgvForex2 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.grpbFormula2 = New System.Windows.Forms.GroupBox
        Me.dgvFormula2 = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkValidatedZero2 = New System.Windows.Forms.CheckBox
        Me.grpbForex = New System.Windows.Forms.GroupBox
        Me.dgvForex = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.grpbFormula = New System.Windows.Forms.GroupBox
        Me.dgvFormula = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkValidatedZero = New System.Windows.Forms.CheckBox
        Me.grpBoxCOA = New System.Windows.Forms.GroupBox
        Me.dgCustomDetailExtra = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblNature = New System.Windows.Forms.Label
        Me.cboValuesSetting = New DrateTix.FMerge_LookUp
        Me.cboForwardOption = New DrateTix.FMerge_LookUp
        Me.lblValuesSetting = New System.Windows.Forms.Label
        Me.lblForwardOption = New System.Windows.Forms.Label
        Me.cboNature = New DrateTix.FMerge_LookUp
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlData.SuspendLayout()
        Me.grpbForex2.SuspendLayout()
        CType(Me.dgvForex2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpbFormula2.SuspendLayout()
        CType(Me.dgvFormula2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpbForex.SuspendLayout()
        CType(Me.dgvForex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpbFormula.SuspendLayout()
        CType(Me.dgvFormula, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.tlbBsForm.Size = New System.Drawing.Size(339, 25)
        Me.tlbBsForm.TabIndex = 12
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.DiagonalDown, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlBsForm.Controls.Add(Me.chkSelectAll)
        Me.bpnlBsForm.Controls.Add(Me.chkSameAsSectionAcc)
        Me.bpnlBsForm.Controls.Add(Me.chkIsSectionAcc)
        Me.bpnlBsForm.Controls.Add(Me.lblType)
        Me.bpnlBsForm.Controls.Add(Me.cboType)
        Me.bpnlBsForm.Controls.Add(Me.pnlData)
        Me.bpnlBsForm.Controls.Add(Me.lblNature)
        Me.bpnlBsForm.Controls.Add(Me.tlbBsForm)
        Me.bpnlBsForm.Controls.Add(Me.cboValuesSetting)
        Me.bpnlBsForm.Controls.Add(Me.cboForwardOption)
        Me.bpnlBsForm.Controls.Add(Me.lblValuesSetting)
        Me.bpnlBsForm.Controls.Add(Me.lblForwardOption)
        Me.bpnlBsForm.Controls.Add(Me.cboNature)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(339, 374)
        Me.bpnlBsForm.TabIndex = 3
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.BackColor = System.Drawing.Color.Transparent
        Me.chkSelectAll.Location = New System.Drawing.Point(262, 156)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkSelectAll.TabIndex = 11
        Me.chkSelectAll.Text = "Select All"
        Me.chkSelectAll.UseVisualStyleBackColor = False
        '
        'chkSameAsSectionAcc
        '
        Me.chkSameAsSectionAcc.AutoSize = True
        Me.chkSameAsSectionAcc.BackColor = System.Drawing.Color.Transparent
        Me.chkSameAsSectionAcc.Location = New System.Drawing.Point(15, 156)
        Me.chkSameAsSectionAcc.Name = "chkSameAsSectionAcc"
        Me.chkSameAsSectionAcc.Size = New System.Drawing.Size(178, 17)
        Me.chkSameAsSectionAcc.TabIndex = 10
        Me.chkSameAsSectionAcc.Text = "Same As Section Account Code"
        Me.chkSameAsSectionAcc.UseVisualStyleBackColor = False
        '
        'chkIsSectionAcc
        '
        Me.chkIsSectionAcc.AutoSize = True
        Me.chkIsSectionAcc.BackColor = System.Drawing.Color.Transparent
        Me.chkIsSectionAcc.Location = New System.Drawing.Point(15, 133)
        Me.chkIsSectionAcc.Name = "chkIsSectionAcc"
        Me.chkIsSectionAcc.Size = New System.Drawing.Size(133, 17)
        Me.chkIsSectionAcc.TabIndex = 9
        Me.chkIsSectionAcc.Text = "Section Account Code"
        Me.chkIsSectionAcc.UseVisualStyleBackColor = False
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.BackColor = System.Drawing.Color.Transparent
        Me.lblType.Location = New System.Drawing.Point(12, 37)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(31, 13)
        Me.lblType.TabIndex = 1
        Me.lblType.Text = "Type"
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
        Me.cboType.Location = New System.Drawing.Point(108, 33)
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
        'pnlData
        '
        Me.pnlData.BackColor = System.Drawing.Color.Transparent
        Me.pnlData.Controls.Add(Me.grpbForex2)
        Me.pnlData.Controls.Add(Me.grpbFormula2)
        Me.pnlData.Controls.Add(Me.grpbForex)
        Me.pnlData.Controls.Add(Me.grpbFormula)
        Me.pnlData.Controls.Add(Me.grpBoxCOA)
        Me.pnlData.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlData.Location = New System.Drawing.Point(0, 179)
        Me.pnlData.Name = "pnlData"
        Me.pnlData.Size = New System.Drawing.Size(339, 195)
        Me.pnlData.TabIndex = 11
        '
        'grpbForex2
        '
        Me.grpbForex2.Controls.Add(Me.dgvForex2)
        Me.grpbForex2.Location = New System.Drawing.Point(108, 19)
        Me.grpbForex2.Name = "grpbForex2"
        Me.grpbForex2.Size = New System.Drawing.Size(10, 157)
        Me.grpbForex2.TabIndex = 10
        Me.grpbForex2.TabStop = False
        Me.grpbForex2.Text = "Forex Differences Computations Details"
        '
        'dgvForex2
        '
        Me.dgvForex2.AllowUserToDeleteRows = False
        Me.dgvForex2.BackgroundColor = System.Drawing.Color.White
        Me.dgvForex2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvForex2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvForex2.DataGridContextMenu = False
        Me.dgvForex2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvForex2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvForex2.Location = New System.Drawing.Point(3, 16)
        Me.dgvForex2.Name = "dgvForex2"
        Me.dgvForex2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvForex2.Size = New System.Drawing.Size(4, 138)
        Me.dgvForex2.TabIndex = 6
        '
        'grpbFormula2
        '
        Me.grpbFormula2.Controls.Add(Me.dgvFormula2)
        Me.grpbFormula2.Controls.Add(Me.chkValidatedZero2)
        Me.grpbFormula2.Location = New System.Drawing.Point(231, 9)
        Me.grpbFormula2.Name = "grpbFormula2"
        Me.grpbFormula2.Size = New System.Drawing.Size(10, 183)
        Me.grpbFormula2.TabIndex = 13
        Me.grpbFormula2.TabStop = False
        Me.grpbFormula2.Text = "Formula"
        '
        'dgvFormula2
        '
        Me.dgvFormula2.AllowUserToDeleteRows = False
        Me.dgvFormula2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvFormula2.BackgroundColor = System.Drawing.Color.White
        Me.dgvFormula2.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvFormula2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFormula2.DataGridContextMenu = False
        Me.dgvFormula2.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgvFormula2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvFormula2.Location = New System.Drawing.Point(3, 16)
        Me.dgvFormula2.MultiSelect = False
        Me.dgvFormula2.Name = "dgvFormula2"
        Me.dgvFormula2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvFormula2.Size = New System.Drawing.Size(4, 140)
        Me.dgvFormula2.TabIndex = 1
        '
        'chkValidatedZero2
        '
        Me.chkValidatedZero2.AutoSize = True
        Me.chkValidatedZero2.Location = New System.Drawing.Point(8, 161)
        Me.chkValidatedZero2.Name = "chkValidatedZero2"
        Me.chkValidatedZero2.Size = New System.Drawing.Size(275, 17)
        Me.chkValidatedZero2.TabIndex = 2
        Me.chkValidatedZero2.Text = "Value must be equal to zero (Validation during import)"
        Me.chkValidatedZero2.UseVisualStyleBackColor = True
        '
        'grpbForex
        '
        Me.grpbForex.Controls.Add(Me.dgvForex)
        Me.grpbForex.Location = New System.Drawing.Point(12, 14)
        Me.grpbForex.Name = "grpbForex"
        Me.grpbForex.Size = New System.Drawing.Size(10, 157)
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
        Me.dgvForex.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvForex.Size = New System.Drawing.Size(4, 138)
        Me.dgvForex.TabIndex = 6
        '
        'grpbFormula
        '
        Me.grpbFormula.Controls.Add(Me.dgvFormula)
        Me.grpbFormula.Controls.Add(Me.chkValidatedZero)
        Me.grpbFormula.Location = New System.Drawing.Point(247, 9)
        Me.grpbFormula.Name = "grpbFormula"
        Me.grpbFormula.Size = New System.Drawing.Size(10, 183)
        Me.grpbFormula.TabIndex = 9
        Me.grpbFormula.TabStop = False
        Me.grpbFormula.Text = "Formula"
        '
        'dgvFormula
        '
        Me.dgvFormula.AllowUserToDeleteRows = False
        Me.dgvFormula.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvFormula.BackgroundColor = System.Drawing.Color.White
        Me.dgvFormula.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvFormula.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFormula.DataGridContextMenu = True
        Me.dgvFormula.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgvFormula.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvFormula.Location = New System.Drawing.Point(3, 16)
        Me.dgvFormula.MultiSelect = False
        Me.dgvFormula.Name = "dgvFormula"
        Me.dgvFormula.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvFormula.Size = New System.Drawing.Size(4, 140)
        Me.dgvFormula.TabIndex = 1
        '
        'chkValidatedZero
        '
        Me.chkValidatedZero.AutoSize = True
        Me.chkValidatedZero.Location = New System.Drawing.Point(8, 161)
        Me.chkValidatedZero.Name = "chkValidatedZero"
        Me.chkValidatedZero.Size = New System.Drawing.Size(275, 17)
        Me.chkValidatedZero.TabIndex = 2
        Me.chkValidatedZero.Text = "Value must be equal to zero (Validation during import)"
        Me.chkValidatedZero.UseVisualStyleBackColor = True
        '
        'grpBoxCOA
        '
        Me.grpBoxCOA.Controls.Add(Me.dgCustomDetailExtra)
        Me.grpBoxCOA.Location = New System.Drawing.Point(307, 19)
        Me.grpBoxCOA.Name = "grpBoxCOA"
        Me.grpBoxCOA.Size = New System.Drawing.Size(10, 152)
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
        Me.dgCustomDetailExtra.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCustomDetailExtra.Size = New System.Drawing.Size(4, 133)
        Me.dgCustomDetailExtra.TabIndex = 5
        '
        'lblNature
        '
        Me.lblNature.AutoSize = True
        Me.lblNature.BackColor = System.Drawing.Color.Transparent
        Me.lblNature.Location = New System.Drawing.Point(12, 83)
        Me.lblNature.Name = "lblNature"
        Me.lblNature.Size = New System.Drawing.Size(39, 13)
        Me.lblNature.TabIndex = 5
        Me.lblNature.Text = "Nature"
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
        Me.cboValuesSetting.Location = New System.Drawing.Point(108, 56)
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
        Me.cboForwardOption.Location = New System.Drawing.Point(108, 102)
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
        'lblValuesSetting
        '
        Me.lblValuesSetting.AutoSize = True
        Me.lblValuesSetting.BackColor = System.Drawing.Color.Transparent
        Me.lblValuesSetting.Location = New System.Drawing.Point(12, 60)
        Me.lblValuesSetting.Name = "lblValuesSetting"
        Me.lblValuesSetting.Size = New System.Drawing.Size(72, 13)
        Me.lblValuesSetting.TabIndex = 3
        Me.lblValuesSetting.Text = "Decimal Point"
        '
        'lblForwardOption
        '
        Me.lblForwardOption.AutoSize = True
        Me.lblForwardOption.BackColor = System.Drawing.Color.Transparent
        Me.lblForwardOption.Location = New System.Drawing.Point(12, 106)
        Me.lblForwardOption.Name = "lblForwardOption"
        Me.lblForwardOption.Size = New System.Drawing.Size(89, 13)
        Me.lblForwardOption.TabIndex = 7
        Me.lblForwardOption.Text = "Account Balance"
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
        Me.cboNature.Location = New System.Drawing.Point(108, 79)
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
        'M_NTFSTemplateSetupDetail
        '
        Me.ClientSize = New System.Drawing.Size(339, 374)
        Me.ControlBox = False
        Me.Controls.Add(Me.bpnlBsForm)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximumSize = New System.Drawing.Size(345, 380)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(345, 380)
        Me.Name = "M_NTFSTemplateSetupDetail"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.pnlData.ResumeLayout(False)
        Me.grpbForex2.ResumeLayout(False)
        CType(Me.dgvForex2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpbFormula2.ResumeLayout(False)
        Me.grpbFormula2.PerformLayout()
        CType(Me.dgvFormula2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpbForex.ResumeLayout(False)
        CType(Me.dgvForex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpbFormula.ResumeLayout(False)
        Me.grpbFormula.PerformLayout()
        CType(Me.dgvFormula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxCOA.ResumeLayout(False)
        CType(Me.dgCustomDetailExtra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Public WithEvents bpnlBsForm As VbPowerPack.BlendPanel
    Friend WithEvents cboType As DrateTix.FMerge_LookUp
    Friend WithEvents lblType As System.Windows.Forms.Label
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
    Friend WithEvents grpbForex As System.Windows.Forms.GroupBox
    Friend WithEvents dgvForex As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkSameAsSectionAcc As System.Windows.Forms.CheckBox
    Friend WithEvents chkIsSectionAcc As System.Windows.Forms.CheckBox
    Friend WithEvents dgvFormula As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents grpbFormula2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvFormula2 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkValidatedZero2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkValidatedZero As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents grpbForex2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvForex2 As DrateTix.FMerge_DataGridViewEntry
End Class
