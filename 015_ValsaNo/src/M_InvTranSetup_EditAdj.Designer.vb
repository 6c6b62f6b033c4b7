<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_InvTranSetup_EditAdj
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

    Public WithEvents lblEditAmoYear As System.Windows.Forms.Label
    Public WithEvents lblEditAmoPeriod As System.Windows.Forms.Label
    Public WithEvents tabAdvanceInterco As System.Windows.Forms.TabControl
    Friend WithEvents TabAccAmtSetup As System.Windows.Forms.TabPage
    Friend WithEvents bpnlAccAmtSetup As VbPowerPack.BlendPanel
    Public WithEvents txtDeferTax As DrateTix.FMerge_NumberBox
    Public WithEvents txtTaxRateCategory As DrateTix.FMerge_NumberBox
    Public WithEvents txtUnrealProf As DrateTix.FMerge_NumberBox
    Public WithEvents txtNetVal As DrateTix.FMerge_NumberBox
    Public WithEvents txtOriAccDepn As DrateTix.FMerge_NumberBox
    Public WithEvents txtPurchaseOriCost As DrateTix.FMerge_NumberBox
    Public WithEvents txtSalesDisposalProceed As DrateTix.FMerge_NumberBox
    Friend WithEvents lblInvAndPPEDescLine As System.Windows.Forms.Label
    Public WithEvents cboAccDepn As DrateTix.FMerge_LookUp
    Public WithEvents cboDepn As DrateTix.FMerge_LookUp
    Public WithEvents cboTaxExp As DrateTix.FMerge_LookUp
    Public WithEvents cboDeferTax As DrateTix.FMerge_LookUp
    Public WithEvents cboTaxRateCategory As DrateTix.FMerge_LookUp
    Public WithEvents cboUnrealProf As DrateTix.FMerge_LookUp
    Public WithEvents lblAccDepn As System.Windows.Forms.Label
    Public WithEvents lblDepn As System.Windows.Forms.Label
    Public WithEvents lblTaxExp As System.Windows.Forms.Label
    Public WithEvents lblDeferTax As System.Windows.Forms.Label
    Public WithEvents cboOriAccDepn As DrateTix.FMerge_LookUp
    Public WithEvents lblTaxCategory As System.Windows.Forms.Label
    Public WithEvents cboPurchaseOriCost As DrateTix.FMerge_LookUp
    Public WithEvents lblNetVal As System.Windows.Forms.Label
    Public WithEvents lblOriAccDepn As System.Windows.Forms.Label
    Public WithEvents cboSales As DrateTix.FMerge_LookUp
    Public WithEvents lblPurchaseOriCost As System.Windows.Forms.Label
    Friend WithEvents lblInvAndPPEDesc As System.Windows.Forms.Label
    Public WithEvents lblSalesDisposalProceed As System.Windows.Forms.Label
    Public WithEvents lblUnrealProf As System.Windows.Forms.Label
    Friend WithEvents TabJournalEntry As System.Windows.Forms.TabPage
    Friend WithEvents bpnlJournalEntry As VbPowerPack.BlendPanel
    Public WithEvents txtVariance As DrateTix.FMerge_NumberBox
    Public WithEvents txtTotalCredit As DrateTix.FMerge_NumberBox
    Public WithEvents txtTotalDebit As DrateTix.FMerge_NumberBox
    Public WithEvents lblVariance As System.Windows.Forms.Label
    Public WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Tab2JELine As System.Windows.Forms.Label
    Friend WithEvents lblTab2JEDesc As System.Windows.Forms.Label
    Friend WithEvents lblEditAmoLine As System.Windows.Forms.Label
    Friend WithEvents lblEditAmortise As System.Windows.Forms.Label
    Friend WithEvents rbtnPPEToPPE As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnInvToPPE As System.Windows.Forms.RadioButton
    Public WithEvents txtEditAdjPeriod As DrateTix.FMerge_TextBox
    Public WithEvents txtEditAdjYear As DrateTix.FMerge_TextBox
    Public WithEvents lblNote As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblEditAmoYear = New System.Windows.Forms.Label
        Me.lblEditAmoPeriod = New System.Windows.Forms.Label
        Me.tabAdvanceInterco = New System.Windows.Forms.TabControl
        Me.TabAccAmtSetup = New System.Windows.Forms.TabPage
        Me.bpnlAccAmtSetup = New VbPowerPack.BlendPanel
        Me.txtDeferTax = New DrateTix.FMerge_NumberBox
        Me.txtTaxRateCategory = New DrateTix.FMerge_NumberBox
        Me.txtUnrealProf = New DrateTix.FMerge_NumberBox
        Me.txtNetVal = New DrateTix.FMerge_NumberBox
        Me.txtOriAccDepn = New DrateTix.FMerge_NumberBox
        Me.txtPurchaseOriCost = New DrateTix.FMerge_NumberBox
        Me.txtSalesDisposalProceed = New DrateTix.FMerge_NumberBox
        Me.lblInvAndPPEDescLine = New System.Windows.Forms.Label
        Me.cboAccDepn = New DrateTix.FMerge_LookUp
        Me.cboDepn = New DrateTix.FMerge_LookUp
        Me.cboTaxExp = New DrateTix.FMerge_LookUp
        Me.cboDeferTax = New DrateTix.FMerge_LookUp
        Me.cboTaxRateCategory = New DrateTix.FMerge_LookUp
        Me.cboUnrealProf = New DrateTix.FMerge_LookUp
        Me.lblAccDepn = New System.Windows.Forms.Label
        Me.lblDepn = New System.Windows.Forms.Label
        Me.lblTaxExp = New System.Windows.Forms.Label
        Me.lblDeferTax = New System.Windows.Forms.Label
        Me.cboOriAccDepn = New DrateTix.FMerge_LookUp
        Me.lblTaxCategory = New System.Windows.Forms.Label
        Me.cboPurchaseOriCost = New DrateTix.FMerge_LookUp
        Me.lblNetVal = New System.Windows.Forms.Label
        Me.lblOriAccDepn = New System.Windows.Forms.Label
        Me.cboSales = New DrateTix.FMerge_LookUp
        Me.lblPurchaseOriCost = New System.Windows.Forms.Label
        Me.lblInvAndPPEDesc = New System.Windows.Forms.Label
        Me.lblSalesDisposalProceed = New System.Windows.Forms.Label
        Me.lblUnrealProf = New System.Windows.Forms.Label
        Me.TabJournalEntry = New System.Windows.Forms.TabPage
        Me.bpnlJournalEntry = New VbPowerPack.BlendPanel
        Me.lblNote = New System.Windows.Forms.Label
        Me.txtVariance = New DrateTix.FMerge_NumberBox
        Me.txtTotalCredit = New DrateTix.FMerge_NumberBox
        Me.txtTotalDebit = New DrateTix.FMerge_NumberBox
        Me.lblVariance = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.dgvJournalEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Tab2JELine = New System.Windows.Forms.Label
        Me.lblTab2JEDesc = New System.Windows.Forms.Label
        Me.lblEditAmoLine = New System.Windows.Forms.Label
        Me.lblEditAmortise = New System.Windows.Forms.Label
        Me.rbtnPPEToPPE = New System.Windows.Forms.RadioButton
        Me.rbtnInvToPPE = New System.Windows.Forms.RadioButton
        Me.txtEditAdjPeriod = New DrateTix.FMerge_TextBox
        Me.txtEditAdjYear = New DrateTix.FMerge_TextBox
        Me.bpnlBsForm.SuspendLayout()
        Me.tabAdvanceInterco.SuspendLayout()
        Me.TabAccAmtSetup.SuspendLayout()
        Me.bpnlAccAmtSetup.SuspendLayout()
        Me.TabJournalEntry.SuspendLayout()
        Me.bpnlJournalEntry.SuspendLayout()
        CType(Me.dgvJournalEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.txtEditAdjPeriod)
        Me.bpnlBsForm.Controls.Add(Me.txtEditAdjYear)
        Me.bpnlBsForm.Controls.Add(Me.rbtnPPEToPPE)
        Me.bpnlBsForm.Controls.Add(Me.rbtnInvToPPE)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmoLine)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmortise)
        Me.bpnlBsForm.Controls.Add(Me.tabAdvanceInterco)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmoYear)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmoPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(674, 507)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmoPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmoYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tabAdvanceInterco, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmortise, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmoLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnInvToPPE, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnPPEToPPE, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtEditAdjYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtEditAdjPeriod, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = True
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(674, 25)
        '
        'lblEditAmoYear
        '
        Me.lblEditAmoYear.AutoSize = True
        Me.lblEditAmoYear.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmoYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditAmoYear.Location = New System.Drawing.Point(31, 58)
        Me.lblEditAmoYear.Name = "lblEditAmoYear"
        Me.lblEditAmoYear.Size = New System.Drawing.Size(32, 15)
        Me.lblEditAmoYear.TabIndex = 7
        Me.lblEditAmoYear.Text = "Year"
        '
        'lblEditAmoPeriod
        '
        Me.lblEditAmoPeriod.AutoSize = True
        Me.lblEditAmoPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmoPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditAmoPeriod.Location = New System.Drawing.Point(31, 85)
        Me.lblEditAmoPeriod.Name = "lblEditAmoPeriod"
        Me.lblEditAmoPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblEditAmoPeriod.TabIndex = 9
        Me.lblEditAmoPeriod.Text = "Period"
        '
        'tabAdvanceInterco
        '
        Me.tabAdvanceInterco.Controls.Add(Me.TabAccAmtSetup)
        Me.tabAdvanceInterco.Controls.Add(Me.TabJournalEntry)
        Me.tabAdvanceInterco.Location = New System.Drawing.Point(3, 129)
        Me.tabAdvanceInterco.Name = "tabAdvanceInterco"
        Me.tabAdvanceInterco.SelectedIndex = 0
        Me.tabAdvanceInterco.Size = New System.Drawing.Size(665, 377)
        Me.tabAdvanceInterco.TabIndex = 16
        Me.tabAdvanceInterco.TabStop = False
        '
        'TabAccAmtSetup
        '
        Me.TabAccAmtSetup.Controls.Add(Me.bpnlAccAmtSetup)
        Me.TabAccAmtSetup.Location = New System.Drawing.Point(4, 22)
        Me.TabAccAmtSetup.Name = "TabAccAmtSetup"
        Me.TabAccAmtSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAccAmtSetup.Size = New System.Drawing.Size(657, 351)
        Me.TabAccAmtSetup.TabIndex = 1
        Me.TabAccAmtSetup.Text = "Account code & amount setup"
        Me.TabAccAmtSetup.UseVisualStyleBackColor = True
        '
        'bpnlAccAmtSetup
        '
        Me.bpnlAccAmtSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtTaxRateCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtUnrealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtNetVal)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtOriAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtPurchaseOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtSalesDisposalProceed)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblInvAndPPEDescLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxExp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxRateCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboUnrealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxExp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboOriAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboPurchaseOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblNetVal)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblOriAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboSales)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblPurchaseOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblInvAndPPEDesc)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSalesDisposalProceed)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblUnrealProf)
        Me.bpnlAccAmtSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAccAmtSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAccAmtSetup.Name = "bpnlAccAmtSetup"
        Me.bpnlAccAmtSetup.Size = New System.Drawing.Size(651, 345)
        Me.bpnlAccAmtSetup.TabIndex = 1
        '
        'txtDeferTax
        '
        Me.txtDeferTax.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtDeferTax.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtDeferTax.DecimalPoint = 0
        Me.txtDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeferTax.Location = New System.Drawing.Point(521, 203)
        Me.txtDeferTax.Name = "txtDeferTax"
        Me.txtDeferTax.Size = New System.Drawing.Size(100, 21)
        Me.txtDeferTax.TabIndex = 23
        Me.txtDeferTax.Text = "0"
        Me.txtDeferTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTaxRateCategory
        '
        Me.txtTaxRateCategory.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTaxRateCategory.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTaxRateCategory.DecimalPoint = 5
        Me.txtTaxRateCategory.Enabled = False
        Me.txtTaxRateCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaxRateCategory.Location = New System.Drawing.Point(521, 177)
        Me.txtTaxRateCategory.Name = "txtTaxRateCategory"
        Me.txtTaxRateCategory.Size = New System.Drawing.Size(100, 21)
        Me.txtTaxRateCategory.TabIndex = 19
        Me.txtTaxRateCategory.Text = "0"
        Me.txtTaxRateCategory.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUnrealProf
        '
        Me.txtUnrealProf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtUnrealProf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtUnrealProf.DecimalPoint = 0
        Me.txtUnrealProf.Enabled = False
        Me.txtUnrealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnrealProf.Location = New System.Drawing.Point(521, 136)
        Me.txtUnrealProf.Name = "txtUnrealProf"
        Me.txtUnrealProf.ReadOnly = True
        Me.txtUnrealProf.Size = New System.Drawing.Size(100, 21)
        Me.txtUnrealProf.TabIndex = 16
        Me.txtUnrealProf.TabStop = False
        Me.txtUnrealProf.Text = "0"
        Me.txtUnrealProf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtNetVal
        '
        Me.txtNetVal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtNetVal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtNetVal.DecimalPoint = 0
        Me.txtNetVal.Enabled = False
        Me.txtNetVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNetVal.Location = New System.Drawing.Point(521, 110)
        Me.txtNetVal.Name = "txtNetVal"
        Me.txtNetVal.ReadOnly = True
        Me.txtNetVal.Size = New System.Drawing.Size(100, 21)
        Me.txtNetVal.TabIndex = 13
        Me.txtNetVal.TabStop = False
        Me.txtNetVal.Text = "0"
        Me.txtNetVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOriAccDepn
        '
        Me.txtOriAccDepn.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtOriAccDepn.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOriAccDepn.DecimalPoint = 0
        Me.txtOriAccDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOriAccDepn.Location = New System.Drawing.Point(521, 84)
        Me.txtOriAccDepn.Name = "txtOriAccDepn"
        Me.txtOriAccDepn.Size = New System.Drawing.Size(100, 21)
        Me.txtOriAccDepn.TabIndex = 11
        Me.txtOriAccDepn.Text = "0"
        Me.txtOriAccDepn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPurchaseOriCost
        '
        Me.txtPurchaseOriCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtPurchaseOriCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPurchaseOriCost.DecimalPoint = 0
        Me.txtPurchaseOriCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPurchaseOriCost.Location = New System.Drawing.Point(521, 58)
        Me.txtPurchaseOriCost.Name = "txtPurchaseOriCost"
        Me.txtPurchaseOriCost.Size = New System.Drawing.Size(100, 21)
        Me.txtPurchaseOriCost.TabIndex = 8
        Me.txtPurchaseOriCost.Text = "0"
        Me.txtPurchaseOriCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSalesDisposalProceed
        '
        Me.txtSalesDisposalProceed.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtSalesDisposalProceed.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSalesDisposalProceed.DecimalPoint = 0
        Me.txtSalesDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSalesDisposalProceed.Location = New System.Drawing.Point(521, 31)
        Me.txtSalesDisposalProceed.Name = "txtSalesDisposalProceed"
        Me.txtSalesDisposalProceed.Size = New System.Drawing.Size(100, 21)
        Me.txtSalesDisposalProceed.TabIndex = 5
        Me.txtSalesDisposalProceed.Text = "0"
        Me.txtSalesDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblInvAndPPEDescLine
        '
        Me.lblInvAndPPEDescLine.AutoSize = True
        Me.lblInvAndPPEDescLine.ForeColor = System.Drawing.Color.Gray
        Me.lblInvAndPPEDescLine.Location = New System.Drawing.Point(130, 6)
        Me.lblInvAndPPEDescLine.Name = "lblInvAndPPEDescLine"
        Me.lblInvAndPPEDescLine.Size = New System.Drawing.Size(505, 13)
        Me.lblInvAndPPEDescLine.TabIndex = 2
        Me.lblInvAndPPEDescLine.Text = "___________________________________________________________________________________"
        '
        'cboAccDepn
        '
        Me.cboAccDepn.AddFormDescription = "COA Level Four"
        Me.cboAccDepn.AddFormName = "M_COA_LevelFour"
        Me.cboAccDepn.AllowTextValidating = True
        Me.cboAccDepn.assemblyName = "ObreRix"
        Me.cboAccDepn.BackColor = System.Drawing.Color.Transparent
        Me.cboAccDepn.ConnectionString = Nothing
        Me.cboAccDepn.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAccDepn.DecimalPoint = 0
        Me.cboAccDepn.IncludeField = Nothing
        Me.cboAccDepn.IncludeID = False
        Me.cboAccDepn.Location = New System.Drawing.Point(244, 281)
        Me.cboAccDepn.LookupDataBinding = Nothing
        Me.cboAccDepn.MaxLength = Nothing
        Me.cboAccDepn.Name = "cboAccDepn"
        Me.cboAccDepn.OrderBy = Nothing
        Me.cboAccDepn.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAccDepn.ReturnValue = Nothing
        Me.cboAccDepn.RowsPerPage = 0
        Me.cboAccDepn.SetQuerry = Nothing
        Me.cboAccDepn.Size = New System.Drawing.Size(240, 21)
        Me.cboAccDepn.StarRankingField = Nothing
        Me.cboAccDepn.TabIndex = 29
        Me.cboAccDepn.WhereClause = Nothing
        '
        'cboDepn
        '
        Me.cboDepn.AddFormDescription = "COA Level Four"
        Me.cboDepn.AddFormName = "M_COA_LevelFour"
        Me.cboDepn.AllowTextValidating = True
        Me.cboDepn.assemblyName = "ObreRix"
        Me.cboDepn.BackColor = System.Drawing.Color.Transparent
        Me.cboDepn.ConnectionString = Nothing
        Me.cboDepn.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDepn.DecimalPoint = 0
        Me.cboDepn.IncludeField = Nothing
        Me.cboDepn.IncludeID = False
        Me.cboDepn.Location = New System.Drawing.Point(244, 255)
        Me.cboDepn.LookupDataBinding = Nothing
        Me.cboDepn.MaxLength = Nothing
        Me.cboDepn.Name = "cboDepn"
        Me.cboDepn.OrderBy = Nothing
        Me.cboDepn.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDepn.ReturnValue = Nothing
        Me.cboDepn.RowsPerPage = 0
        Me.cboDepn.SetQuerry = Nothing
        Me.cboDepn.Size = New System.Drawing.Size(240, 21)
        Me.cboDepn.StarRankingField = Nothing
        Me.cboDepn.TabIndex = 27
        Me.cboDepn.WhereClause = Nothing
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
        Me.cboTaxExp.Location = New System.Drawing.Point(244, 229)
        Me.cboTaxExp.LookupDataBinding = Nothing
        Me.cboTaxExp.MaxLength = Nothing
        Me.cboTaxExp.Name = "cboTaxExp"
        Me.cboTaxExp.OrderBy = Nothing
        Me.cboTaxExp.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxExp.ReturnValue = Nothing
        Me.cboTaxExp.RowsPerPage = 0
        Me.cboTaxExp.SetQuerry = Nothing
        Me.cboTaxExp.Size = New System.Drawing.Size(240, 21)
        Me.cboTaxExp.StarRankingField = Nothing
        Me.cboTaxExp.TabIndex = 25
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
        Me.cboDeferTax.Location = New System.Drawing.Point(244, 203)
        Me.cboDeferTax.LookupDataBinding = Nothing
        Me.cboDeferTax.MaxLength = Nothing
        Me.cboDeferTax.Name = "cboDeferTax"
        Me.cboDeferTax.OrderBy = Nothing
        Me.cboDeferTax.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboDeferTax.ReturnValue = Nothing
        Me.cboDeferTax.RowsPerPage = 0
        Me.cboDeferTax.SetQuerry = Nothing
        Me.cboDeferTax.Size = New System.Drawing.Size(240, 21)
        Me.cboDeferTax.StarRankingField = Nothing
        Me.cboDeferTax.TabIndex = 22
        Me.cboDeferTax.WhereClause = Nothing
        '
        'cboTaxRateCategory
        '
        Me.cboTaxRateCategory.AddFormDescription = "Tax Rate"
        Me.cboTaxRateCategory.AddFormName = "M_Interco_TaxRate_Setup"
        Me.cboTaxRateCategory.AllowTextValidating = True
        Me.cboTaxRateCategory.assemblyName = "ValsaNo"
        Me.cboTaxRateCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxRateCategory.ConnectionString = Nothing
        Me.cboTaxRateCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxRateCategory.DecimalPoint = 0
        Me.cboTaxRateCategory.Enabled = False
        Me.cboTaxRateCategory.IncludeField = Nothing
        Me.cboTaxRateCategory.IncludeID = False
        Me.cboTaxRateCategory.Location = New System.Drawing.Point(244, 177)
        Me.cboTaxRateCategory.LookupDataBinding = Nothing
        Me.cboTaxRateCategory.MaxLength = Nothing
        Me.cboTaxRateCategory.Name = "cboTaxRateCategory"
        Me.cboTaxRateCategory.OrderBy = Nothing
        Me.cboTaxRateCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxRateCategory.ReturnValue = Nothing
        Me.cboTaxRateCategory.RowsPerPage = 0
        Me.cboTaxRateCategory.SetQuerry = Nothing
        Me.cboTaxRateCategory.Size = New System.Drawing.Size(240, 21)
        Me.cboTaxRateCategory.StarRankingField = Nothing
        Me.cboTaxRateCategory.TabIndex = 18
        Me.cboTaxRateCategory.WhereClause = Nothing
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
        Me.cboUnrealProf.Location = New System.Drawing.Point(244, 136)
        Me.cboUnrealProf.LookupDataBinding = Nothing
        Me.cboUnrealProf.MaxLength = Nothing
        Me.cboUnrealProf.Name = "cboUnrealProf"
        Me.cboUnrealProf.OrderBy = Nothing
        Me.cboUnrealProf.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboUnrealProf.ReturnValue = Nothing
        Me.cboUnrealProf.RowsPerPage = 0
        Me.cboUnrealProf.SetQuerry = Nothing
        Me.cboUnrealProf.Size = New System.Drawing.Size(240, 21)
        Me.cboUnrealProf.StarRankingField = Nothing
        Me.cboUnrealProf.TabIndex = 15
        Me.cboUnrealProf.WhereClause = Nothing
        '
        'lblAccDepn
        '
        Me.lblAccDepn.AutoSize = True
        Me.lblAccDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccDepn.Location = New System.Drawing.Point(15, 284)
        Me.lblAccDepn.Name = "lblAccDepn"
        Me.lblAccDepn.Size = New System.Drawing.Size(151, 15)
        Me.lblAccDepn.TabIndex = 28
        Me.lblAccDepn.Text = "Accumulated Depreciation"
        '
        'lblDepn
        '
        Me.lblDepn.AutoSize = True
        Me.lblDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDepn.Location = New System.Drawing.Point(15, 258)
        Me.lblDepn.Name = "lblDepn"
        Me.lblDepn.Size = New System.Drawing.Size(77, 15)
        Me.lblDepn.TabIndex = 26
        Me.lblDepn.Text = "Depreciation"
        '
        'lblTaxExp
        '
        Me.lblTaxExp.AutoSize = True
        Me.lblTaxExp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxExp.Location = New System.Drawing.Point(15, 232)
        Me.lblTaxExp.Name = "lblTaxExp"
        Me.lblTaxExp.Size = New System.Drawing.Size(205, 15)
        Me.lblTaxExp.TabIndex = 24
        Me.lblTaxExp.Text = "Tax Expenses (On Unrealised Profit)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblDeferTax
        '
        Me.lblDeferTax.AutoSize = True
        Me.lblDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeferTax.Location = New System.Drawing.Point(15, 206)
        Me.lblDeferTax.Name = "lblDeferTax"
        Me.lblDeferTax.Size = New System.Drawing.Size(116, 15)
        Me.lblDeferTax.TabIndex = 21
        Me.lblDeferTax.Text = "Deferred Tax Assets"
        '
        'cboOriAccDepn
        '
        Me.cboOriAccDepn.AddFormDescription = "COA Level Four"
        Me.cboOriAccDepn.AddFormName = "M_COA_LevelFour"
        Me.cboOriAccDepn.AllowTextValidating = True
        Me.cboOriAccDepn.assemblyName = "ObreRix"
        Me.cboOriAccDepn.BackColor = System.Drawing.Color.Transparent
        Me.cboOriAccDepn.ConnectionString = Nothing
        Me.cboOriAccDepn.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOriAccDepn.DecimalPoint = 0
        Me.cboOriAccDepn.Enabled = False
        Me.cboOriAccDepn.IncludeField = Nothing
        Me.cboOriAccDepn.IncludeID = False
        Me.cboOriAccDepn.Location = New System.Drawing.Point(244, 84)
        Me.cboOriAccDepn.LookupDataBinding = Nothing
        Me.cboOriAccDepn.MaxLength = Nothing
        Me.cboOriAccDepn.Name = "cboOriAccDepn"
        Me.cboOriAccDepn.OrderBy = Nothing
        Me.cboOriAccDepn.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOriAccDepn.ReturnValue = Nothing
        Me.cboOriAccDepn.RowsPerPage = 0
        Me.cboOriAccDepn.SetQuerry = Nothing
        Me.cboOriAccDepn.Size = New System.Drawing.Size(240, 21)
        Me.cboOriAccDepn.StarRankingField = Nothing
        Me.cboOriAccDepn.TabIndex = 10
        Me.cboOriAccDepn.WhereClause = Nothing
        '
        'lblTaxCategory
        '
        Me.lblTaxCategory.AutoSize = True
        Me.lblTaxCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxCategory.Location = New System.Drawing.Point(15, 180)
        Me.lblTaxCategory.Name = "lblTaxCategory"
        Me.lblTaxCategory.Size = New System.Drawing.Size(107, 15)
        Me.lblTaxCategory.TabIndex = 17
        Me.lblTaxCategory.Text = "Tax Rate Category"
        '
        'cboPurchaseOriCost
        '
        Me.cboPurchaseOriCost.AddFormDescription = "COA Level Four"
        Me.cboPurchaseOriCost.AddFormName = "M_COA_LevelFour"
        Me.cboPurchaseOriCost.AllowTextValidating = True
        Me.cboPurchaseOriCost.assemblyName = "ObreRix"
        Me.cboPurchaseOriCost.BackColor = System.Drawing.Color.Transparent
        Me.cboPurchaseOriCost.ConnectionString = Nothing
        Me.cboPurchaseOriCost.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPurchaseOriCost.DecimalPoint = 0
        Me.cboPurchaseOriCost.IncludeField = Nothing
        Me.cboPurchaseOriCost.IncludeID = False
        Me.cboPurchaseOriCost.Location = New System.Drawing.Point(244, 58)
        Me.cboPurchaseOriCost.LookupDataBinding = Nothing
        Me.cboPurchaseOriCost.MaxLength = Nothing
        Me.cboPurchaseOriCost.Name = "cboPurchaseOriCost"
        Me.cboPurchaseOriCost.OrderBy = Nothing
        Me.cboPurchaseOriCost.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPurchaseOriCost.ReturnValue = Nothing
        Me.cboPurchaseOriCost.RowsPerPage = 0
        Me.cboPurchaseOriCost.SetQuerry = Nothing
        Me.cboPurchaseOriCost.Size = New System.Drawing.Size(240, 21)
        Me.cboPurchaseOriCost.StarRankingField = Nothing
        Me.cboPurchaseOriCost.TabIndex = 7
        Me.cboPurchaseOriCost.WhereClause = Nothing
        '
        'lblNetVal
        '
        Me.lblNetVal.AutoSize = True
        Me.lblNetVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetVal.Location = New System.Drawing.Point(15, 113)
        Me.lblNetVal.Name = "lblNetVal"
        Me.lblNetVal.Size = New System.Drawing.Size(87, 15)
        Me.lblNetVal.TabIndex = 12
        Me.lblNetVal.Text = "Netbook Value"
        '
        'lblOriAccDepn
        '
        Me.lblOriAccDepn.AutoSize = True
        Me.lblOriAccDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOriAccDepn.Location = New System.Drawing.Point(15, 88)
        Me.lblOriAccDepn.Name = "lblOriAccDepn"
        Me.lblOriAccDepn.Size = New System.Drawing.Size(105, 15)
        Me.lblOriAccDepn.TabIndex = 9
        Me.lblOriAccDepn.Text = "Original Acc Depn"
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
        Me.cboSales.Location = New System.Drawing.Point(244, 32)
        Me.cboSales.LookupDataBinding = Nothing
        Me.cboSales.MaxLength = Nothing
        Me.cboSales.Name = "cboSales"
        Me.cboSales.OrderBy = Nothing
        Me.cboSales.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSales.ReturnValue = Nothing
        Me.cboSales.RowsPerPage = 0
        Me.cboSales.SetQuerry = Nothing
        Me.cboSales.Size = New System.Drawing.Size(240, 21)
        Me.cboSales.StarRankingField = Nothing
        Me.cboSales.TabIndex = 4
        Me.cboSales.WhereClause = Nothing
        '
        'lblPurchaseOriCost
        '
        Me.lblPurchaseOriCost.AutoSize = True
        Me.lblPurchaseOriCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurchaseOriCost.Location = New System.Drawing.Point(15, 62)
        Me.lblPurchaseOriCost.Name = "lblPurchaseOriCost"
        Me.lblPurchaseOriCost.Size = New System.Drawing.Size(59, 15)
        Me.lblPurchaseOriCost.TabIndex = 6
        Me.lblPurchaseOriCost.Text = "Purchase"
        '
        'lblInvAndPPEDesc
        '
        Me.lblInvAndPPEDesc.AutoSize = True
        Me.lblInvAndPPEDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvAndPPEDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblInvAndPPEDesc.Location = New System.Drawing.Point(9, 7)
        Me.lblInvAndPPEDesc.Name = "lblInvAndPPEDesc"
        Me.lblInvAndPPEDesc.Size = New System.Drawing.Size(111, 15)
        Me.lblInvAndPPEDesc.TabIndex = 1
        Me.lblInvAndPPEDesc.Text = "Inventory to PPE"
        '
        'lblSalesDisposalProceed
        '
        Me.lblSalesDisposalProceed.AutoSize = True
        Me.lblSalesDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalesDisposalProceed.Location = New System.Drawing.Point(15, 36)
        Me.lblSalesDisposalProceed.Name = "lblSalesDisposalProceed"
        Me.lblSalesDisposalProceed.Size = New System.Drawing.Size(38, 15)
        Me.lblSalesDisposalProceed.TabIndex = 3
        Me.lblSalesDisposalProceed.Text = "Sales"
        '
        'lblUnrealProf
        '
        Me.lblUnrealProf.AutoSize = True
        Me.lblUnrealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProf.Location = New System.Drawing.Point(15, 140)
        Me.lblUnrealProf.Name = "lblUnrealProf"
        Me.lblUnrealProf.Size = New System.Drawing.Size(98, 15)
        Me.lblUnrealProf.TabIndex = 14
        Me.lblUnrealProf.Text = "Unrealised Profit"
        '
        'TabJournalEntry
        '
        Me.TabJournalEntry.Controls.Add(Me.bpnlJournalEntry)
        Me.TabJournalEntry.Location = New System.Drawing.Point(4, 22)
        Me.TabJournalEntry.Name = "TabJournalEntry"
        Me.TabJournalEntry.Padding = New System.Windows.Forms.Padding(3)
        Me.TabJournalEntry.Size = New System.Drawing.Size(657, 351)
        Me.TabJournalEntry.TabIndex = 2
        Me.TabJournalEntry.Text = "Journal Entry"
        Me.TabJournalEntry.UseVisualStyleBackColor = True
        '
        'bpnlJournalEntry
        '
        Me.bpnlJournalEntry.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlJournalEntry.Controls.Add(Me.lblNote)
        Me.bpnlJournalEntry.Controls.Add(Me.txtVariance)
        Me.bpnlJournalEntry.Controls.Add(Me.txtTotalCredit)
        Me.bpnlJournalEntry.Controls.Add(Me.txtTotalDebit)
        Me.bpnlJournalEntry.Controls.Add(Me.lblVariance)
        Me.bpnlJournalEntry.Controls.Add(Me.lblTotal)
        Me.bpnlJournalEntry.Controls.Add(Me.dgvJournalEntry)
        Me.bpnlJournalEntry.Controls.Add(Me.Tab2JELine)
        Me.bpnlJournalEntry.Controls.Add(Me.lblTab2JEDesc)
        Me.bpnlJournalEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlJournalEntry.Location = New System.Drawing.Point(3, 3)
        Me.bpnlJournalEntry.Name = "bpnlJournalEntry"
        Me.bpnlJournalEntry.Size = New System.Drawing.Size(651, 345)
        Me.bpnlJournalEntry.TabIndex = 2
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(13, 271)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(173, 60)
        Me.lblNote.TabIndex = 10
        Me.lblNote.Text = "Note: For displar purpose only," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "please use Advance Interco " & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Transaction Batch process" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to generate journal entry"
        '
        'txtVariance
        '
        Me.txtVariance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtVariance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtVariance.DecimalPoint = 0
        Me.txtVariance.Enabled = False
        Me.txtVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariance.Location = New System.Drawing.Point(474, 305)
        Me.txtVariance.Name = "txtVariance"
        Me.txtVariance.Size = New System.Drawing.Size(162, 21)
        Me.txtVariance.TabIndex = 8
        Me.txtVariance.Text = "0"
        Me.txtVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalCredit.DecimalPoint = 0
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(474, 279)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(162, 21)
        Me.txtTotalCredit.TabIndex = 6
        Me.txtTotalCredit.Text = "0"
        Me.txtTotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalDebit.DecimalPoint = 0
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(301, 279)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(172, 21)
        Me.txtTotalDebit.TabIndex = 5
        Me.txtTotalDebit.Text = "0"
        Me.txtTotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVariance
        '
        Me.lblVariance.AutoSize = True
        Me.lblVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVariance.Location = New System.Drawing.Point(211, 307)
        Me.lblVariance.Name = "lblVariance"
        Me.lblVariance.Size = New System.Drawing.Size(55, 15)
        Me.lblVariance.TabIndex = 7
        Me.lblVariance.Text = "Variance"
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(211, 281)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 4
        Me.lblTotal.Text = "Total"
        '
        'dgvJournalEntry
        '
        Me.dgvJournalEntry.AllowUserToDeleteRows = False
        Me.dgvJournalEntry.AllowUserToResizeColumns = False
        Me.dgvJournalEntry.AllowUserToResizeRows = False
        Me.dgvJournalEntry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvJournalEntry.BackgroundColor = System.Drawing.Color.White
        Me.dgvJournalEntry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJournalEntry.DataGridContextMenu = False
        Me.dgvJournalEntry.Location = New System.Drawing.Point(3, 37)
        Me.dgvJournalEntry.Name = "dgvJournalEntry"
        Me.dgvJournalEntry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvJournalEntry.Size = New System.Drawing.Size(636, 227)
        Me.dgvJournalEntry.TabIndex = 3
        '
        'Tab2JELine
        '
        Me.Tab2JELine.AutoSize = True
        Me.Tab2JELine.ForeColor = System.Drawing.Color.Gray
        Me.Tab2JELine.Location = New System.Drawing.Point(110, 6)
        Me.Tab2JELine.Name = "Tab2JELine"
        Me.Tab2JELine.Size = New System.Drawing.Size(529, 13)
        Me.Tab2JELine.TabIndex = 2
        Me.Tab2JELine.Text = "_______________________________________________________________________________________"
        '
        'lblTab2JEDesc
        '
        Me.lblTab2JEDesc.AutoSize = True
        Me.lblTab2JEDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab2JEDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab2JEDesc.Location = New System.Drawing.Point(13, 7)
        Me.lblTab2JEDesc.Name = "lblTab2JEDesc"
        Me.lblTab2JEDesc.Size = New System.Drawing.Size(91, 15)
        Me.lblTab2JEDesc.TabIndex = 1
        Me.lblTab2JEDesc.Text = "Journal Entry"
        '
        'lblEditAmoLine
        '
        Me.lblEditAmoLine.AutoSize = True
        Me.lblEditAmoLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmoLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEditAmoLine.Location = New System.Drawing.Point(135, 30)
        Me.lblEditAmoLine.Name = "lblEditAmoLine"
        Me.lblEditAmoLine.Size = New System.Drawing.Size(523, 13)
        Me.lblEditAmoLine.TabIndex = 18
        Me.lblEditAmoLine.Text = "______________________________________________________________________________________"
        '
        'lblEditAmortise
        '
        Me.lblEditAmortise.AutoSize = True
        Me.lblEditAmortise.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmortise.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditAmortise.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEditAmortise.Location = New System.Drawing.Point(13, 28)
        Me.lblEditAmortise.Name = "lblEditAmortise"
        Me.lblEditAmortise.Size = New System.Drawing.Size(107, 15)
        Me.lblEditAmortise.TabIndex = 17
        Me.lblEditAmortise.Text = "Edit Adjustment"
        '
        'rbtnPPEToPPE
        '
        Me.rbtnPPEToPPE.AutoSize = True
        Me.rbtnPPEToPPE.BackColor = System.Drawing.Color.Transparent
        Me.rbtnPPEToPPE.Enabled = False
        Me.rbtnPPEToPPE.Location = New System.Drawing.Point(520, 106)
        Me.rbtnPPEToPPE.Name = "rbtnPPEToPPE"
        Me.rbtnPPEToPPE.Size = New System.Drawing.Size(82, 17)
        Me.rbtnPPEToPPE.TabIndex = 22
        Me.rbtnPPEToPPE.Text = "PPE to PPE"
        Me.rbtnPPEToPPE.UseVisualStyleBackColor = False
        '
        'rbtnInvToPPE
        '
        Me.rbtnInvToPPE.AutoSize = True
        Me.rbtnInvToPPE.BackColor = System.Drawing.Color.Transparent
        Me.rbtnInvToPPE.Checked = True
        Me.rbtnInvToPPE.Enabled = False
        Me.rbtnInvToPPE.Location = New System.Drawing.Point(387, 106)
        Me.rbtnInvToPPE.Name = "rbtnInvToPPE"
        Me.rbtnInvToPPE.Size = New System.Drawing.Size(105, 17)
        Me.rbtnInvToPPE.TabIndex = 21
        Me.rbtnInvToPPE.TabStop = True
        Me.rbtnInvToPPE.Text = "Inventory to PPE"
        Me.rbtnInvToPPE.UseVisualStyleBackColor = False
        '
        'txtEditAdjPeriod
        '
        Me.txtEditAdjPeriod.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEditAdjPeriod.Enabled = False
        Me.txtEditAdjPeriod.Location = New System.Drawing.Point(137, 84)
        Me.txtEditAdjPeriod.Name = "txtEditAdjPeriod"
        Me.txtEditAdjPeriod.Size = New System.Drawing.Size(203, 20)
        Me.txtEditAdjPeriod.TabIndex = 24
        Me.txtEditAdjPeriod.Tag = ""
        '
        'txtEditAdjYear
        '
        Me.txtEditAdjYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEditAdjYear.Enabled = False
        Me.txtEditAdjYear.Location = New System.Drawing.Point(137, 57)
        Me.txtEditAdjYear.Name = "txtEditAdjYear"
        Me.txtEditAdjYear.Size = New System.Drawing.Size(203, 20)
        Me.txtEditAdjYear.TabIndex = 23
        Me.txtEditAdjYear.Tag = ""
        '
        'M_InvTranSetup_EditAdj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 507)
        Me.Name = "M_InvTranSetup_EditAdj"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Adjustment"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.tabAdvanceInterco.ResumeLayout(False)
        Me.TabAccAmtSetup.ResumeLayout(False)
        Me.bpnlAccAmtSetup.ResumeLayout(False)
        Me.bpnlAccAmtSetup.PerformLayout()
        Me.TabJournalEntry.ResumeLayout(False)
        Me.bpnlJournalEntry.ResumeLayout(False)
        Me.bpnlJournalEntry.PerformLayout()
        CType(Me.dgvJournalEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
