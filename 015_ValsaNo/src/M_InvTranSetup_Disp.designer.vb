<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_InvTranSetup_Disp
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblEditAmoYear = New System.Windows.Forms.Label()
        Me.lblEditAmoPeriod = New System.Windows.Forms.Label()
        Me.tabAdvanceInterco = New System.Windows.Forms.TabControl()
        Me.TabAccAmtSetup = New System.Windows.Forms.TabPage()
        Me.bpnlAccAmtSetup = New VbPowerPack.BlendPanel()
        Me.chkManual = New System.Windows.Forms.CheckBox()
        Me.lblTaxExpRealisation = New System.Windows.Forms.Label()
        Me.cboTaxExpRealisation = New DrateTix.FMerge_LookUp()
        Me.btnCompute = New System.Windows.Forms.Button()
        Me.txtTaxRealisationUnRealProf = New DrateTix.FMerge_NumberBox()
        Me.txtAccAmortised = New DrateTix.FMerge_NumberBox()
        Me.txtRealisationUnRealProf = New DrateTix.FMerge_NumberBox()
        Me.lblAccAmortised = New System.Windows.Forms.Label()
        Me.lblTaxRealisationUnRealProf = New System.Windows.Forms.Label()
        Me.lblOriGain = New System.Windows.Forms.Label()
        Me.lblOriAccDepn = New System.Windows.Forms.Label()
        Me.lblUnProfCostDispProceed = New System.Windows.Forms.Label()
        Me.lblPurchaseDispProceed = New System.Windows.Forms.Label()
        Me.lblSalesOriCost = New System.Windows.Forms.Label()
        Me.chkFullyDisp = New System.Windows.Forms.CheckBox()
        Me.txtOriGain = New DrateTix.FMerge_NumberBox()
        Me.txtUnProfCostDispProceed = New DrateTix.FMerge_NumberBox()
        Me.txtOriAccDepn = New DrateTix.FMerge_NumberBox()
        Me.txtPurchaseDispProceed = New DrateTix.FMerge_NumberBox()
        Me.txtSalesOriCost = New DrateTix.FMerge_NumberBox()
        Me.lblInvAndPPEDescLine = New System.Windows.Forms.Label()
        Me.cboDeferTax = New DrateTix.FMerge_LookUp()
        Me.lblDeferTax = New System.Windows.Forms.Label()
        Me.cboAccDepn = New DrateTix.FMerge_LookUp()
        Me.cboGainLossDisp = New DrateTix.FMerge_LookUp()
        Me.lblRealisationUnRealProf = New System.Windows.Forms.Label()
        Me.lblAccDepn = New System.Windows.Forms.Label()
        Me.cboPPECost = New DrateTix.FMerge_LookUp()
        Me.lblGainLossDisp = New System.Windows.Forms.Label()
        Me.lblInvAndPPEDesc = New System.Windows.Forms.Label()
        Me.lblPPECost = New System.Windows.Forms.Label()
        Me.TabJournalEntry = New System.Windows.Forms.TabPage()
        Me.bpnlJournalEntry = New VbPowerPack.BlendPanel()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.txtVariance = New DrateTix.FMerge_NumberBox()
        Me.txtTotalCredit = New DrateTix.FMerge_NumberBox()
        Me.txtTotalDebit = New DrateTix.FMerge_NumberBox()
        Me.lblVariance = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.dgvJournalEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Tab2JELine = New System.Windows.Forms.Label()
        Me.lblTab2JEDesc = New System.Windows.Forms.Label()
        Me.lblEditAmoLine = New System.Windows.Forms.Label()
        Me.lblEditAmortise = New System.Windows.Forms.Label()
        Me.rbtnPPEToPPE = New System.Windows.Forms.RadioButton()
        Me.rbtnInvToPPE = New System.Windows.Forms.RadioButton()
        Me.txtEditAdjPeriod = New DrateTix.FMerge_TextBox()
        Me.txtEditAdjYear = New DrateTix.FMerge_TextBox()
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
        Me.bpnlBsForm.Size = New System.Drawing.Size(674, 542)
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
        Me.lblEditAmoYear.Location = New System.Drawing.Point(31, 50)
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
        Me.lblEditAmoPeriod.Location = New System.Drawing.Point(31, 77)
        Me.lblEditAmoPeriod.Name = "lblEditAmoPeriod"
        Me.lblEditAmoPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblEditAmoPeriod.TabIndex = 9
        Me.lblEditAmoPeriod.Text = "Period"
        '
        'tabAdvanceInterco
        '
        Me.tabAdvanceInterco.Controls.Add(Me.TabAccAmtSetup)
        Me.tabAdvanceInterco.Controls.Add(Me.TabJournalEntry)
        Me.tabAdvanceInterco.Location = New System.Drawing.Point(3, 102)
        Me.tabAdvanceInterco.Name = "tabAdvanceInterco"
        Me.tabAdvanceInterco.SelectedIndex = 0
        Me.tabAdvanceInterco.Size = New System.Drawing.Size(665, 437)
        Me.tabAdvanceInterco.TabIndex = 16
        Me.tabAdvanceInterco.TabStop = False
        '
        'TabAccAmtSetup
        '
        Me.TabAccAmtSetup.Controls.Add(Me.bpnlAccAmtSetup)
        Me.TabAccAmtSetup.Location = New System.Drawing.Point(4, 22)
        Me.TabAccAmtSetup.Name = "TabAccAmtSetup"
        Me.TabAccAmtSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAccAmtSetup.Size = New System.Drawing.Size(657, 411)
        Me.TabAccAmtSetup.TabIndex = 1
        Me.TabAccAmtSetup.Text = "Account code & amount setup"
        Me.TabAccAmtSetup.UseVisualStyleBackColor = True
        '
        'bpnlAccAmtSetup
        '
        Me.bpnlAccAmtSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAccAmtSetup.Controls.Add(Me.chkManual)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxExpRealisation)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboTaxExpRealisation)
        Me.bpnlAccAmtSetup.Controls.Add(Me.btnCompute)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtTaxRealisationUnRealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtAccAmortised)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtRealisationUnRealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblAccAmortised)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblTaxRealisationUnRealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblOriGain)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblOriAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblUnProfCostDispProceed)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblPurchaseDispProceed)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblSalesOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.chkFullyDisp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtOriGain)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtUnProfCostDispProceed)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtOriAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtPurchaseDispProceed)
        Me.bpnlAccAmtSetup.Controls.Add(Me.txtSalesOriCost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblInvAndPPEDescLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblDeferTax)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboGainLossDisp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblRealisationUnRealProf)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblAccDepn)
        Me.bpnlAccAmtSetup.Controls.Add(Me.cboPPECost)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblGainLossDisp)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblInvAndPPEDesc)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblPPECost)
        Me.bpnlAccAmtSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAccAmtSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAccAmtSetup.Name = "bpnlAccAmtSetup"
        Me.bpnlAccAmtSetup.Size = New System.Drawing.Size(651, 405)
        Me.bpnlAccAmtSetup.TabIndex = 1
        '
        'chkManual
        '
        Me.chkManual.AutoSize = True
        Me.chkManual.BackColor = System.Drawing.Color.Transparent
        Me.chkManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkManual.Location = New System.Drawing.Point(549, 365)
        Me.chkManual.Name = "chkManual"
        Me.chkManual.Size = New System.Drawing.Size(68, 19)
        Me.chkManual.TabIndex = 31
        Me.chkManual.Text = "Manual"
        Me.chkManual.UseVisualStyleBackColor = False
        '
        'lblTaxExpRealisation
        '
        Me.lblTaxExpRealisation.AutoSize = True
        Me.lblTaxExpRealisation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxExpRealisation.Location = New System.Drawing.Point(15, 130)
        Me.lblTaxExpRealisation.Name = "lblTaxExpRealisation"
        Me.lblTaxExpRealisation.Size = New System.Drawing.Size(220, 15)
        Me.lblTaxExpRealisation.TabIndex = 11
        Me.lblTaxExpRealisation.Text = "Tax Expenses (On Realisation of Profit)"
        '
        'cboTaxExpRealisation
        '
        Me.cboTaxExpRealisation.AddFormDescription = "COA Level Four"
        Me.cboTaxExpRealisation.AddFormName = "M_COA_LevelFour"
        Me.cboTaxExpRealisation.AllowTextValidating = True
        Me.cboTaxExpRealisation.assemblyName = "ObreRix"
        Me.cboTaxExpRealisation.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxExpRealisation.ConnectionString = Nothing
        Me.cboTaxExpRealisation.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxExpRealisation.DecimalPoint = 0
        Me.cboTaxExpRealisation.IncludeField = Nothing
        Me.cboTaxExpRealisation.IncludeID = False
        Me.cboTaxExpRealisation.Location = New System.Drawing.Point(286, 127)
        Me.cboTaxExpRealisation.LookupDataBinding = Nothing
        Me.cboTaxExpRealisation.MaxLength = Nothing
        Me.cboTaxExpRealisation.Name = "cboTaxExpRealisation"
        Me.cboTaxExpRealisation.OrderBy = Nothing
        Me.cboTaxExpRealisation.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxExpRealisation.ReturnValue = Nothing
        Me.cboTaxExpRealisation.RowsPerPage = 0
        Me.cboTaxExpRealisation.SetQuerry = Nothing
        Me.cboTaxExpRealisation.Size = New System.Drawing.Size(240, 21)
        Me.cboTaxExpRealisation.StarRankingField = Nothing
        Me.cboTaxExpRealisation.TabIndex = 12
        Me.cboTaxExpRealisation.WhereClause = Nothing
        '
        'btnCompute
        '
        Me.btnCompute.Location = New System.Drawing.Point(547, 310)
        Me.btnCompute.Name = "btnCompute"
        Me.btnCompute.Size = New System.Drawing.Size(75, 23)
        Me.btnCompute.TabIndex = 26
        Me.btnCompute.Text = "Compute"
        Me.btnCompute.UseVisualStyleBackColor = True
        '
        'txtTaxRealisationUnRealProf
        '
        Me.txtTaxRealisationUnRealProf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtTaxRealisationUnRealProf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTaxRealisationUnRealProf.DecimalPoint = 0
        Me.txtTaxRealisationUnRealProf.Enabled = False
        Me.txtTaxRealisationUnRealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTaxRealisationUnRealProf.Location = New System.Drawing.Point(422, 364)
        Me.txtTaxRealisationUnRealProf.Name = "txtTaxRealisationUnRealProf"
        Me.txtTaxRealisationUnRealProf.ReadOnly = True
        Me.txtTaxRealisationUnRealProf.Size = New System.Drawing.Size(100, 21)
        Me.txtTaxRealisationUnRealProf.TabIndex = 30
        Me.txtTaxRealisationUnRealProf.TabStop = False
        Me.txtTaxRealisationUnRealProf.Text = "0"
        Me.txtTaxRealisationUnRealProf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAccAmortised
        '
        Me.txtAccAmortised.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAccAmortised.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAccAmortised.DecimalPoint = 0
        Me.txtAccAmortised.Enabled = False
        Me.txtAccAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccAmortised.Location = New System.Drawing.Point(422, 338)
        Me.txtAccAmortised.Name = "txtAccAmortised"
        Me.txtAccAmortised.ReadOnly = True
        Me.txtAccAmortised.Size = New System.Drawing.Size(100, 21)
        Me.txtAccAmortised.TabIndex = 28
        Me.txtAccAmortised.TabStop = False
        Me.txtAccAmortised.Text = "0"
        Me.txtAccAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRealisationUnRealProf
        '
        Me.txtRealisationUnRealProf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtRealisationUnRealProf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtRealisationUnRealProf.DecimalPoint = 0
        Me.txtRealisationUnRealProf.Enabled = False
        Me.txtRealisationUnRealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRealisationUnRealProf.Location = New System.Drawing.Point(422, 312)
        Me.txtRealisationUnRealProf.Name = "txtRealisationUnRealProf"
        Me.txtRealisationUnRealProf.ReadOnly = True
        Me.txtRealisationUnRealProf.Size = New System.Drawing.Size(100, 21)
        Me.txtRealisationUnRealProf.TabIndex = 25
        Me.txtRealisationUnRealProf.TabStop = False
        Me.txtRealisationUnRealProf.Text = "0"
        Me.txtRealisationUnRealProf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAccAmortised
        '
        Me.lblAccAmortised.AutoSize = True
        Me.lblAccAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccAmortised.Location = New System.Drawing.Point(15, 340)
        Me.lblAccAmortised.Name = "lblAccAmortised"
        Me.lblAccAmortised.Size = New System.Drawing.Size(129, 15)
        Me.lblAccAmortised.TabIndex = 27
        Me.lblAccAmortised.Text = "Acc Amortised Amount"
        '
        'lblTaxRealisationUnRealProf
        '
        Me.lblTaxRealisationUnRealProf.AutoSize = True
        Me.lblTaxRealisationUnRealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxRealisationUnRealProf.Location = New System.Drawing.Point(15, 368)
        Me.lblTaxRealisationUnRealProf.Name = "lblTaxRealisationUnRealProf"
        Me.lblTaxRealisationUnRealProf.Size = New System.Drawing.Size(208, 15)
        Me.lblTaxRealisationUnRealProf.TabIndex = 29
        Me.lblTaxRealisationUnRealProf.Text = "Tax on realisation of unrealised profit"
        '
        'lblOriGain
        '
        Me.lblOriGain.AutoSize = True
        Me.lblOriGain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOriGain.Location = New System.Drawing.Point(15, 289)
        Me.lblOriGain.Name = "lblOriGain"
        Me.lblOriGain.Size = New System.Drawing.Size(79, 15)
        Me.lblOriGain.TabIndex = 22
        Me.lblOriGain.Text = "Original Gain"
        '
        'lblOriAccDepn
        '
        Me.lblOriAccDepn.AutoSize = True
        Me.lblOriAccDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOriAccDepn.Location = New System.Drawing.Point(15, 263)
        Me.lblOriAccDepn.Name = "lblOriAccDepn"
        Me.lblOriAccDepn.Size = New System.Drawing.Size(105, 15)
        Me.lblOriAccDepn.TabIndex = 20
        Me.lblOriAccDepn.Text = "Original Acc Depn"
        '
        'lblUnProfCostDispProceed
        '
        Me.lblUnProfCostDispProceed.AutoSize = True
        Me.lblUnProfCostDispProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnProfCostDispProceed.Location = New System.Drawing.Point(15, 237)
        Me.lblUnProfCostDispProceed.Name = "lblUnProfCostDispProceed"
        Me.lblUnProfCostDispProceed.Size = New System.Drawing.Size(248, 15)
        Me.lblUnProfCostDispProceed.TabIndex = 18
        Me.lblUnProfCostDispProceed.Text = "Original Cost less Original Disposal Proceed"
        '
        'lblPurchaseDispProceed
        '
        Me.lblPurchaseDispProceed.AutoSize = True
        Me.lblPurchaseDispProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurchaseDispProceed.Location = New System.Drawing.Point(15, 212)
        Me.lblPurchaseDispProceed.Name = "lblPurchaseDispProceed"
        Me.lblPurchaseDispProceed.Size = New System.Drawing.Size(150, 15)
        Me.lblPurchaseDispProceed.TabIndex = 16
        Me.lblPurchaseDispProceed.Text = "Original Disposal Proceed"
        '
        'lblSalesOriCost
        '
        Me.lblSalesOriCost.AutoSize = True
        Me.lblSalesOriCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSalesOriCost.Location = New System.Drawing.Point(15, 184)
        Me.lblSalesOriCost.Name = "lblSalesOriCost"
        Me.lblSalesOriCost.Size = New System.Drawing.Size(77, 15)
        Me.lblSalesOriCost.TabIndex = 14
        Me.lblSalesOriCost.Text = "Original Cost"
        '
        'chkFullyDisp
        '
        Me.chkFullyDisp.AutoSize = True
        Me.chkFullyDisp.BackColor = System.Drawing.Color.Transparent
        Me.chkFullyDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFullyDisp.Location = New System.Drawing.Point(17, 156)
        Me.chkFullyDisp.Name = "chkFullyDisp"
        Me.chkFullyDisp.Size = New System.Drawing.Size(97, 19)
        Me.chkFullyDisp.TabIndex = 13
        Me.chkFullyDisp.Text = "Full Disposal"
        Me.chkFullyDisp.UseVisualStyleBackColor = False
        '
        'txtOriGain
        '
        Me.txtOriGain.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtOriGain.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOriGain.DecimalPoint = 0
        Me.txtOriGain.Enabled = False
        Me.txtOriGain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOriGain.Location = New System.Drawing.Point(422, 286)
        Me.txtOriGain.Name = "txtOriGain"
        Me.txtOriGain.ReadOnly = True
        Me.txtOriGain.Size = New System.Drawing.Size(100, 21)
        Me.txtOriGain.TabIndex = 23
        Me.txtOriGain.TabStop = False
        Me.txtOriGain.Text = "0"
        Me.txtOriGain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUnProfCostDispProceed
        '
        Me.txtUnProfCostDispProceed.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtUnProfCostDispProceed.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtUnProfCostDispProceed.DecimalPoint = 0
        Me.txtUnProfCostDispProceed.Enabled = False
        Me.txtUnProfCostDispProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnProfCostDispProceed.Location = New System.Drawing.Point(422, 234)
        Me.txtUnProfCostDispProceed.Name = "txtUnProfCostDispProceed"
        Me.txtUnProfCostDispProceed.ReadOnly = True
        Me.txtUnProfCostDispProceed.Size = New System.Drawing.Size(100, 21)
        Me.txtUnProfCostDispProceed.TabIndex = 19
        Me.txtUnProfCostDispProceed.TabStop = False
        Me.txtUnProfCostDispProceed.Text = "0"
        Me.txtUnProfCostDispProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtOriAccDepn
        '
        Me.txtOriAccDepn.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtOriAccDepn.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtOriAccDepn.DecimalPoint = 0
        Me.txtOriAccDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOriAccDepn.Location = New System.Drawing.Point(422, 260)
        Me.txtOriAccDepn.Name = "txtOriAccDepn"
        Me.txtOriAccDepn.Size = New System.Drawing.Size(100, 21)
        Me.txtOriAccDepn.TabIndex = 21
        Me.txtOriAccDepn.Text = "0"
        Me.txtOriAccDepn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPurchaseDispProceed
        '
        Me.txtPurchaseDispProceed.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPurchaseDispProceed.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPurchaseDispProceed.DecimalPoint = 0
        Me.txtPurchaseDispProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPurchaseDispProceed.Location = New System.Drawing.Point(422, 208)
        Me.txtPurchaseDispProceed.Name = "txtPurchaseDispProceed"
        Me.txtPurchaseDispProceed.Size = New System.Drawing.Size(100, 21)
        Me.txtPurchaseDispProceed.TabIndex = 17
        Me.txtPurchaseDispProceed.Text = "0"
        Me.txtPurchaseDispProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSalesOriCost
        '
        Me.txtSalesOriCost.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSalesOriCost.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSalesOriCost.DecimalPoint = 0
        Me.txtSalesOriCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSalesOriCost.Location = New System.Drawing.Point(422, 182)
        Me.txtSalesOriCost.Name = "txtSalesOriCost"
        Me.txtSalesOriCost.Size = New System.Drawing.Size(100, 21)
        Me.txtSalesOriCost.TabIndex = 15
        Me.txtSalesOriCost.Text = "0"
        Me.txtSalesOriCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.cboDeferTax.Location = New System.Drawing.Point(286, 102)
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
        Me.cboDeferTax.TabIndex = 10
        Me.cboDeferTax.WhereClause = Nothing
        '
        'lblDeferTax
        '
        Me.lblDeferTax.AutoSize = True
        Me.lblDeferTax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeferTax.Location = New System.Drawing.Point(15, 105)
        Me.lblDeferTax.Name = "lblDeferTax"
        Me.lblDeferTax.Size = New System.Drawing.Size(116, 15)
        Me.lblDeferTax.TabIndex = 9
        Me.lblDeferTax.Text = "Deferred Tax Assets"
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
        Me.cboAccDepn.Enabled = False
        Me.cboAccDepn.IncludeField = Nothing
        Me.cboAccDepn.IncludeID = False
        Me.cboAccDepn.Location = New System.Drawing.Point(286, 77)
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
        Me.cboAccDepn.TabIndex = 8
        Me.cboAccDepn.WhereClause = Nothing
        '
        'cboGainLossDisp
        '
        Me.cboGainLossDisp.AddFormDescription = "COA Level Four"
        Me.cboGainLossDisp.AddFormName = "M_COA_LevelFour"
        Me.cboGainLossDisp.AllowTextValidating = True
        Me.cboGainLossDisp.assemblyName = "ObreRix"
        Me.cboGainLossDisp.BackColor = System.Drawing.Color.Transparent
        Me.cboGainLossDisp.ConnectionString = Nothing
        Me.cboGainLossDisp.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGainLossDisp.DecimalPoint = 0
        Me.cboGainLossDisp.IncludeField = Nothing
        Me.cboGainLossDisp.IncludeID = False
        Me.cboGainLossDisp.Location = New System.Drawing.Point(286, 52)
        Me.cboGainLossDisp.LookupDataBinding = Nothing
        Me.cboGainLossDisp.MaxLength = Nothing
        Me.cboGainLossDisp.Name = "cboGainLossDisp"
        Me.cboGainLossDisp.OrderBy = Nothing
        Me.cboGainLossDisp.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGainLossDisp.ReturnValue = Nothing
        Me.cboGainLossDisp.RowsPerPage = 0
        Me.cboGainLossDisp.SetQuerry = Nothing
        Me.cboGainLossDisp.Size = New System.Drawing.Size(240, 21)
        Me.cboGainLossDisp.StarRankingField = Nothing
        Me.cboGainLossDisp.TabIndex = 6
        Me.cboGainLossDisp.WhereClause = Nothing
        '
        'lblRealisationUnRealProf
        '
        Me.lblRealisationUnRealProf.AutoSize = True
        Me.lblRealisationUnRealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRealisationUnRealProf.Location = New System.Drawing.Point(15, 315)
        Me.lblRealisationUnRealProf.Name = "lblRealisationUnRealProf"
        Me.lblRealisationUnRealProf.Size = New System.Drawing.Size(173, 15)
        Me.lblRealisationUnRealProf.TabIndex = 24
        Me.lblRealisationUnRealProf.Text = "Realisation of unrealised profit"
        '
        'lblAccDepn
        '
        Me.lblAccDepn.AutoSize = True
        Me.lblAccDepn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccDepn.Location = New System.Drawing.Point(15, 80)
        Me.lblAccDepn.Name = "lblAccDepn"
        Me.lblAccDepn.Size = New System.Drawing.Size(86, 15)
        Me.lblAccDepn.TabIndex = 7
        Me.lblAccDepn.Text = "PPE Acc Depn"
        '
        'cboPPECost
        '
        Me.cboPPECost.AddFormDescription = "COA Level Four"
        Me.cboPPECost.AddFormName = "M_COA_LevelFour"
        Me.cboPPECost.AllowTextValidating = True
        Me.cboPPECost.assemblyName = "ObreRix"
        Me.cboPPECost.BackColor = System.Drawing.Color.Transparent
        Me.cboPPECost.ConnectionString = Nothing
        Me.cboPPECost.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPPECost.DecimalPoint = 0
        Me.cboPPECost.IncludeField = Nothing
        Me.cboPPECost.IncludeID = False
        Me.cboPPECost.Location = New System.Drawing.Point(286, 27)
        Me.cboPPECost.LookupDataBinding = Nothing
        Me.cboPPECost.MaxLength = Nothing
        Me.cboPPECost.Name = "cboPPECost"
        Me.cboPPECost.OrderBy = Nothing
        Me.cboPPECost.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPPECost.ReturnValue = Nothing
        Me.cboPPECost.RowsPerPage = 0
        Me.cboPPECost.SetQuerry = Nothing
        Me.cboPPECost.Size = New System.Drawing.Size(240, 21)
        Me.cboPPECost.StarRankingField = Nothing
        Me.cboPPECost.TabIndex = 4
        Me.cboPPECost.WhereClause = Nothing
        '
        'lblGainLossDisp
        '
        Me.lblGainLossDisp.AutoSize = True
        Me.lblGainLossDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGainLossDisp.Location = New System.Drawing.Point(15, 55)
        Me.lblGainLossDisp.Name = "lblGainLossDisp"
        Me.lblGainLossDisp.Size = New System.Drawing.Size(138, 15)
        Me.lblGainLossDisp.TabIndex = 5
        Me.lblGainLossDisp.Text = "Gain/(Loss) on Disposal"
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
        'lblPPECost
        '
        Me.lblPPECost.AutoSize = True
        Me.lblPPECost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPPECost.Location = New System.Drawing.Point(15, 30)
        Me.lblPPECost.Name = "lblPPECost"
        Me.lblPPECost.Size = New System.Drawing.Size(58, 15)
        Me.lblPPECost.TabIndex = 3
        Me.lblPPECost.Text = "PPE Cost"
        '
        'TabJournalEntry
        '
        Me.TabJournalEntry.Controls.Add(Me.bpnlJournalEntry)
        Me.TabJournalEntry.Location = New System.Drawing.Point(4, 22)
        Me.TabJournalEntry.Name = "TabJournalEntry"
        Me.TabJournalEntry.Padding = New System.Windows.Forms.Padding(3)
        Me.TabJournalEntry.Size = New System.Drawing.Size(657, 411)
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
        Me.bpnlJournalEntry.Size = New System.Drawing.Size(651, 405)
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
        Me.lblNote.Text = "Note: For displar purpose only," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "please use Advance I" & _
            "nterco " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Transaction Batch process" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to generate journ" & _
            "al entry"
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
        Me.rbtnPPEToPPE.Location = New System.Drawing.Point(520, 77)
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
        Me.rbtnInvToPPE.Location = New System.Drawing.Point(387, 77)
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
        Me.txtEditAdjPeriod.Location = New System.Drawing.Point(137, 76)
        Me.txtEditAdjPeriod.Name = "txtEditAdjPeriod"
        Me.txtEditAdjPeriod.Size = New System.Drawing.Size(203, 20)
        Me.txtEditAdjPeriod.TabIndex = 24
        Me.txtEditAdjPeriod.Tag = ""
        '
        'txtEditAdjYear
        '
        Me.txtEditAdjYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEditAdjYear.Enabled = False
        Me.txtEditAdjYear.Location = New System.Drawing.Point(137, 49)
        Me.txtEditAdjYear.Name = "txtEditAdjYear"
        Me.txtEditAdjYear.Size = New System.Drawing.Size(203, 20)
        Me.txtEditAdjYear.TabIndex = 23
        Me.txtEditAdjYear.Tag = ""
        '
        'M_InvTranSetup_Disp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 542)
        Me.Name = "M_InvTranSetup_Disp"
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


    Public WithEvents lblEditAmoYear As System.Windows.Forms.Label
    Public WithEvents lblEditAmoPeriod As System.Windows.Forms.Label
    Public WithEvents tabAdvanceInterco As System.Windows.Forms.TabControl
    Friend WithEvents TabAccAmtSetup As System.Windows.Forms.TabPage
    Friend WithEvents bpnlAccAmtSetup As VbPowerPack.BlendPanel
    Public WithEvents txtOriGain As DrateTix.FMerge_NumberBox
    Public WithEvents txtUnProfCostDispProceed As DrateTix.FMerge_NumberBox
    Public WithEvents txtOriAccDepn As DrateTix.FMerge_NumberBox
    Public WithEvents txtPurchaseDispProceed As DrateTix.FMerge_NumberBox
    Public WithEvents txtSalesOriCost As DrateTix.FMerge_NumberBox
    Friend WithEvents lblInvAndPPEDescLine As System.Windows.Forms.Label
    Public WithEvents cboDeferTax As DrateTix.FMerge_LookUp
    Public WithEvents lblDeferTax As System.Windows.Forms.Label
    Public WithEvents cboAccDepn As DrateTix.FMerge_LookUp
    Public WithEvents cboGainLossDisp As DrateTix.FMerge_LookUp
    Public WithEvents lblRealisationUnRealProf As System.Windows.Forms.Label
    Public WithEvents lblAccDepn As System.Windows.Forms.Label
    Public WithEvents cboPPECost As DrateTix.FMerge_LookUp
    Public WithEvents lblGainLossDisp As System.Windows.Forms.Label
    Friend WithEvents lblInvAndPPEDesc As System.Windows.Forms.Label
    Public WithEvents lblPPECost As System.Windows.Forms.Label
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
    Friend WithEvents chkFullyDisp As System.Windows.Forms.CheckBox
    Public WithEvents lblAccAmortised As System.Windows.Forms.Label
    Public WithEvents lblTaxRealisationUnRealProf As System.Windows.Forms.Label
    Public WithEvents lblOriGain As System.Windows.Forms.Label
    Public WithEvents lblUnProfCostDispProceed As System.Windows.Forms.Label
    Public WithEvents lblPurchaseDispProceed As System.Windows.Forms.Label
    Public WithEvents lblSalesOriCost As System.Windows.Forms.Label
    Public WithEvents txtTaxRealisationUnRealProf As DrateTix.FMerge_NumberBox
    Public WithEvents txtAccAmortised As DrateTix.FMerge_NumberBox
    Public WithEvents txtRealisationUnRealProf As DrateTix.FMerge_NumberBox
    Friend WithEvents btnCompute As System.Windows.Forms.Button
    Friend WithEvents chkManual As System.Windows.Forms.CheckBox
    Public WithEvents lblTaxExpRealisation As System.Windows.Forms.Label
    Public WithEvents cboTaxExpRealisation As DrateTix.FMerge_LookUp
    Public WithEvents lblOriAccDepn As System.Windows.Forms.Label

End Class
