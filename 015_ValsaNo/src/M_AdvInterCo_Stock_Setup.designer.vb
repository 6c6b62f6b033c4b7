Imports FMergeControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_AdvInterCo_Stock_Setup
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
        Me.lblDetails = New System.Windows.Forms.Label
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblSetup = New System.Windows.Forms.Label
        Me.lblSetupLine = New System.Windows.Forms.Label
        Me.tabAdvanceInterco = New System.Windows.Forms.TabControl
        Me.TabAccSetup = New System.Windows.Forms.TabPage
        Me.bpnlAccAmtSetup = New VbPowerPack.BlendPanel
        Me.lblCommonAccount = New System.Windows.Forms.Label
        Me.lblNCIPL = New System.Windows.Forms.Label
        Me.lblNCIBs = New System.Windows.Forms.Label
        Me.cboNCIIS = New DrateTix.FMerge_LookUp
        Me.cboNCIBS = New DrateTix.FMerge_LookUp
        Me.lblCommonAccountLine = New System.Windows.Forms.Label
        Me.lblAccountCodeLine = New System.Windows.Forms.Label
        Me.cboTaxExp = New DrateTix.FMerge_LookUp
        Me.cboDeferTax = New DrateTix.FMerge_LookUp
        Me.cboUnrealProf = New DrateTix.FMerge_LookUp
        Me.lblTaxExp = New System.Windows.Forms.Label
        Me.lblDeferTax = New System.Windows.Forms.Label
        Me.cboInventory = New DrateTix.FMerge_LookUp
        Me.cboPurchase = New DrateTix.FMerge_LookUp
        Me.lblInventory = New System.Windows.Forms.Label
        Me.cboSales = New DrateTix.FMerge_LookUp
        Me.lblPurchase = New System.Windows.Forms.Label
        Me.lblAccountCode = New System.Windows.Forms.Label
        Me.lblSales = New System.Windows.Forms.Label
        Me.lblUnrealProf = New System.Windows.Forms.Label
        Me.TabEntity = New System.Windows.Forms.TabPage
        Me.bpnlJournalEntry = New VbPowerPack.BlendPanel
        Me.dgvEntities = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEntityLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.TabJVSetting = New System.Windows.Forms.TabPage
        Me.bpnlJVSetting = New VbPowerPack.BlendPanel
        Me.dgvJV = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblJVEntityLine = New System.Windows.Forms.Label
        Me.lblJVEntity = New System.Windows.Forms.Label
        Me.lblDesc = New System.Windows.Forms.Label
        Me.txtDesc = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabAdvanceInterco.SuspendLayout()
        Me.TabAccSetup.SuspendLayout()
        Me.bpnlAccAmtSetup.SuspendLayout()
        Me.TabEntity.SuspendLayout()
        Me.bpnlJournalEntry.SuspendLayout()
        DirectCast(Me.dgvEntities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabJVSetting.SuspendLayout()
        Me.bpnlJVSetting.SuspendLayout()
        DirectCast(Me.dgvJV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(874, 532)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(866, 506)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(866, 506)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.tabAdvanceInterco)
        Me.bpnlTabPage.Controls.Add(Me.lblSetup)
        Me.bpnlTabPage.Controls.Add(Me.lblSetupLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Size = New System.Drawing.Size(860, 500)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetupLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabAdvanceInterco, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(860, 25)
        Me.tlbBsForm.TabIndex = 9
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(874, 532)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Inventory Code"
        Me.dgvSummary.AddFormName = "Inventory Code"
        Me.dgvSummary.DGVTitle = "Inventory Code"
        Me.dgvSummary.Size = New System.Drawing.Size(860, 500)
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(5, 136)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 6
        Me.lblDetails.Text = "Details"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailLine.Location = New System.Drawing.Point(62, 136)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(793, 13)
        Me.lblDetailLine.TabIndex = 7
        Me.lblDetailLine.Text = "________________________________________________________________________________" & _
            "___________________________________________________"
        '
        'lblSetup
        '
        Me.lblSetup.AutoSize = True
        Me.lblSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSetup.Location = New System.Drawing.Point(4, 35)
        Me.lblSetup.Name = "lblSetup"
        Me.lblSetup.Size = New System.Drawing.Size(44, 15)
        Me.lblSetup.TabIndex = 1
        Me.lblSetup.Text = "Setup"
        '
        'lblSetupLine
        '
        Me.lblSetupLine.AutoSize = True
        Me.lblSetupLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSetupLine.Location = New System.Drawing.Point(62, 37)
        Me.lblSetupLine.Name = "lblSetupLine"
        Me.lblSetupLine.Size = New System.Drawing.Size(793, 13)
        Me.lblSetupLine.TabIndex = 2
        Me.lblSetupLine.Text = "________________________________________________________________________________" & _
            "___________________________________________________"
        '
        'tabAdvanceInterco
        '
        Me.tabAdvanceInterco.Controls.Add(Me.TabAccSetup)
        Me.tabAdvanceInterco.Controls.Add(Me.TabEntity)
        Me.tabAdvanceInterco.Controls.Add(Me.TabJVSetting)
        Me.tabAdvanceInterco.Location = New System.Drawing.Point(5, 156)
        Me.tabAdvanceInterco.Name = "tabAdvanceInterco"
        Me.tabAdvanceInterco.SelectedIndex = 0
        Me.tabAdvanceInterco.Size = New System.Drawing.Size(850, 341)
        Me.tabAdvanceInterco.TabIndex = 8
        Me.tabAdvanceInterco.TabStop = False
        '
        'TabAccSetup
        '
        Me.TabAccSetup.Controls.Add(Me.bpnlAccAmtSetup)
        Me.TabAccSetup.Location = New System.Drawing.Point(4, 22)
        Me.TabAccSetup.Name = "TabAccSetup"
        Me.TabAccSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAccSetup.Size = New System.Drawing.Size(842, 315)
        Me.TabAccSetup.TabIndex = 1
        Me.TabAccSetup.Text = "Account code setup"
        Me.TabAccSetup.UseVisualStyleBackColor = True
        '
        'bpnlAccAmtSetup
        '
        Me.bpnlAccAmtSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.[Shadow], System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblCommonAccount)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNCIPL)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNCIBs)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboNCIIS)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboNCIBS)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblCommonAccountLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblAccountCodeLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxExp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboUnrealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxExp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboInventory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboPurchase)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblInventory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboSales)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblPurchase)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblAccountCode)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSales)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblUnrealProf)
        Me.bpnlAccAmtSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAccAmtSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAccAmtSetup.Name = "bpnlAccAmtSetup"
        Me.bpnlAccAmtSetup.Size = New System.Drawing.Size(836, 309)
        Me.bpnlAccAmtSetup.TabIndex = 1
        '
        'lblCommonAccount
        '
        Me.lblCommonAccount.AutoSize = True
        Me.lblCommonAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommonAccount.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCommonAccount.Location = New System.Drawing.Point(10, 135)
        Me.lblCommonAccount.Name = "lblCommonAccount"
        Me.lblCommonAccount.Size = New System.Drawing.Size(149, 15)
        Me.lblCommonAccount.TabIndex = 11
        Me.lblCommonAccount.Text = "General Account Code"
        '
        'lblNCIPL
        '
        Me.lblNCIPL.AutoSize = True
        Me.lblNCIPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNCIPL.Location = New System.Drawing.Point(54, 240)
        Me.lblNCIPL.Name = "lblNCIPL"
        Me.lblNCIPL.Size = New System.Drawing.Size(175, 15)
        Me.lblNCIPL.TabIndex = 19
        Me.lblNCIPL.Text = "Non-Controlling Interest (SOIS)"
        '
        'lblNCIBs
        '
        Me.lblNCIBs.AutoSize = True
        Me.lblNCIBs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNCIBs.Location = New System.Drawing.Point(54, 214)
        Me.lblNCIBs.Name = "lblNCIBs"
        Me.lblNCIBs.Size = New System.Drawing.Size(179, 15)
        Me.lblNCIBs.TabIndex = 17
        Me.lblNCIBs.Text = "Non-Controlling Interest (SOFP)"
        '
        'cboNCIIS
        '
        Me.cboNCIIS.AddFormDescription = "COA Level Four"
        Me.cboNCIIS.AddFormName = "M_COA_LevelFour"
        Me.cboNCIIS.AllowTextValidating = True
        Me.cboNCIIS.assemblyName = "ObreRix"
        Me.cboNCIIS.BackColor = System.Drawing.Color.Transparent
        Me.cboNCIIS.ConnectionString = Nothing
        Me.cboNCIIS.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNCIIS.DecimalPoint = 0
        Me.cboNCIIS.IncludeField = Nothing
        Me.cboNCIIS.IncludeID = False
        Me.cboNCIIS.Location = New System.Drawing.Point(237, 237)
        Me.cboNCIIS.LookupDataBinding = Nothing
        Me.cboNCIIS.MaxLength = Nothing
        Me.cboNCIIS.Name = "cboNCIIS"
        Me.cboNCIIS.OrderBy = Nothing
        Me.cboNCIIS.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNCIIS.ReturnValue = Nothing
        Me.cboNCIIS.RowsPerPage = 0
        Me.cboNCIIS.SetQuerry = Nothing
        Me.cboNCIIS.Size = New System.Drawing.Size(253, 21)
        Me.cboNCIIS.StarRankingField = Nothing
        Me.cboNCIIS.TabIndex = 20
        Me.cboNCIIS.WhereClause = Nothing
        '
        'cboNCIBS
        '
        Me.cboNCIBS.AddFormDescription = "COA Level Four"
        Me.cboNCIBS.AddFormName = "M_COA_LevelFour"
        Me.cboNCIBS.AllowTextValidating = True
        Me.cboNCIBS.assemblyName = "ObreRix"
        Me.cboNCIBS.BackColor = System.Drawing.Color.Transparent
        Me.cboNCIBS.ConnectionString = Nothing
        Me.cboNCIBS.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNCIBS.DecimalPoint = 0
        Me.cboNCIBS.IncludeField = Nothing
        Me.cboNCIBS.IncludeID = False
        Me.cboNCIBS.Location = New System.Drawing.Point(237, 211)
        Me.cboNCIBS.LookupDataBinding = Nothing
        Me.cboNCIBS.MaxLength = Nothing
        Me.cboNCIBS.Name = "cboNCIBS"
        Me.cboNCIBS.OrderBy = Nothing
        Me.cboNCIBS.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNCIBS.ReturnValue = Nothing
        Me.cboNCIBS.RowsPerPage = 0
        Me.cboNCIBS.SetQuerry = Nothing
        Me.cboNCIBS.Size = New System.Drawing.Size(253, 21)
        Me.cboNCIBS.StarRankingField = Nothing
        Me.cboNCIBS.TabIndex = 18
        Me.cboNCIBS.WhereClause = Nothing
        '
        'lblCommonAccountLine
        '
        Me.lblCommonAccountLine.AutoSize = True
        Me.lblCommonAccountLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblCommonAccountLine.Location = New System.Drawing.Point(135, 134)
        Me.lblCommonAccountLine.Name = "lblCommonAccountLine"
        Me.lblCommonAccountLine.Size = New System.Drawing.Size(691, 13)
        Me.lblCommonAccountLine.TabIndex = 12
        Me.lblCommonAccountLine.Text = "________________________________________________________________________________" & _
            "__________________________________"
        '
        'lblAccountCodeLine
        '
        Me.lblAccountCodeLine.AutoSize = True
        Me.lblAccountCodeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblAccountCodeLine.Location = New System.Drawing.Point(130, 6)
        Me.lblAccountCodeLine.Name = "lblAccountCodeLine"
        Me.lblAccountCodeLine.Size = New System.Drawing.Size(691, 13)
        Me.lblAccountCodeLine.TabIndex = 2
        Me.lblAccountCodeLine.Text = "________________________________________________________________________________" & _
            "__________________________________"
        '
        'cboTaxExp
        '
        Me.cboTaxExp.AddFormDescription = "COA Level Four"
        Me.cboTaxExp.AddFormName = "M_COA_LevelFour"
        Me.cboTaxExp.AllowTextValidating = True
        Me.cboTaxExp.assemblyName = "ObreRix"
        Me.cboTaxExp.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxExp.ConnectionString = Nothing
        Me.cboTaxExp.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxExp.DecimalPoint = 0
        Me.cboTaxExp.IncludeField = Nothing
        Me.cboTaxExp.IncludeID = False
        Me.cboTaxExp.Location = New System.Drawing.Point(237, 185)
        Me.cboTaxExp.LookupDataBinding = Nothing
        Me.cboTaxExp.MaxLength = Nothing
        Me.cboTaxExp.Name = "cboTaxExp"
        Me.cboTaxExp.OrderBy = Nothing
        Me.cboTaxExp.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxExp.ReturnValue = Nothing
        Me.cboTaxExp.RowsPerPage = 0
        Me.cboTaxExp.SetQuerry = Nothing
        Me.cboTaxExp.Size = New System.Drawing.Size(253, 21)
        Me.cboTaxExp.StarRankingField = Nothing
        Me.cboTaxExp.TabIndex = 16
        Me.cboTaxExp.WhereClause = Nothing
        '
        'cboDeferTax
        '
        Me.cboDeferTax.AddFormDescription = "COA Level Four"
        Me.cboDeferTax.AddFormName = "M_COA_LevelFour"
        Me.cboDeferTax.AllowTextValidating = True
        Me.cboDeferTax.assemblyName = "ObreRix"
        Me.cboDeferTax.BackColor = System.Drawing.Color.Transparent
        Me.cboDeferTax.ConnectionString = Nothing
        Me.cboDeferTax.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDeferTax.DecimalPoint = 0
        Me.cboDeferTax.IncludeField = Nothing
        Me.cboDeferTax.IncludeID = False
        Me.cboDeferTax.Location = New System.Drawing.Point(237, 159)
        Me.cboDeferTax.LookupDataBinding = Nothing
        Me.cboDeferTax.MaxLength = Nothing
        Me.cboDeferTax.Name = "cboDeferTax"
        Me.cboDeferTax.OrderBy = Nothing
        Me.cboDeferTax.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDeferTax.ReturnValue = Nothing
        Me.cboDeferTax.RowsPerPage = 0
        Me.cboDeferTax.SetQuerry = Nothing
        Me.cboDeferTax.Size = New System.Drawing.Size(253, 21)
        Me.cboDeferTax.StarRankingField = Nothing
        Me.cboDeferTax.TabIndex = 14
        Me.cboDeferTax.WhereClause = Nothing
        '
        'cboUnrealProf
        '
        Me.cboUnrealProf.AddFormDescription = "COA Level Four"
        Me.cboUnrealProf.AddFormName = "M_COA_LevelFour"
        Me.cboUnrealProf.AllowTextValidating = True
        Me.cboUnrealProf.assemblyName = "ObreRix"
        Me.cboUnrealProf.BackColor = System.Drawing.Color.Transparent
        Me.cboUnrealProf.ConnectionString = Nothing
        Me.cboUnrealProf.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboUnrealProf.DecimalPoint = 0
        Me.cboUnrealProf.IncludeField = Nothing
        Me.cboUnrealProf.IncludeID = False
        Me.cboUnrealProf.Location = New System.Drawing.Point(237, 102)
        Me.cboUnrealProf.LookupDataBinding = Nothing
        Me.cboUnrealProf.MaxLength = Nothing
        Me.cboUnrealProf.Name = "cboUnrealProf"
        Me.cboUnrealProf.OrderBy = Nothing
        Me.cboUnrealProf.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboUnrealProf.ReturnValue = Nothing
        Me.cboUnrealProf.RowsPerPage = 0
        Me.cboUnrealProf.SetQuerry = Nothing
        Me.cboUnrealProf.Size = New System.Drawing.Size(253, 21)
        Me.cboUnrealProf.StarRankingField = Nothing
        Me.cboUnrealProf.TabIndex = 10
        Me.cboUnrealProf.WhereClause = Nothing
        '
        'lblTaxExp
        '
        Me.lblTaxExp.AutoSize = True
        Me.lblTaxExp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxExp.Location = New System.Drawing.Point(54, 189)
        Me.lblTaxExp.Name = "lblTaxExp"
        Me.lblTaxExp.Size = New System.Drawing.Size(84, 15)
        Me.lblTaxExp.TabIndex = 15
        Me.lblTaxExp.Text = "Tax Expenses"
        '
        'lblDeferTax
        '
        Me.lblDeferTax.AutoSize = True
        Me.lblDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeferTax.Location = New System.Drawing.Point(54, 162)
        Me.lblDeferTax.Name = "lblDeferTax"
        Me.lblDeferTax.Size = New System.Drawing.Size(116, 15)
        Me.lblDeferTax.TabIndex = 13
        Me.lblDeferTax.Text = "Deferred Tax Assets"
        '
        'cboInventory
        '
        Me.cboInventory.AddFormDescription = "COA Level Four"
        Me.cboInventory.AddFormName = "M_COA_LevelFour"
        Me.cboInventory.AllowTextValidating = True
        Me.cboInventory.assemblyName = "ObreRix"
        Me.cboInventory.BackColor = System.Drawing.Color.Transparent
        Me.cboInventory.ConnectionString = Nothing
        Me.cboInventory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInventory.DecimalPoint = 0
        Me.cboInventory.IncludeField = Nothing
        Me.cboInventory.IncludeID = False
        Me.cboInventory.Location = New System.Drawing.Point(237, 77)
        Me.cboInventory.LookupDataBinding = Nothing
        Me.cboInventory.MaxLength = Nothing
        Me.cboInventory.Name = "cboInventory"
        Me.cboInventory.OrderBy = Nothing
        Me.cboInventory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInventory.ReturnValue = Nothing
        Me.cboInventory.RowsPerPage = 0
        Me.cboInventory.SetQuerry = Nothing
        Me.cboInventory.Size = New System.Drawing.Size(253, 21)
        Me.cboInventory.StarRankingField = Nothing
        Me.cboInventory.TabIndex = 8
        Me.cboInventory.WhereClause = Nothing
        '
        'cboPurchase
        '
        Me.cboPurchase.AddFormDescription = "COA Level Four"
        Me.cboPurchase.AddFormName = "M_COA_LevelFour"
        Me.cboPurchase.AllowTextValidating = True
        Me.cboPurchase.assemblyName = "ObreRix"
        Me.cboPurchase.BackColor = System.Drawing.Color.Transparent
        Me.cboPurchase.ConnectionString = Nothing
        Me.cboPurchase.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPurchase.DecimalPoint = 0
        Me.cboPurchase.IncludeField = Nothing
        Me.cboPurchase.IncludeID = False
        Me.cboPurchase.Location = New System.Drawing.Point(237, 52)
        Me.cboPurchase.LookupDataBinding = Nothing
        Me.cboPurchase.MaxLength = Nothing
        Me.cboPurchase.Name = "cboPurchase"
        Me.cboPurchase.OrderBy = Nothing
        Me.cboPurchase.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPurchase.ReturnValue = Nothing
        Me.cboPurchase.RowsPerPage = 0
        Me.cboPurchase.SetQuerry = Nothing
        Me.cboPurchase.Size = New System.Drawing.Size(253, 21)
        Me.cboPurchase.StarRankingField = Nothing
        Me.cboPurchase.TabIndex = 6
        Me.cboPurchase.WhereClause = Nothing
        '
        'lblInventory
        '
        Me.lblInventory.AutoSize = True
        Me.lblInventory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInventory.Location = New System.Drawing.Point(54, 80)
        Me.lblInventory.Name = "lblInventory"
        Me.lblInventory.Size = New System.Drawing.Size(98, 15)
        Me.lblInventory.TabIndex = 7
        Me.lblInventory.Text = "Inventory (SOFP)"
        '
        'cboSales
        '
        Me.cboSales.AddFormDescription = "COA Level Four"
        Me.cboSales.AddFormName = "M_COA_LevelFour"
        Me.cboSales.AllowTextValidating = True
        Me.cboSales.assemblyName = "ObreRix"
        Me.cboSales.BackColor = System.Drawing.Color.Transparent
        Me.cboSales.ConnectionString = Nothing
        Me.cboSales.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSales.DecimalPoint = 0
        Me.cboSales.IncludeField = Nothing
        Me.cboSales.IncludeID = False
        Me.cboSales.Location = New System.Drawing.Point(237, 27)
        Me.cboSales.LookupDataBinding = Nothing
        Me.cboSales.MaxLength = Nothing
        Me.cboSales.Name = "cboSales"
        Me.cboSales.OrderBy = Nothing
        Me.cboSales.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSales.ReturnValue = Nothing
        Me.cboSales.RowsPerPage = 0
        Me.cboSales.SetQuerry = Nothing
        Me.cboSales.Size = New System.Drawing.Size(253, 21)
        Me.cboSales.StarRankingField = Nothing
        Me.cboSales.TabIndex = 4
        Me.cboSales.WhereClause = Nothing
        '
        'lblPurchase
        '
        Me.lblPurchase.AutoSize = True
        Me.lblPurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurchase.Location = New System.Drawing.Point(54, 55)
        Me.lblPurchase.Name = "lblPurchase"
        Me.lblPurchase.Size = New System.Drawing.Size(116, 15)
        Me.lblPurchase.TabIndex = 5
        Me.lblPurchase.Text = "Purchase/Expenses"
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountCode.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAccountCode.Location = New System.Drawing.Point(5, 7)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(94, 15)
        Me.lblAccountCode.TabIndex = 1
        Me.lblAccountCode.Text = "Account Code"
        '
        'lblSales
        '
        Me.lblSales.AutoSize = True
        Me.lblSales.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSales.Location = New System.Drawing.Point(54, 31)
        Me.lblSales.Name = "lblSales"
        Me.lblSales.Size = New System.Drawing.Size(82, 15)
        Me.lblSales.TabIndex = 3
        Me.lblSales.Text = "Sales/Income"
        '
        'lblUnrealProf
        '
        Me.lblUnrealProf.AutoSize = True
        Me.lblUnrealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProf.Location = New System.Drawing.Point(54, 106)
        Me.lblUnrealProf.Name = "lblUnrealProf"
        Me.lblUnrealProf.Size = New System.Drawing.Size(98, 15)
        Me.lblUnrealProf.TabIndex = 9
        Me.lblUnrealProf.Text = "Unrealised Profit"
        '
        'TabEntity
        '
        Me.TabEntity.Controls.Add(Me.bpnlJournalEntry)
        Me.TabEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabEntity.Name = "TabEntity"
        Me.TabEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEntity.Size = New System.Drawing.Size(842, 315)
        Me.TabEntity.TabIndex = 2
        Me.TabEntity.Text = "Detailed Setting on individual entities"
        Me.TabEntity.UseVisualStyleBackColor = True
        '
        'bpnlJournalEntry
        '
        Me.bpnlJournalEntry.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.[Shadow], System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlJournalEntry.Controls.Add(Me.dgvEntities)
        Me.bpnlJournalEntry.Controls.Add(Me.lblEntityLine)
        Me.bpnlJournalEntry.Controls.Add(Me.lblEntity)
        Me.bpnlJournalEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlJournalEntry.Location = New System.Drawing.Point(3, 3)
        Me.bpnlJournalEntry.Name = "bpnlJournalEntry"
        Me.bpnlJournalEntry.Size = New System.Drawing.Size(836, 309)
        Me.bpnlJournalEntry.TabIndex = 2
        '
        'dgvEntities
        '
        Me.dgvEntities.AllowUserToDeleteRows = False
        Me.dgvEntities.AllowUserToResizeColumns = False
        Me.dgvEntities.AllowUserToResizeRows = False
        Me.dgvEntities.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvEntities.BackgroundColor = System.Drawing.Color.White
        Me.dgvEntities.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEntities.DataGridContextMenu = False
        Me.dgvEntities.Location = New System.Drawing.Point(3, 25)
        Me.dgvEntities.Name = "dgvEntities"
        Me.dgvEntities.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvEntities.Size = New System.Drawing.Size(830, 281)
        Me.dgvEntities.TabIndex = 3
        '
        'lblEntityLine
        '
        Me.lblEntityLine.AutoSize = True
        Me.lblEntityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityLine.Location = New System.Drawing.Point(130, 6)
        Me.lblEntityLine.Name = "lblEntityLine"
        Me.lblEntityLine.Size = New System.Drawing.Size(631, 13)
        Me.lblEntityLine.TabIndex = 2
        Me.lblEntityLine.Text = "________________________________________________________________________________" & _
            "________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntity.Location = New System.Drawing.Point(5, 7)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(121, 15)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Individual Entities"
        '
        'TabJVSetting
        '
        Me.TabJVSetting.Controls.Add(Me.bpnlJVSetting)
        Me.TabJVSetting.Location = New System.Drawing.Point(4, 22)
        Me.TabJVSetting.Name = "TabJVSetting"
        Me.TabJVSetting.Padding = New System.Windows.Forms.Padding(3)
        Me.TabJVSetting.Size = New System.Drawing.Size(842, 315)
        Me.TabJVSetting.TabIndex = 3
        Me.TabJVSetting.Text = "JV-Equity Setting"
        Me.TabJVSetting.UseVisualStyleBackColor = True
        '
        'bpnlJVSetting
        '
        Me.bpnlJVSetting.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.[Shadow], System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlJVSetting.Controls.Add(Me.dgvJV)
        Me.bpnlJVSetting.Controls.Add(Me.lblJVEntityLine)
        Me.bpnlJVSetting.Controls.Add(Me.lblJVEntity)
        Me.bpnlJVSetting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlJVSetting.Location = New System.Drawing.Point(3, 3)
        Me.bpnlJVSetting.Name = "bpnlJVSetting"
        Me.bpnlJVSetting.Size = New System.Drawing.Size(836, 309)
        Me.bpnlJVSetting.TabIndex = 3
        '
        'dgvJV
        '
        Me.dgvJV.AllowUserToDeleteRows = False
        Me.dgvJV.AllowUserToResizeColumns = False
        Me.dgvJV.AllowUserToResizeRows = False
        Me.dgvJV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvJV.BackgroundColor = System.Drawing.Color.White
        Me.dgvJV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJV.DataGridContextMenu = False
        Me.dgvJV.Location = New System.Drawing.Point(3, 25)
        Me.dgvJV.Name = "dgvJV"
        Me.dgvJV.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvJV.Size = New System.Drawing.Size(830, 281)
        Me.dgvJV.TabIndex = 3
        '
        'lblJVEntityLine
        '
        Me.lblJVEntityLine.AutoSize = True
        Me.lblJVEntityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblJVEntityLine.Location = New System.Drawing.Point(130, 6)
        Me.lblJVEntityLine.Name = "lblJVEntityLine"
        Me.lblJVEntityLine.Size = New System.Drawing.Size(631, 13)
        Me.lblJVEntityLine.TabIndex = 2
        Me.lblJVEntityLine.Text = "________________________________________________________________________________" & _
            "________________________"
        '
        'lblJVEntity
        '
        Me.lblJVEntity.AutoSize = True
        Me.lblJVEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJVEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJVEntity.Location = New System.Drawing.Point(5, 7)
        Me.lblJVEntity.Name = "lblJVEntity"
        Me.lblJVEntity.Size = New System.Drawing.Size(121, 15)
        Me.lblJVEntity.TabIndex = 1
        Me.lblJVEntity.Text = "Individual Entities"
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(34, 95)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 4
        Me.lblDesc.Text = "Description"
        '
        'txtDesc
        '
        Me.txtDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDesc.Location = New System.Drawing.Point(145, 91)
        Me.txtDesc.MaxLength = 100
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(280, 20)
        Me.txtDesc.TabIndex = 5
        Me.txtDesc.Tag = "Description"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(34, 69)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 2
        Me.lblCode.Text = "Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(145, 66)
        Me.txtCode.MaxLength = 20
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 3
        Me.txtCode.Tag = "Code"
        '
        'M_AdvInterCo_Stock_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 532)
        Me.Name = "M_AdvInterCo_Stock_Setup"
        Me.Text = "Stock Code Setup"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabAdvanceInterco.ResumeLayout(False)
        Me.TabAccSetup.ResumeLayout(False)
        Me.bpnlAccAmtSetup.ResumeLayout(False)
        Me.bpnlAccAmtSetup.PerformLayout()
        Me.TabEntity.ResumeLayout(False)
        Me.bpnlJournalEntry.ResumeLayout(False)
        Me.bpnlJournalEntry.PerformLayout()
        DirectCast(Me.dgvEntities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabJVSetting.ResumeLayout(False)
        Me.bpnlJVSetting.ResumeLayout(False)
        Me.bpnlJVSetting.PerformLayout()
        DirectCast(Me.dgvJV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSetup As System.Windows.Forms.Label
    Friend WithEvents lblSetupLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Public WithEvents tabAdvanceInterco As System.Windows.Forms.TabControl
    Friend WithEvents TabAccSetup As System.Windows.Forms.TabPage
    Friend WithEvents bpnlAccAmtSetup As VbPowerPack.BlendPanel
    Friend WithEvents lblAccountCodeLine As System.Windows.Forms.Label
    Public WithEvents cboTaxExp As DrateTix.FMerge_LookUp
    Public WithEvents cboDeferTax As DrateTix.FMerge_LookUp
    Public WithEvents cboUnrealProf As DrateTix.FMerge_LookUp
    Public WithEvents lblTaxExp As System.Windows.Forms.Label
    Public WithEvents lblDeferTax As System.Windows.Forms.Label
    Public WithEvents cboInventory As DrateTix.FMerge_LookUp
    Public WithEvents cboPurchase As DrateTix.FMerge_LookUp
    Public WithEvents lblInventory As System.Windows.Forms.Label
    Public WithEvents cboSales As DrateTix.FMerge_LookUp
    Public WithEvents lblPurchase As System.Windows.Forms.Label
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Public WithEvents lblSales As System.Windows.Forms.Label
    Public WithEvents lblUnrealProf As System.Windows.Forms.Label
    Friend WithEvents TabEntity As System.Windows.Forms.TabPage
    Friend WithEvents bpnlJournalEntry As VbPowerPack.BlendPanel
    Friend WithEvents dgvEntities As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents lblDesc As System.Windows.Forms.Label
    Public WithEvents txtDesc As DrateTix.FMerge_TextBox
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCommonAccountLine As System.Windows.Forms.Label
    Friend WithEvents lblCommonAccount As System.Windows.Forms.Label
    Public WithEvents lblNCIPL As System.Windows.Forms.Label
    Public WithEvents lblNCIBs As System.Windows.Forms.Label
    Public WithEvents cboNCIIS As DrateTix.FMerge_LookUp
    Public WithEvents cboNCIBS As DrateTix.FMerge_LookUp
    Friend WithEvents TabJVSetting As System.Windows.Forms.TabPage
    Friend WithEvents bpnlJVSetting As VbPowerPack.BlendPanel
    Friend WithEvents dgvJV As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblJVEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblJVEntity As System.Windows.Forms.Label
End Class
