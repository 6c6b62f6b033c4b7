Partial Class Trx_CFReconWorkingTool
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Trx_CFReconWorkingTool))
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.tabCFReconWorking = New System.Windows.Forms.TabControl
        Me.TabSelection = New System.Windows.Forms.TabPage
        Me.bpnlCFSelection = New VbPowerPack.BlendPanel
        Me.lblNotice = New System.Windows.Forms.Label
        Me.chkIntercoCF6 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF3 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF9 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF8 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF7 = New System.Windows.Forms.CheckBox
        Me.chkExcludeAll = New System.Windows.Forms.CheckBox
        Me.lblTranxExcludeText = New System.Windows.Forms.Label
        Me.chkIntercoCF5 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF4 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF2 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF1 = New System.Windows.Forms.CheckBox
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblSelectionLine = New System.Windows.Forms.Label
        Me.lblSelection = New System.Windows.Forms.Label
        Me.TabReconWorking = New System.Windows.Forms.TabPage
        Me.bpnlReconWorkings = New VbPowerPack.BlendPanel
        Me.chkHideWODiscrepancy = New System.Windows.Forms.CheckBox
        Me.cboSortBy = New DrateTix.FMerge_LookUp
        Me.lblSortBy = New System.Windows.Forms.Label
        Me.txtReconWorkingTotal = New DrateTix.FMerge_NumberBox
        Me.lblReconWorkingTotal = New System.Windows.Forms.Label
        Me.dgvReconWorking = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblReconWorkingLine = New System.Windows.Forms.Label
        Me.lblReconWorking = New System.Windows.Forms.Label
        Me.TabMov = New System.Windows.Forms.TabPage
        Me.bpnlMov = New VbPowerPack.BlendPanel
        Me.txtMovInternalCFFinancingActivity = New DrateTix.FMerge_NumberBox
        Me.txtMovExternalCFFinancingActivity = New DrateTix.FMerge_NumberBox
        Me.cboSubCategory = New DrateTix.FMerge_LookUp
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.txtMovExternalCfInvestingActivity = New DrateTix.FMerge_NumberBox
        Me.txtMovInternalCfInvestingActivity = New DrateTix.FMerge_NumberBox
        Me.btnMovCFSourceData = New VbPowerPack.ImageButton
        Me.btnMovCFTemplate = New VbPowerPack.ImageButton
        Me.txtMovExternalCFOperatingActivity = New DrateTix.FMerge_NumberBox
        Me.txtMovInternalCFOperatingActivity = New DrateTix.FMerge_NumberBox
        Me.btnMovExport = New VbPowerPack.ImageButton
        Me.lblMovExternal = New System.Windows.Forms.Label
        Me.lblMovInternal = New System.Windows.Forms.Label
        Me.btnMovForex = New VbPowerPack.ImageButton
        Me.btnMovNCIAcqDisp = New VbPowerPack.ImageButton
        Me.btnMovNonCash = New VbPowerPack.ImageButton
        Me.btnMovTransfer = New VbPowerPack.ImageButton
        Me.btnMovCFFinancingActivity = New VbPowerPack.ImageButton
        Me.btnMovCfInvestingActivity = New VbPowerPack.ImageButton
        Me.btnMovCFOperatingActivity = New VbPowerPack.ImageButton
        Me.btnMovBalBFCF = New VbPowerPack.ImageButton
        Me.lblMovTotal = New System.Windows.Forms.Label
        Me.txtMovNetVariance = New DrateTix.FMerge_NumberBox
        Me.txtMovWorkingCapital = New DrateTix.FMerge_NumberBox
        Me.txtMovSubTotal = New DrateTix.FMerge_NumberBox
        Me.txtMovForex = New DrateTix.FMerge_NumberBox
        Me.txtMovNCIAcqDisp = New DrateTix.FMerge_NumberBox
        Me.txtMovNonCash = New DrateTix.FMerge_NumberBox
        Me.txtMovTransfer = New DrateTix.FMerge_NumberBox
        Me.txtMovCFFinancingActivity = New DrateTix.FMerge_NumberBox
        Me.txtMovCfInvestingActivity = New DrateTix.FMerge_NumberBox
        Me.txtMovCFOperatingActivity = New DrateTix.FMerge_NumberBox
        Me.txtMovBalBFCF = New DrateTix.FMerge_NumberBox
        Me.lblMovSubTotal = New System.Windows.Forms.Label
        Me.lblMovForex = New System.Windows.Forms.Label
        Me.lblMovNCIAcqDisp = New System.Windows.Forms.Label
        Me.lblMovNetVariance = New System.Windows.Forms.Label
        Me.lblMovWorkingCapital = New System.Windows.Forms.Label
        Me.lblMovCfInvestingActivity = New System.Windows.Forms.Label
        Me.lblMovCFOperatingActivity = New System.Windows.Forms.Label
        Me.lblMovBalBFCF = New System.Windows.Forms.Label
        Me.lblMovNonCash = New System.Windows.Forms.Label
        Me.lblMovTransfer = New System.Windows.Forms.Label
        Me.lblMovCFFinancingActivity = New System.Windows.Forms.Label
        Me.lblCFTrfInOutGroupLine = New System.Windows.Forms.Label
        Me.lblMov = New System.Windows.Forms.Label
        Me.TabSOCF = New System.Windows.Forms.TabPage
        Me.bpnlSOCF = New VbPowerPack.BlendPanel
        Me.btnSOCFEffect = New VbPowerPack.ImageButton
        Me.btnSOCFProfit = New VbPowerPack.ImageButton
        Me.btnProcess = New System.Windows.Forms.Button
        Me.cboLevel = New DrateTix.FMerge_LookUp
        Me.lblLevel = New System.Windows.Forms.Label
        Me.lblSOCFTitle = New System.Windows.Forms.Label
        Me.lblSOCFEnd = New System.Windows.Forms.Label
        Me.txtSOCFEffect = New DrateTix.FMerge_NumberBox
        Me.txtSOCFExternalCFFinancingActivity = New DrateTix.FMerge_NumberBox
        Me.lblSOCFVar = New System.Windows.Forms.Label
        Me.txtSOCFExternalCFInvestingActivity = New DrateTix.FMerge_NumberBox
        Me.txtSOCFVar = New DrateTix.FMerge_NumberBox
        Me.txtSOCFExternalCFOperatingActivity = New DrateTix.FMerge_NumberBox
        Me.lblSOCFLineFIVE = New System.Windows.Forms.Label
        Me.lblSOCFExternal = New System.Windows.Forms.Label
        Me.txtSOCFBalCF = New DrateTix.FMerge_NumberBox
        Me.lblSOCFLineFOUR = New System.Windows.Forms.Label
        Me.txtSOCFBalBF = New DrateTix.FMerge_NumberBox
        Me.lblSOCFLineTHREE = New System.Windows.Forms.Label
        Me.txtSOCFCFFinancingActivity = New DrateTix.FMerge_NumberBox
        Me.lblSOCFLineTWO = New System.Windows.Forms.Label
        Me.txtSOCFNoncash = New DrateTix.FMerge_NumberBox
        Me.lblSOCFLineONE = New System.Windows.Forms.Label
        Me.btnSOCFBalCF = New VbPowerPack.ImageButton
        Me.btnSOCFBalBF = New VbPowerPack.ImageButton
        Me.btnSOCFCFFinancingActivity = New VbPowerPack.ImageButton
        Me.btnSOCFCFInvestingActivity = New VbPowerPack.ImageButton
        Me.btnSOCFCFOperatingActivity = New VbPowerPack.ImageButton
        Me.btnSOCFWorkingCapital = New VbPowerPack.ImageButton
        Me.btnSOCFNoncash = New VbPowerPack.ImageButton
        Me.lblSOCFTotal = New System.Windows.Forms.Label
        Me.txtSOCFEnd = New DrateTix.FMerge_NumberBox
        Me.txtSOCFNetIncreaseDescrese = New DrateTix.FMerge_NumberBox
        Me.txtSOCFCFInvestingActivity = New DrateTix.FMerge_NumberBox
        Me.txtSOCFCFOperatingActivity = New DrateTix.FMerge_NumberBox
        Me.txtSOCFWorkingCapital = New DrateTix.FMerge_NumberBox
        Me.txtSOCFOperating = New DrateTix.FMerge_NumberBox
        Me.txtSOCFProfit = New DrateTix.FMerge_NumberBox
        Me.lblSOCFEffect = New System.Windows.Forms.Label
        Me.lblSOCFNetIncreaseDescrese = New System.Windows.Forms.Label
        Me.lblSOCFCFFinancingActivity = New System.Windows.Forms.Label
        Me.lblSOCFBalCF = New System.Windows.Forms.Label
        Me.lblSOCFBalBF = New System.Windows.Forms.Label
        Me.lblSOCFOperating = New System.Windows.Forms.Label
        Me.lblSOCFNoncash = New System.Windows.Forms.Label
        Me.lblSOCFProfit = New System.Windows.Forms.Label
        Me.lblSOCFCFInvestingActivity = New System.Windows.Forms.Label
        Me.lblSOCFCFOperatingActivity = New System.Windows.Forms.Label
        Me.lblSOCFWorkingCapital = New System.Windows.Forms.Label
        Me.lblSOCFLine = New System.Windows.Forms.Label
        Me.lblSOCF = New System.Windows.Forms.Label
        Me.btnRetrieveAll = New System.Windows.Forms.Button
        Me.cboOptionType = New DrateTix.FMerge_LookUp
        Me.lblOptionType = New System.Windows.Forms.Label
        Me.lblDesc = New System.Windows.Forms.Label
        Me.txtDesc = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.btnGenerateCode = New System.Windows.Forms.Button
        Me.btnGenerateDesc = New System.Windows.Forms.Button
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabCFReconWorking.SuspendLayout()
        Me.TabSelection.SuspendLayout()
        Me.bpnlCFSelection.SuspendLayout()
        Me.TabReconWorking.SuspendLayout()
        Me.bpnlReconWorkings.SuspendLayout()
        CType(Me.dgvReconWorking, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabMov.SuspendLayout()
        Me.bpnlMov.SuspendLayout()
        Me.TabSOCF.SuspendLayout()
        Me.bpnlSOCF.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(984, 611)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(976, 585)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(976, 585)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.btnGenerateDesc)
        Me.bpnlTabPage.Controls.Add(Me.btnGenerateCode)
        Me.bpnlTabPage.Controls.Add(Me.btnRetrieveAll)
        Me.bpnlTabPage.Controls.Add(Me.cboOptionType)
        Me.bpnlTabPage.Controls.Add(Me.lblOptionType)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDesc)
        Me.bpnlTabPage.Controls.Add(Me.tabCFReconWorking)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(970, 579)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabCFReconWorking, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOptionType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboOptionType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRetrieveAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnGenerateCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnGenerateDesc, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(970, 25)
        Me.tlbBsForm.TabIndex = 13
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(984, 611)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Cash Flow Reconciliation && Workings Tool"
        Me.dgvSummary.AddFormName = "Cash Flow Reconciliation && Workings Tool"
        Me.dgvSummary.DGVTitle = "Cash Flow Reconciliation && Workings Tool"
        Me.dgvSummary.Size = New System.Drawing.Size(970, 579)
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(287, 33)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(679, 15)
        Me.lblDetailLine.TabIndex = 2
        Me.lblDetailLine.Text = "________________________________________________________________________________" & _
            "________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(6, 33)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(277, 15)
        Me.lblDetails.TabIndex = 1
        Me.lblDetails.Text = "Cash Flow Reconciliation && Workings Tool"
        '
        'tabCFReconWorking
        '
        Me.tabCFReconWorking.Controls.Add(Me.TabSelection)
        Me.tabCFReconWorking.Controls.Add(Me.TabReconWorking)
        Me.tabCFReconWorking.Controls.Add(Me.TabMov)
        Me.tabCFReconWorking.Controls.Add(Me.TabSOCF)
        Me.tabCFReconWorking.Location = New System.Drawing.Point(5, 102)
        Me.tabCFReconWorking.Name = "tabCFReconWorking"
        Me.tabCFReconWorking.SelectedIndex = 0
        Me.tabCFReconWorking.Size = New System.Drawing.Size(960, 474)
        Me.tabCFReconWorking.TabIndex = 11
        Me.tabCFReconWorking.TabStop = False
        '
        'TabSelection
        '
        Me.TabSelection.Controls.Add(Me.bpnlCFSelection)
        Me.TabSelection.Location = New System.Drawing.Point(4, 22)
        Me.TabSelection.Name = "TabSelection"
        Me.TabSelection.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSelection.Size = New System.Drawing.Size(952, 448)
        Me.TabSelection.TabIndex = 1
        Me.TabSelection.Text = "Selection"
        Me.TabSelection.UseVisualStyleBackColor = True
        '
        'bpnlCFSelection
        '
        Me.bpnlCFSelection.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlCFSelection.Controls.Add(Me.lblNotice)
        Me.bpnlCFSelection.Controls.Add(Me.chkIntercoCF6)
        Me.bpnlCFSelection.Controls.Add(Me.chkIntercoCF3)
        Me.bpnlCFSelection.Controls.Add(Me.chkIntercoCF9)
        Me.bpnlCFSelection.Controls.Add(Me.chkIntercoCF8)
        Me.bpnlCFSelection.Controls.Add(Me.chkIntercoCF7)
        Me.bpnlCFSelection.Controls.Add(Me.chkExcludeAll)
        Me.bpnlCFSelection.Controls.Add(Me.lblTranxExcludeText)
        Me.bpnlCFSelection.Controls.Add(Me.chkIntercoCF5)
        Me.bpnlCFSelection.Controls.Add(Me.chkIntercoCF4)
        Me.bpnlCFSelection.Controls.Add(Me.chkIntercoCF2)
        Me.bpnlCFSelection.Controls.Add(Me.chkIntercoCF1)
        Me.bpnlCFSelection.Controls.Add(Me.cboEntity)
        Me.bpnlCFSelection.Controls.Add(Me.lblEntity)
        Me.bpnlCFSelection.Controls.Add(Me.cboGroup)
        Me.bpnlCFSelection.Controls.Add(Me.lblGroup)
        Me.bpnlCFSelection.Controls.Add(Me.lblPeriod)
        Me.bpnlCFSelection.Controls.Add(Me.cboPeriod)
        Me.bpnlCFSelection.Controls.Add(Me.lblSelectionLine)
        Me.bpnlCFSelection.Controls.Add(Me.lblSelection)
        Me.bpnlCFSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlCFSelection.Location = New System.Drawing.Point(3, 3)
        Me.bpnlCFSelection.Name = "bpnlCFSelection"
        Me.bpnlCFSelection.Size = New System.Drawing.Size(946, 442)
        Me.bpnlCFSelection.TabIndex = 1
        '
        'lblNotice
        '
        Me.lblNotice.AutoSize = True
        Me.lblNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotice.ForeColor = System.Drawing.Color.Red
        Me.lblNotice.Location = New System.Drawing.Point(29, 136)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(503, 15)
        Me.lblNotice.TabIndex = 20
        Me.lblNotice.Text = "Important Notice: Complete your selection, then click ""Retrieve All"" to proceed"
        '
        'chkIntercoCF6
        '
        Me.chkIntercoCF6.AutoSize = True
        Me.chkIntercoCF6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF6.Location = New System.Drawing.Point(716, 102)
        Me.chkIntercoCF6.Name = "chkIntercoCF6"
        Me.chkIntercoCF6.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF6.TabIndex = 16
        Me.chkIntercoCF6.Text = "Interco CF6"
        Me.chkIntercoCF6.UseVisualStyleBackColor = True
        '
        'chkIntercoCF3
        '
        Me.chkIntercoCF3.AutoSize = True
        Me.chkIntercoCF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF3.Location = New System.Drawing.Point(620, 102)
        Me.chkIntercoCF3.Name = "chkIntercoCF3"
        Me.chkIntercoCF3.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF3.TabIndex = 13
        Me.chkIntercoCF3.Text = "Interco CF3"
        Me.chkIntercoCF3.UseVisualStyleBackColor = True
        '
        'chkIntercoCF9
        '
        Me.chkIntercoCF9.AutoSize = True
        Me.chkIntercoCF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF9.Location = New System.Drawing.Point(828, 102)
        Me.chkIntercoCF9.Name = "chkIntercoCF9"
        Me.chkIntercoCF9.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF9.TabIndex = 19
        Me.chkIntercoCF9.Text = "Interco CF9"
        Me.chkIntercoCF9.UseVisualStyleBackColor = True
        '
        'chkIntercoCF8
        '
        Me.chkIntercoCF8.AutoSize = True
        Me.chkIntercoCF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF8.Location = New System.Drawing.Point(828, 81)
        Me.chkIntercoCF8.Name = "chkIntercoCF8"
        Me.chkIntercoCF8.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF8.TabIndex = 18
        Me.chkIntercoCF8.Text = "Interco CF8"
        Me.chkIntercoCF8.UseVisualStyleBackColor = True
        '
        'chkIntercoCF7
        '
        Me.chkIntercoCF7.AutoSize = True
        Me.chkIntercoCF7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF7.Location = New System.Drawing.Point(828, 60)
        Me.chkIntercoCF7.Name = "chkIntercoCF7"
        Me.chkIntercoCF7.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF7.TabIndex = 17
        Me.chkIntercoCF7.Text = "Interco CF7"
        Me.chkIntercoCF7.UseVisualStyleBackColor = True
        '
        'chkExcludeAll
        '
        Me.chkExcludeAll.AutoSize = True
        Me.chkExcludeAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeAll.Location = New System.Drawing.Point(519, 60)
        Me.chkExcludeAll.Name = "chkExcludeAll"
        Me.chkExcludeAll.Size = New System.Drawing.Size(78, 17)
        Me.chkExcludeAll.TabIndex = 10
        Me.chkExcludeAll.Text = "Exclude All"
        Me.chkExcludeAll.UseVisualStyleBackColor = True
        '
        'lblTranxExcludeText
        '
        Me.lblTranxExcludeText.AutoSize = True
        Me.lblTranxExcludeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTranxExcludeText.Location = New System.Drawing.Point(516, 37)
        Me.lblTranxExcludeText.Name = "lblTranxExcludeText"
        Me.lblTranxExcludeText.Size = New System.Drawing.Size(401, 15)
        Me.lblTranxExcludeText.TabIndex = 9
        Me.lblTranxExcludeText.Text = "Tick to exclude cash flow transaction with the following Interco CF Setting"
        '
        'chkIntercoCF5
        '
        Me.chkIntercoCF5.AutoSize = True
        Me.chkIntercoCF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF5.Location = New System.Drawing.Point(716, 81)
        Me.chkIntercoCF5.Name = "chkIntercoCF5"
        Me.chkIntercoCF5.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF5.TabIndex = 15
        Me.chkIntercoCF5.Text = "Interco CF5"
        Me.chkIntercoCF5.UseVisualStyleBackColor = True
        '
        'chkIntercoCF4
        '
        Me.chkIntercoCF4.AutoSize = True
        Me.chkIntercoCF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF4.Location = New System.Drawing.Point(716, 60)
        Me.chkIntercoCF4.Name = "chkIntercoCF4"
        Me.chkIntercoCF4.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF4.TabIndex = 14
        Me.chkIntercoCF4.Text = "Interco CF4"
        Me.chkIntercoCF4.UseVisualStyleBackColor = True
        '
        'chkIntercoCF2
        '
        Me.chkIntercoCF2.AutoSize = True
        Me.chkIntercoCF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF2.Location = New System.Drawing.Point(620, 81)
        Me.chkIntercoCF2.Name = "chkIntercoCF2"
        Me.chkIntercoCF2.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF2.TabIndex = 12
        Me.chkIntercoCF2.Text = "Interco CF2"
        Me.chkIntercoCF2.UseVisualStyleBackColor = True
        '
        'chkIntercoCF1
        '
        Me.chkIntercoCF1.AutoSize = True
        Me.chkIntercoCF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF1.Location = New System.Drawing.Point(620, 60)
        Me.chkIntercoCF1.Name = "chkIntercoCF1"
        Me.chkIntercoCF1.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF1.TabIndex = 11
        Me.chkIntercoCF1.Text = "Interco CF1"
        Me.chkIntercoCF1.UseVisualStyleBackColor = True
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
        Me.cboEntity.Location = New System.Drawing.Point(193, 99)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 8
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(29, 102)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 7
        Me.lblEntity.Text = "Entity"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = "Group"
        Me.cboGroup.AddFormName = "M_Entity"
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = "ObreRix"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(193, 74)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(280, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 6
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(29, 78)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 5
        Me.lblGroup.Text = "Group"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(29, 53)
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
        Me.cboPeriod.Location = New System.Drawing.Point(193, 49)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 4
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblSelectionLine
        '
        Me.lblSelectionLine.AutoSize = True
        Me.lblSelectionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectionLine.Location = New System.Drawing.Point(80, 6)
        Me.lblSelectionLine.Name = "lblSelectionLine"
        Me.lblSelectionLine.Size = New System.Drawing.Size(865, 13)
        Me.lblSelectionLine.TabIndex = 2
        Me.lblSelectionLine.Text = "________________________________________________________________________________" & _
            "_______________________________________________________________"
        '
        'lblSelection
        '
        Me.lblSelection.AutoSize = True
        Me.lblSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelection.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelection.Location = New System.Drawing.Point(5, 7)
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.Size = New System.Drawing.Size(67, 15)
        Me.lblSelection.TabIndex = 1
        Me.lblSelection.Text = "Selection"
        '
        'TabReconWorking
        '
        Me.TabReconWorking.Controls.Add(Me.bpnlReconWorkings)
        Me.TabReconWorking.Location = New System.Drawing.Point(4, 22)
        Me.TabReconWorking.Name = "TabReconWorking"
        Me.TabReconWorking.Padding = New System.Windows.Forms.Padding(3)
        Me.TabReconWorking.Size = New System.Drawing.Size(952, 448)
        Me.TabReconWorking.TabIndex = 2
        Me.TabReconWorking.Text = "Recon && Workings"
        Me.TabReconWorking.UseVisualStyleBackColor = True
        '
        'bpnlReconWorkings
        '
        Me.bpnlReconWorkings.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlReconWorkings.Controls.Add(Me.chkHideWODiscrepancy)
        Me.bpnlReconWorkings.Controls.Add(Me.cboSortBy)
        Me.bpnlReconWorkings.Controls.Add(Me.lblSortBy)
        Me.bpnlReconWorkings.Controls.Add(Me.txtReconWorkingTotal)
        Me.bpnlReconWorkings.Controls.Add(Me.lblReconWorkingTotal)
        Me.bpnlReconWorkings.Controls.Add(Me.dgvReconWorking)
        Me.bpnlReconWorkings.Controls.Add(Me.lblReconWorkingLine)
        Me.bpnlReconWorkings.Controls.Add(Me.lblReconWorking)
        Me.bpnlReconWorkings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlReconWorkings.Location = New System.Drawing.Point(3, 3)
        Me.bpnlReconWorkings.Name = "bpnlReconWorkings"
        Me.bpnlReconWorkings.Size = New System.Drawing.Size(946, 442)
        Me.bpnlReconWorkings.TabIndex = 2
        '
        'chkHideWODiscrepancy
        '
        Me.chkHideWODiscrepancy.AutoSize = True
        Me.chkHideWODiscrepancy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideWODiscrepancy.Location = New System.Drawing.Point(664, 33)
        Me.chkHideWODiscrepancy.Name = "chkHideWODiscrepancy"
        Me.chkHideWODiscrepancy.Size = New System.Drawing.Size(244, 19)
        Me.chkHideWODiscrepancy.TabIndex = 5
        Me.chkHideWODiscrepancy.Text = "Hide CF Subcategories w/o Discrepancy"
        Me.chkHideWODiscrepancy.UseVisualStyleBackColor = True
        '
        'cboSortBy
        '
        Me.cboSortBy.AddFormDescription = ""
        Me.cboSortBy.AddFormName = ""
        Me.cboSortBy.AllowTextValidating = True
        Me.cboSortBy.assemblyName = ""
        Me.cboSortBy.BackColor = System.Drawing.Color.Transparent
        Me.cboSortBy.ConnectionString = Nothing
        Me.cboSortBy.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSortBy.DecimalPoint = 0
        Me.cboSortBy.IncludeField = Nothing
        Me.cboSortBy.IncludeID = False
        Me.cboSortBy.Location = New System.Drawing.Point(98, 31)
        Me.cboSortBy.LookupDataBinding = Nothing
        Me.cboSortBy.MaxLength = Nothing
        Me.cboSortBy.Name = "cboSortBy"
        Me.cboSortBy.OrderBy = Nothing
        Me.cboSortBy.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSortBy.ReturnValue = Nothing
        Me.cboSortBy.RowsPerPage = 0
        Me.cboSortBy.SetQuerry = Nothing
        Me.cboSortBy.Size = New System.Drawing.Size(280, 21)
        Me.cboSortBy.StarRankingField = Nothing
        Me.cboSortBy.TabIndex = 4
        Me.cboSortBy.WhereClause = Nothing
        '
        'lblSortBy
        '
        Me.lblSortBy.AutoSize = True
        Me.lblSortBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSortBy.Location = New System.Drawing.Point(29, 34)
        Me.lblSortBy.Name = "lblSortBy"
        Me.lblSortBy.Size = New System.Drawing.Size(45, 15)
        Me.lblSortBy.TabIndex = 3
        Me.lblSortBy.Text = "Sort By"
        '
        'txtReconWorkingTotal
        '
        Me.txtReconWorkingTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtReconWorkingTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtReconWorkingTotal.DecimalPoint = 0
        Me.txtReconWorkingTotal.Enabled = False
        Me.txtReconWorkingTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReconWorkingTotal.Location = New System.Drawing.Point(806, 391)
        Me.txtReconWorkingTotal.Name = "txtReconWorkingTotal"
        Me.txtReconWorkingTotal.ReadOnly = True
        Me.txtReconWorkingTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtReconWorkingTotal.TabIndex = 8
        Me.txtReconWorkingTotal.TabStop = False
        Me.txtReconWorkingTotal.Text = "0"
        Me.txtReconWorkingTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblReconWorkingTotal
        '
        Me.lblReconWorkingTotal.AutoSize = True
        Me.lblReconWorkingTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReconWorkingTotal.Location = New System.Drawing.Point(690, 394)
        Me.lblReconWorkingTotal.Name = "lblReconWorkingTotal"
        Me.lblReconWorkingTotal.Size = New System.Drawing.Size(107, 15)
        Me.lblReconWorkingTotal.TabIndex = 7
        Me.lblReconWorkingTotal.Text = "Total Net Variance"
        '
        'dgvReconWorking
        '
        Me.dgvReconWorking.AllowUserToAddRows = False
        Me.dgvReconWorking.AllowUserToDeleteRows = False
        Me.dgvReconWorking.AllowUserToResizeColumns = False
        Me.dgvReconWorking.AllowUserToResizeRows = False
        Me.dgvReconWorking.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvReconWorking.BackgroundColor = System.Drawing.Color.White
        Me.dgvReconWorking.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReconWorking.DataGridContextMenu = False
        Me.dgvReconWorking.Location = New System.Drawing.Point(2, 59)
        Me.dgvReconWorking.Name = "dgvReconWorking"
        Me.dgvReconWorking.RowHeadersWidth = 20
        Me.dgvReconWorking.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvReconWorking.Size = New System.Drawing.Size(940, 320)
        Me.dgvReconWorking.TabIndex = 6
        '
        'lblReconWorkingLine
        '
        Me.lblReconWorkingLine.AutoSize = True
        Me.lblReconWorkingLine.ForeColor = System.Drawing.Color.Gray
        Me.lblReconWorkingLine.Location = New System.Drawing.Point(190, 6)
        Me.lblReconWorkingLine.Name = "lblReconWorkingLine"
        Me.lblReconWorkingLine.Size = New System.Drawing.Size(751, 13)
        Me.lblReconWorkingLine.TabIndex = 2
        Me.lblReconWorkingLine.Text = "________________________________________________________________________________" & _
            "____________________________________________"
        '
        'lblReconWorking
        '
        Me.lblReconWorking.AutoSize = True
        Me.lblReconWorking.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReconWorking.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReconWorking.Location = New System.Drawing.Point(5, 7)
        Me.lblReconWorking.Name = "lblReconWorking"
        Me.lblReconWorking.Size = New System.Drawing.Size(175, 15)
        Me.lblReconWorking.TabIndex = 1
        Me.lblReconWorking.Text = "Reconciliation && Workings"
        '
        'TabMov
        '
        Me.TabMov.Controls.Add(Me.bpnlMov)
        Me.TabMov.Location = New System.Drawing.Point(4, 22)
        Me.TabMov.Name = "TabMov"
        Me.TabMov.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMov.Size = New System.Drawing.Size(952, 448)
        Me.TabMov.TabIndex = 3
        Me.TabMov.Text = "CF Subcate Mov"
        Me.TabMov.UseVisualStyleBackColor = True
        '
        'bpnlMov
        '
        Me.bpnlMov.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlMov.Controls.Add(Me.txtMovInternalCFFinancingActivity)
        Me.bpnlMov.Controls.Add(Me.txtMovExternalCFFinancingActivity)
        Me.bpnlMov.Controls.Add(Me.cboSubCategory)
        Me.bpnlMov.Controls.Add(Me.lblSubCategory)
        Me.bpnlMov.Controls.Add(Me.txtMovExternalCfInvestingActivity)
        Me.bpnlMov.Controls.Add(Me.txtMovInternalCfInvestingActivity)
        Me.bpnlMov.Controls.Add(Me.btnMovCFSourceData)
        Me.bpnlMov.Controls.Add(Me.btnMovCFTemplate)
        Me.bpnlMov.Controls.Add(Me.txtMovExternalCFOperatingActivity)
        Me.bpnlMov.Controls.Add(Me.txtMovInternalCFOperatingActivity)
        Me.bpnlMov.Controls.Add(Me.btnMovExport)
        Me.bpnlMov.Controls.Add(Me.lblMovExternal)
        Me.bpnlMov.Controls.Add(Me.lblMovInternal)
        Me.bpnlMov.Controls.Add(Me.btnMovForex)
        Me.bpnlMov.Controls.Add(Me.btnMovNCIAcqDisp)
        Me.bpnlMov.Controls.Add(Me.btnMovNonCash)
        Me.bpnlMov.Controls.Add(Me.btnMovTransfer)
        Me.bpnlMov.Controls.Add(Me.btnMovCFFinancingActivity)
        Me.bpnlMov.Controls.Add(Me.btnMovCfInvestingActivity)
        Me.bpnlMov.Controls.Add(Me.btnMovCFOperatingActivity)
        Me.bpnlMov.Controls.Add(Me.btnMovBalBFCF)
        Me.bpnlMov.Controls.Add(Me.lblMovTotal)
        Me.bpnlMov.Controls.Add(Me.txtMovNetVariance)
        Me.bpnlMov.Controls.Add(Me.txtMovWorkingCapital)
        Me.bpnlMov.Controls.Add(Me.txtMovSubTotal)
        Me.bpnlMov.Controls.Add(Me.txtMovForex)
        Me.bpnlMov.Controls.Add(Me.txtMovNCIAcqDisp)
        Me.bpnlMov.Controls.Add(Me.txtMovNonCash)
        Me.bpnlMov.Controls.Add(Me.txtMovTransfer)
        Me.bpnlMov.Controls.Add(Me.txtMovCFFinancingActivity)
        Me.bpnlMov.Controls.Add(Me.txtMovCfInvestingActivity)
        Me.bpnlMov.Controls.Add(Me.txtMovCFOperatingActivity)
        Me.bpnlMov.Controls.Add(Me.txtMovBalBFCF)
        Me.bpnlMov.Controls.Add(Me.lblMovSubTotal)
        Me.bpnlMov.Controls.Add(Me.lblMovForex)
        Me.bpnlMov.Controls.Add(Me.lblMovNCIAcqDisp)
        Me.bpnlMov.Controls.Add(Me.lblMovNetVariance)
        Me.bpnlMov.Controls.Add(Me.lblMovWorkingCapital)
        Me.bpnlMov.Controls.Add(Me.lblMovCfInvestingActivity)
        Me.bpnlMov.Controls.Add(Me.lblMovCFOperatingActivity)
        Me.bpnlMov.Controls.Add(Me.lblMovBalBFCF)
        Me.bpnlMov.Controls.Add(Me.lblMovNonCash)
        Me.bpnlMov.Controls.Add(Me.lblMovTransfer)
        Me.bpnlMov.Controls.Add(Me.lblMovCFFinancingActivity)
        Me.bpnlMov.Controls.Add(Me.lblCFTrfInOutGroupLine)
        Me.bpnlMov.Controls.Add(Me.lblMov)
        Me.bpnlMov.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlMov.Location = New System.Drawing.Point(3, 3)
        Me.bpnlMov.Name = "bpnlMov"
        Me.bpnlMov.Size = New System.Drawing.Size(946, 442)
        Me.bpnlMov.TabIndex = 3
        '
        'txtMovInternalCFFinancingActivity
        '
        Me.txtMovInternalCFFinancingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovInternalCFFinancingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovInternalCFFinancingActivity.DecimalPoint = 0
        Me.txtMovInternalCFFinancingActivity.Enabled = False
        Me.txtMovInternalCFFinancingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovInternalCFFinancingActivity.Location = New System.Drawing.Point(480, 201)
        Me.txtMovInternalCFFinancingActivity.Name = "txtMovInternalCFFinancingActivity"
        Me.txtMovInternalCFFinancingActivity.ReadOnly = True
        Me.txtMovInternalCFFinancingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtMovInternalCFFinancingActivity.TabIndex = 31
        Me.txtMovInternalCFFinancingActivity.Text = "0"
        Me.txtMovInternalCFFinancingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovExternalCFFinancingActivity
        '
        Me.txtMovExternalCFFinancingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovExternalCFFinancingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovExternalCFFinancingActivity.DecimalPoint = 0
        Me.txtMovExternalCFFinancingActivity.Enabled = False
        Me.txtMovExternalCFFinancingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovExternalCFFinancingActivity.Location = New System.Drawing.Point(339, 201)
        Me.txtMovExternalCFFinancingActivity.Name = "txtMovExternalCFFinancingActivity"
        Me.txtMovExternalCFFinancingActivity.ReadOnly = True
        Me.txtMovExternalCFFinancingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtMovExternalCFFinancingActivity.TabIndex = 27
        Me.txtMovExternalCFFinancingActivity.Text = "0"
        Me.txtMovExternalCFFinancingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboSubCategory
        '
        Me.cboSubCategory.AddFormDescription = Nothing
        Me.cboSubCategory.AddFormName = Nothing
        Me.cboSubCategory.AllowTextValidating = True
        Me.cboSubCategory.assemblyName = Nothing
        Me.cboSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboSubCategory.ConnectionString = Nothing
        Me.cboSubCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSubCategory.DecimalPoint = 0
        Me.cboSubCategory.IncludeField = Nothing
        Me.cboSubCategory.IncludeID = False
        Me.cboSubCategory.Location = New System.Drawing.Point(169, 31)
        Me.cboSubCategory.LookupDataBinding = Nothing
        Me.cboSubCategory.MaxLength = Nothing
        Me.cboSubCategory.Name = "cboSubCategory"
        Me.cboSubCategory.OrderBy = Nothing
        Me.cboSubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCategory.ReturnValue = Nothing
        Me.cboSubCategory.RowsPerPage = 0
        Me.cboSubCategory.SetQuerry = Nothing
        Me.cboSubCategory.Size = New System.Drawing.Size(280, 21)
        Me.cboSubCategory.StarRankingField = Nothing
        Me.cboSubCategory.TabIndex = 4
        Me.cboSubCategory.WhereClause = Nothing
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCategory.Location = New System.Drawing.Point(29, 34)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(140, 15)
        Me.lblSubCategory.TabIndex = 3
        Me.lblSubCategory.Text = "Cash Flow Sub Category"
        '
        'txtMovExternalCfInvestingActivity
        '
        Me.txtMovExternalCfInvestingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovExternalCfInvestingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovExternalCfInvestingActivity.DecimalPoint = 0
        Me.txtMovExternalCfInvestingActivity.Enabled = False
        Me.txtMovExternalCfInvestingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovExternalCfInvestingActivity.Location = New System.Drawing.Point(339, 174)
        Me.txtMovExternalCfInvestingActivity.Name = "txtMovExternalCfInvestingActivity"
        Me.txtMovExternalCfInvestingActivity.ReadOnly = True
        Me.txtMovExternalCfInvestingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtMovExternalCfInvestingActivity.TabIndex = 26
        Me.txtMovExternalCfInvestingActivity.Text = "0"
        Me.txtMovExternalCfInvestingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovInternalCfInvestingActivity
        '
        Me.txtMovInternalCfInvestingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovInternalCfInvestingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovInternalCfInvestingActivity.DecimalPoint = 0
        Me.txtMovInternalCfInvestingActivity.Enabled = False
        Me.txtMovInternalCfInvestingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovInternalCfInvestingActivity.Location = New System.Drawing.Point(480, 174)
        Me.txtMovInternalCfInvestingActivity.Name = "txtMovInternalCfInvestingActivity"
        Me.txtMovInternalCfInvestingActivity.ReadOnly = True
        Me.txtMovInternalCfInvestingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtMovInternalCfInvestingActivity.TabIndex = 30
        Me.txtMovInternalCfInvestingActivity.Text = "0"
        Me.txtMovInternalCfInvestingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnMovCFSourceData
        '
        Me.btnMovCFSourceData.BackColor = System.Drawing.Color.Transparent
        Me.btnMovCFSourceData.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovCFSourceData.Location = New System.Drawing.Point(784, 155)
        Me.btnMovCFSourceData.Name = "btnMovCFSourceData"
        Me.btnMovCFSourceData.NormalImage = My.Resources.Resources.Entry
        Me.btnMovCFSourceData.Size = New System.Drawing.Size(133, 48)
        Me.btnMovCFSourceData.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovCFSourceData.TabIndex = 44
        Me.btnMovCFSourceData.TabStop = False
        Me.btnMovCFSourceData.Text = "CF Source Data"
        Me.btnMovCFSourceData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMovCFTemplate
        '
        Me.btnMovCFTemplate.BackColor = System.Drawing.Color.Transparent
        Me.btnMovCFTemplate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovCFTemplate.Location = New System.Drawing.Point(784, 236)
        Me.btnMovCFTemplate.Name = "btnMovCFTemplate"
        Me.btnMovCFTemplate.NormalImage = My.Resources.Resources.Template
        Me.btnMovCFTemplate.Size = New System.Drawing.Size(147, 48)
        Me.btnMovCFTemplate.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovCFTemplate.TabIndex = 45
        Me.btnMovCFTemplate.TabStop = False
        Me.btnMovCFTemplate.Text = "CF Entry Template"
        Me.btnMovCFTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMovExternalCFOperatingActivity
        '
        Me.txtMovExternalCFOperatingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovExternalCFOperatingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovExternalCFOperatingActivity.DecimalPoint = 0
        Me.txtMovExternalCFOperatingActivity.Enabled = False
        Me.txtMovExternalCFOperatingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovExternalCFOperatingActivity.Location = New System.Drawing.Point(339, 147)
        Me.txtMovExternalCFOperatingActivity.Name = "txtMovExternalCFOperatingActivity"
        Me.txtMovExternalCFOperatingActivity.ReadOnly = True
        Me.txtMovExternalCFOperatingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtMovExternalCFOperatingActivity.TabIndex = 25
        Me.txtMovExternalCFOperatingActivity.Text = "0"
        Me.txtMovExternalCFOperatingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovInternalCFOperatingActivity
        '
        Me.txtMovInternalCFOperatingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovInternalCFOperatingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovInternalCFOperatingActivity.DecimalPoint = 0
        Me.txtMovInternalCFOperatingActivity.Enabled = False
        Me.txtMovInternalCFOperatingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovInternalCFOperatingActivity.Location = New System.Drawing.Point(480, 147)
        Me.txtMovInternalCFOperatingActivity.Name = "txtMovInternalCFOperatingActivity"
        Me.txtMovInternalCFOperatingActivity.ReadOnly = True
        Me.txtMovInternalCFOperatingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtMovInternalCFOperatingActivity.TabIndex = 29
        Me.txtMovInternalCFOperatingActivity.Text = "0"
        Me.txtMovInternalCFOperatingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnMovExport
        '
        Me.btnMovExport.BackColor = System.Drawing.Color.Transparent
        Me.btnMovExport.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovExport.Location = New System.Drawing.Point(784, 320)
        Me.btnMovExport.Name = "btnMovExport"
        Me.btnMovExport.NormalImage = CType(resources.GetObject("btnMovExport.NormalImage"), System.Drawing.Image)
        Me.btnMovExport.Size = New System.Drawing.Size(155, 53)
        Me.btnMovExport.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovExport.TabIndex = 46
        Me.btnMovExport.TabStop = False
        Me.btnMovExport.Text = "CF Subcategory Rpt"
        Me.btnMovExport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMovExternal
        '
        Me.lblMovExternal.AutoSize = True
        Me.lblMovExternal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovExternal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMovExternal.Location = New System.Drawing.Point(378, 73)
        Me.lblMovExternal.Name = "lblMovExternal"
        Me.lblMovExternal.Size = New System.Drawing.Size(60, 30)
        Me.lblMovExternal.TabIndex = 24
        Me.lblMovExternal.Text = "External" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CF MV"
        Me.lblMovExternal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblMovInternal
        '
        Me.lblMovInternal.AutoSize = True
        Me.lblMovInternal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovInternal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMovInternal.Location = New System.Drawing.Point(511, 73)
        Me.lblMovInternal.Name = "lblMovInternal"
        Me.lblMovInternal.Size = New System.Drawing.Size(56, 30)
        Me.lblMovInternal.TabIndex = 28
        Me.lblMovInternal.Text = "Internal" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CF MV"
        Me.lblMovInternal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnMovForex
        '
        Me.btnMovForex.BackColor = System.Drawing.Color.Transparent
        Me.btnMovForex.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovForex.Location = New System.Drawing.Point(278, 310)
        Me.btnMovForex.Name = "btnMovForex"
        Me.btnMovForex.NormalImage = My.Resources.Resources.Export_16
        Me.btnMovForex.Size = New System.Drawing.Size(16, 16)
        Me.btnMovForex.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovForex.TabIndex = 23
        Me.btnMovForex.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnMovNCIAcqDisp
        '
        Me.btnMovNCIAcqDisp.BackColor = System.Drawing.Color.Transparent
        Me.btnMovNCIAcqDisp.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovNCIAcqDisp.Location = New System.Drawing.Point(278, 284)
        Me.btnMovNCIAcqDisp.Name = "btnMovNCIAcqDisp"
        Me.btnMovNCIAcqDisp.NormalImage = My.Resources.Resources.Export_16
        Me.btnMovNCIAcqDisp.Size = New System.Drawing.Size(16, 16)
        Me.btnMovNCIAcqDisp.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovNCIAcqDisp.TabIndex = 22
        Me.btnMovNCIAcqDisp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnMovNonCash
        '
        Me.btnMovNonCash.BackColor = System.Drawing.Color.Transparent
        Me.btnMovNonCash.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovNonCash.Location = New System.Drawing.Point(278, 257)
        Me.btnMovNonCash.Name = "btnMovNonCash"
        Me.btnMovNonCash.NormalImage = My.Resources.Resources.Export_16
        Me.btnMovNonCash.Size = New System.Drawing.Size(16, 16)
        Me.btnMovNonCash.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovNonCash.TabIndex = 21
        Me.btnMovNonCash.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnMovTransfer
        '
        Me.btnMovTransfer.BackColor = System.Drawing.Color.Transparent
        Me.btnMovTransfer.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovTransfer.Location = New System.Drawing.Point(278, 231)
        Me.btnMovTransfer.Name = "btnMovTransfer"
        Me.btnMovTransfer.NormalImage = My.Resources.Resources.Export_16
        Me.btnMovTransfer.Size = New System.Drawing.Size(16, 16)
        Me.btnMovTransfer.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovTransfer.TabIndex = 20
        Me.btnMovTransfer.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnMovCFFinancingActivity
        '
        Me.btnMovCFFinancingActivity.BackColor = System.Drawing.Color.Transparent
        Me.btnMovCFFinancingActivity.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovCFFinancingActivity.Location = New System.Drawing.Point(278, 206)
        Me.btnMovCFFinancingActivity.Name = "btnMovCFFinancingActivity"
        Me.btnMovCFFinancingActivity.NormalImage = My.Resources.Resources.Export_16
        Me.btnMovCFFinancingActivity.Size = New System.Drawing.Size(16, 16)
        Me.btnMovCFFinancingActivity.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovCFFinancingActivity.TabIndex = 19
        Me.btnMovCFFinancingActivity.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnMovCfInvestingActivity
        '
        Me.btnMovCfInvestingActivity.BackColor = System.Drawing.Color.Transparent
        Me.btnMovCfInvestingActivity.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovCfInvestingActivity.Location = New System.Drawing.Point(278, 179)
        Me.btnMovCfInvestingActivity.Name = "btnMovCfInvestingActivity"
        Me.btnMovCfInvestingActivity.NormalImage = My.Resources.Resources.Export_16
        Me.btnMovCfInvestingActivity.Size = New System.Drawing.Size(16, 16)
        Me.btnMovCfInvestingActivity.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovCfInvestingActivity.TabIndex = 18
        Me.btnMovCfInvestingActivity.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnMovCFOperatingActivity
        '
        Me.btnMovCFOperatingActivity.BackColor = System.Drawing.Color.Transparent
        Me.btnMovCFOperatingActivity.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovCFOperatingActivity.Location = New System.Drawing.Point(278, 150)
        Me.btnMovCFOperatingActivity.Name = "btnMovCFOperatingActivity"
        Me.btnMovCFOperatingActivity.NormalImage = My.Resources.Resources.Export_16
        Me.btnMovCFOperatingActivity.Size = New System.Drawing.Size(16, 16)
        Me.btnMovCFOperatingActivity.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovCFOperatingActivity.TabIndex = 17
        Me.btnMovCFOperatingActivity.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnMovBalBFCF
        '
        Me.btnMovBalBFCF.BackColor = System.Drawing.Color.Transparent
        Me.btnMovBalBFCF.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnMovBalBFCF.Location = New System.Drawing.Point(278, 122)
        Me.btnMovBalBFCF.Name = "btnMovBalBFCF"
        Me.btnMovBalBFCF.NormalImage = My.Resources.Resources.Export_16
        Me.btnMovBalBFCF.Size = New System.Drawing.Size(16, 16)
        Me.btnMovBalBFCF.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnMovBalBFCF.TabIndex = 16
        Me.btnMovBalBFCF.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblMovTotal
        '
        Me.lblMovTotal.AutoSize = True
        Me.lblMovTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovTotal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMovTotal.Location = New System.Drawing.Point(663, 73)
        Me.lblMovTotal.Name = "lblMovTotal"
        Me.lblMovTotal.Size = New System.Drawing.Size(39, 15)
        Me.lblMovTotal.TabIndex = 32
        Me.lblMovTotal.Text = "Total"
        Me.lblMovTotal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtMovNetVariance
        '
        Me.txtMovNetVariance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovNetVariance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovNetVariance.DecimalPoint = 0
        Me.txtMovNetVariance.Enabled = False
        Me.txtMovNetVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovNetVariance.Location = New System.Drawing.Point(625, 390)
        Me.txtMovNetVariance.Name = "txtMovNetVariance"
        Me.txtMovNetVariance.ReadOnly = True
        Me.txtMovNetVariance.Size = New System.Drawing.Size(120, 21)
        Me.txtMovNetVariance.TabIndex = 43
        Me.txtMovNetVariance.Text = "0"
        Me.txtMovNetVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovWorkingCapital
        '
        Me.txtMovWorkingCapital.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovWorkingCapital.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovWorkingCapital.DecimalPoint = 0
        Me.txtMovWorkingCapital.Enabled = False
        Me.txtMovWorkingCapital.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovWorkingCapital.Location = New System.Drawing.Point(625, 363)
        Me.txtMovWorkingCapital.Name = "txtMovWorkingCapital"
        Me.txtMovWorkingCapital.ReadOnly = True
        Me.txtMovWorkingCapital.Size = New System.Drawing.Size(120, 21)
        Me.txtMovWorkingCapital.TabIndex = 42
        Me.txtMovWorkingCapital.Text = "0"
        Me.txtMovWorkingCapital.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovSubTotal
        '
        Me.txtMovSubTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovSubTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovSubTotal.DecimalPoint = 0
        Me.txtMovSubTotal.Enabled = False
        Me.txtMovSubTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovSubTotal.Location = New System.Drawing.Point(625, 336)
        Me.txtMovSubTotal.Name = "txtMovSubTotal"
        Me.txtMovSubTotal.ReadOnly = True
        Me.txtMovSubTotal.Size = New System.Drawing.Size(120, 21)
        Me.txtMovSubTotal.TabIndex = 41
        Me.txtMovSubTotal.Text = "0"
        Me.txtMovSubTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovForex
        '
        Me.txtMovForex.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovForex.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovForex.DecimalPoint = 0
        Me.txtMovForex.Enabled = False
        Me.txtMovForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovForex.Location = New System.Drawing.Point(625, 309)
        Me.txtMovForex.Name = "txtMovForex"
        Me.txtMovForex.ReadOnly = True
        Me.txtMovForex.Size = New System.Drawing.Size(120, 21)
        Me.txtMovForex.TabIndex = 40
        Me.txtMovForex.Text = "0"
        Me.txtMovForex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovNCIAcqDisp
        '
        Me.txtMovNCIAcqDisp.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovNCIAcqDisp.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovNCIAcqDisp.DecimalPoint = 0
        Me.txtMovNCIAcqDisp.Enabled = False
        Me.txtMovNCIAcqDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovNCIAcqDisp.Location = New System.Drawing.Point(625, 282)
        Me.txtMovNCIAcqDisp.Name = "txtMovNCIAcqDisp"
        Me.txtMovNCIAcqDisp.ReadOnly = True
        Me.txtMovNCIAcqDisp.Size = New System.Drawing.Size(120, 21)
        Me.txtMovNCIAcqDisp.TabIndex = 39
        Me.txtMovNCIAcqDisp.Text = "0"
        Me.txtMovNCIAcqDisp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovNonCash
        '
        Me.txtMovNonCash.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovNonCash.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovNonCash.DecimalPoint = 0
        Me.txtMovNonCash.Enabled = False
        Me.txtMovNonCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovNonCash.Location = New System.Drawing.Point(625, 255)
        Me.txtMovNonCash.Name = "txtMovNonCash"
        Me.txtMovNonCash.ReadOnly = True
        Me.txtMovNonCash.Size = New System.Drawing.Size(120, 21)
        Me.txtMovNonCash.TabIndex = 38
        Me.txtMovNonCash.Text = "0"
        Me.txtMovNonCash.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovTransfer
        '
        Me.txtMovTransfer.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovTransfer.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovTransfer.DecimalPoint = 0
        Me.txtMovTransfer.Enabled = False
        Me.txtMovTransfer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovTransfer.Location = New System.Drawing.Point(625, 228)
        Me.txtMovTransfer.Name = "txtMovTransfer"
        Me.txtMovTransfer.ReadOnly = True
        Me.txtMovTransfer.Size = New System.Drawing.Size(120, 21)
        Me.txtMovTransfer.TabIndex = 37
        Me.txtMovTransfer.Text = "0"
        Me.txtMovTransfer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovCFFinancingActivity
        '
        Me.txtMovCFFinancingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovCFFinancingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovCFFinancingActivity.DecimalPoint = 0
        Me.txtMovCFFinancingActivity.Enabled = False
        Me.txtMovCFFinancingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovCFFinancingActivity.Location = New System.Drawing.Point(625, 201)
        Me.txtMovCFFinancingActivity.Name = "txtMovCFFinancingActivity"
        Me.txtMovCFFinancingActivity.ReadOnly = True
        Me.txtMovCFFinancingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtMovCFFinancingActivity.TabIndex = 36
        Me.txtMovCFFinancingActivity.Text = "0"
        Me.txtMovCFFinancingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovCfInvestingActivity
        '
        Me.txtMovCfInvestingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovCfInvestingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovCfInvestingActivity.DecimalPoint = 0
        Me.txtMovCfInvestingActivity.Enabled = False
        Me.txtMovCfInvestingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovCfInvestingActivity.Location = New System.Drawing.Point(625, 174)
        Me.txtMovCfInvestingActivity.Name = "txtMovCfInvestingActivity"
        Me.txtMovCfInvestingActivity.ReadOnly = True
        Me.txtMovCfInvestingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtMovCfInvestingActivity.TabIndex = 35
        Me.txtMovCfInvestingActivity.Text = "0"
        Me.txtMovCfInvestingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovCFOperatingActivity
        '
        Me.txtMovCFOperatingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovCFOperatingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovCFOperatingActivity.DecimalPoint = 0
        Me.txtMovCFOperatingActivity.Enabled = False
        Me.txtMovCFOperatingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovCFOperatingActivity.Location = New System.Drawing.Point(625, 147)
        Me.txtMovCFOperatingActivity.Name = "txtMovCFOperatingActivity"
        Me.txtMovCFOperatingActivity.ReadOnly = True
        Me.txtMovCFOperatingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtMovCFOperatingActivity.TabIndex = 34
        Me.txtMovCFOperatingActivity.Text = "0"
        Me.txtMovCFOperatingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMovBalBFCF
        '
        Me.txtMovBalBFCF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMovBalBFCF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMovBalBFCF.DecimalPoint = 0
        Me.txtMovBalBFCF.Enabled = False
        Me.txtMovBalBFCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMovBalBFCF.Location = New System.Drawing.Point(625, 120)
        Me.txtMovBalBFCF.Name = "txtMovBalBFCF"
        Me.txtMovBalBFCF.ReadOnly = True
        Me.txtMovBalBFCF.Size = New System.Drawing.Size(120, 21)
        Me.txtMovBalBFCF.TabIndex = 33
        Me.txtMovBalBFCF.Text = "0"
        Me.txtMovBalBFCF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMovSubTotal
        '
        Me.lblMovSubTotal.AutoSize = True
        Me.lblMovSubTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovSubTotal.Location = New System.Drawing.Point(29, 339)
        Me.lblMovSubTotal.Name = "lblMovSubTotal"
        Me.lblMovSubTotal.Size = New System.Drawing.Size(52, 15)
        Me.lblMovSubTotal.TabIndex = 13
        Me.lblMovSubTotal.Text = "Subtotal"
        '
        'lblMovForex
        '
        Me.lblMovForex.AutoSize = True
        Me.lblMovForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovForex.Location = New System.Drawing.Point(29, 312)
        Me.lblMovForex.Name = "lblMovForex"
        Me.lblMovForex.Size = New System.Drawing.Size(124, 15)
        Me.lblMovForex.TabIndex = 12
        Me.lblMovForex.Text = "Add: Forex Difference"
        '
        'lblMovNCIAcqDisp
        '
        Me.lblMovNCIAcqDisp.AutoSize = True
        Me.lblMovNCIAcqDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovNCIAcqDisp.Location = New System.Drawing.Point(29, 285)
        Me.lblMovNCIAcqDisp.Name = "lblMovNCIAcqDisp"
        Me.lblMovNCIAcqDisp.Size = New System.Drawing.Size(181, 15)
        Me.lblMovNCIAcqDisp.TabIndex = 11
        Me.lblMovNCIAcqDisp.Text = "Less: NCI/ Acquisition / Disposal"
        '
        'lblMovNetVariance
        '
        Me.lblMovNetVariance.AutoSize = True
        Me.lblMovNetVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovNetVariance.Location = New System.Drawing.Point(29, 393)
        Me.lblMovNetVariance.Name = "lblMovNetVariance"
        Me.lblMovNetVariance.Size = New System.Drawing.Size(75, 15)
        Me.lblMovNetVariance.TabIndex = 15
        Me.lblMovNetVariance.Text = "Net variance"
        '
        'lblMovWorkingCapital
        '
        Me.lblMovWorkingCapital.AutoSize = True
        Me.lblMovWorkingCapital.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovWorkingCapital.Location = New System.Drawing.Point(29, 366)
        Me.lblMovWorkingCapital.Name = "lblMovWorkingCapital"
        Me.lblMovWorkingCapital.Size = New System.Drawing.Size(186, 15)
        Me.lblMovWorkingCapital.TabIndex = 14
        Me.lblMovWorkingCapital.Text = "Less: Changes in working capital"
        '
        'lblMovCfInvestingActivity
        '
        Me.lblMovCfInvestingActivity.AutoSize = True
        Me.lblMovCfInvestingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovCfInvestingActivity.Location = New System.Drawing.Point(29, 178)
        Me.lblMovCfInvestingActivity.Name = "lblMovCfInvestingActivity"
        Me.lblMovCfInvestingActivity.Size = New System.Drawing.Size(226, 15)
        Me.lblMovCfInvestingActivity.TabIndex = 7
        Me.lblMovCfInvestingActivity.Text = "Less: Cash flows from investing activities"
        '
        'lblMovCFOperatingActivity
        '
        Me.lblMovCFOperatingActivity.AutoSize = True
        Me.lblMovCFOperatingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovCFOperatingActivity.Location = New System.Drawing.Point(29, 150)
        Me.lblMovCFOperatingActivity.Name = "lblMovCFOperatingActivity"
        Me.lblMovCFOperatingActivity.Size = New System.Drawing.Size(230, 15)
        Me.lblMovCFOperatingActivity.TabIndex = 6
        Me.lblMovCFOperatingActivity.Text = "Less: Cash flows from operating activities"
        '
        'lblMovBalBFCF
        '
        Me.lblMovBalBFCF.AutoSize = True
        Me.lblMovBalBFCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovBalBFCF.Location = New System.Drawing.Point(29, 123)
        Me.lblMovBalBFCF.Name = "lblMovBalBFCF"
        Me.lblMovBalBFCF.Size = New System.Drawing.Size(107, 15)
        Me.lblMovBalBFCF.TabIndex = 5
        Me.lblMovBalBFCF.Text = "Bal BF less Bal CF"
        '
        'lblMovNonCash
        '
        Me.lblMovNonCash.AutoSize = True
        Me.lblMovNonCash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovNonCash.Location = New System.Drawing.Point(29, 258)
        Me.lblMovNonCash.Name = "lblMovNonCash"
        Me.lblMovNonCash.Size = New System.Drawing.Size(207, 15)
        Me.lblMovNonCash.TabIndex = 10
        Me.lblMovNonCash.Text = "Less: Adj: Non-cash, Inv/Fin (Inc)/Exp"
        '
        'lblMovTransfer
        '
        Me.lblMovTransfer.AutoSize = True
        Me.lblMovTransfer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovTransfer.Location = New System.Drawing.Point(29, 232)
        Me.lblMovTransfer.Name = "lblMovTransfer"
        Me.lblMovTransfer.Size = New System.Drawing.Size(217, 15)
        Me.lblMovTransfer.TabIndex = 9
        Me.lblMovTransfer.Text = "Less: Cash flow transfer (Debit) / Credit"
        '
        'lblMovCFFinancingActivity
        '
        Me.lblMovCFFinancingActivity.AutoSize = True
        Me.lblMovCFFinancingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMovCFFinancingActivity.Location = New System.Drawing.Point(29, 205)
        Me.lblMovCFFinancingActivity.Name = "lblMovCFFinancingActivity"
        Me.lblMovCFFinancingActivity.Size = New System.Drawing.Size(228, 15)
        Me.lblMovCFFinancingActivity.TabIndex = 8
        Me.lblMovCFFinancingActivity.Text = "Less: Cash flows from financing activities"
        '
        'lblCFTrfInOutGroupLine
        '
        Me.lblCFTrfInOutGroupLine.AutoSize = True
        Me.lblCFTrfInOutGroupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCFTrfInOutGroupLine.Location = New System.Drawing.Point(238, 6)
        Me.lblCFTrfInOutGroupLine.Name = "lblCFTrfInOutGroupLine"
        Me.lblCFTrfInOutGroupLine.Size = New System.Drawing.Size(703, 13)
        Me.lblCFTrfInOutGroupLine.TabIndex = 2
        Me.lblCFTrfInOutGroupLine.Text = "________________________________________________________________________________" & _
            "____________________________________"
        '
        'lblMov
        '
        Me.lblMov.AutoSize = True
        Me.lblMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMov.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMov.Location = New System.Drawing.Point(5, 7)
        Me.lblMov.Name = "lblMov"
        Me.lblMov.Size = New System.Drawing.Size(226, 15)
        Me.lblMov.TabIndex = 1
        Me.lblMov.Text = "Cash Flow Subcategory Movement"
        '
        'TabSOCF
        '
        Me.TabSOCF.Controls.Add(Me.bpnlSOCF)
        Me.TabSOCF.Location = New System.Drawing.Point(4, 22)
        Me.TabSOCF.Name = "TabSOCF"
        Me.TabSOCF.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSOCF.Size = New System.Drawing.Size(952, 448)
        Me.TabSOCF.TabIndex = 4
        Me.TabSOCF.Text = "SOCF Summary"
        Me.TabSOCF.UseVisualStyleBackColor = True
        '
        'bpnlSOCF
        '
        Me.bpnlSOCF.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlSOCF.Controls.Add(Me.btnSOCFEffect)
        Me.bpnlSOCF.Controls.Add(Me.btnSOCFProfit)
        Me.bpnlSOCF.Controls.Add(Me.btnProcess)
        Me.bpnlSOCF.Controls.Add(Me.cboLevel)
        Me.bpnlSOCF.Controls.Add(Me.lblLevel)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFTitle)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFEnd)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFEffect)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFExternalCFFinancingActivity)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFVar)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFExternalCFInvestingActivity)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFVar)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFExternalCFOperatingActivity)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFLineFIVE)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFExternal)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFBalCF)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFLineFOUR)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFBalBF)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFLineTHREE)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFCFFinancingActivity)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFLineTWO)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFNoncash)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFLineONE)
        Me.bpnlSOCF.Controls.Add(Me.btnSOCFBalCF)
        Me.bpnlSOCF.Controls.Add(Me.btnSOCFBalBF)
        Me.bpnlSOCF.Controls.Add(Me.btnSOCFCFFinancingActivity)
        Me.bpnlSOCF.Controls.Add(Me.btnSOCFCFInvestingActivity)
        Me.bpnlSOCF.Controls.Add(Me.btnSOCFCFOperatingActivity)
        Me.bpnlSOCF.Controls.Add(Me.btnSOCFWorkingCapital)
        Me.bpnlSOCF.Controls.Add(Me.btnSOCFNoncash)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFTotal)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFEnd)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFNetIncreaseDescrese)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFCFInvestingActivity)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFCFOperatingActivity)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFWorkingCapital)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFOperating)
        Me.bpnlSOCF.Controls.Add(Me.txtSOCFProfit)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFEffect)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFNetIncreaseDescrese)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFCFFinancingActivity)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFBalCF)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFBalBF)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFOperating)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFNoncash)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFProfit)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFCFInvestingActivity)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFCFOperatingActivity)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFWorkingCapital)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCFLine)
        Me.bpnlSOCF.Controls.Add(Me.lblSOCF)
        Me.bpnlSOCF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlSOCF.Location = New System.Drawing.Point(3, 3)
        Me.bpnlSOCF.Name = "bpnlSOCF"
        Me.bpnlSOCF.Size = New System.Drawing.Size(946, 442)
        Me.bpnlSOCF.TabIndex = 4
        '
        'btnSOCFEffect
        '
        Me.btnSOCFEffect.BackColor = System.Drawing.Color.Transparent
        Me.btnSOCFEffect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSOCFEffect.Location = New System.Drawing.Point(654, 156)
        Me.btnSOCFEffect.Name = "btnSOCFEffect"
        Me.btnSOCFEffect.NormalImage = CType(resources.GetObject("btnSOCFEffect.NormalImage"), System.Drawing.Image)
        Me.btnSOCFEffect.Size = New System.Drawing.Size(266, 53)
        Me.btnSOCFEffect.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSOCFEffect.TabIndex = 47
        Me.btnSOCFEffect.TabStop = False
        Me.btnSOCFEffect.Text = "Effect of Exchange Rate Changes Report - Reconciliation & Working Tool"
        Me.btnSOCFEffect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSOCFProfit
        '
        Me.btnSOCFProfit.BackColor = System.Drawing.Color.Transparent
        Me.btnSOCFProfit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSOCFProfit.Location = New System.Drawing.Point(654, 85)
        Me.btnSOCFProfit.Name = "btnSOCFProfit"
        Me.btnSOCFProfit.NormalImage = CType(resources.GetObject("btnSOCFProfit.NormalImage"), System.Drawing.Image)
        Me.btnSOCFProfit.Size = New System.Drawing.Size(186, 53)
        Me.btnSOCFProfit.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSOCFProfit.TabIndex = 46
        Me.btnSOCFProfit.TabStop = False
        Me.btnSOCFProfit.Text = "Statement of Profit or Loss"
        Me.btnSOCFProfit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnProcess
        '
        Me.btnProcess.Location = New System.Drawing.Point(831, 295)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(75, 23)
        Me.btnProcess.TabIndex = 51
        Me.btnProcess.Text = "Process"
        Me.btnProcess.UseVisualStyleBackColor = True
        '
        'cboLevel
        '
        Me.cboLevel.AddFormDescription = Nothing
        Me.cboLevel.AddFormName = Nothing
        Me.cboLevel.AllowTextValidating = True
        Me.cboLevel.assemblyName = Nothing
        Me.cboLevel.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel.ConnectionString = Nothing
        Me.cboLevel.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel.DecimalPoint = 0
        Me.cboLevel.IncludeField = Nothing
        Me.cboLevel.IncludeID = False
        Me.cboLevel.Location = New System.Drawing.Point(744, 263)
        Me.cboLevel.LookupDataBinding = Nothing
        Me.cboLevel.MaxLength = Nothing
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.OrderBy = Nothing
        Me.cboLevel.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel.ReturnValue = Nothing
        Me.cboLevel.RowsPerPage = 0
        Me.cboLevel.SetQuerry = Nothing
        Me.cboLevel.Size = New System.Drawing.Size(162, 21)
        Me.cboLevel.StarRankingField = Nothing
        Me.cboLevel.TabIndex = 50
        Me.cboLevel.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(651, 266)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(33, 15)
        Me.lblLevel.TabIndex = 49
        Me.lblLevel.Text = "View"
        '
        'lblSOCFTitle
        '
        Me.lblSOCFTitle.AutoSize = True
        Me.lblSOCFTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFTitle.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSOCFTitle.Location = New System.Drawing.Point(651, 227)
        Me.lblSOCFTitle.Name = "lblSOCFTitle"
        Me.lblSOCFTitle.Size = New System.Drawing.Size(158, 15)
        Me.lblSOCFTitle.TabIndex = 48
        Me.lblSOCFTitle.Text = "Statement of Cash Flow"
        Me.lblSOCFTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSOCFEnd
        '
        Me.lblSOCFEnd.AutoSize = True
        Me.lblSOCFEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFEnd.Location = New System.Drawing.Point(29, 360)
        Me.lblSOCFEnd.Name = "lblSOCFEnd"
        Me.lblSOCFEnd.Size = New System.Drawing.Size(241, 15)
        Me.lblSOCFEnd.TabIndex = 13
        Me.lblSOCFEnd.Text = "Cash and cash equivalents at end of period"
        '
        'txtSOCFEffect
        '
        Me.txtSOCFEffect.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFEffect.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFEffect.DecimalPoint = 0
        Me.txtSOCFEffect.Enabled = False
        Me.txtSOCFEffect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFEffect.Location = New System.Drawing.Point(463, 330)
        Me.txtSOCFEffect.Name = "txtSOCFEffect"
        Me.txtSOCFEffect.ReadOnly = True
        Me.txtSOCFEffect.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFEffect.TabIndex = 39
        Me.txtSOCFEffect.Text = "0"
        Me.txtSOCFEffect.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSOCFExternalCFFinancingActivity
        '
        Me.txtSOCFExternalCFFinancingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFExternalCFFinancingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFExternalCFFinancingActivity.DecimalPoint = 0
        Me.txtSOCFExternalCFFinancingActivity.Enabled = False
        Me.txtSOCFExternalCFFinancingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFExternalCFFinancingActivity.Location = New System.Drawing.Point(311, 249)
        Me.txtSOCFExternalCFFinancingActivity.Name = "txtSOCFExternalCFFinancingActivity"
        Me.txtSOCFExternalCFFinancingActivity.ReadOnly = True
        Me.txtSOCFExternalCFFinancingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFExternalCFFinancingActivity.TabIndex = 26
        Me.txtSOCFExternalCFFinancingActivity.Text = "0"
        Me.txtSOCFExternalCFFinancingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOCFVar
        '
        Me.lblSOCFVar.AutoSize = True
        Me.lblSOCFVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFVar.Location = New System.Drawing.Point(29, 415)
        Me.lblSOCFVar.Name = "lblSOCFVar"
        Me.lblSOCFVar.Size = New System.Drawing.Size(55, 15)
        Me.lblSOCFVar.TabIndex = 15
        Me.lblSOCFVar.Text = "Variance"
        '
        'txtSOCFExternalCFInvestingActivity
        '
        Me.txtSOCFExternalCFInvestingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFExternalCFInvestingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFExternalCFInvestingActivity.DecimalPoint = 0
        Me.txtSOCFExternalCFInvestingActivity.Enabled = False
        Me.txtSOCFExternalCFInvestingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFExternalCFInvestingActivity.Location = New System.Drawing.Point(311, 222)
        Me.txtSOCFExternalCFInvestingActivity.Name = "txtSOCFExternalCFInvestingActivity"
        Me.txtSOCFExternalCFInvestingActivity.ReadOnly = True
        Me.txtSOCFExternalCFInvestingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFExternalCFInvestingActivity.TabIndex = 25
        Me.txtSOCFExternalCFInvestingActivity.Text = "0"
        Me.txtSOCFExternalCFInvestingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSOCFVar
        '
        Me.txtSOCFVar.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFVar.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFVar.DecimalPoint = 0
        Me.txtSOCFVar.Enabled = False
        Me.txtSOCFVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFVar.Location = New System.Drawing.Point(463, 411)
        Me.txtSOCFVar.Name = "txtSOCFVar"
        Me.txtSOCFVar.ReadOnly = True
        Me.txtSOCFVar.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFVar.TabIndex = 44
        Me.txtSOCFVar.Text = "0"
        Me.txtSOCFVar.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSOCFExternalCFOperatingActivity
        '
        Me.txtSOCFExternalCFOperatingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFExternalCFOperatingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFExternalCFOperatingActivity.DecimalPoint = 0
        Me.txtSOCFExternalCFOperatingActivity.Enabled = False
        Me.txtSOCFExternalCFOperatingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFExternalCFOperatingActivity.Location = New System.Drawing.Point(311, 195)
        Me.txtSOCFExternalCFOperatingActivity.Name = "txtSOCFExternalCFOperatingActivity"
        Me.txtSOCFExternalCFOperatingActivity.ReadOnly = True
        Me.txtSOCFExternalCFOperatingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFExternalCFOperatingActivity.TabIndex = 24
        Me.txtSOCFExternalCFOperatingActivity.Text = "0"
        Me.txtSOCFExternalCFOperatingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOCFLineFIVE
        '
        Me.lblSOCFLineFIVE.AutoSize = True
        Me.lblSOCFLineFIVE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFLineFIVE.ForeColor = System.Drawing.Color.Gray
        Me.lblSOCFLineFIVE.Location = New System.Drawing.Point(449, 421)
        Me.lblSOCFLineFIVE.Name = "lblSOCFLineFIVE"
        Me.lblSOCFLineFIVE.Size = New System.Drawing.Size(147, 15)
        Me.lblSOCFLineFIVE.TabIndex = 45
        Me.lblSOCFLineFIVE.Text = "____________________"
        '
        'lblSOCFExternal
        '
        Me.lblSOCFExternal.AutoSize = True
        Me.lblSOCFExternal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFExternal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSOCFExternal.Location = New System.Drawing.Point(342, 40)
        Me.lblSOCFExternal.Name = "lblSOCFExternal"
        Me.lblSOCFExternal.Size = New System.Drawing.Size(60, 30)
        Me.lblSOCFExternal.TabIndex = 23
        Me.lblSOCFExternal.Text = "External" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "CF MV"
        Me.lblSOCFExternal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtSOCFBalCF
        '
        Me.txtSOCFBalCF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFBalCF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFBalCF.DecimalPoint = 0
        Me.txtSOCFBalCF.Enabled = False
        Me.txtSOCFBalCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFBalCF.Location = New System.Drawing.Point(463, 384)
        Me.txtSOCFBalCF.Name = "txtSOCFBalCF"
        Me.txtSOCFBalCF.ReadOnly = True
        Me.txtSOCFBalCF.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFBalCF.TabIndex = 42
        Me.txtSOCFBalCF.Text = "0"
        Me.txtSOCFBalCF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOCFLineFOUR
        '
        Me.lblSOCFLineFOUR.AutoSize = True
        Me.lblSOCFLineFOUR.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFLineFOUR.ForeColor = System.Drawing.Color.Gray
        Me.lblSOCFLineFOUR.Location = New System.Drawing.Point(449, 393)
        Me.lblSOCFLineFOUR.Name = "lblSOCFLineFOUR"
        Me.lblSOCFLineFOUR.Size = New System.Drawing.Size(147, 15)
        Me.lblSOCFLineFOUR.TabIndex = 43
        Me.lblSOCFLineFOUR.Text = "____________________"
        '
        'txtSOCFBalBF
        '
        Me.txtSOCFBalBF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFBalBF.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFBalBF.DecimalPoint = 0
        Me.txtSOCFBalBF.Enabled = False
        Me.txtSOCFBalBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFBalBF.Location = New System.Drawing.Point(463, 303)
        Me.txtSOCFBalBF.Name = "txtSOCFBalBF"
        Me.txtSOCFBalBF.ReadOnly = True
        Me.txtSOCFBalBF.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFBalBF.TabIndex = 38
        Me.txtSOCFBalBF.Text = "0"
        Me.txtSOCFBalBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOCFLineTHREE
        '
        Me.lblSOCFLineTHREE.AutoSize = True
        Me.lblSOCFLineTHREE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFLineTHREE.ForeColor = System.Drawing.Color.Gray
        Me.lblSOCFLineTHREE.Location = New System.Drawing.Point(449, 339)
        Me.lblSOCFLineTHREE.Name = "lblSOCFLineTHREE"
        Me.lblSOCFLineTHREE.Size = New System.Drawing.Size(147, 15)
        Me.lblSOCFLineTHREE.TabIndex = 40
        Me.lblSOCFLineTHREE.Text = "____________________"
        '
        'txtSOCFCFFinancingActivity
        '
        Me.txtSOCFCFFinancingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFCFFinancingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFCFFinancingActivity.DecimalPoint = 0
        Me.txtSOCFCFFinancingActivity.Enabled = False
        Me.txtSOCFCFFinancingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFCFFinancingActivity.Location = New System.Drawing.Point(463, 249)
        Me.txtSOCFCFFinancingActivity.Name = "txtSOCFCFFinancingActivity"
        Me.txtSOCFCFFinancingActivity.ReadOnly = True
        Me.txtSOCFCFFinancingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFCFFinancingActivity.TabIndex = 35
        Me.txtSOCFCFFinancingActivity.Text = "0"
        Me.txtSOCFCFFinancingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOCFLineTWO
        '
        Me.lblSOCFLineTWO.AutoSize = True
        Me.lblSOCFLineTWO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFLineTWO.ForeColor = System.Drawing.Color.Gray
        Me.lblSOCFLineTWO.Location = New System.Drawing.Point(449, 258)
        Me.lblSOCFLineTWO.Name = "lblSOCFLineTWO"
        Me.lblSOCFLineTWO.Size = New System.Drawing.Size(147, 15)
        Me.lblSOCFLineTWO.TabIndex = 36
        Me.lblSOCFLineTWO.Text = "____________________"
        '
        'txtSOCFNoncash
        '
        Me.txtSOCFNoncash.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFNoncash.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFNoncash.DecimalPoint = 0
        Me.txtSOCFNoncash.Enabled = False
        Me.txtSOCFNoncash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFNoncash.Location = New System.Drawing.Point(463, 114)
        Me.txtSOCFNoncash.Name = "txtSOCFNoncash"
        Me.txtSOCFNoncash.ReadOnly = True
        Me.txtSOCFNoncash.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFNoncash.TabIndex = 29
        Me.txtSOCFNoncash.Text = "0"
        Me.txtSOCFNoncash.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOCFLineONE
        '
        Me.lblSOCFLineONE.AutoSize = True
        Me.lblSOCFLineONE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFLineONE.ForeColor = System.Drawing.Color.Gray
        Me.lblSOCFLineONE.Location = New System.Drawing.Point(449, 123)
        Me.lblSOCFLineONE.Name = "lblSOCFLineONE"
        Me.lblSOCFLineONE.Size = New System.Drawing.Size(147, 15)
        Me.lblSOCFLineONE.TabIndex = 30
        Me.lblSOCFLineONE.Text = "____________________"
        '
        'btnSOCFBalCF
        '
        Me.btnSOCFBalCF.BackColor = System.Drawing.Color.Transparent
        Me.btnSOCFBalCF.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSOCFBalCF.Location = New System.Drawing.Point(277, 388)
        Me.btnSOCFBalCF.Name = "btnSOCFBalCF"
        Me.btnSOCFBalCF.NormalImage = My.Resources.Resources.Export_16
        Me.btnSOCFBalCF.Size = New System.Drawing.Size(16, 16)
        Me.btnSOCFBalCF.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSOCFBalCF.TabIndex = 22
        Me.btnSOCFBalCF.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnSOCFBalBF
        '
        Me.btnSOCFBalBF.BackColor = System.Drawing.Color.Transparent
        Me.btnSOCFBalBF.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSOCFBalBF.Location = New System.Drawing.Point(278, 305)
        Me.btnSOCFBalBF.Name = "btnSOCFBalBF"
        Me.btnSOCFBalBF.NormalImage = My.Resources.Resources.Export_16
        Me.btnSOCFBalBF.Size = New System.Drawing.Size(16, 16)
        Me.btnSOCFBalBF.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSOCFBalBF.TabIndex = 21
        Me.btnSOCFBalBF.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnSOCFCFFinancingActivity
        '
        Me.btnSOCFCFFinancingActivity.BackColor = System.Drawing.Color.Transparent
        Me.btnSOCFCFFinancingActivity.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSOCFCFFinancingActivity.Location = New System.Drawing.Point(278, 251)
        Me.btnSOCFCFFinancingActivity.Name = "btnSOCFCFFinancingActivity"
        Me.btnSOCFCFFinancingActivity.NormalImage = My.Resources.Resources.Export_16
        Me.btnSOCFCFFinancingActivity.Size = New System.Drawing.Size(16, 16)
        Me.btnSOCFCFFinancingActivity.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSOCFCFFinancingActivity.TabIndex = 20
        Me.btnSOCFCFFinancingActivity.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnSOCFCFInvestingActivity
        '
        Me.btnSOCFCFInvestingActivity.BackColor = System.Drawing.Color.Transparent
        Me.btnSOCFCFInvestingActivity.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSOCFCFInvestingActivity.Location = New System.Drawing.Point(278, 224)
        Me.btnSOCFCFInvestingActivity.Name = "btnSOCFCFInvestingActivity"
        Me.btnSOCFCFInvestingActivity.NormalImage = My.Resources.Resources.Export_16
        Me.btnSOCFCFInvestingActivity.Size = New System.Drawing.Size(16, 16)
        Me.btnSOCFCFInvestingActivity.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSOCFCFInvestingActivity.TabIndex = 19
        Me.btnSOCFCFInvestingActivity.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnSOCFCFOperatingActivity
        '
        Me.btnSOCFCFOperatingActivity.BackColor = System.Drawing.Color.Transparent
        Me.btnSOCFCFOperatingActivity.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSOCFCFOperatingActivity.Location = New System.Drawing.Point(278, 198)
        Me.btnSOCFCFOperatingActivity.Name = "btnSOCFCFOperatingActivity"
        Me.btnSOCFCFOperatingActivity.NormalImage = My.Resources.Resources.Export_16
        Me.btnSOCFCFOperatingActivity.Size = New System.Drawing.Size(16, 16)
        Me.btnSOCFCFOperatingActivity.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSOCFCFOperatingActivity.TabIndex = 18
        Me.btnSOCFCFOperatingActivity.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btnSOCFWorkingCapital
        '
        Me.btnSOCFWorkingCapital.BackColor = System.Drawing.Color.Transparent
        Me.btnSOCFWorkingCapital.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSOCFWorkingCapital.Location = New System.Drawing.Point(278, 173)
        Me.btnSOCFWorkingCapital.Name = "btnSOCFWorkingCapital"
        Me.btnSOCFWorkingCapital.NormalImage = My.Resources.Resources.Export_16
        Me.btnSOCFWorkingCapital.Size = New System.Drawing.Size(16, 16)
        Me.btnSOCFWorkingCapital.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSOCFWorkingCapital.TabIndex = 17
        Me.btnSOCFWorkingCapital.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSOCFWorkingCapital.Visible = False
        '
        'btnSOCFNoncash
        '
        Me.btnSOCFNoncash.BackColor = System.Drawing.Color.Transparent
        Me.btnSOCFNoncash.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSOCFNoncash.Location = New System.Drawing.Point(278, 117)
        Me.btnSOCFNoncash.Name = "btnSOCFNoncash"
        Me.btnSOCFNoncash.NormalImage = My.Resources.Resources.Export_16
        Me.btnSOCFNoncash.Size = New System.Drawing.Size(16, 16)
        Me.btnSOCFNoncash.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSOCFNoncash.TabIndex = 16
        Me.btnSOCFNoncash.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblSOCFTotal
        '
        Me.lblSOCFTotal.AutoSize = True
        Me.lblSOCFTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFTotal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSOCFTotal.Location = New System.Drawing.Point(501, 40)
        Me.lblSOCFTotal.Name = "lblSOCFTotal"
        Me.lblSOCFTotal.Size = New System.Drawing.Size(39, 15)
        Me.lblSOCFTotal.TabIndex = 27
        Me.lblSOCFTotal.Text = "Total"
        Me.lblSOCFTotal.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtSOCFEnd
        '
        Me.txtSOCFEnd.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFEnd.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFEnd.DecimalPoint = 0
        Me.txtSOCFEnd.Enabled = False
        Me.txtSOCFEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFEnd.Location = New System.Drawing.Point(463, 357)
        Me.txtSOCFEnd.Name = "txtSOCFEnd"
        Me.txtSOCFEnd.ReadOnly = True
        Me.txtSOCFEnd.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFEnd.TabIndex = 41
        Me.txtSOCFEnd.Text = "0"
        Me.txtSOCFEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSOCFNetIncreaseDescrese
        '
        Me.txtSOCFNetIncreaseDescrese.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFNetIncreaseDescrese.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFNetIncreaseDescrese.DecimalPoint = 0
        Me.txtSOCFNetIncreaseDescrese.Enabled = False
        Me.txtSOCFNetIncreaseDescrese.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFNetIncreaseDescrese.Location = New System.Drawing.Point(463, 276)
        Me.txtSOCFNetIncreaseDescrese.Name = "txtSOCFNetIncreaseDescrese"
        Me.txtSOCFNetIncreaseDescrese.ReadOnly = True
        Me.txtSOCFNetIncreaseDescrese.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFNetIncreaseDescrese.TabIndex = 37
        Me.txtSOCFNetIncreaseDescrese.Text = "0"
        Me.txtSOCFNetIncreaseDescrese.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSOCFCFInvestingActivity
        '
        Me.txtSOCFCFInvestingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFCFInvestingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFCFInvestingActivity.DecimalPoint = 0
        Me.txtSOCFCFInvestingActivity.Enabled = False
        Me.txtSOCFCFInvestingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFCFInvestingActivity.Location = New System.Drawing.Point(463, 222)
        Me.txtSOCFCFInvestingActivity.Name = "txtSOCFCFInvestingActivity"
        Me.txtSOCFCFInvestingActivity.ReadOnly = True
        Me.txtSOCFCFInvestingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFCFInvestingActivity.TabIndex = 34
        Me.txtSOCFCFInvestingActivity.Text = "0"
        Me.txtSOCFCFInvestingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSOCFCFOperatingActivity
        '
        Me.txtSOCFCFOperatingActivity.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFCFOperatingActivity.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFCFOperatingActivity.DecimalPoint = 0
        Me.txtSOCFCFOperatingActivity.Enabled = False
        Me.txtSOCFCFOperatingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFCFOperatingActivity.Location = New System.Drawing.Point(463, 195)
        Me.txtSOCFCFOperatingActivity.Name = "txtSOCFCFOperatingActivity"
        Me.txtSOCFCFOperatingActivity.ReadOnly = True
        Me.txtSOCFCFOperatingActivity.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFCFOperatingActivity.TabIndex = 33
        Me.txtSOCFCFOperatingActivity.Text = "0"
        Me.txtSOCFCFOperatingActivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSOCFWorkingCapital
        '
        Me.txtSOCFWorkingCapital.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFWorkingCapital.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFWorkingCapital.DecimalPoint = 0
        Me.txtSOCFWorkingCapital.Enabled = False
        Me.txtSOCFWorkingCapital.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFWorkingCapital.Location = New System.Drawing.Point(463, 168)
        Me.txtSOCFWorkingCapital.Name = "txtSOCFWorkingCapital"
        Me.txtSOCFWorkingCapital.ReadOnly = True
        Me.txtSOCFWorkingCapital.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFWorkingCapital.TabIndex = 32
        Me.txtSOCFWorkingCapital.Text = "0"
        Me.txtSOCFWorkingCapital.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSOCFOperating
        '
        Me.txtSOCFOperating.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFOperating.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFOperating.DecimalPoint = 0
        Me.txtSOCFOperating.Enabled = False
        Me.txtSOCFOperating.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFOperating.Location = New System.Drawing.Point(463, 141)
        Me.txtSOCFOperating.Name = "txtSOCFOperating"
        Me.txtSOCFOperating.ReadOnly = True
        Me.txtSOCFOperating.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFOperating.TabIndex = 31
        Me.txtSOCFOperating.Text = "0"
        Me.txtSOCFOperating.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSOCFProfit
        '
        Me.txtSOCFProfit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtSOCFProfit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtSOCFProfit.DecimalPoint = 0
        Me.txtSOCFProfit.Enabled = False
        Me.txtSOCFProfit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSOCFProfit.Location = New System.Drawing.Point(463, 87)
        Me.txtSOCFProfit.Name = "txtSOCFProfit"
        Me.txtSOCFProfit.ReadOnly = True
        Me.txtSOCFProfit.Size = New System.Drawing.Size(120, 21)
        Me.txtSOCFProfit.TabIndex = 28
        Me.txtSOCFProfit.Text = "0"
        Me.txtSOCFProfit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSOCFEffect
        '
        Me.lblSOCFEffect.AutoSize = True
        Me.lblSOCFEffect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFEffect.Location = New System.Drawing.Point(29, 333)
        Me.lblSOCFEffect.Name = "lblSOCFEffect"
        Me.lblSOCFEffect.Size = New System.Drawing.Size(181, 15)
        Me.lblSOCFEffect.TabIndex = 12
        Me.lblSOCFEffect.Text = "Effect of exchange rate changes"
        '
        'lblSOCFNetIncreaseDescrese
        '
        Me.lblSOCFNetIncreaseDescrese.AutoSize = True
        Me.lblSOCFNetIncreaseDescrese.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFNetIncreaseDescrese.Location = New System.Drawing.Point(29, 279)
        Me.lblSOCFNetIncreaseDescrese.Name = "lblSOCFNetIncreaseDescrese"
        Me.lblSOCFNetIncreaseDescrese.Size = New System.Drawing.Size(138, 15)
        Me.lblSOCFNetIncreaseDescrese.TabIndex = 10
        Me.lblSOCFNetIncreaseDescrese.Text = "Net increase/(decrease)"
        '
        'lblSOCFCFFinancingActivity
        '
        Me.lblSOCFCFFinancingActivity.AutoSize = True
        Me.lblSOCFCFFinancingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFCFFinancingActivity.Location = New System.Drawing.Point(29, 252)
        Me.lblSOCFCFFinancingActivity.Name = "lblSOCFCFFinancingActivity"
        Me.lblSOCFCFFinancingActivity.Size = New System.Drawing.Size(196, 15)
        Me.lblSOCFCFFinancingActivity.TabIndex = 9
        Me.lblSOCFCFFinancingActivity.Text = "Cash flows from financing activities"
        '
        'lblSOCFBalCF
        '
        Me.lblSOCFBalCF.AutoSize = True
        Me.lblSOCFBalCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFBalCF.Location = New System.Drawing.Point(29, 388)
        Me.lblSOCFBalCF.Name = "lblSOCFBalCF"
        Me.lblSOCFBalCF.Size = New System.Drawing.Size(112, 15)
        Me.lblSOCFBalCF.TabIndex = 14
        Me.lblSOCFBalCF.Text = "Bal c/f as per SOFP"
        '
        'lblSOCFBalBF
        '
        Me.lblSOCFBalBF.AutoSize = True
        Me.lblSOCFBalBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFBalBF.Location = New System.Drawing.Point(29, 306)
        Me.lblSOCFBalBF.Name = "lblSOCFBalBF"
        Me.lblSOCFBalBF.Size = New System.Drawing.Size(113, 15)
        Me.lblSOCFBalBF.TabIndex = 11
        Me.lblSOCFBalBF.Text = "Bal b/f as per SOFP"
        '
        'lblSOCFOperating
        '
        Me.lblSOCFOperating.AutoSize = True
        Me.lblSOCFOperating.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFOperating.Location = New System.Drawing.Point(29, 145)
        Me.lblSOCFOperating.Name = "lblSOCFOperating"
        Me.lblSOCFOperating.Size = New System.Drawing.Size(129, 15)
        Me.lblSOCFOperating.TabIndex = 5
        Me.lblSOCFOperating.Text = "Operating Profit/(Loss)"
        '
        'lblSOCFNoncash
        '
        Me.lblSOCFNoncash.AutoSize = True
        Me.lblSOCFNoncash.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFNoncash.Location = New System.Drawing.Point(29, 117)
        Me.lblSOCFNoncash.Name = "lblSOCFNoncash"
        Me.lblSOCFNoncash.Size = New System.Drawing.Size(175, 15)
        Me.lblSOCFNoncash.TabIndex = 4
        Me.lblSOCFNoncash.Text = "Adj: Non-cash, Inv/Fin (Inc)/Exp"
        '
        'lblSOCFProfit
        '
        Me.lblSOCFProfit.AutoSize = True
        Me.lblSOCFProfit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFProfit.Location = New System.Drawing.Point(29, 90)
        Me.lblSOCFProfit.Name = "lblSOCFProfit"
        Me.lblSOCFProfit.Size = New System.Drawing.Size(126, 15)
        Me.lblSOCFProfit.TabIndex = 3
        Me.lblSOCFProfit.Text = "Profit/Loss Before Tax"
        '
        'lblSOCFCFInvestingActivity
        '
        Me.lblSOCFCFInvestingActivity.AutoSize = True
        Me.lblSOCFCFInvestingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFCFInvestingActivity.Location = New System.Drawing.Point(29, 225)
        Me.lblSOCFCFInvestingActivity.Name = "lblSOCFCFInvestingActivity"
        Me.lblSOCFCFInvestingActivity.Size = New System.Drawing.Size(194, 15)
        Me.lblSOCFCFInvestingActivity.TabIndex = 8
        Me.lblSOCFCFInvestingActivity.Text = "Cash flows from investing activities"
        '
        'lblSOCFCFOperatingActivity
        '
        Me.lblSOCFCFOperatingActivity.AutoSize = True
        Me.lblSOCFCFOperatingActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFCFOperatingActivity.Location = New System.Drawing.Point(29, 199)
        Me.lblSOCFCFOperatingActivity.Name = "lblSOCFCFOperatingActivity"
        Me.lblSOCFCFOperatingActivity.Size = New System.Drawing.Size(198, 15)
        Me.lblSOCFCFOperatingActivity.TabIndex = 7
        Me.lblSOCFCFOperatingActivity.Text = "Cash flows from operating activities"
        '
        'lblSOCFWorkingCapital
        '
        Me.lblSOCFWorkingCapital.AutoSize = True
        Me.lblSOCFWorkingCapital.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCFWorkingCapital.Location = New System.Drawing.Point(29, 172)
        Me.lblSOCFWorkingCapital.Name = "lblSOCFWorkingCapital"
        Me.lblSOCFWorkingCapital.Size = New System.Drawing.Size(148, 15)
        Me.lblSOCFWorkingCapital.TabIndex = 6
        Me.lblSOCFWorkingCapital.Text = "Change in working capital"
        '
        'lblSOCFLine
        '
        Me.lblSOCFLine.AutoSize = True
        Me.lblSOCFLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSOCFLine.Location = New System.Drawing.Point(230, 6)
        Me.lblSOCFLine.Name = "lblSOCFLine"
        Me.lblSOCFLine.Size = New System.Drawing.Size(709, 13)
        Me.lblSOCFLine.TabIndex = 2
        Me.lblSOCFLine.Text = "________________________________________________________________________________" & _
            "_____________________________________"
        '
        'lblSOCF
        '
        Me.lblSOCF.AutoSize = True
        Me.lblSOCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSOCF.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSOCF.Location = New System.Drawing.Point(5, 7)
        Me.lblSOCF.Name = "lblSOCF"
        Me.lblSOCF.Size = New System.Drawing.Size(222, 15)
        Me.lblSOCF.TabIndex = 1
        Me.lblSOCF.Text = "Statement of Cash Flow Summary"
        '
        'btnRetrieveAll
        '
        Me.btnRetrieveAll.Location = New System.Drawing.Point(846, 90)
        Me.btnRetrieveAll.Name = "btnRetrieveAll"
        Me.btnRetrieveAll.Size = New System.Drawing.Size(75, 23)
        Me.btnRetrieveAll.TabIndex = 12
        Me.btnRetrieveAll.Text = "Retrieve All"
        Me.btnRetrieveAll.UseVisualStyleBackColor = True
        '
        'cboOptionType
        '
        Me.cboOptionType.AddFormDescription = ""
        Me.cboOptionType.AddFormName = ""
        Me.cboOptionType.AllowTextValidating = True
        Me.cboOptionType.assemblyName = ""
        Me.cboOptionType.BackColor = System.Drawing.Color.Transparent
        Me.cboOptionType.ConnectionString = Nothing
        Me.cboOptionType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOptionType.DecimalPoint = 0
        Me.cboOptionType.IncludeField = Nothing
        Me.cboOptionType.IncludeID = False
        Me.cboOptionType.Location = New System.Drawing.Point(639, 55)
        Me.cboOptionType.LookupDataBinding = Nothing
        Me.cboOptionType.MaxLength = Nothing
        Me.cboOptionType.Name = "cboOptionType"
        Me.cboOptionType.OrderBy = Nothing
        Me.cboOptionType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOptionType.ReturnValue = Nothing
        Me.cboOptionType.RowsPerPage = 0
        Me.cboOptionType.SetQuerry = Nothing
        Me.cboOptionType.Size = New System.Drawing.Size(280, 21)
        Me.cboOptionType.StarRankingField = Nothing
        Me.cboOptionType.TabIndex = 10
        Me.cboOptionType.WhereClause = Nothing
        '
        'lblOptionType
        '
        Me.lblOptionType.AutoSize = True
        Me.lblOptionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptionType.Location = New System.Drawing.Point(547, 58)
        Me.lblOptionType.Name = "lblOptionType"
        Me.lblOptionType.Size = New System.Drawing.Size(62, 15)
        Me.lblOptionType.TabIndex = 9
        Me.lblOptionType.Text = "Data Type"
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(17, 82)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 6
        Me.lblDesc.Text = "Description"
        '
        'txtDesc
        '
        Me.txtDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDesc.Location = New System.Drawing.Point(104, 79)
        Me.txtDesc.MaxLength = 100
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(280, 20)
        Me.txtDesc.TabIndex = 7
        Me.txtDesc.Tag = "Description"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(17, 58)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(104, 55)
        Me.txtCode.MaxLength = 20
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 4
        Me.txtCode.Tag = "Code"
        '
        'btnGenerateCode
        '
        Me.btnGenerateCode.Location = New System.Drawing.Point(398, 54)
        Me.btnGenerateCode.Name = "btnGenerateCode"
        Me.btnGenerateCode.Size = New System.Drawing.Size(120, 23)
        Me.btnGenerateCode.TabIndex = 5
        Me.btnGenerateCode.Text = "Generate Code"
        Me.btnGenerateCode.UseVisualStyleBackColor = True
        '
        'btnGenerateDesc
        '
        Me.btnGenerateDesc.Location = New System.Drawing.Point(398, 78)
        Me.btnGenerateDesc.Name = "btnGenerateDesc"
        Me.btnGenerateDesc.Size = New System.Drawing.Size(120, 23)
        Me.btnGenerateDesc.TabIndex = 8
        Me.btnGenerateDesc.Text = "Generate Description"
        Me.btnGenerateDesc.UseVisualStyleBackColor = True
        '
        'Trx_CFReconWorkingTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 611)
        Me.Name = "Trx_CFReconWorkingTool"
        Me.Text = "Trx_CFReconWorkingTool"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabCFReconWorking.ResumeLayout(False)
        Me.TabSelection.ResumeLayout(False)
        Me.bpnlCFSelection.ResumeLayout(False)
        Me.bpnlCFSelection.PerformLayout()
        Me.TabReconWorking.ResumeLayout(False)
        Me.bpnlReconWorkings.ResumeLayout(False)
        Me.bpnlReconWorkings.PerformLayout()
        CType(Me.dgvReconWorking, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabMov.ResumeLayout(False)
        Me.bpnlMov.ResumeLayout(False)
        Me.bpnlMov.PerformLayout()
        Me.TabSOCF.ResumeLayout(False)
        Me.bpnlSOCF.ResumeLayout(False)
        Me.bpnlSOCF.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents cboSubCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents btnSOCFEffect As VbPowerPack.ImageButton
    Friend WithEvents btnSOCFProfit As VbPowerPack.ImageButton
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents lblSOCFTitle As System.Windows.Forms.Label
    Friend WithEvents lblSOCFEnd As System.Windows.Forms.Label
    Friend WithEvents lblSOCFVar As System.Windows.Forms.Label
    Friend WithEvents txtSOCFVar As DrateTix.FMerge_NumberBox
    Friend WithEvents lblSOCFLineFIVE As System.Windows.Forms.Label
    Friend WithEvents txtSOCFBalCF As DrateTix.FMerge_NumberBox
    Friend WithEvents lblSOCFLineFOUR As System.Windows.Forms.Label
    Friend WithEvents lblSOCFLineTHREE As System.Windows.Forms.Label
    Friend WithEvents txtSOCFEnd As DrateTix.FMerge_NumberBox
    Friend WithEvents btnGenerateCode As System.Windows.Forms.Button
    Friend WithEvents btnGenerateDesc As System.Windows.Forms.Button
End Class
