Partial Class W_SetupEntity
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents rbtnUltimateHolding As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnOtherInvestment As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAssociated As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnSubsidiary As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnPartnership As System.Windows.Forms.RadioButton
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents btnNextEntityType As System.Windows.Forms.Button
    Friend WithEvents btnBackEntityType As System.Windows.Forms.Button
    Friend WithEvents grpEntityPercentage As System.Windows.Forms.GroupBox
    Friend WithEvents txtParvalue As DrateTix.FMerge_NumberBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtNoofShare As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalShare As DrateTix.FMerge_NumberBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents btnNextPercentage As System.Windows.Forms.Button
    Friend WithEvents btnBackPercentage As System.Windows.Forms.Button
    Friend WithEvents grpEntityPeriod As System.Windows.Forms.GroupBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents dtpStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents btnNextPeriod As System.Windows.Forms.Button
    Friend WithEvents btnBackPeriod As System.Windows.Forms.Button
    Friend WithEvents grpBusinessType As System.Windows.Forms.GroupBox
    Friend WithEvents dgvBusinessType As DrateTix.FMerge_DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnNextBusinessType As System.Windows.Forms.Button
    Friend WithEvents btnBackBusinessType As System.Windows.Forms.Button
    Friend WithEvents grpRegion As System.Windows.Forms.GroupBox
    Friend WithEvents dgvRegion As DrateTix.FMerge_DataGridView
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnNextRegion As System.Windows.Forms.Button
    Friend WithEvents btnBackRegion As System.Windows.Forms.Button
    Friend WithEvents grpCountry As System.Windows.Forms.GroupBox
    Friend WithEvents dgvCountry As DrateTix.FMerge_DataGridView
    Friend WithEvents btnNextCountry As System.Windows.Forms.Button
    Friend WithEvents btnBackCountry As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents grpPeriod As System.Windows.Forms.GroupBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultBusiness As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents cboBusinessSegment As System.Windows.Forms.ComboBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents lblBusinessSegment As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultCustAssets As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboCustomerAssets As System.Windows.Forms.ComboBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lblCustomerAssets As System.Windows.Forms.Label
    Friend WithEvents cboDefaultCustLoc As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cboCustomerLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblCustomerLocation As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnNextDefault As System.Windows.Forms.Button
    Friend WithEvents btnBackDefault As System.Windows.Forms.Button
    Friend WithEvents grpProgress As System.Windows.Forms.GroupBox
    Friend WithEvents lblstatus As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label43 = New System.Windows.Forms.Label
        Me.FMerge_Panel1 = New FMergeControl.FMerge_Panel
        Me.grpWelcome = New System.Windows.Forms.GroupBox
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label214 = New System.Windows.Forms.Label
        Me.Label215 = New System.Windows.Forms.Label
        Me.Label216 = New System.Windows.Forms.Label
        Me.Label217 = New System.Windows.Forms.Label
        Me.Label218 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.FMerge_Panel2 = New FMergeControl.FMerge_Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.grpEntityInfo = New System.Windows.Forms.GroupBox
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label209 = New System.Windows.Forms.Label
        Me.Label210 = New System.Windows.Forms.Label
        Me.Label211 = New System.Windows.Forms.Label
        Me.Label212 = New System.Windows.Forms.Label
        Me.Label213 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblCompanyHeader = New System.Windows.Forms.Label
        Me.lblCompanyInfo = New System.Windows.Forms.Label
        Me.lblEntityID = New System.Windows.Forms.Label
        Me.txtEntityID = New DrateTix.FMerge_TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New DrateTix.FMerge_TextBox
        Me.lblShortName = New System.Windows.Forms.Label
        Me.txtShortName = New DrateTix.FMerge_TextBox
        Me.lblCompRegNo = New System.Windows.Forms.Label
        Me.txtCompRegNo = New DrateTix.FMerge_TextBox
        Me.lblImmediateHolding = New System.Windows.Forms.Label
        Me.cbogroup = New DrateTix.FMerge_LookUp
        Me.lblImmediateHoldingInfo = New System.Windows.Forms.Label
        Me.btnBackEntityInfo = New System.Windows.Forms.Button
        Me.btnNextEntityInfo = New System.Windows.Forms.Button
        Me.grpEntityGroup = New System.Windows.Forms.GroupBox
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label204 = New System.Windows.Forms.Label
        Me.Label205 = New System.Windows.Forms.Label
        Me.Label206 = New System.Windows.Forms.Label
        Me.Label207 = New System.Windows.Forms.Label
        Me.Label208 = New System.Windows.Forms.Label
        Me.Label237 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.rbtnYes = New System.Windows.Forms.RadioButton
        Me.rbtnNo = New System.Windows.Forms.RadioButton
        Me.btnBackGroup = New System.Windows.Forms.Button
        Me.btnNextGroup = New System.Windows.Forms.Button
        Me.grpEntityIsGroup = New System.Windows.Forms.GroupBox
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label199 = New System.Windows.Forms.Label
        Me.Label200 = New System.Windows.Forms.Label
        Me.Label201 = New System.Windows.Forms.Label
        Me.Label202 = New System.Windows.Forms.Label
        Me.Label203 = New System.Windows.Forms.Label
        Me.Label238 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtGroupName = New DrateTix.FMerge_TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtGroupShortName = New DrateTix.FMerge_TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.chkShowDetail = New System.Windows.Forms.CheckBox
        Me.btnBackIsGroup = New System.Windows.Forms.Button
        Me.btnNextIsGroup = New System.Windows.Forms.Button
        Me.grpEntityType = New System.Windows.Forms.GroupBox
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label89 = New System.Windows.Forms.Label
        Me.Label194 = New System.Windows.Forms.Label
        Me.Label195 = New System.Windows.Forms.Label
        Me.Label196 = New System.Windows.Forms.Label
        Me.Label197 = New System.Windows.Forms.Label
        Me.Label198 = New System.Windows.Forms.Label
        Me.Label239 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.rbtnUltimateHolding = New System.Windows.Forms.RadioButton
        Me.rbtnSubsidiary = New System.Windows.Forms.RadioButton
        Me.rbtnAssociated = New System.Windows.Forms.RadioButton
        Me.rbtnPartnership = New System.Windows.Forms.RadioButton
        Me.rbtnOtherInvestment = New System.Windows.Forms.RadioButton
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.cboCurrency = New DrateTix.FMerge_LookUp
        Me.grbxCurrency = New System.Windows.Forms.GroupBox
        Me.lblCurrConversion = New System.Windows.Forms.Label
        Me.rbtnMovementRate = New System.Windows.Forms.RadioButton
        Me.rbtnYTDRate = New System.Windows.Forms.RadioButton
        Me.btnBackEntityType = New System.Windows.Forms.Button
        Me.btnNextEntityType = New System.Windows.Forms.Button
        Me.grpEntityPeriod = New System.Windows.Forms.GroupBox
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label90 = New System.Windows.Forms.Label
        Me.Label91 = New System.Windows.Forms.Label
        Me.Label92 = New System.Windows.Forms.Label
        Me.Label93 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.Label95 = New System.Windows.Forms.Label
        Me.Label96 = New System.Windows.Forms.Label
        Me.Label97 = New System.Windows.Forms.Label
        Me.Label189 = New System.Windows.Forms.Label
        Me.Label190 = New System.Windows.Forms.Label
        Me.Label191 = New System.Windows.Forms.Label
        Me.Label192 = New System.Windows.Forms.Label
        Me.Label193 = New System.Windows.Forms.Label
        Me.Label242 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.dtpStart = New System.Windows.Forms.DateTimePicker
        Me.lblActualAcqDate = New System.Windows.Forms.Label
        Me.dtpActualAcqDate = New System.Windows.Forms.DateTimePicker
        Me.btnBackPeriod = New System.Windows.Forms.Button
        Me.btnNextPeriod = New System.Windows.Forms.Button
        Me.grpEntityPercentage = New System.Windows.Forms.GroupBox
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label98 = New System.Windows.Forms.Label
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label100 = New System.Windows.Forms.Label
        Me.Label101 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.Label104 = New System.Windows.Forms.Label
        Me.Label105 = New System.Windows.Forms.Label
        Me.Label184 = New System.Windows.Forms.Label
        Me.Label185 = New System.Windows.Forms.Label
        Me.Label186 = New System.Windows.Forms.Label
        Me.Label187 = New System.Windows.Forms.Label
        Me.Label188 = New System.Windows.Forms.Label
        Me.Label241 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.txtTotalShare = New DrateTix.FMerge_NumberBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtNoofShare = New DrateTix.FMerge_NumberBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.txtParvalue = New DrateTix.FMerge_NumberBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.lblEntityAssociateCost = New System.Windows.Forms.Label
        Me.txtEntityAssociateCost = New DrateTix.FMerge_NumberBox
        Me.lblAssociateCost = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtExchangeRate = New DrateTix.FMerge_NumberBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.txtTotalInvestmentCost = New DrateTix.FMerge_NumberBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.btnBackPercentage = New System.Windows.Forms.Button
        Me.btnNextPercentage = New System.Windows.Forms.Button
        Me.grpDirectIndirect = New System.Windows.Forms.GroupBox
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label106 = New System.Windows.Forms.Label
        Me.Label107 = New System.Windows.Forms.Label
        Me.Label108 = New System.Windows.Forms.Label
        Me.Label109 = New System.Windows.Forms.Label
        Me.Label110 = New System.Windows.Forms.Label
        Me.Label111 = New System.Windows.Forms.Label
        Me.Label112 = New System.Windows.Forms.Label
        Me.Label113 = New System.Windows.Forms.Label
        Me.Label179 = New System.Windows.Forms.Label
        Me.Label180 = New System.Windows.Forms.Label
        Me.Label181 = New System.Windows.Forms.Label
        Me.Label182 = New System.Windows.Forms.Label
        Me.Label183 = New System.Windows.Forms.Label
        Me.Label244 = New System.Windows.Forms.Label
        Me.Label240 = New System.Windows.Forms.Label
        Me.lblImediate = New System.Windows.Forms.Label
        Me.txtImmediateHolding = New DrateTix.FMerge_NumberBox
        Me.Label219 = New System.Windows.Forms.Label
        Me.lblIntermediate = New System.Windows.Forms.Label
        Me.txtIntermediateHolding = New DrateTix.FMerge_NumberBox
        Me.Label220 = New System.Windows.Forms.Label
        Me.lblUltimate = New System.Windows.Forms.Label
        Me.txtUltimateHolding = New DrateTix.FMerge_NumberBox
        Me.Label234 = New System.Windows.Forms.Label
        Me.Label235 = New System.Windows.Forms.Label
        Me.Label236 = New System.Windows.Forms.Label
        Me.btnDirectBack = New System.Windows.Forms.Button
        Me.btnDirectNext = New System.Windows.Forms.Button
        Me.grpBusinessType = New System.Windows.Forms.GroupBox
        Me.BlendPanel10 = New VbPowerPack.BlendPanel
        Me.Label114 = New System.Windows.Forms.Label
        Me.Label115 = New System.Windows.Forms.Label
        Me.Label116 = New System.Windows.Forms.Label
        Me.Label117 = New System.Windows.Forms.Label
        Me.Label118 = New System.Windows.Forms.Label
        Me.Label119 = New System.Windows.Forms.Label
        Me.Label120 = New System.Windows.Forms.Label
        Me.Label121 = New System.Windows.Forms.Label
        Me.Label122 = New System.Windows.Forms.Label
        Me.Label175 = New System.Windows.Forms.Label
        Me.Label176 = New System.Windows.Forms.Label
        Me.Label177 = New System.Windows.Forms.Label
        Me.Label178 = New System.Windows.Forms.Label
        Me.Label245 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.dgvBusinessType = New DrateTix.FMerge_DataGridView
        Me.btnBackBusinessType = New System.Windows.Forms.Button
        Me.btnNextBusinessType = New System.Windows.Forms.Button
        Me.grpRegion = New System.Windows.Forms.GroupBox
        Me.BlendPanel11 = New VbPowerPack.BlendPanel
        Me.Label123 = New System.Windows.Forms.Label
        Me.Label124 = New System.Windows.Forms.Label
        Me.Label125 = New System.Windows.Forms.Label
        Me.Label126 = New System.Windows.Forms.Label
        Me.Label127 = New System.Windows.Forms.Label
        Me.Label128 = New System.Windows.Forms.Label
        Me.Label129 = New System.Windows.Forms.Label
        Me.Label130 = New System.Windows.Forms.Label
        Me.Label131 = New System.Windows.Forms.Label
        Me.Label132 = New System.Windows.Forms.Label
        Me.Label172 = New System.Windows.Forms.Label
        Me.Label173 = New System.Windows.Forms.Label
        Me.Label174 = New System.Windows.Forms.Label
        Me.Label246 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.dgvRegion = New DrateTix.FMerge_DataGridView
        Me.btnBackRegion = New System.Windows.Forms.Button
        Me.btnNextRegion = New System.Windows.Forms.Button
        Me.grpCountry = New System.Windows.Forms.GroupBox
        Me.BlendPanel12 = New VbPowerPack.BlendPanel
        Me.Label133 = New System.Windows.Forms.Label
        Me.Label134 = New System.Windows.Forms.Label
        Me.Label135 = New System.Windows.Forms.Label
        Me.Label136 = New System.Windows.Forms.Label
        Me.Label137 = New System.Windows.Forms.Label
        Me.Label138 = New System.Windows.Forms.Label
        Me.Label139 = New System.Windows.Forms.Label
        Me.Label140 = New System.Windows.Forms.Label
        Me.Label141 = New System.Windows.Forms.Label
        Me.Label142 = New System.Windows.Forms.Label
        Me.Label143 = New System.Windows.Forms.Label
        Me.Label170 = New System.Windows.Forms.Label
        Me.Label171 = New System.Windows.Forms.Label
        Me.Label247 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.dgvCountry = New DrateTix.FMerge_DataGridView
        Me.btnBackCountry = New System.Windows.Forms.Button
        Me.btnNextCountry = New System.Windows.Forms.Button
        Me.grpPeriod = New System.Windows.Forms.GroupBox
        Me.BlendPanel13 = New VbPowerPack.BlendPanel
        Me.Label144 = New System.Windows.Forms.Label
        Me.Label145 = New System.Windows.Forms.Label
        Me.Label146 = New System.Windows.Forms.Label
        Me.Label147 = New System.Windows.Forms.Label
        Me.Label148 = New System.Windows.Forms.Label
        Me.Label149 = New System.Windows.Forms.Label
        Me.Label150 = New System.Windows.Forms.Label
        Me.Label151 = New System.Windows.Forms.Label
        Me.Label152 = New System.Windows.Forms.Label
        Me.Label153 = New System.Windows.Forms.Label
        Me.Label154 = New System.Windows.Forms.Label
        Me.Label155 = New System.Windows.Forms.Label
        Me.Label169 = New System.Windows.Forms.Label
        Me.Label248 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblCustomerLocation = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.cboDefaultCustLoc = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cboCustomerLocation = New System.Windows.Forms.ComboBox
        Me.lblCustomerAssets = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.cboDefaultCustAssets = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.cboCustomerAssets = New System.Windows.Forms.ComboBox
        Me.lblBusinessSegment = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.cboDefaultBusiness = New System.Windows.Forms.ComboBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.cboBusinessSegment = New System.Windows.Forms.ComboBox
        Me.btnBackDefault = New System.Windows.Forms.Button
        Me.btnNextDefault = New System.Windows.Forms.Button
        Me.grpProgress = New System.Windows.Forms.GroupBox
        Me.BlendPanel14 = New VbPowerPack.BlendPanel
        Me.Label156 = New System.Windows.Forms.Label
        Me.Label157 = New System.Windows.Forms.Label
        Me.Label158 = New System.Windows.Forms.Label
        Me.Label159 = New System.Windows.Forms.Label
        Me.Label160 = New System.Windows.Forms.Label
        Me.Label161 = New System.Windows.Forms.Label
        Me.Label162 = New System.Windows.Forms.Label
        Me.Label163 = New System.Windows.Forms.Label
        Me.Label164 = New System.Windows.Forms.Label
        Me.Label165 = New System.Windows.Forms.Label
        Me.Label166 = New System.Windows.Forms.Label
        Me.Label167 = New System.Windows.Forms.Label
        Me.Label168 = New System.Windows.Forms.Label
        Me.Label249 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.lblstatus = New System.Windows.Forms.Label
        Me.btnNextProgress = New System.Windows.Forms.Button
        Me.grpFinished = New System.Windows.Forms.GroupBox
        Me.BlendPanel15 = New VbPowerPack.BlendPanel
        Me.Label221 = New System.Windows.Forms.Label
        Me.Label222 = New System.Windows.Forms.Label
        Me.Label223 = New System.Windows.Forms.Label
        Me.Label224 = New System.Windows.Forms.Label
        Me.Label225 = New System.Windows.Forms.Label
        Me.Label226 = New System.Windows.Forms.Label
        Me.Label227 = New System.Windows.Forms.Label
        Me.Label228 = New System.Windows.Forms.Label
        Me.Label229 = New System.Windows.Forms.Label
        Me.Label230 = New System.Windows.Forms.Label
        Me.Label231 = New System.Windows.Forms.Label
        Me.Label232 = New System.Windows.Forms.Label
        Me.Label233 = New System.Windows.Forms.Label
        Me.Label243 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnFinished = New System.Windows.Forms.Button
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BlendPanel1.SuspendLayout()
        Me.FMerge_Panel1.SuspendLayout()
        Me.grpWelcome.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.grpEntityInfo.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.grpEntityGroup.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.grpEntityIsGroup.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.grpEntityType.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.grpEntityPeriod.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.grpEntityPercentage.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.grpDirectIndirect.SuspendLayout()
        Me.BlendPanel9.SuspendLayout()
        Me.grpBusinessType.SuspendLayout()
        Me.BlendPanel10.SuspendLayout()
        Me.grpRegion.SuspendLayout()
        Me.BlendPanel11.SuspendLayout()
        Me.grpCountry.SuspendLayout()
        Me.BlendPanel12.SuspendLayout()
        Me.grpPeriod.SuspendLayout()
        Me.BlendPanel13.SuspendLayout()
        Me.grpProgress.SuspendLayout()
        Me.BlendPanel14.SuspendLayout()
        Me.grpFinished.SuspendLayout()
        Me.BlendPanel15.SuspendLayout()
        Me.FMerge_Panel2.SuspendLayout()
        Me.grbxCurrency.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label43)
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(979, 87)
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(20, 20)
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "Entity Setup"
        '
        'FMerge_Panel1
        '
        Me.FMerge_Panel1.Controls.Add(Me.grpWelcome)
        Me.FMerge_Panel1.Controls.Add(Me.grpEntityInfo)
        Me.FMerge_Panel1.Controls.Add(Me.grpEntityGroup)
        Me.FMerge_Panel1.Controls.Add(Me.grpEntityIsGroup)
        Me.FMerge_Panel1.Controls.Add(Me.grpEntityType)
        Me.FMerge_Panel1.Controls.Add(Me.grpEntityPeriod)
        Me.FMerge_Panel1.Controls.Add(Me.grpEntityPercentage)
        Me.FMerge_Panel1.Controls.Add(Me.grpDirectIndirect)
        Me.FMerge_Panel1.Controls.Add(Me.grpBusinessType)
        Me.FMerge_Panel1.Controls.Add(Me.grpRegion)
        Me.FMerge_Panel1.Controls.Add(Me.grpCountry)
        Me.FMerge_Panel1.Controls.Add(Me.grpPeriod)
        Me.FMerge_Panel1.Controls.Add(Me.grpProgress)
        Me.FMerge_Panel1.Controls.Add(Me.grpFinished)
        Me.FMerge_Panel1.Location = New System.Drawing.Point(0, 88)
        Me.FMerge_Panel1.Name = "FMerge_Panel1"
        Me.FMerge_Panel1.Size = New System.Drawing.Size(979, 490)
        '
        'grpWelcome
        '
        Me.grpWelcome.BackColor = System.Drawing.Color.White
        Me.grpWelcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpWelcome.Controls.Add(Me.BlendPanel2)
        Me.grpWelcome.Controls.Add(Me.FMerge_Panel2)
        Me.grpWelcome.Controls.Add(Me.btnCancel)
        Me.grpWelcome.Controls.Add(Me.btnNext)
        Me.grpWelcome.Location = New System.Drawing.Point(0, 0)
        Me.grpWelcome.Name = "grpWelcome"
        Me.grpWelcome.Size = New System.Drawing.Size(979, 490)
        Me.grpWelcome.TabStop = False
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label33)
        Me.BlendPanel2.Controls.Add(Me.Label34)
        Me.BlendPanel2.Controls.Add(Me.Label35)
        Me.BlendPanel2.Controls.Add(Me.Label44)
        Me.BlendPanel2.Controls.Add(Me.Label47)
        Me.BlendPanel2.Controls.Add(Me.Label51)
        Me.BlendPanel2.Controls.Add(Me.Label52)
        Me.BlendPanel2.Controls.Add(Me.Label77)
        Me.BlendPanel2.Controls.Add(Me.Label214)
        Me.BlendPanel2.Controls.Add(Me.Label215)
        Me.BlendPanel2.Controls.Add(Me.Label216)
        Me.BlendPanel2.Controls.Add(Me.Label217)
        Me.BlendPanel2.Controls.Add(Me.Label218)
        Me.BlendPanel2.Controls.Add(Me.Label6)
        Me.BlendPanel2.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 468)
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(12, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "Welcome"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(12, 51)
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "Entity Information"
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(12, 78)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Group"
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(12, 105)
        Me.Label44.Name = "Label44"
        Me.Label44.Text = "Group Information"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(12, 132)
        Me.Label47.Name = "Label47"
        Me.Label47.Text = "Entity Type"
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(12, 159)
        Me.Label51.Name = "Label51"
        Me.Label51.Text = "Entity Period"
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(12, 186)
        Me.Label52.Name = "Label52"
        Me.Label52.Text = "Shareholding"
        '
        'Label77
        '
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(12, 213)
        Me.Label77.Name = "Label77"
        Me.Label77.Text = "Direct / Indirect"
        '
        'Label214
        '
        Me.Label214.BackColor = System.Drawing.Color.Transparent
        Me.Label214.AutoSize = True
        Me.Label214.Location = New System.Drawing.Point(12, 240)
        Me.Label214.Name = "Label214"
        Me.Label214.Text = "Business Segment"
        '
        'Label215
        '
        Me.Label215.BackColor = System.Drawing.Color.Transparent
        Me.Label215.AutoSize = True
        Me.Label215.Location = New System.Drawing.Point(12, 267)
        Me.Label215.Name = "Label215"
        Me.Label215.Text = "Customer Location"
        '
        'Label216
        '
        Me.Label216.BackColor = System.Drawing.Color.Transparent
        Me.Label216.AutoSize = True
        Me.Label216.Location = New System.Drawing.Point(12, 294)
        Me.Label216.Name = "Label216"
        Me.Label216.Text = "Asset Location"
        '
        'Label217
        '
        Me.Label217.BackColor = System.Drawing.Color.Transparent
        Me.Label217.AutoSize = True
        Me.Label217.Location = New System.Drawing.Point(12, 321)
        Me.Label217.Name = "Label217"
        Me.Label217.Text = "Default Setting"
        '
        'Label218
        '
        Me.Label218.BackColor = System.Drawing.Color.Transparent
        Me.Label218.AutoSize = True
        Me.Label218.Location = New System.Drawing.Point(12, 348)
        Me.Label218.Name = "Label218"
        Me.Label218.Text = "Progress"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 375)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Finished"
        '
        'FMerge_Panel2
        '
        Me.FMerge_Panel2.Controls.Add(Me.Label1)
        Me.FMerge_Panel2.Location = New System.Drawing.Point(156, 12)
        Me.FMerge_Panel2.Name = "FMerge_Panel2"
        Me.FMerge_Panel2.Size = New System.Drawing.Size(809, 430)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Welcome to the Entity Setup Wizard"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(809, 455)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(890, 455)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.Text = "Next"
        '
        'grpEntityInfo
        '
        Me.grpEntityInfo.Controls.Add(Me.BlendPanel3)
        Me.grpEntityInfo.Controls.Add(Me.lblCompanyHeader)
        Me.grpEntityInfo.Controls.Add(Me.lblCompanyInfo)
        Me.grpEntityInfo.Controls.Add(Me.lblEntityID)
        Me.grpEntityInfo.Controls.Add(Me.txtEntityID)
        Me.grpEntityInfo.Controls.Add(Me.lblName)
        Me.grpEntityInfo.Controls.Add(Me.txtName)
        Me.grpEntityInfo.Controls.Add(Me.lblShortName)
        Me.grpEntityInfo.Controls.Add(Me.txtShortName)
        Me.grpEntityInfo.Controls.Add(Me.lblCompRegNo)
        Me.grpEntityInfo.Controls.Add(Me.txtCompRegNo)
        Me.grpEntityInfo.Controls.Add(Me.lblImmediateHolding)
        Me.grpEntityInfo.Controls.Add(Me.cbogroup)
        Me.grpEntityInfo.Controls.Add(Me.lblImmediateHoldingInfo)
        Me.grpEntityInfo.Controls.Add(Me.btnBackEntityInfo)
        Me.grpEntityInfo.Controls.Add(Me.btnNextEntityInfo)
        Me.grpEntityInfo.Location = New System.Drawing.Point(0, 0)
        Me.grpEntityInfo.Name = "grpEntityInfo"
        Me.grpEntityInfo.Size = New System.Drawing.Size(979, 490)
        Me.grpEntityInfo.TabStop = False
        Me.grpEntityInfo.Visible = False
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label53)
        Me.BlendPanel3.Controls.Add(Me.Label54)
        Me.BlendPanel3.Controls.Add(Me.Label55)
        Me.BlendPanel3.Controls.Add(Me.Label56)
        Me.BlendPanel3.Controls.Add(Me.Label57)
        Me.BlendPanel3.Controls.Add(Me.Label58)
        Me.BlendPanel3.Controls.Add(Me.Label61)
        Me.BlendPanel3.Controls.Add(Me.Label62)
        Me.BlendPanel3.Controls.Add(Me.Label209)
        Me.BlendPanel3.Controls.Add(Me.Label210)
        Me.BlendPanel3.Controls.Add(Me.Label211)
        Me.BlendPanel3.Controls.Add(Me.Label212)
        Me.BlendPanel3.Controls.Add(Me.Label213)
        Me.BlendPanel3.Controls.Add(Me.Label2)
        Me.BlendPanel3.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 468)
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(12, 24)
        Me.Label53.Name = "Label53"
        Me.Label53.Text = "Welcome"
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(12, 51)
        Me.Label54.Name = "Label54"
        Me.Label54.Text = "Entity Information"
        '
        'Label55
        '
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(12, 78)
        Me.Label55.Name = "Label55"
        Me.Label55.Text = "Group"
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(12, 105)
        Me.Label56.Name = "Label56"
        Me.Label56.Text = "Group Information"
        '
        'Label57
        '
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(12, 132)
        Me.Label57.Name = "Label57"
        Me.Label57.Text = "Entity Type"
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(12, 159)
        Me.Label58.Name = "Label58"
        Me.Label58.Text = "Entity Period"
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(12, 186)
        Me.Label61.Name = "Label61"
        Me.Label61.Text = "Shareholding"
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.Transparent
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(12, 213)
        Me.Label62.Name = "Label62"
        Me.Label62.Text = "Direct / Indirect"
        '
        'Label209
        '
        Me.Label209.BackColor = System.Drawing.Color.Transparent
        Me.Label209.AutoSize = True
        Me.Label209.Location = New System.Drawing.Point(12, 240)
        Me.Label209.Name = "Label209"
        Me.Label209.Text = "Business Segment"
        '
        'Label210
        '
        Me.Label210.BackColor = System.Drawing.Color.Transparent
        Me.Label210.AutoSize = True
        Me.Label210.Location = New System.Drawing.Point(12, 267)
        Me.Label210.Name = "Label210"
        Me.Label210.Text = "Customer Location"
        '
        'Label211
        '
        Me.Label211.BackColor = System.Drawing.Color.Transparent
        Me.Label211.AutoSize = True
        Me.Label211.Location = New System.Drawing.Point(12, 294)
        Me.Label211.Name = "Label211"
        Me.Label211.Text = "Asset Location"
        '
        'Label212
        '
        Me.Label212.BackColor = System.Drawing.Color.Transparent
        Me.Label212.AutoSize = True
        Me.Label212.Location = New System.Drawing.Point(12, 321)
        Me.Label212.Name = "Label212"
        Me.Label212.Text = "Default Setting"
        '
        'Label213
        '
        Me.Label213.BackColor = System.Drawing.Color.Transparent
        Me.Label213.AutoSize = True
        Me.Label213.Location = New System.Drawing.Point(12, 348)
        Me.Label213.Name = "Label213"
        Me.Label213.Text = "Progress"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 375)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Finished"
        '
        'lblCompanyHeader
        '
        Me.lblCompanyHeader.AutoSize = True
        Me.lblCompanyHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyHeader.Location = New System.Drawing.Point(160, 16)
        Me.lblCompanyHeader.Name = "lblCompanyHeader"
        Me.lblCompanyHeader.Text = "Entity Information"
        '
        'lblCompanyInfo
        '
        Me.lblCompanyInfo.AutoSize = True
        Me.lblCompanyInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyInfo.Location = New System.Drawing.Point(160, 50)
        Me.lblCompanyInfo.Name = "lblCompanyInfo"
        Me.lblCompanyInfo.Text = "Entity"
        '
        'lblEntityID
        '
        Me.lblEntityID.AutoSize = True
        Me.lblEntityID.Location = New System.Drawing.Point(170, 73)
        Me.lblEntityID.Name = "lblEntityID"
        Me.lblEntityID.Text = "Company ID"
        '
        'txtEntityID
        '
        Me.txtEntityID.Location = New System.Drawing.Point(320, 70)
        Me.txtEntityID.Name = "txtEntityID"
        Me.txtEntityID.Size = New System.Drawing.Size(220, 20)
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(170, 99)
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "Company Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(320, 96)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(220, 20)
        '
        'lblShortName
        '
        Me.lblShortName.AutoSize = True
        Me.lblShortName.Location = New System.Drawing.Point(170, 125)
        Me.lblShortName.Name = "lblShortName"
        Me.lblShortName.Text = "Company Short Name"
        '
        'txtShortName
        '
        Me.txtShortName.Location = New System.Drawing.Point(320, 122)
        Me.txtShortName.Name = "txtShortName"
        Me.txtShortName.Size = New System.Drawing.Size(220, 20)
        '
        'lblCompRegNo
        '
        Me.lblCompRegNo.AutoSize = True
        Me.lblCompRegNo.Location = New System.Drawing.Point(170, 151)
        Me.lblCompRegNo.Name = "lblCompRegNo"
        Me.lblCompRegNo.Text = "Company Reg No"
        '
        'txtCompRegNo
        '
        Me.txtCompRegNo.Location = New System.Drawing.Point(320, 148)
        Me.txtCompRegNo.Name = "txtCompRegNo"
        Me.txtCompRegNo.Size = New System.Drawing.Size(220, 20)
        '
        'lblImmediateHolding
        '
        Me.lblImmediateHolding.AutoSize = True
        Me.lblImmediateHolding.Location = New System.Drawing.Point(170, 177)
        Me.lblImmediateHolding.Name = "lblImmediateHolding"
        Me.lblImmediateHolding.Text = "Immediate Holding Company"
        '
        'cbogroup
        '
        Me.cbogroup.Location = New System.Drawing.Point(320, 174)
        Me.cbogroup.Name = "cbogroup"
        Me.cbogroup.Size = New System.Drawing.Size(220, 20)
        '
        'lblImmediateHoldingInfo
        '
        Me.lblImmediateHoldingInfo.AutoSize = True
        Me.lblImmediateHoldingInfo.Location = New System.Drawing.Point(320, 196)
        Me.lblImmediateHoldingInfo.Name = "lblImmediateHoldingInfo"
        '
        'btnBackEntityInfo
        '
        Me.btnBackEntityInfo.Location = New System.Drawing.Point(809, 455)
        Me.btnBackEntityInfo.Name = "btnBackEntityInfo"
        Me.btnBackEntityInfo.Size = New System.Drawing.Size(75, 23)
        Me.btnBackEntityInfo.Text = "Back"
        '
        'btnNextEntityInfo
        '
        Me.btnNextEntityInfo.Location = New System.Drawing.Point(890, 455)
        Me.btnNextEntityInfo.Name = "btnNextEntityInfo"
        Me.btnNextEntityInfo.Size = New System.Drawing.Size(75, 23)
        Me.btnNextEntityInfo.Text = "Next"
        '
        'grpEntityGroup
        '
        Me.grpEntityGroup.Controls.Add(Me.BlendPanel4)
        Me.grpEntityGroup.Controls.Add(Me.Label27)
        Me.grpEntityGroup.Controls.Add(Me.rbtnYes)
        Me.grpEntityGroup.Controls.Add(Me.rbtnNo)
        Me.grpEntityGroup.Controls.Add(Me.btnBackGroup)
        Me.grpEntityGroup.Controls.Add(Me.btnNextGroup)
        Me.grpEntityGroup.Location = New System.Drawing.Point(0, 0)
        Me.grpEntityGroup.Name = "grpEntityGroup"
        Me.grpEntityGroup.Size = New System.Drawing.Size(979, 490)
        Me.grpEntityGroup.TabStop = False
        Me.grpEntityGroup.Visible = False
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label63)
        Me.BlendPanel4.Controls.Add(Me.Label64)
        Me.BlendPanel4.Controls.Add(Me.Label65)
        Me.BlendPanel4.Controls.Add(Me.Label67)
        Me.BlendPanel4.Controls.Add(Me.Label68)
        Me.BlendPanel4.Controls.Add(Me.Label69)
        Me.BlendPanel4.Controls.Add(Me.Label70)
        Me.BlendPanel4.Controls.Add(Me.Label71)
        Me.BlendPanel4.Controls.Add(Me.Label204)
        Me.BlendPanel4.Controls.Add(Me.Label205)
        Me.BlendPanel4.Controls.Add(Me.Label206)
        Me.BlendPanel4.Controls.Add(Me.Label207)
        Me.BlendPanel4.Controls.Add(Me.Label208)
        Me.BlendPanel4.Controls.Add(Me.Label237)
        Me.BlendPanel4.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 468)
        '
        'Label63
        '
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(12, 24)
        Me.Label63.Name = "Label63"
        Me.Label63.Text = "Welcome"
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(12, 51)
        Me.Label64.Name = "Label64"
        Me.Label64.Text = "Entity Information"
        '
        'Label65
        '
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(12, 78)
        Me.Label65.Name = "Label65"
        Me.Label65.Text = "Group"
        '
        'Label67
        '
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(12, 105)
        Me.Label67.Name = "Label67"
        Me.Label67.Text = "Group Information"
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(12, 132)
        Me.Label68.Name = "Label68"
        Me.Label68.Text = "Entity Type"
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(12, 159)
        Me.Label69.Name = "Label69"
        Me.Label69.Text = "Entity Period"
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(12, 186)
        Me.Label70.Name = "Label70"
        Me.Label70.Text = "Shareholding"
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(12, 213)
        Me.Label71.Name = "Label71"
        Me.Label71.Text = "Direct / Indirect"
        '
        'Label204
        '
        Me.Label204.BackColor = System.Drawing.Color.Transparent
        Me.Label204.AutoSize = True
        Me.Label204.Location = New System.Drawing.Point(12, 240)
        Me.Label204.Name = "Label204"
        Me.Label204.Text = "Business Segment"
        '
        'Label205
        '
        Me.Label205.BackColor = System.Drawing.Color.Transparent
        Me.Label205.AutoSize = True
        Me.Label205.Location = New System.Drawing.Point(12, 267)
        Me.Label205.Name = "Label205"
        Me.Label205.Text = "Customer Location"
        '
        'Label206
        '
        Me.Label206.BackColor = System.Drawing.Color.Transparent
        Me.Label206.AutoSize = True
        Me.Label206.Location = New System.Drawing.Point(12, 294)
        Me.Label206.Name = "Label206"
        Me.Label206.Text = "Asset Location"
        '
        'Label207
        '
        Me.Label207.BackColor = System.Drawing.Color.Transparent
        Me.Label207.AutoSize = True
        Me.Label207.Location = New System.Drawing.Point(12, 321)
        Me.Label207.Name = "Label207"
        Me.Label207.Text = "Default Setting"
        '
        'Label208
        '
        Me.Label208.BackColor = System.Drawing.Color.Transparent
        Me.Label208.AutoSize = True
        Me.Label208.Location = New System.Drawing.Point(12, 348)
        Me.Label208.Name = "Label208"
        Me.Label208.Text = "Progress"
        '
        'Label237
        '
        Me.Label237.BackColor = System.Drawing.Color.Transparent
        Me.Label237.AutoSize = True
        Me.Label237.Location = New System.Drawing.Point(12, 375)
        Me.Label237.Name = "Label237"
        Me.Label237.Text = "Finished"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(160, 16)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Group ?"
        '
        'rbtnYes
        '
        Me.rbtnYes.AutoSize = True
        Me.rbtnYes.Location = New System.Drawing.Point(170, 60)
        Me.rbtnYes.Name = "rbtnYes"
        Me.rbtnYes.Text = "Yes"
        '
        'rbtnNo
        '
        Me.rbtnNo.AutoSize = True
        Me.rbtnNo.Location = New System.Drawing.Point(170, 86)
        Me.rbtnNo.Name = "rbtnNo"
        Me.rbtnNo.Text = "No"
        '
        'btnBackGroup
        '
        Me.btnBackGroup.Location = New System.Drawing.Point(809, 455)
        Me.btnBackGroup.Name = "btnBackGroup"
        Me.btnBackGroup.Size = New System.Drawing.Size(75, 23)
        Me.btnBackGroup.Text = "Back"
        '
        'btnNextGroup
        '
        Me.btnNextGroup.Location = New System.Drawing.Point(890, 455)
        Me.btnNextGroup.Name = "btnNextGroup"
        Me.btnNextGroup.Size = New System.Drawing.Size(75, 23)
        Me.btnNextGroup.Text = "Next"
        '
        'grpEntityIsGroup
        '
        Me.grpEntityIsGroup.Controls.Add(Me.BlendPanel5)
        Me.grpEntityIsGroup.Controls.Add(Me.Label16)
        Me.grpEntityIsGroup.Controls.Add(Me.Label14)
        Me.grpEntityIsGroup.Controls.Add(Me.txtGroupName)
        Me.grpEntityIsGroup.Controls.Add(Me.Label15)
        Me.grpEntityIsGroup.Controls.Add(Me.txtGroupShortName)
        Me.grpEntityIsGroup.Controls.Add(Me.Label17)
        Me.grpEntityIsGroup.Controls.Add(Me.Label18)
        Me.grpEntityIsGroup.Controls.Add(Me.chkShowDetail)
        Me.grpEntityIsGroup.Controls.Add(Me.btnBackIsGroup)
        Me.grpEntityIsGroup.Controls.Add(Me.btnNextIsGroup)
        Me.grpEntityIsGroup.Location = New System.Drawing.Point(0, 0)
        Me.grpEntityIsGroup.Name = "grpEntityIsGroup"
        Me.grpEntityIsGroup.Size = New System.Drawing.Size(979, 490)
        Me.grpEntityIsGroup.TabStop = False
        Me.grpEntityIsGroup.Visible = False
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel5.Controls.Add(Me.Label72)
        Me.BlendPanel5.Controls.Add(Me.Label73)
        Me.BlendPanel5.Controls.Add(Me.Label75)
        Me.BlendPanel5.Controls.Add(Me.Label76)
        Me.BlendPanel5.Controls.Add(Me.Label78)
        Me.BlendPanel5.Controls.Add(Me.Label79)
        Me.BlendPanel5.Controls.Add(Me.Label80)
        Me.BlendPanel5.Controls.Add(Me.Label81)
        Me.BlendPanel5.Controls.Add(Me.Label199)
        Me.BlendPanel5.Controls.Add(Me.Label200)
        Me.BlendPanel5.Controls.Add(Me.Label201)
        Me.BlendPanel5.Controls.Add(Me.Label202)
        Me.BlendPanel5.Controls.Add(Me.Label203)
        Me.BlendPanel5.Controls.Add(Me.Label238)
        Me.BlendPanel5.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(144, 468)
        '
        'Label72
        '
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(12, 24)
        Me.Label72.Name = "Label72"
        Me.Label72.Text = "Welcome"
        '
        'Label73
        '
        Me.Label73.BackColor = System.Drawing.Color.Transparent
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(12, 51)
        Me.Label73.Name = "Label73"
        Me.Label73.Text = "Entity Information"
        '
        'Label75
        '
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(12, 78)
        Me.Label75.Name = "Label75"
        Me.Label75.Text = "Group"
        '
        'Label76
        '
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(12, 105)
        Me.Label76.Name = "Label76"
        Me.Label76.Text = "Group Information"
        '
        'Label78
        '
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(12, 132)
        Me.Label78.Name = "Label78"
        Me.Label78.Text = "Entity Type"
        '
        'Label79
        '
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(12, 159)
        Me.Label79.Name = "Label79"
        Me.Label79.Text = "Entity Period"
        '
        'Label80
        '
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(12, 186)
        Me.Label80.Name = "Label80"
        Me.Label80.Text = "Shareholding"
        '
        'Label81
        '
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(12, 213)
        Me.Label81.Name = "Label81"
        Me.Label81.Text = "Direct / Indirect"
        '
        'Label199
        '
        Me.Label199.BackColor = System.Drawing.Color.Transparent
        Me.Label199.AutoSize = True
        Me.Label199.Location = New System.Drawing.Point(12, 240)
        Me.Label199.Name = "Label199"
        Me.Label199.Text = "Business Segment"
        '
        'Label200
        '
        Me.Label200.BackColor = System.Drawing.Color.Transparent
        Me.Label200.AutoSize = True
        Me.Label200.Location = New System.Drawing.Point(12, 267)
        Me.Label200.Name = "Label200"
        Me.Label200.Text = "Customer Location"
        '
        'Label201
        '
        Me.Label201.BackColor = System.Drawing.Color.Transparent
        Me.Label201.AutoSize = True
        Me.Label201.Location = New System.Drawing.Point(12, 294)
        Me.Label201.Name = "Label201"
        Me.Label201.Text = "Asset Location"
        '
        'Label202
        '
        Me.Label202.BackColor = System.Drawing.Color.Transparent
        Me.Label202.AutoSize = True
        Me.Label202.Location = New System.Drawing.Point(12, 321)
        Me.Label202.Name = "Label202"
        Me.Label202.Text = "Default Setting"
        '
        'Label203
        '
        Me.Label203.BackColor = System.Drawing.Color.Transparent
        Me.Label203.AutoSize = True
        Me.Label203.Location = New System.Drawing.Point(12, 348)
        Me.Label203.Name = "Label203"
        Me.Label203.Text = "Progress"
        '
        'Label238
        '
        Me.Label238.BackColor = System.Drawing.Color.Transparent
        Me.Label238.AutoSize = True
        Me.Label238.Location = New System.Drawing.Point(12, 375)
        Me.Label238.Name = "Label238"
        Me.Label238.Text = "Finished"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(160, 16)
        Me.Label16.Name = "Label16"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(170, 73)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Group Name"
        '
        'txtGroupName
        '
        Me.txtGroupName.Location = New System.Drawing.Point(320, 70)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(220, 20)
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(170, 99)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Group Short Name"
        '
        'txtGroupShortName
        '
        Me.txtGroupShortName.Location = New System.Drawing.Point(320, 96)
        Me.txtGroupShortName.Name = "txtGroupShortName"
        Me.txtGroupShortName.Size = New System.Drawing.Size(220, 20)
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(320, 118)
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(320, 136)
        Me.Label18.Name = "Label18"
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.Location = New System.Drawing.Point(170, 160)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Text = "Sub-Group Consol"
        '
        'btnBackIsGroup
        '
        Me.btnBackIsGroup.Location = New System.Drawing.Point(809, 455)
        Me.btnBackIsGroup.Name = "btnBackIsGroup"
        Me.btnBackIsGroup.Size = New System.Drawing.Size(75, 23)
        Me.btnBackIsGroup.Text = "Back"
        '
        'btnNextIsGroup
        '
        Me.btnNextIsGroup.Location = New System.Drawing.Point(890, 455)
        Me.btnNextIsGroup.Name = "btnNextIsGroup"
        Me.btnNextIsGroup.Size = New System.Drawing.Size(75, 23)
        Me.btnNextIsGroup.Text = "Next"
        '
        'grpEntityType
        '
        Me.grpEntityType.Controls.Add(Me.BlendPanel6)
        Me.grpEntityType.Controls.Add(Me.Label28)
        Me.grpEntityType.Controls.Add(Me.rbtnUltimateHolding)
        Me.grpEntityType.Controls.Add(Me.rbtnSubsidiary)
        Me.grpEntityType.Controls.Add(Me.rbtnAssociated)
        Me.grpEntityType.Controls.Add(Me.rbtnPartnership)
        Me.grpEntityType.Controls.Add(Me.rbtnOtherInvestment)
        Me.grpEntityType.Controls.Add(Me.Label32)
        Me.grpEntityType.Controls.Add(Me.Label29)
        Me.grpEntityType.Controls.Add(Me.cboCurrency)
        Me.grpEntityType.Controls.Add(Me.grbxCurrency)
        Me.grpEntityType.Controls.Add(Me.btnBackEntityType)
        Me.grpEntityType.Controls.Add(Me.btnNextEntityType)
        Me.grpEntityType.Location = New System.Drawing.Point(0, 0)
        Me.grpEntityType.Name = "grpEntityType"
        Me.grpEntityType.Size = New System.Drawing.Size(979, 490)
        Me.grpEntityType.TabStop = False
        Me.grpEntityType.Visible = False
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label82)
        Me.BlendPanel6.Controls.Add(Me.Label83)
        Me.BlendPanel6.Controls.Add(Me.Label84)
        Me.BlendPanel6.Controls.Add(Me.Label85)
        Me.BlendPanel6.Controls.Add(Me.Label86)
        Me.BlendPanel6.Controls.Add(Me.Label87)
        Me.BlendPanel6.Controls.Add(Me.Label88)
        Me.BlendPanel6.Controls.Add(Me.Label89)
        Me.BlendPanel6.Controls.Add(Me.Label194)
        Me.BlendPanel6.Controls.Add(Me.Label195)
        Me.BlendPanel6.Controls.Add(Me.Label196)
        Me.BlendPanel6.Controls.Add(Me.Label197)
        Me.BlendPanel6.Controls.Add(Me.Label198)
        Me.BlendPanel6.Controls.Add(Me.Label239)
        Me.BlendPanel6.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(144, 468)
        '
        'Label82
        '
        Me.Label82.BackColor = System.Drawing.Color.Transparent
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(12, 24)
        Me.Label82.Name = "Label82"
        Me.Label82.Text = "Welcome"
        '
        'Label83
        '
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(12, 51)
        Me.Label83.Name = "Label83"
        Me.Label83.Text = "Entity Information"
        '
        'Label84
        '
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(12, 78)
        Me.Label84.Name = "Label84"
        Me.Label84.Text = "Group"
        '
        'Label85
        '
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(12, 105)
        Me.Label85.Name = "Label85"
        Me.Label85.Text = "Group Information"
        '
        'Label86
        '
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.AutoSize = True
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(12, 132)
        Me.Label86.Name = "Label86"
        Me.Label86.Text = "Entity Type"
        '
        'Label87
        '
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(12, 159)
        Me.Label87.Name = "Label87"
        Me.Label87.Text = "Entity Period"
        '
        'Label88
        '
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(12, 186)
        Me.Label88.Name = "Label88"
        Me.Label88.Text = "Shareholding"
        '
        'Label89
        '
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(12, 213)
        Me.Label89.Name = "Label89"
        Me.Label89.Text = "Direct / Indirect"
        '
        'Label194
        '
        Me.Label194.BackColor = System.Drawing.Color.Transparent
        Me.Label194.AutoSize = True
        Me.Label194.Location = New System.Drawing.Point(12, 240)
        Me.Label194.Name = "Label194"
        Me.Label194.Text = "Business Segment"
        '
        'Label195
        '
        Me.Label195.BackColor = System.Drawing.Color.Transparent
        Me.Label195.AutoSize = True
        Me.Label195.Location = New System.Drawing.Point(12, 267)
        Me.Label195.Name = "Label195"
        Me.Label195.Text = "Customer Location"
        '
        'Label196
        '
        Me.Label196.BackColor = System.Drawing.Color.Transparent
        Me.Label196.AutoSize = True
        Me.Label196.Location = New System.Drawing.Point(12, 294)
        Me.Label196.Name = "Label196"
        Me.Label196.Text = "Asset Location"
        '
        'Label197
        '
        Me.Label197.BackColor = System.Drawing.Color.Transparent
        Me.Label197.AutoSize = True
        Me.Label197.Location = New System.Drawing.Point(12, 321)
        Me.Label197.Name = "Label197"
        Me.Label197.Text = "Default Setting"
        '
        'Label198
        '
        Me.Label198.BackColor = System.Drawing.Color.Transparent
        Me.Label198.AutoSize = True
        Me.Label198.Location = New System.Drawing.Point(12, 348)
        Me.Label198.Name = "Label198"
        Me.Label198.Text = "Progress"
        '
        'Label239
        '
        Me.Label239.BackColor = System.Drawing.Color.Transparent
        Me.Label239.AutoSize = True
        Me.Label239.Location = New System.Drawing.Point(12, 375)
        Me.Label239.Name = "Label239"
        Me.Label239.Text = "Finished"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(160, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Entity Type"
        '
        'rbtnUltimateHolding
        '
        Me.rbtnUltimateHolding.AutoSize = True
        Me.rbtnUltimateHolding.Tag = "5"
        Me.rbtnUltimateHolding.Location = New System.Drawing.Point(170, 60)
        Me.rbtnUltimateHolding.Name = "rbtnUltimateHolding"
        Me.rbtnUltimateHolding.Text = "Ultimate Holding"
        '
        'rbtnSubsidiary
        '
        Me.rbtnSubsidiary.AutoSize = True
        Me.rbtnSubsidiary.Tag = "2"
        Me.rbtnSubsidiary.Location = New System.Drawing.Point(170, 86)
        Me.rbtnSubsidiary.Name = "rbtnSubsidiary"
        Me.rbtnSubsidiary.Text = "Subsidiary"
        '
        'rbtnAssociated
        '
        Me.rbtnAssociated.AutoSize = True
        Me.rbtnAssociated.Tag = "3"
        Me.rbtnAssociated.Location = New System.Drawing.Point(170, 112)
        Me.rbtnAssociated.Name = "rbtnAssociated"
        Me.rbtnAssociated.Text = "Associate"
        '
        'rbtnPartnership
        '
        Me.rbtnPartnership.AutoSize = True
        Me.rbtnPartnership.Location = New System.Drawing.Point(170, 138)
        Me.rbtnPartnership.Name = "rbtnPartnership"
        Me.rbtnPartnership.Text = "Partnership"
        '
        'rbtnOtherInvestment
        '
        Me.rbtnOtherInvestment.AutoSize = True
        Me.rbtnOtherInvestment.Location = New System.Drawing.Point(170, 164)
        Me.rbtnOtherInvestment.Name = "rbtnOtherInvestment"
        Me.rbtnOtherInvestment.Text = "Other Investment"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(160, 200)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Currency"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(170, 229)
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "Currency"
        '
        'cboCurrency
        '
        Me.cboCurrency.Location = New System.Drawing.Point(320, 226)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(220, 20)
        '
        'grbxCurrency
        '
        Me.grbxCurrency.Controls.Add(Me.lblCurrConversion)
        Me.grbxCurrency.Controls.Add(Me.rbtnMovementRate)
        Me.grbxCurrency.Controls.Add(Me.rbtnYTDRate)
        Me.grbxCurrency.Location = New System.Drawing.Point(170, 262)
        Me.grbxCurrency.Name = "grbxCurrency"
        Me.grbxCurrency.Size = New System.Drawing.Size(396, 80)
        Me.grbxCurrency.TabStop = False
        Me.grbxCurrency.Text = "Currency Conversion Method"
        '
        'lblCurrConversion
        '
        Me.lblCurrConversion.AutoSize = True
        Me.lblCurrConversion.Location = New System.Drawing.Point(9, 17)
        Me.lblCurrConversion.Name = "lblCurrConversion"
        Me.lblCurrConversion.Text = " (Applicable to Income Statement Items)"
        '
        'rbtnMovementRate
        '
        Me.rbtnMovementRate.AutoSize = True
        Me.rbtnMovementRate.Checked = True
        Me.rbtnMovementRate.Location = New System.Drawing.Point(50, 34)
        Me.rbtnMovementRate.Name = "rbtnMovementRate"
        Me.rbtnMovementRate.Text = "Movement X Rate"
        '
        'rbtnYTDRate
        '
        Me.rbtnYTDRate.AutoSize = True
        Me.rbtnYTDRate.Location = New System.Drawing.Point(50, 53)
        Me.rbtnYTDRate.Name = "rbtnYTDRate"
        Me.rbtnYTDRate.Text = "(CYTD X Rate) - (PYTD X Rate)"
        '
        'btnBackEntityType
        '
        Me.btnBackEntityType.Location = New System.Drawing.Point(809, 455)
        Me.btnBackEntityType.Name = "btnBackEntityType"
        Me.btnBackEntityType.Size = New System.Drawing.Size(75, 23)
        Me.btnBackEntityType.Text = "Back"
        '
        'btnNextEntityType
        '
        Me.btnNextEntityType.Location = New System.Drawing.Point(890, 455)
        Me.btnNextEntityType.Name = "btnNextEntityType"
        Me.btnNextEntityType.Size = New System.Drawing.Size(75, 23)
        Me.btnNextEntityType.Text = "Next"
        '
        'grpEntityPeriod
        '
        Me.grpEntityPeriod.Controls.Add(Me.BlendPanel7)
        Me.grpEntityPeriod.Controls.Add(Me.Label66)
        Me.grpEntityPeriod.Controls.Add(Me.Label60)
        Me.grpEntityPeriod.Controls.Add(Me.dtpStart)
        Me.grpEntityPeriod.Controls.Add(Me.lblActualAcqDate)
        Me.grpEntityPeriod.Controls.Add(Me.dtpActualAcqDate)
        Me.grpEntityPeriod.Controls.Add(Me.btnBackPeriod)
        Me.grpEntityPeriod.Controls.Add(Me.btnNextPeriod)
        Me.grpEntityPeriod.Location = New System.Drawing.Point(0, 0)
        Me.grpEntityPeriod.Name = "grpEntityPeriod"
        Me.grpEntityPeriod.Size = New System.Drawing.Size(979, 490)
        Me.grpEntityPeriod.TabStop = False
        Me.grpEntityPeriod.Visible = False
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label90)
        Me.BlendPanel7.Controls.Add(Me.Label91)
        Me.BlendPanel7.Controls.Add(Me.Label92)
        Me.BlendPanel7.Controls.Add(Me.Label93)
        Me.BlendPanel7.Controls.Add(Me.Label94)
        Me.BlendPanel7.Controls.Add(Me.Label95)
        Me.BlendPanel7.Controls.Add(Me.Label96)
        Me.BlendPanel7.Controls.Add(Me.Label97)
        Me.BlendPanel7.Controls.Add(Me.Label189)
        Me.BlendPanel7.Controls.Add(Me.Label190)
        Me.BlendPanel7.Controls.Add(Me.Label191)
        Me.BlendPanel7.Controls.Add(Me.Label192)
        Me.BlendPanel7.Controls.Add(Me.Label193)
        Me.BlendPanel7.Controls.Add(Me.Label242)
        Me.BlendPanel7.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(144, 468)
        '
        'Label90
        '
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(12, 24)
        Me.Label90.Name = "Label90"
        Me.Label90.Text = "Welcome"
        '
        'Label91
        '
        Me.Label91.BackColor = System.Drawing.Color.Transparent
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(12, 51)
        Me.Label91.Name = "Label91"
        Me.Label91.Text = "Entity Information"
        '
        'Label92
        '
        Me.Label92.BackColor = System.Drawing.Color.Transparent
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(12, 78)
        Me.Label92.Name = "Label92"
        Me.Label92.Text = "Group"
        '
        'Label93
        '
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(12, 105)
        Me.Label93.Name = "Label93"
        Me.Label93.Text = "Group Information"
        '
        'Label94
        '
        Me.Label94.BackColor = System.Drawing.Color.Transparent
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(12, 132)
        Me.Label94.Name = "Label94"
        Me.Label94.Text = "Entity Type"
        '
        'Label95
        '
        Me.Label95.BackColor = System.Drawing.Color.Transparent
        Me.Label95.AutoSize = True
        Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label95.Location = New System.Drawing.Point(12, 159)
        Me.Label95.Name = "Label95"
        Me.Label95.Text = "Entity Period"
        '
        'Label96
        '
        Me.Label96.BackColor = System.Drawing.Color.Transparent
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(12, 186)
        Me.Label96.Name = "Label96"
        Me.Label96.Text = "Shareholding"
        '
        'Label97
        '
        Me.Label97.BackColor = System.Drawing.Color.Transparent
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(12, 213)
        Me.Label97.Name = "Label97"
        Me.Label97.Text = "Direct / Indirect"
        '
        'Label189
        '
        Me.Label189.BackColor = System.Drawing.Color.Transparent
        Me.Label189.AutoSize = True
        Me.Label189.Location = New System.Drawing.Point(12, 240)
        Me.Label189.Name = "Label189"
        Me.Label189.Text = "Business Segment"
        '
        'Label190
        '
        Me.Label190.BackColor = System.Drawing.Color.Transparent
        Me.Label190.AutoSize = True
        Me.Label190.Location = New System.Drawing.Point(12, 267)
        Me.Label190.Name = "Label190"
        Me.Label190.Text = "Customer Location"
        '
        'Label191
        '
        Me.Label191.BackColor = System.Drawing.Color.Transparent
        Me.Label191.AutoSize = True
        Me.Label191.Location = New System.Drawing.Point(12, 294)
        Me.Label191.Name = "Label191"
        Me.Label191.Text = "Asset Location"
        '
        'Label192
        '
        Me.Label192.BackColor = System.Drawing.Color.Transparent
        Me.Label192.AutoSize = True
        Me.Label192.Location = New System.Drawing.Point(12, 321)
        Me.Label192.Name = "Label192"
        Me.Label192.Text = "Default Setting"
        '
        'Label193
        '
        Me.Label193.BackColor = System.Drawing.Color.Transparent
        Me.Label193.AutoSize = True
        Me.Label193.Location = New System.Drawing.Point(12, 348)
        Me.Label193.Name = "Label193"
        Me.Label193.Text = "Progress"
        '
        'Label242
        '
        Me.Label242.BackColor = System.Drawing.Color.Transparent
        Me.Label242.AutoSize = True
        Me.Label242.Location = New System.Drawing.Point(12, 375)
        Me.Label242.Name = "Label242"
        Me.Label242.Text = "Finished"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.Location = New System.Drawing.Point(160, 16)
        Me.Label66.Name = "Label66"
        Me.Label66.Text = "Entity Period"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(170, 73)
        Me.Label60.Name = "Label60"
        Me.Label60.Text = "Date of Acquisition"
        '
        'dtpStart
        '
        Me.dtpStart.CustomFormat = "dd/MM/yyyy"
        Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStart.Location = New System.Drawing.Point(320, 70)
        Me.dtpStart.Name = "dtpStart"
        Me.dtpStart.Size = New System.Drawing.Size(120, 20)
        '
        'lblActualAcqDate
        '
        Me.lblActualAcqDate.AutoSize = True
        Me.lblActualAcqDate.Location = New System.Drawing.Point(170, 99)
        Me.lblActualAcqDate.Name = "lblActualAcqDate"
        Me.lblActualAcqDate.Text = "Actual Acq Date"
        '
        'dtpActualAcqDate
        '
        Me.dtpActualAcqDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpActualAcqDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpActualAcqDate.Location = New System.Drawing.Point(320, 96)
        Me.dtpActualAcqDate.Name = "dtpActualAcqDate"
        Me.dtpActualAcqDate.Size = New System.Drawing.Size(120, 20)
        '
        'btnBackPeriod
        '
        Me.btnBackPeriod.Location = New System.Drawing.Point(809, 455)
        Me.btnBackPeriod.Name = "btnBackPeriod"
        Me.btnBackPeriod.Size = New System.Drawing.Size(75, 23)
        Me.btnBackPeriod.Text = "Back"
        '
        'btnNextPeriod
        '
        Me.btnNextPeriod.Location = New System.Drawing.Point(890, 455)
        Me.btnNextPeriod.Name = "btnNextPeriod"
        Me.btnNextPeriod.Size = New System.Drawing.Size(75, 23)
        Me.btnNextPeriod.Text = "Next"
        '
        'grpEntityPercentage
        '
        Me.grpEntityPercentage.Controls.Add(Me.BlendPanel8)
        Me.grpEntityPercentage.Controls.Add(Me.Label46)
        Me.grpEntityPercentage.Controls.Add(Me.Label45)
        Me.grpEntityPercentage.Controls.Add(Me.txtTotalShare)
        Me.grpEntityPercentage.Controls.Add(Me.Label30)
        Me.grpEntityPercentage.Controls.Add(Me.txtNoofShare)
        Me.grpEntityPercentage.Controls.Add(Me.Label31)
        Me.grpEntityPercentage.Controls.Add(Me.txtParvalue)
        Me.grpEntityPercentage.Controls.Add(Me.Label48)
        Me.grpEntityPercentage.Controls.Add(Me.lblEntityAssociateCost)
        Me.grpEntityPercentage.Controls.Add(Me.txtEntityAssociateCost)
        Me.grpEntityPercentage.Controls.Add(Me.lblAssociateCost)
        Me.grpEntityPercentage.Controls.Add(Me.Label24)
        Me.grpEntityPercentage.Controls.Add(Me.txtExchangeRate)
        Me.grpEntityPercentage.Controls.Add(Me.Label49)
        Me.grpEntityPercentage.Controls.Add(Me.txtTotalInvestmentCost)
        Me.grpEntityPercentage.Controls.Add(Me.Label50)
        Me.grpEntityPercentage.Controls.Add(Me.Button2)
        Me.grpEntityPercentage.Controls.Add(Me.btnBackPercentage)
        Me.grpEntityPercentage.Controls.Add(Me.btnNextPercentage)
        Me.grpEntityPercentage.Location = New System.Drawing.Point(0, 0)
        Me.grpEntityPercentage.Name = "grpEntityPercentage"
        Me.grpEntityPercentage.Size = New System.Drawing.Size(979, 490)
        Me.grpEntityPercentage.TabStop = False
        Me.grpEntityPercentage.Visible = False
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label98)
        Me.BlendPanel8.Controls.Add(Me.Label99)
        Me.BlendPanel8.Controls.Add(Me.Label100)
        Me.BlendPanel8.Controls.Add(Me.Label101)
        Me.BlendPanel8.Controls.Add(Me.Label102)
        Me.BlendPanel8.Controls.Add(Me.Label103)
        Me.BlendPanel8.Controls.Add(Me.Label104)
        Me.BlendPanel8.Controls.Add(Me.Label105)
        Me.BlendPanel8.Controls.Add(Me.Label184)
        Me.BlendPanel8.Controls.Add(Me.Label185)
        Me.BlendPanel8.Controls.Add(Me.Label186)
        Me.BlendPanel8.Controls.Add(Me.Label187)
        Me.BlendPanel8.Controls.Add(Me.Label188)
        Me.BlendPanel8.Controls.Add(Me.Label241)
        Me.BlendPanel8.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(144, 468)
        '
        'Label98
        '
        Me.Label98.BackColor = System.Drawing.Color.Transparent
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(12, 24)
        Me.Label98.Name = "Label98"
        Me.Label98.Text = "Welcome"
        '
        'Label99
        '
        Me.Label99.BackColor = System.Drawing.Color.Transparent
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(12, 51)
        Me.Label99.Name = "Label99"
        Me.Label99.Text = "Entity Information"
        '
        'Label100
        '
        Me.Label100.BackColor = System.Drawing.Color.Transparent
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(12, 78)
        Me.Label100.Name = "Label100"
        Me.Label100.Text = "Group"
        '
        'Label101
        '
        Me.Label101.BackColor = System.Drawing.Color.Transparent
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(12, 105)
        Me.Label101.Name = "Label101"
        Me.Label101.Text = "Group Information"
        '
        'Label102
        '
        Me.Label102.BackColor = System.Drawing.Color.Transparent
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(12, 132)
        Me.Label102.Name = "Label102"
        Me.Label102.Text = "Entity Type"
        '
        'Label103
        '
        Me.Label103.BackColor = System.Drawing.Color.Transparent
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(12, 159)
        Me.Label103.Name = "Label103"
        Me.Label103.Text = "Entity Period"
        '
        'Label104
        '
        Me.Label104.BackColor = System.Drawing.Color.Transparent
        Me.Label104.AutoSize = True
        Me.Label104.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label104.Location = New System.Drawing.Point(12, 186)
        Me.Label104.Name = "Label104"
        Me.Label104.Text = "Shareholding"
        '
        'Label105
        '
        Me.Label105.BackColor = System.Drawing.Color.Transparent
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(12, 213)
        Me.Label105.Name = "Label105"
        Me.Label105.Text = "Direct / Indirect"
        '
        'Label184
        '
        Me.Label184.BackColor = System.Drawing.Color.Transparent
        Me.Label184.AutoSize = True
        Me.Label184.Location = New System.Drawing.Point(12, 240)
        Me.Label184.Name = "Label184"
        Me.Label184.Text = "Business Segment"
        '
        'Label185
        '
        Me.Label185.BackColor = System.Drawing.Color.Transparent
        Me.Label185.AutoSize = True
        Me.Label185.Location = New System.Drawing.Point(12, 267)
        Me.Label185.Name = "Label185"
        Me.Label185.Text = "Customer Location"
        '
        'Label186
        '
        Me.Label186.BackColor = System.Drawing.Color.Transparent
        Me.Label186.AutoSize = True
        Me.Label186.Location = New System.Drawing.Point(12, 294)
        Me.Label186.Name = "Label186"
        Me.Label186.Text = "Asset Location"
        '
        'Label187
        '
        Me.Label187.BackColor = System.Drawing.Color.Transparent
        Me.Label187.AutoSize = True
        Me.Label187.Location = New System.Drawing.Point(12, 321)
        Me.Label187.Name = "Label187"
        Me.Label187.Text = "Default Setting"
        '
        'Label188
        '
        Me.Label188.BackColor = System.Drawing.Color.Transparent
        Me.Label188.AutoSize = True
        Me.Label188.Location = New System.Drawing.Point(12, 348)
        Me.Label188.Name = "Label188"
        Me.Label188.Text = "Progress"
        '
        'Label241
        '
        Me.Label241.BackColor = System.Drawing.Color.Transparent
        Me.Label241.AutoSize = True
        Me.Label241.Location = New System.Drawing.Point(12, 375)
        Me.Label241.Name = "Label241"
        Me.Label241.Text = "Finished"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(160, 16)
        Me.Label46.Name = "Label46"
        Me.Label46.Text = "Shareholding"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(170, 73)
        Me.Label45.Name = "Label45"
        Me.Label45.Text = "Total Shares Issued"
        '
        'txtTotalShare
        '
        Me.txtTotalShare.Location = New System.Drawing.Point(320, 70)
        Me.txtTotalShare.Name = "txtTotalShare"
        Me.txtTotalShare.Size = New System.Drawing.Size(220, 20)
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(170, 99)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Number of Share Acquired"
        '
        'txtNoofShare
        '
        Me.txtNoofShare.Location = New System.Drawing.Point(320, 96)
        Me.txtNoofShare.Name = "txtNoofShare"
        Me.txtNoofShare.Size = New System.Drawing.Size(220, 20)
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(170, 125)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "Par Value"
        '
        'txtParvalue
        '
        Me.txtParvalue.Location = New System.Drawing.Point(320, 122)
        Me.txtParvalue.Name = "txtParvalue"
        Me.txtParvalue.Size = New System.Drawing.Size(220, 20)
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(160, 156)
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "Investment Cost"
        '
        'lblEntityAssociateCost
        '
        Me.lblEntityAssociateCost.AutoSize = True
        Me.lblEntityAssociateCost.Location = New System.Drawing.Point(170, 179)
        Me.lblEntityAssociateCost.Name = "lblEntityAssociateCost"
        Me.lblEntityAssociateCost.Text = "Investment Cost"
        '
        'txtEntityAssociateCost
        '
        Me.txtEntityAssociateCost.Location = New System.Drawing.Point(320, 176)
        Me.txtEntityAssociateCost.Name = "txtEntityAssociateCost"
        Me.txtEntityAssociateCost.Size = New System.Drawing.Size(220, 20)
        '
        'lblAssociateCost
        '
        Me.lblAssociateCost.AutoSize = True
        Me.lblAssociateCost.Location = New System.Drawing.Point(546, 179)
        Me.lblAssociateCost.Name = "lblAssociateCost"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(170, 205)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "Exchange Rate"
        '
        'txtExchangeRate
        '
        Me.txtExchangeRate.Location = New System.Drawing.Point(320, 202)
        Me.txtExchangeRate.Name = "txtExchangeRate"
        Me.txtExchangeRate.Size = New System.Drawing.Size(220, 20)
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(170, 231)
        Me.Label49.Name = "Label49"
        Me.Label49.Text = "Total Investment Cost"
        '
        'txtTotalInvestmentCost
        '
        Me.txtTotalInvestmentCost.Location = New System.Drawing.Point(320, 228)
        Me.txtTotalInvestmentCost.Name = "txtTotalInvestmentCost"
        Me.txtTotalInvestmentCost.Size = New System.Drawing.Size(220, 20)
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(320, 250)
        Me.Label50.Name = "Label50"
        '
        'Button2
        '
        Me.Button2.Visible = False
        Me.Button2.Location = New System.Drawing.Point(728, 455)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        '
        'btnBackPercentage
        '
        Me.btnBackPercentage.Location = New System.Drawing.Point(809, 455)
        Me.btnBackPercentage.Name = "btnBackPercentage"
        Me.btnBackPercentage.Size = New System.Drawing.Size(75, 23)
        Me.btnBackPercentage.Text = "Back"
        '
        'btnNextPercentage
        '
        Me.btnNextPercentage.Location = New System.Drawing.Point(890, 455)
        Me.btnNextPercentage.Name = "btnNextPercentage"
        Me.btnNextPercentage.Size = New System.Drawing.Size(75, 23)
        Me.btnNextPercentage.Text = "Next"
        '
        'grpDirectIndirect
        '
        Me.grpDirectIndirect.Controls.Add(Me.BlendPanel9)
        Me.grpDirectIndirect.Controls.Add(Me.Label240)
        Me.grpDirectIndirect.Controls.Add(Me.lblImediate)
        Me.grpDirectIndirect.Controls.Add(Me.txtImmediateHolding)
        Me.grpDirectIndirect.Controls.Add(Me.Label219)
        Me.grpDirectIndirect.Controls.Add(Me.lblIntermediate)
        Me.grpDirectIndirect.Controls.Add(Me.txtIntermediateHolding)
        Me.grpDirectIndirect.Controls.Add(Me.Label220)
        Me.grpDirectIndirect.Controls.Add(Me.lblUltimate)
        Me.grpDirectIndirect.Controls.Add(Me.txtUltimateHolding)
        Me.grpDirectIndirect.Controls.Add(Me.Label234)
        Me.grpDirectIndirect.Controls.Add(Me.Label235)
        Me.grpDirectIndirect.Controls.Add(Me.Label236)
        Me.grpDirectIndirect.Controls.Add(Me.btnDirectBack)
        Me.grpDirectIndirect.Controls.Add(Me.btnDirectNext)
        Me.grpDirectIndirect.Location = New System.Drawing.Point(0, 0)
        Me.grpDirectIndirect.Name = "grpDirectIndirect"
        Me.grpDirectIndirect.Size = New System.Drawing.Size(979, 490)
        Me.grpDirectIndirect.TabStop = False
        Me.grpDirectIndirect.Visible = False
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label106)
        Me.BlendPanel9.Controls.Add(Me.Label107)
        Me.BlendPanel9.Controls.Add(Me.Label108)
        Me.BlendPanel9.Controls.Add(Me.Label109)
        Me.BlendPanel9.Controls.Add(Me.Label110)
        Me.BlendPanel9.Controls.Add(Me.Label111)
        Me.BlendPanel9.Controls.Add(Me.Label112)
        Me.BlendPanel9.Controls.Add(Me.Label113)
        Me.BlendPanel9.Controls.Add(Me.Label179)
        Me.BlendPanel9.Controls.Add(Me.Label180)
        Me.BlendPanel9.Controls.Add(Me.Label181)
        Me.BlendPanel9.Controls.Add(Me.Label182)
        Me.BlendPanel9.Controls.Add(Me.Label183)
        Me.BlendPanel9.Controls.Add(Me.Label244)
        Me.BlendPanel9.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(144, 468)
        '
        'Label106
        '
        Me.Label106.BackColor = System.Drawing.Color.Transparent
        Me.Label106.AutoSize = True
        Me.Label106.Location = New System.Drawing.Point(12, 24)
        Me.Label106.Name = "Label106"
        Me.Label106.Text = "Welcome"
        '
        'Label107
        '
        Me.Label107.BackColor = System.Drawing.Color.Transparent
        Me.Label107.AutoSize = True
        Me.Label107.Location = New System.Drawing.Point(12, 51)
        Me.Label107.Name = "Label107"
        Me.Label107.Text = "Entity Information"
        '
        'Label108
        '
        Me.Label108.BackColor = System.Drawing.Color.Transparent
        Me.Label108.AutoSize = True
        Me.Label108.Location = New System.Drawing.Point(12, 78)
        Me.Label108.Name = "Label108"
        Me.Label108.Text = "Group"
        '
        'Label109
        '
        Me.Label109.BackColor = System.Drawing.Color.Transparent
        Me.Label109.AutoSize = True
        Me.Label109.Location = New System.Drawing.Point(12, 105)
        Me.Label109.Name = "Label109"
        Me.Label109.Text = "Group Information"
        '
        'Label110
        '
        Me.Label110.BackColor = System.Drawing.Color.Transparent
        Me.Label110.AutoSize = True
        Me.Label110.Location = New System.Drawing.Point(12, 132)
        Me.Label110.Name = "Label110"
        Me.Label110.Text = "Entity Type"
        '
        'Label111
        '
        Me.Label111.BackColor = System.Drawing.Color.Transparent
        Me.Label111.AutoSize = True
        Me.Label111.Location = New System.Drawing.Point(12, 159)
        Me.Label111.Name = "Label111"
        Me.Label111.Text = "Entity Period"
        '
        'Label112
        '
        Me.Label112.BackColor = System.Drawing.Color.Transparent
        Me.Label112.AutoSize = True
        Me.Label112.Location = New System.Drawing.Point(12, 186)
        Me.Label112.Name = "Label112"
        Me.Label112.Text = "Shareholding"
        '
        'Label113
        '
        Me.Label113.BackColor = System.Drawing.Color.Transparent
        Me.Label113.AutoSize = True
        Me.Label113.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label113.Location = New System.Drawing.Point(12, 213)
        Me.Label113.Name = "Label113"
        Me.Label113.Text = "Direct / Indirect"
        '
        'Label179
        '
        Me.Label179.BackColor = System.Drawing.Color.Transparent
        Me.Label179.AutoSize = True
        Me.Label179.Location = New System.Drawing.Point(12, 240)
        Me.Label179.Name = "Label179"
        Me.Label179.Text = "Business Segment"
        '
        'Label180
        '
        Me.Label180.BackColor = System.Drawing.Color.Transparent
        Me.Label180.AutoSize = True
        Me.Label180.Location = New System.Drawing.Point(12, 267)
        Me.Label180.Name = "Label180"
        Me.Label180.Text = "Customer Location"
        '
        'Label181
        '
        Me.Label181.BackColor = System.Drawing.Color.Transparent
        Me.Label181.AutoSize = True
        Me.Label181.Location = New System.Drawing.Point(12, 294)
        Me.Label181.Name = "Label181"
        Me.Label181.Text = "Asset Location"
        '
        'Label182
        '
        Me.Label182.BackColor = System.Drawing.Color.Transparent
        Me.Label182.AutoSize = True
        Me.Label182.Location = New System.Drawing.Point(12, 321)
        Me.Label182.Name = "Label182"
        Me.Label182.Text = "Default Setting"
        '
        'Label183
        '
        Me.Label183.BackColor = System.Drawing.Color.Transparent
        Me.Label183.AutoSize = True
        Me.Label183.Location = New System.Drawing.Point(12, 348)
        Me.Label183.Name = "Label183"
        Me.Label183.Text = "Progress"
        '
        'Label244
        '
        Me.Label244.BackColor = System.Drawing.Color.Transparent
        Me.Label244.AutoSize = True
        Me.Label244.Location = New System.Drawing.Point(12, 375)
        Me.Label244.Name = "Label244"
        Me.Label244.Text = "Finished"
        '
        'Label240
        '
        Me.Label240.AutoSize = True
        Me.Label240.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label240.Location = New System.Drawing.Point(160, 16)
        Me.Label240.Name = "Label240"
        Me.Label240.Text = "Direct and Indirect Shareholding"
        '
        'lblImediate
        '
        Me.lblImediate.AutoSize = True
        Me.lblImediate.Location = New System.Drawing.Point(170, 73)
        Me.lblImediate.Name = "lblImediate"
        Me.lblImediate.Text = "Shareholding 1"
        '
        'txtImmediateHolding
        '
        Me.txtImmediateHolding.Location = New System.Drawing.Point(320, 70)
        Me.txtImmediateHolding.Name = "txtImmediateHolding"
        Me.txtImmediateHolding.Size = New System.Drawing.Size(100, 20)
        '
        'Label219
        '
        Me.Label219.AutoSize = True
        Me.Label219.Location = New System.Drawing.Point(424, 73)
        Me.Label219.Name = "Label219"
        Me.Label219.Text = "%"
        '
        'lblIntermediate
        '
        Me.lblIntermediate.AutoSize = True
        Me.lblIntermediate.Location = New System.Drawing.Point(170, 99)
        Me.lblIntermediate.Name = "lblIntermediate"
        Me.lblIntermediate.Text = "Shareholding 2"
        '
        'txtIntermediateHolding
        '
        Me.txtIntermediateHolding.Location = New System.Drawing.Point(320, 96)
        Me.txtIntermediateHolding.Name = "txtIntermediateHolding"
        Me.txtIntermediateHolding.Size = New System.Drawing.Size(100, 20)
        '
        'Label220
        '
        Me.Label220.AutoSize = True
        Me.Label220.Location = New System.Drawing.Point(424, 99)
        Me.Label220.Name = "Label220"
        Me.Label220.Text = "%"
        '
        'lblUltimate
        '
        Me.lblUltimate.AutoSize = True
        Me.lblUltimate.Location = New System.Drawing.Point(170, 125)
        Me.lblUltimate.Name = "lblUltimate"
        Me.lblUltimate.Text = "Shareholding 3"
        '
        'txtUltimateHolding
        '
        Me.txtUltimateHolding.Location = New System.Drawing.Point(320, 122)
        Me.txtUltimateHolding.Name = "txtUltimateHolding"
        Me.txtUltimateHolding.Size = New System.Drawing.Size(100, 20)
        '
        'Label234
        '
        Me.Label234.AutoSize = True
        Me.Label234.Location = New System.Drawing.Point(424, 125)
        Me.Label234.Name = "Label234"
        Me.Label234.Text = "%"
        '
        'Label235
        '
        Me.Label235.AutoSize = True
        Me.Label235.Location = New System.Drawing.Point(320, 148)
        Me.Label235.Name = "Label235"
        '
        'Label236
        '
        Me.Label236.AutoSize = True
        Me.Label236.Location = New System.Drawing.Point(320, 166)
        Me.Label236.Name = "Label236"
        '
        'btnDirectBack
        '
        Me.btnDirectBack.Location = New System.Drawing.Point(809, 455)
        Me.btnDirectBack.Name = "btnDirectBack"
        Me.btnDirectBack.Size = New System.Drawing.Size(75, 23)
        Me.btnDirectBack.Text = "Back"
        '
        'btnDirectNext
        '
        Me.btnDirectNext.Location = New System.Drawing.Point(890, 455)
        Me.btnDirectNext.Name = "btnDirectNext"
        Me.btnDirectNext.Size = New System.Drawing.Size(75, 23)
        Me.btnDirectNext.Text = "Next"
        '
        'grpBusinessType
        '
        Me.grpBusinessType.Controls.Add(Me.BlendPanel10)
        Me.grpBusinessType.Controls.Add(Me.Label3)
        Me.grpBusinessType.Controls.Add(Me.dgvBusinessType)
        Me.grpBusinessType.Controls.Add(Me.btnBackBusinessType)
        Me.grpBusinessType.Controls.Add(Me.btnNextBusinessType)
        Me.grpBusinessType.Location = New System.Drawing.Point(0, 0)
        Me.grpBusinessType.Name = "grpBusinessType"
        Me.grpBusinessType.Size = New System.Drawing.Size(979, 490)
        Me.grpBusinessType.TabStop = False
        Me.grpBusinessType.Visible = False
        '
        'BlendPanel10
        '
        Me.BlendPanel10.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel10.Controls.Add(Me.Label114)
        Me.BlendPanel10.Controls.Add(Me.Label115)
        Me.BlendPanel10.Controls.Add(Me.Label116)
        Me.BlendPanel10.Controls.Add(Me.Label117)
        Me.BlendPanel10.Controls.Add(Me.Label118)
        Me.BlendPanel10.Controls.Add(Me.Label119)
        Me.BlendPanel10.Controls.Add(Me.Label120)
        Me.BlendPanel10.Controls.Add(Me.Label121)
        Me.BlendPanel10.Controls.Add(Me.Label122)
        Me.BlendPanel10.Controls.Add(Me.Label175)
        Me.BlendPanel10.Controls.Add(Me.Label176)
        Me.BlendPanel10.Controls.Add(Me.Label177)
        Me.BlendPanel10.Controls.Add(Me.Label178)
        Me.BlendPanel10.Controls.Add(Me.Label245)
        Me.BlendPanel10.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel10.Name = "BlendPanel10"
        Me.BlendPanel10.Size = New System.Drawing.Size(144, 468)
        '
        'Label114
        '
        Me.Label114.BackColor = System.Drawing.Color.Transparent
        Me.Label114.AutoSize = True
        Me.Label114.Location = New System.Drawing.Point(12, 24)
        Me.Label114.Name = "Label114"
        Me.Label114.Text = "Welcome"
        '
        'Label115
        '
        Me.Label115.BackColor = System.Drawing.Color.Transparent
        Me.Label115.AutoSize = True
        Me.Label115.Location = New System.Drawing.Point(12, 51)
        Me.Label115.Name = "Label115"
        Me.Label115.Text = "Entity Information"
        '
        'Label116
        '
        Me.Label116.BackColor = System.Drawing.Color.Transparent
        Me.Label116.AutoSize = True
        Me.Label116.Location = New System.Drawing.Point(12, 78)
        Me.Label116.Name = "Label116"
        Me.Label116.Text = "Group"
        '
        'Label117
        '
        Me.Label117.BackColor = System.Drawing.Color.Transparent
        Me.Label117.AutoSize = True
        Me.Label117.Location = New System.Drawing.Point(12, 105)
        Me.Label117.Name = "Label117"
        Me.Label117.Text = "Group Information"
        '
        'Label118
        '
        Me.Label118.BackColor = System.Drawing.Color.Transparent
        Me.Label118.AutoSize = True
        Me.Label118.Location = New System.Drawing.Point(12, 132)
        Me.Label118.Name = "Label118"
        Me.Label118.Text = "Entity Type"
        '
        'Label119
        '
        Me.Label119.BackColor = System.Drawing.Color.Transparent
        Me.Label119.AutoSize = True
        Me.Label119.Location = New System.Drawing.Point(12, 159)
        Me.Label119.Name = "Label119"
        Me.Label119.Text = "Entity Period"
        '
        'Label120
        '
        Me.Label120.BackColor = System.Drawing.Color.Transparent
        Me.Label120.AutoSize = True
        Me.Label120.Location = New System.Drawing.Point(12, 186)
        Me.Label120.Name = "Label120"
        Me.Label120.Text = "Shareholding"
        '
        'Label121
        '
        Me.Label121.BackColor = System.Drawing.Color.Transparent
        Me.Label121.AutoSize = True
        Me.Label121.Location = New System.Drawing.Point(12, 213)
        Me.Label121.Name = "Label121"
        Me.Label121.Text = "Direct / Indirect"
        '
        'Label122
        '
        Me.Label122.BackColor = System.Drawing.Color.Transparent
        Me.Label122.AutoSize = True
        Me.Label122.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label122.Location = New System.Drawing.Point(12, 240)
        Me.Label122.Name = "Label122"
        Me.Label122.Text = "Business Segment"
        '
        'Label175
        '
        Me.Label175.BackColor = System.Drawing.Color.Transparent
        Me.Label175.AutoSize = True
        Me.Label175.Location = New System.Drawing.Point(12, 267)
        Me.Label175.Name = "Label175"
        Me.Label175.Text = "Customer Location"
        '
        'Label176
        '
        Me.Label176.BackColor = System.Drawing.Color.Transparent
        Me.Label176.AutoSize = True
        Me.Label176.Location = New System.Drawing.Point(12, 294)
        Me.Label176.Name = "Label176"
        Me.Label176.Text = "Asset Location"
        '
        'Label177
        '
        Me.Label177.BackColor = System.Drawing.Color.Transparent
        Me.Label177.AutoSize = True
        Me.Label177.Location = New System.Drawing.Point(12, 321)
        Me.Label177.Name = "Label177"
        Me.Label177.Text = "Default Setting"
        '
        'Label178
        '
        Me.Label178.BackColor = System.Drawing.Color.Transparent
        Me.Label178.AutoSize = True
        Me.Label178.Location = New System.Drawing.Point(12, 348)
        Me.Label178.Name = "Label178"
        Me.Label178.Text = "Progress"
        '
        'Label245
        '
        Me.Label245.BackColor = System.Drawing.Color.Transparent
        Me.Label245.AutoSize = True
        Me.Label245.Location = New System.Drawing.Point(12, 375)
        Me.Label245.Name = "Label245"
        Me.Label245.Text = "Finished"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(160, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Please tick to select Business Type"
        '
        'dgvBusinessType
        '
        Me.dgvBusinessType.Location = New System.Drawing.Point(160, 50)
        Me.dgvBusinessType.Name = "dgvBusinessType"
        Me.dgvBusinessType.Size = New System.Drawing.Size(805, 395)
        '
        'btnBackBusinessType
        '
        Me.btnBackBusinessType.Location = New System.Drawing.Point(809, 455)
        Me.btnBackBusinessType.Name = "btnBackBusinessType"
        Me.btnBackBusinessType.Size = New System.Drawing.Size(75, 23)
        Me.btnBackBusinessType.Text = "Back"
        '
        'btnNextBusinessType
        '
        Me.btnNextBusinessType.Location = New System.Drawing.Point(890, 455)
        Me.btnNextBusinessType.Name = "btnNextBusinessType"
        Me.btnNextBusinessType.Size = New System.Drawing.Size(75, 23)
        Me.btnNextBusinessType.Text = "Next"
        '
        'grpRegion
        '
        Me.grpRegion.Controls.Add(Me.BlendPanel11)
        Me.grpRegion.Controls.Add(Me.Label12)
        Me.grpRegion.Controls.Add(Me.dgvRegion)
        Me.grpRegion.Controls.Add(Me.btnBackRegion)
        Me.grpRegion.Controls.Add(Me.btnNextRegion)
        Me.grpRegion.Location = New System.Drawing.Point(0, 0)
        Me.grpRegion.Name = "grpRegion"
        Me.grpRegion.Size = New System.Drawing.Size(979, 490)
        Me.grpRegion.TabStop = False
        Me.grpRegion.Visible = False
        '
        'BlendPanel11
        '
        Me.BlendPanel11.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel11.Controls.Add(Me.Label123)
        Me.BlendPanel11.Controls.Add(Me.Label124)
        Me.BlendPanel11.Controls.Add(Me.Label125)
        Me.BlendPanel11.Controls.Add(Me.Label126)
        Me.BlendPanel11.Controls.Add(Me.Label127)
        Me.BlendPanel11.Controls.Add(Me.Label128)
        Me.BlendPanel11.Controls.Add(Me.Label129)
        Me.BlendPanel11.Controls.Add(Me.Label130)
        Me.BlendPanel11.Controls.Add(Me.Label131)
        Me.BlendPanel11.Controls.Add(Me.Label132)
        Me.BlendPanel11.Controls.Add(Me.Label172)
        Me.BlendPanel11.Controls.Add(Me.Label173)
        Me.BlendPanel11.Controls.Add(Me.Label174)
        Me.BlendPanel11.Controls.Add(Me.Label246)
        Me.BlendPanel11.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel11.Name = "BlendPanel11"
        Me.BlendPanel11.Size = New System.Drawing.Size(144, 468)
        '
        'Label123
        '
        Me.Label123.BackColor = System.Drawing.Color.Transparent
        Me.Label123.AutoSize = True
        Me.Label123.Location = New System.Drawing.Point(12, 24)
        Me.Label123.Name = "Label123"
        Me.Label123.Text = "Welcome"
        '
        'Label124
        '
        Me.Label124.BackColor = System.Drawing.Color.Transparent
        Me.Label124.AutoSize = True
        Me.Label124.Location = New System.Drawing.Point(12, 51)
        Me.Label124.Name = "Label124"
        Me.Label124.Text = "Entity Information"
        '
        'Label125
        '
        Me.Label125.BackColor = System.Drawing.Color.Transparent
        Me.Label125.AutoSize = True
        Me.Label125.Location = New System.Drawing.Point(12, 78)
        Me.Label125.Name = "Label125"
        Me.Label125.Text = "Group"
        '
        'Label126
        '
        Me.Label126.BackColor = System.Drawing.Color.Transparent
        Me.Label126.AutoSize = True
        Me.Label126.Location = New System.Drawing.Point(12, 105)
        Me.Label126.Name = "Label126"
        Me.Label126.Text = "Group Information"
        '
        'Label127
        '
        Me.Label127.BackColor = System.Drawing.Color.Transparent
        Me.Label127.AutoSize = True
        Me.Label127.Location = New System.Drawing.Point(12, 132)
        Me.Label127.Name = "Label127"
        Me.Label127.Text = "Entity Type"
        '
        'Label128
        '
        Me.Label128.BackColor = System.Drawing.Color.Transparent
        Me.Label128.AutoSize = True
        Me.Label128.Location = New System.Drawing.Point(12, 159)
        Me.Label128.Name = "Label128"
        Me.Label128.Text = "Entity Period"
        '
        'Label129
        '
        Me.Label129.BackColor = System.Drawing.Color.Transparent
        Me.Label129.AutoSize = True
        Me.Label129.Location = New System.Drawing.Point(12, 186)
        Me.Label129.Name = "Label129"
        Me.Label129.Text = "Shareholding"
        '
        'Label130
        '
        Me.Label130.BackColor = System.Drawing.Color.Transparent
        Me.Label130.AutoSize = True
        Me.Label130.Location = New System.Drawing.Point(12, 213)
        Me.Label130.Name = "Label130"
        Me.Label130.Text = "Direct / Indirect"
        '
        'Label131
        '
        Me.Label131.BackColor = System.Drawing.Color.Transparent
        Me.Label131.AutoSize = True
        Me.Label131.Location = New System.Drawing.Point(12, 240)
        Me.Label131.Name = "Label131"
        Me.Label131.Text = "Business Segment"
        '
        'Label132
        '
        Me.Label132.BackColor = System.Drawing.Color.Transparent
        Me.Label132.AutoSize = True
        Me.Label132.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label132.Location = New System.Drawing.Point(12, 267)
        Me.Label132.Name = "Label132"
        Me.Label132.Text = "Customer Location"
        '
        'Label172
        '
        Me.Label172.BackColor = System.Drawing.Color.Transparent
        Me.Label172.AutoSize = True
        Me.Label172.Location = New System.Drawing.Point(12, 294)
        Me.Label172.Name = "Label172"
        Me.Label172.Text = "Asset Location"
        '
        'Label173
        '
        Me.Label173.BackColor = System.Drawing.Color.Transparent
        Me.Label173.AutoSize = True
        Me.Label173.Location = New System.Drawing.Point(12, 321)
        Me.Label173.Name = "Label173"
        Me.Label173.Text = "Default Setting"
        '
        'Label174
        '
        Me.Label174.BackColor = System.Drawing.Color.Transparent
        Me.Label174.AutoSize = True
        Me.Label174.Location = New System.Drawing.Point(12, 348)
        Me.Label174.Name = "Label174"
        Me.Label174.Text = "Progress"
        '
        'Label246
        '
        Me.Label246.BackColor = System.Drawing.Color.Transparent
        Me.Label246.AutoSize = True
        Me.Label246.Location = New System.Drawing.Point(12, 375)
        Me.Label246.Name = "Label246"
        Me.Label246.Text = "Finished"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(160, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Please tick to select Country"
        '
        'dgvRegion
        '
        Me.dgvRegion.Location = New System.Drawing.Point(160, 50)
        Me.dgvRegion.Name = "dgvRegion"
        Me.dgvRegion.Size = New System.Drawing.Size(805, 395)
        '
        'btnBackRegion
        '
        Me.btnBackRegion.Location = New System.Drawing.Point(809, 455)
        Me.btnBackRegion.Name = "btnBackRegion"
        Me.btnBackRegion.Size = New System.Drawing.Size(75, 23)
        Me.btnBackRegion.Text = "Back"
        '
        'btnNextRegion
        '
        Me.btnNextRegion.Location = New System.Drawing.Point(890, 455)
        Me.btnNextRegion.Name = "btnNextRegion"
        Me.btnNextRegion.Size = New System.Drawing.Size(75, 23)
        Me.btnNextRegion.Text = "Next"
        '
        'grpCountry
        '
        Me.grpCountry.Controls.Add(Me.BlendPanel12)
        Me.grpCountry.Controls.Add(Me.Label13)
        Me.grpCountry.Controls.Add(Me.dgvCountry)
        Me.grpCountry.Controls.Add(Me.btnBackCountry)
        Me.grpCountry.Controls.Add(Me.btnNextCountry)
        Me.grpCountry.Location = New System.Drawing.Point(0, 0)
        Me.grpCountry.Name = "grpCountry"
        Me.grpCountry.Size = New System.Drawing.Size(979, 490)
        Me.grpCountry.TabStop = False
        Me.grpCountry.Visible = False
        '
        'BlendPanel12
        '
        Me.BlendPanel12.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel12.Controls.Add(Me.Label133)
        Me.BlendPanel12.Controls.Add(Me.Label134)
        Me.BlendPanel12.Controls.Add(Me.Label135)
        Me.BlendPanel12.Controls.Add(Me.Label136)
        Me.BlendPanel12.Controls.Add(Me.Label137)
        Me.BlendPanel12.Controls.Add(Me.Label138)
        Me.BlendPanel12.Controls.Add(Me.Label139)
        Me.BlendPanel12.Controls.Add(Me.Label140)
        Me.BlendPanel12.Controls.Add(Me.Label141)
        Me.BlendPanel12.Controls.Add(Me.Label142)
        Me.BlendPanel12.Controls.Add(Me.Label143)
        Me.BlendPanel12.Controls.Add(Me.Label170)
        Me.BlendPanel12.Controls.Add(Me.Label171)
        Me.BlendPanel12.Controls.Add(Me.Label247)
        Me.BlendPanel12.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel12.Name = "BlendPanel12"
        Me.BlendPanel12.Size = New System.Drawing.Size(144, 468)
        '
        'Label133
        '
        Me.Label133.BackColor = System.Drawing.Color.Transparent
        Me.Label133.AutoSize = True
        Me.Label133.Location = New System.Drawing.Point(12, 24)
        Me.Label133.Name = "Label133"
        Me.Label133.Text = "Welcome"
        '
        'Label134
        '
        Me.Label134.BackColor = System.Drawing.Color.Transparent
        Me.Label134.AutoSize = True
        Me.Label134.Location = New System.Drawing.Point(12, 51)
        Me.Label134.Name = "Label134"
        Me.Label134.Text = "Entity Information"
        '
        'Label135
        '
        Me.Label135.BackColor = System.Drawing.Color.Transparent
        Me.Label135.AutoSize = True
        Me.Label135.Location = New System.Drawing.Point(12, 78)
        Me.Label135.Name = "Label135"
        Me.Label135.Text = "Group"
        '
        'Label136
        '
        Me.Label136.BackColor = System.Drawing.Color.Transparent
        Me.Label136.AutoSize = True
        Me.Label136.Location = New System.Drawing.Point(12, 105)
        Me.Label136.Name = "Label136"
        Me.Label136.Text = "Group Information"
        '
        'Label137
        '
        Me.Label137.BackColor = System.Drawing.Color.Transparent
        Me.Label137.AutoSize = True
        Me.Label137.Location = New System.Drawing.Point(12, 132)
        Me.Label137.Name = "Label137"
        Me.Label137.Text = "Entity Type"
        '
        'Label138
        '
        Me.Label138.BackColor = System.Drawing.Color.Transparent
        Me.Label138.AutoSize = True
        Me.Label138.Location = New System.Drawing.Point(12, 159)
        Me.Label138.Name = "Label138"
        Me.Label138.Text = "Entity Period"
        '
        'Label139
        '
        Me.Label139.BackColor = System.Drawing.Color.Transparent
        Me.Label139.AutoSize = True
        Me.Label139.Location = New System.Drawing.Point(12, 186)
        Me.Label139.Name = "Label139"
        Me.Label139.Text = "Shareholding"
        '
        'Label140
        '
        Me.Label140.BackColor = System.Drawing.Color.Transparent
        Me.Label140.AutoSize = True
        Me.Label140.Location = New System.Drawing.Point(12, 213)
        Me.Label140.Name = "Label140"
        Me.Label140.Text = "Direct / Indirect"
        '
        'Label141
        '
        Me.Label141.BackColor = System.Drawing.Color.Transparent
        Me.Label141.AutoSize = True
        Me.Label141.Location = New System.Drawing.Point(12, 240)
        Me.Label141.Name = "Label141"
        Me.Label141.Text = "Business Segment"
        '
        'Label142
        '
        Me.Label142.BackColor = System.Drawing.Color.Transparent
        Me.Label142.AutoSize = True
        Me.Label142.Location = New System.Drawing.Point(12, 267)
        Me.Label142.Name = "Label142"
        Me.Label142.Text = "Customer Location"
        '
        'Label143
        '
        Me.Label143.BackColor = System.Drawing.Color.Transparent
        Me.Label143.AutoSize = True
        Me.Label143.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label143.Location = New System.Drawing.Point(12, 294)
        Me.Label143.Name = "Label143"
        Me.Label143.Text = "Asset Location"
        '
        'Label170
        '
        Me.Label170.BackColor = System.Drawing.Color.Transparent
        Me.Label170.AutoSize = True
        Me.Label170.Location = New System.Drawing.Point(12, 321)
        Me.Label170.Name = "Label170"
        Me.Label170.Text = "Default Setting"
        '
        'Label171
        '
        Me.Label171.BackColor = System.Drawing.Color.Transparent
        Me.Label171.AutoSize = True
        Me.Label171.Location = New System.Drawing.Point(12, 348)
        Me.Label171.Name = "Label171"
        Me.Label171.Text = "Progress"
        '
        'Label247
        '
        Me.Label247.BackColor = System.Drawing.Color.Transparent
        Me.Label247.AutoSize = True
        Me.Label247.Location = New System.Drawing.Point(12, 375)
        Me.Label247.Name = "Label247"
        Me.Label247.Text = "Finished"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(160, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Please tick to select Country"
        '
        'dgvCountry
        '
        Me.dgvCountry.Location = New System.Drawing.Point(160, 50)
        Me.dgvCountry.Name = "dgvCountry"
        Me.dgvCountry.Size = New System.Drawing.Size(805, 395)
        '
        'btnBackCountry
        '
        Me.btnBackCountry.Location = New System.Drawing.Point(809, 455)
        Me.btnBackCountry.Name = "btnBackCountry"
        Me.btnBackCountry.Size = New System.Drawing.Size(75, 23)
        Me.btnBackCountry.Text = "Back"
        '
        'btnNextCountry
        '
        Me.btnNextCountry.Location = New System.Drawing.Point(890, 455)
        Me.btnNextCountry.Name = "btnNextCountry"
        Me.btnNextCountry.Size = New System.Drawing.Size(75, 23)
        Me.btnNextCountry.Text = "Next"
        '
        'grpPeriod
        '
        Me.grpPeriod.Controls.Add(Me.BlendPanel13)
        Me.grpPeriod.Controls.Add(Me.Label4)
        Me.grpPeriod.Controls.Add(Me.lblCustomerLocation)
        Me.grpPeriod.Controls.Add(Me.Label21)
        Me.grpPeriod.Controls.Add(Me.Label19)
        Me.grpPeriod.Controls.Add(Me.cboDefaultCustLoc)
        Me.grpPeriod.Controls.Add(Me.Label20)
        Me.grpPeriod.Controls.Add(Me.cboCustomerLocation)
        Me.grpPeriod.Controls.Add(Me.lblCustomerAssets)
        Me.grpPeriod.Controls.Add(Me.Label36)
        Me.grpPeriod.Controls.Add(Me.Label23)
        Me.grpPeriod.Controls.Add(Me.cboDefaultCustAssets)
        Me.grpPeriod.Controls.Add(Me.Label22)
        Me.grpPeriod.Controls.Add(Me.cboCustomerAssets)
        Me.grpPeriod.Controls.Add(Me.lblBusinessSegment)
        Me.grpPeriod.Controls.Add(Me.Label39)
        Me.grpPeriod.Controls.Add(Me.Label38)
        Me.grpPeriod.Controls.Add(Me.cboDefaultBusiness)
        Me.grpPeriod.Controls.Add(Me.Label37)
        Me.grpPeriod.Controls.Add(Me.cboBusinessSegment)
        Me.grpPeriod.Controls.Add(Me.btnBackDefault)
        Me.grpPeriod.Controls.Add(Me.btnNextDefault)
        Me.grpPeriod.Location = New System.Drawing.Point(0, 0)
        Me.grpPeriod.Name = "grpPeriod"
        Me.grpPeriod.Size = New System.Drawing.Size(979, 490)
        Me.grpPeriod.TabStop = False
        Me.grpPeriod.Visible = False
        '
        'BlendPanel13
        '
        Me.BlendPanel13.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel13.Controls.Add(Me.Label144)
        Me.BlendPanel13.Controls.Add(Me.Label145)
        Me.BlendPanel13.Controls.Add(Me.Label146)
        Me.BlendPanel13.Controls.Add(Me.Label147)
        Me.BlendPanel13.Controls.Add(Me.Label148)
        Me.BlendPanel13.Controls.Add(Me.Label149)
        Me.BlendPanel13.Controls.Add(Me.Label150)
        Me.BlendPanel13.Controls.Add(Me.Label151)
        Me.BlendPanel13.Controls.Add(Me.Label152)
        Me.BlendPanel13.Controls.Add(Me.Label153)
        Me.BlendPanel13.Controls.Add(Me.Label154)
        Me.BlendPanel13.Controls.Add(Me.Label155)
        Me.BlendPanel13.Controls.Add(Me.Label169)
        Me.BlendPanel13.Controls.Add(Me.Label248)
        Me.BlendPanel13.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel13.Name = "BlendPanel13"
        Me.BlendPanel13.Size = New System.Drawing.Size(144, 468)
        '
        'Label144
        '
        Me.Label144.BackColor = System.Drawing.Color.Transparent
        Me.Label144.AutoSize = True
        Me.Label144.Location = New System.Drawing.Point(12, 24)
        Me.Label144.Name = "Label144"
        Me.Label144.Text = "Welcome"
        '
        'Label145
        '
        Me.Label145.BackColor = System.Drawing.Color.Transparent
        Me.Label145.AutoSize = True
        Me.Label145.Location = New System.Drawing.Point(12, 51)
        Me.Label145.Name = "Label145"
        Me.Label145.Text = "Entity Information"
        '
        'Label146
        '
        Me.Label146.BackColor = System.Drawing.Color.Transparent
        Me.Label146.AutoSize = True
        Me.Label146.Location = New System.Drawing.Point(12, 78)
        Me.Label146.Name = "Label146"
        Me.Label146.Text = "Group"
        '
        'Label147
        '
        Me.Label147.BackColor = System.Drawing.Color.Transparent
        Me.Label147.AutoSize = True
        Me.Label147.Location = New System.Drawing.Point(12, 105)
        Me.Label147.Name = "Label147"
        Me.Label147.Text = "Group Information"
        '
        'Label148
        '
        Me.Label148.BackColor = System.Drawing.Color.Transparent
        Me.Label148.AutoSize = True
        Me.Label148.Location = New System.Drawing.Point(12, 132)
        Me.Label148.Name = "Label148"
        Me.Label148.Text = "Entity Type"
        '
        'Label149
        '
        Me.Label149.BackColor = System.Drawing.Color.Transparent
        Me.Label149.AutoSize = True
        Me.Label149.Location = New System.Drawing.Point(12, 159)
        Me.Label149.Name = "Label149"
        Me.Label149.Text = "Entity Period"
        '
        'Label150
        '
        Me.Label150.BackColor = System.Drawing.Color.Transparent
        Me.Label150.AutoSize = True
        Me.Label150.Location = New System.Drawing.Point(12, 186)
        Me.Label150.Name = "Label150"
        Me.Label150.Text = "Shareholding"
        '
        'Label151
        '
        Me.Label151.BackColor = System.Drawing.Color.Transparent
        Me.Label151.AutoSize = True
        Me.Label151.Location = New System.Drawing.Point(12, 213)
        Me.Label151.Name = "Label151"
        Me.Label151.Text = "Direct / Indirect"
        '
        'Label152
        '
        Me.Label152.BackColor = System.Drawing.Color.Transparent
        Me.Label152.AutoSize = True
        Me.Label152.Location = New System.Drawing.Point(12, 240)
        Me.Label152.Name = "Label152"
        Me.Label152.Text = "Business Segment"
        '
        'Label153
        '
        Me.Label153.BackColor = System.Drawing.Color.Transparent
        Me.Label153.AutoSize = True
        Me.Label153.Location = New System.Drawing.Point(12, 267)
        Me.Label153.Name = "Label153"
        Me.Label153.Text = "Customer Location"
        '
        'Label154
        '
        Me.Label154.BackColor = System.Drawing.Color.Transparent
        Me.Label154.AutoSize = True
        Me.Label154.Location = New System.Drawing.Point(12, 294)
        Me.Label154.Name = "Label154"
        Me.Label154.Text = "Asset Location"
        '
        'Label155
        '
        Me.Label155.BackColor = System.Drawing.Color.Transparent
        Me.Label155.AutoSize = True
        Me.Label155.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label155.Location = New System.Drawing.Point(12, 321)
        Me.Label155.Name = "Label155"
        Me.Label155.Text = "Default Setting"
        '
        'Label169
        '
        Me.Label169.BackColor = System.Drawing.Color.Transparent
        Me.Label169.AutoSize = True
        Me.Label169.Location = New System.Drawing.Point(12, 348)
        Me.Label169.Name = "Label169"
        Me.Label169.Text = "Progress"
        '
        'Label248
        '
        Me.Label248.BackColor = System.Drawing.Color.Transparent
        Me.Label248.AutoSize = True
        Me.Label248.Location = New System.Drawing.Point(12, 375)
        Me.Label248.Name = "Label248"
        Me.Label248.Text = "Finished"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(160, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Default Setting"
        '
        'lblCustomerLocation
        '
        Me.lblCustomerLocation.AutoSize = True
        Me.lblCustomerLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerLocation.Location = New System.Drawing.Point(160, 50)
        Me.lblCustomerLocation.Name = "lblCustomerLocation"
        Me.lblCustomerLocation.Text = "Customer Location"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(160, 54)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "______________________________________________________________"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(170, 77)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Select Customer Location As :"
        '
        'cboDefaultCustLoc
        '
        Me.cboDefaultCustLoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultCustLoc.FormattingEnabled = True
        Me.cboDefaultCustLoc.Items.AddRange(New Object() {"All", "Default"})
        Me.cboDefaultCustLoc.Location = New System.Drawing.Point(320, 74)
        Me.cboDefaultCustLoc.Name = "cboDefaultCustLoc"
        Me.cboDefaultCustLoc.Size = New System.Drawing.Size(220, 21)
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(170, 103)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Default Customer Location :"
        '
        'cboCustomerLocation
        '
        Me.cboCustomerLocation.FormattingEnabled = True
        Me.cboCustomerLocation.Location = New System.Drawing.Point(320, 100)
        Me.cboCustomerLocation.Name = "cboCustomerLocation"
        Me.cboCustomerLocation.Size = New System.Drawing.Size(220, 21)
        '
        'lblCustomerAssets
        '
        Me.lblCustomerAssets.AutoSize = True
        Me.lblCustomerAssets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerAssets.Location = New System.Drawing.Point(160, 150)
        Me.lblCustomerAssets.Name = "lblCustomerAssets"
        Me.lblCustomerAssets.Text = "Asset Location"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(160, 154)
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "______________________________________________________________"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(170, 177)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "Select Asset Location As :"
        '
        'cboDefaultCustAssets
        '
        Me.cboDefaultCustAssets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultCustAssets.FormattingEnabled = True
        Me.cboDefaultCustAssets.Items.AddRange(New Object() {"All", "Default"})
        Me.cboDefaultCustAssets.Location = New System.Drawing.Point(320, 174)
        Me.cboDefaultCustAssets.Name = "cboDefaultCustAssets"
        Me.cboDefaultCustAssets.Size = New System.Drawing.Size(220, 21)
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(170, 203)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Default Asset Location :"
        '
        'cboCustomerAssets
        '
        Me.cboCustomerAssets.FormattingEnabled = True
        Me.cboCustomerAssets.Location = New System.Drawing.Point(320, 200)
        Me.cboCustomerAssets.Name = "cboCustomerAssets"
        Me.cboCustomerAssets.Size = New System.Drawing.Size(220, 21)
        '
        'lblBusinessSegment
        '
        Me.lblBusinessSegment.AutoSize = True
        Me.lblBusinessSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBusinessSegment.Location = New System.Drawing.Point(160, 250)
        Me.lblBusinessSegment.Name = "lblBusinessSegment"
        Me.lblBusinessSegment.Text = "Business Segment"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(160, 254)
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "______________________________________________________________"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(170, 277)
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Select Business Segment As :"
        '
        'cboDefaultBusiness
        '
        Me.cboDefaultBusiness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultBusiness.FormattingEnabled = True
        Me.cboDefaultBusiness.Items.AddRange(New Object() {"All", "Default"})
        Me.cboDefaultBusiness.Location = New System.Drawing.Point(320, 274)
        Me.cboDefaultBusiness.Name = "cboDefaultBusiness"
        Me.cboDefaultBusiness.Size = New System.Drawing.Size(220, 21)
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(170, 303)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Default Business Segment :"
        '
        'cboBusinessSegment
        '
        Me.cboBusinessSegment.FormattingEnabled = True
        Me.cboBusinessSegment.Location = New System.Drawing.Point(320, 300)
        Me.cboBusinessSegment.Name = "cboBusinessSegment"
        Me.cboBusinessSegment.Size = New System.Drawing.Size(220, 21)
        '
        'btnBackDefault
        '
        Me.btnBackDefault.Location = New System.Drawing.Point(809, 455)
        Me.btnBackDefault.Name = "btnBackDefault"
        Me.btnBackDefault.Size = New System.Drawing.Size(75, 23)
        Me.btnBackDefault.Text = "Back"
        '
        'btnNextDefault
        '
        Me.btnNextDefault.Location = New System.Drawing.Point(890, 455)
        Me.btnNextDefault.Name = "btnNextDefault"
        Me.btnNextDefault.Size = New System.Drawing.Size(75, 23)
        Me.btnNextDefault.Text = "Next"
        '
        'grpProgress
        '
        Me.grpProgress.Controls.Add(Me.BlendPanel14)
        Me.grpProgress.Controls.Add(Me.Label5)
        Me.grpProgress.Controls.Add(Me.ProgressBar)
        Me.grpProgress.Controls.Add(Me.lblstatus)
        Me.grpProgress.Controls.Add(Me.btnNextProgress)
        Me.grpProgress.Location = New System.Drawing.Point(0, 0)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Size = New System.Drawing.Size(979, 490)
        Me.grpProgress.TabStop = False
        Me.grpProgress.Visible = False
        '
        'BlendPanel14
        '
        Me.BlendPanel14.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel14.Controls.Add(Me.Label156)
        Me.BlendPanel14.Controls.Add(Me.Label157)
        Me.BlendPanel14.Controls.Add(Me.Label158)
        Me.BlendPanel14.Controls.Add(Me.Label159)
        Me.BlendPanel14.Controls.Add(Me.Label160)
        Me.BlendPanel14.Controls.Add(Me.Label161)
        Me.BlendPanel14.Controls.Add(Me.Label162)
        Me.BlendPanel14.Controls.Add(Me.Label163)
        Me.BlendPanel14.Controls.Add(Me.Label164)
        Me.BlendPanel14.Controls.Add(Me.Label165)
        Me.BlendPanel14.Controls.Add(Me.Label166)
        Me.BlendPanel14.Controls.Add(Me.Label167)
        Me.BlendPanel14.Controls.Add(Me.Label168)
        Me.BlendPanel14.Controls.Add(Me.Label249)
        Me.BlendPanel14.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel14.Name = "BlendPanel14"
        Me.BlendPanel14.Size = New System.Drawing.Size(144, 468)
        '
        'Label156
        '
        Me.Label156.BackColor = System.Drawing.Color.Transparent
        Me.Label156.AutoSize = True
        Me.Label156.Location = New System.Drawing.Point(12, 24)
        Me.Label156.Name = "Label156"
        Me.Label156.Text = "Welcome"
        '
        'Label157
        '
        Me.Label157.BackColor = System.Drawing.Color.Transparent
        Me.Label157.AutoSize = True
        Me.Label157.Location = New System.Drawing.Point(12, 51)
        Me.Label157.Name = "Label157"
        Me.Label157.Text = "Entity Information"
        '
        'Label158
        '
        Me.Label158.BackColor = System.Drawing.Color.Transparent
        Me.Label158.AutoSize = True
        Me.Label158.Location = New System.Drawing.Point(12, 78)
        Me.Label158.Name = "Label158"
        Me.Label158.Text = "Group"
        '
        'Label159
        '
        Me.Label159.BackColor = System.Drawing.Color.Transparent
        Me.Label159.AutoSize = True
        Me.Label159.Location = New System.Drawing.Point(12, 105)
        Me.Label159.Name = "Label159"
        Me.Label159.Text = "Group Information"
        '
        'Label160
        '
        Me.Label160.BackColor = System.Drawing.Color.Transparent
        Me.Label160.AutoSize = True
        Me.Label160.Location = New System.Drawing.Point(12, 132)
        Me.Label160.Name = "Label160"
        Me.Label160.Text = "Entity Type"
        '
        'Label161
        '
        Me.Label161.BackColor = System.Drawing.Color.Transparent
        Me.Label161.AutoSize = True
        Me.Label161.Location = New System.Drawing.Point(12, 159)
        Me.Label161.Name = "Label161"
        Me.Label161.Text = "Entity Period"
        '
        'Label162
        '
        Me.Label162.BackColor = System.Drawing.Color.Transparent
        Me.Label162.AutoSize = True
        Me.Label162.Location = New System.Drawing.Point(12, 186)
        Me.Label162.Name = "Label162"
        Me.Label162.Text = "Shareholding"
        '
        'Label163
        '
        Me.Label163.BackColor = System.Drawing.Color.Transparent
        Me.Label163.AutoSize = True
        Me.Label163.Location = New System.Drawing.Point(12, 213)
        Me.Label163.Name = "Label163"
        Me.Label163.Text = "Direct / Indirect"
        '
        'Label164
        '
        Me.Label164.BackColor = System.Drawing.Color.Transparent
        Me.Label164.AutoSize = True
        Me.Label164.Location = New System.Drawing.Point(12, 240)
        Me.Label164.Name = "Label164"
        Me.Label164.Text = "Business Segment"
        '
        'Label165
        '
        Me.Label165.BackColor = System.Drawing.Color.Transparent
        Me.Label165.AutoSize = True
        Me.Label165.Location = New System.Drawing.Point(12, 267)
        Me.Label165.Name = "Label165"
        Me.Label165.Text = "Customer Location"
        '
        'Label166
        '
        Me.Label166.BackColor = System.Drawing.Color.Transparent
        Me.Label166.AutoSize = True
        Me.Label166.Location = New System.Drawing.Point(12, 294)
        Me.Label166.Name = "Label166"
        Me.Label166.Text = "Asset Location"
        '
        'Label167
        '
        Me.Label167.BackColor = System.Drawing.Color.Transparent
        Me.Label167.AutoSize = True
        Me.Label167.Location = New System.Drawing.Point(12, 321)
        Me.Label167.Name = "Label167"
        Me.Label167.Text = "Default Setting"
        '
        'Label168
        '
        Me.Label168.BackColor = System.Drawing.Color.Transparent
        Me.Label168.AutoSize = True
        Me.Label168.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label168.Location = New System.Drawing.Point(12, 348)
        Me.Label168.Name = "Label168"
        Me.Label168.Text = "Progress"
        '
        'Label249
        '
        Me.Label249.BackColor = System.Drawing.Color.Transparent
        Me.Label249.AutoSize = True
        Me.Label249.Location = New System.Drawing.Point(12, 375)
        Me.Label249.Name = "Label249"
        Me.Label249.Text = "Finished"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(160, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Progress"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(160, 80)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(700, 23)
        '
        'lblstatus
        '
        Me.lblstatus.AutoSize = True
        Me.lblstatus.Location = New System.Drawing.Point(160, 112)
        Me.lblstatus.Name = "lblstatus"
        '
        'btnNextProgress
        '
        Me.btnNextProgress.Location = New System.Drawing.Point(890, 455)
        Me.btnNextProgress.Name = "btnNextProgress"
        Me.btnNextProgress.Size = New System.Drawing.Size(75, 23)
        Me.btnNextProgress.Text = "Next"
        '
        'grpFinished
        '
        Me.grpFinished.Controls.Add(Me.BlendPanel15)
        Me.grpFinished.Controls.Add(Me.Label7)
        Me.grpFinished.Controls.Add(Me.btnFinished)
        Me.grpFinished.Location = New System.Drawing.Point(0, 0)
        Me.grpFinished.Name = "grpFinished"
        Me.grpFinished.Size = New System.Drawing.Size(979, 490)
        Me.grpFinished.TabStop = False
        Me.grpFinished.Visible = False
        '
        'BlendPanel15
        '
        Me.BlendPanel15.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel15.Controls.Add(Me.Label221)
        Me.BlendPanel15.Controls.Add(Me.Label222)
        Me.BlendPanel15.Controls.Add(Me.Label223)
        Me.BlendPanel15.Controls.Add(Me.Label224)
        Me.BlendPanel15.Controls.Add(Me.Label225)
        Me.BlendPanel15.Controls.Add(Me.Label226)
        Me.BlendPanel15.Controls.Add(Me.Label227)
        Me.BlendPanel15.Controls.Add(Me.Label228)
        Me.BlendPanel15.Controls.Add(Me.Label229)
        Me.BlendPanel15.Controls.Add(Me.Label230)
        Me.BlendPanel15.Controls.Add(Me.Label231)
        Me.BlendPanel15.Controls.Add(Me.Label232)
        Me.BlendPanel15.Controls.Add(Me.Label233)
        Me.BlendPanel15.Controls.Add(Me.Label243)
        Me.BlendPanel15.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel15.Name = "BlendPanel15"
        Me.BlendPanel15.Size = New System.Drawing.Size(144, 468)
        '
        'Label221
        '
        Me.Label221.BackColor = System.Drawing.Color.Transparent
        Me.Label221.AutoSize = True
        Me.Label221.Location = New System.Drawing.Point(12, 24)
        Me.Label221.Name = "Label221"
        Me.Label221.Text = "Welcome"
        '
        'Label222
        '
        Me.Label222.BackColor = System.Drawing.Color.Transparent
        Me.Label222.AutoSize = True
        Me.Label222.Location = New System.Drawing.Point(12, 51)
        Me.Label222.Name = "Label222"
        Me.Label222.Text = "Entity Information"
        '
        'Label223
        '
        Me.Label223.BackColor = System.Drawing.Color.Transparent
        Me.Label223.AutoSize = True
        Me.Label223.Location = New System.Drawing.Point(12, 78)
        Me.Label223.Name = "Label223"
        Me.Label223.Text = "Group"
        '
        'Label224
        '
        Me.Label224.BackColor = System.Drawing.Color.Transparent
        Me.Label224.AutoSize = True
        Me.Label224.Location = New System.Drawing.Point(12, 105)
        Me.Label224.Name = "Label224"
        Me.Label224.Text = "Group Information"
        '
        'Label225
        '
        Me.Label225.BackColor = System.Drawing.Color.Transparent
        Me.Label225.AutoSize = True
        Me.Label225.Location = New System.Drawing.Point(12, 132)
        Me.Label225.Name = "Label225"
        Me.Label225.Text = "Entity Type"
        '
        'Label226
        '
        Me.Label226.BackColor = System.Drawing.Color.Transparent
        Me.Label226.AutoSize = True
        Me.Label226.Location = New System.Drawing.Point(12, 159)
        Me.Label226.Name = "Label226"
        Me.Label226.Text = "Entity Period"
        '
        'Label227
        '
        Me.Label227.BackColor = System.Drawing.Color.Transparent
        Me.Label227.AutoSize = True
        Me.Label227.Location = New System.Drawing.Point(12, 186)
        Me.Label227.Name = "Label227"
        Me.Label227.Text = "Shareholding"
        '
        'Label228
        '
        Me.Label228.BackColor = System.Drawing.Color.Transparent
        Me.Label228.AutoSize = True
        Me.Label228.Location = New System.Drawing.Point(12, 213)
        Me.Label228.Name = "Label228"
        Me.Label228.Text = "Direct / Indirect"
        '
        'Label229
        '
        Me.Label229.BackColor = System.Drawing.Color.Transparent
        Me.Label229.AutoSize = True
        Me.Label229.Location = New System.Drawing.Point(12, 240)
        Me.Label229.Name = "Label229"
        Me.Label229.Text = "Business Segment"
        '
        'Label230
        '
        Me.Label230.BackColor = System.Drawing.Color.Transparent
        Me.Label230.AutoSize = True
        Me.Label230.Location = New System.Drawing.Point(12, 267)
        Me.Label230.Name = "Label230"
        Me.Label230.Text = "Customer Location"
        '
        'Label231
        '
        Me.Label231.BackColor = System.Drawing.Color.Transparent
        Me.Label231.AutoSize = True
        Me.Label231.Location = New System.Drawing.Point(12, 294)
        Me.Label231.Name = "Label231"
        Me.Label231.Text = "Asset Location"
        '
        'Label232
        '
        Me.Label232.BackColor = System.Drawing.Color.Transparent
        Me.Label232.AutoSize = True
        Me.Label232.Location = New System.Drawing.Point(12, 321)
        Me.Label232.Name = "Label232"
        Me.Label232.Text = "Default Setting"
        '
        'Label233
        '
        Me.Label233.BackColor = System.Drawing.Color.Transparent
        Me.Label233.AutoSize = True
        Me.Label233.Location = New System.Drawing.Point(12, 348)
        Me.Label233.Name = "Label233"
        Me.Label233.Text = "Progress"
        '
        'Label243
        '
        Me.Label243.BackColor = System.Drawing.Color.Transparent
        Me.Label243.AutoSize = True
        Me.Label243.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label243.Location = New System.Drawing.Point(12, 375)
        Me.Label243.Name = "Label243"
        Me.Label243.Text = "Finished"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(160, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Finished"
        '
        'btnFinished
        '
        Me.btnFinished.Location = New System.Drawing.Point(890, 455)
        Me.btnFinished.Name = "btnFinished"
        Me.btnFinished.Size = New System.Drawing.Size(75, 23)
        Me.btnFinished.Text = "Finish"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'W_SetupEntity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 578)
        Me.Controls.Add(Me.BlendPanel1)
        Me.Controls.Add(Me.FMerge_Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "W_SetupEntity"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Entity Setup"
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.FMerge_Panel1.ResumeLayout(False)
        Me.grpWelcome.ResumeLayout(False)
        Me.grpWelcome.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.grpEntityInfo.ResumeLayout(False)
        Me.grpEntityInfo.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.grpEntityGroup.ResumeLayout(False)
        Me.grpEntityGroup.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.grpEntityIsGroup.ResumeLayout(False)
        Me.grpEntityIsGroup.PerformLayout()
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.grpEntityType.ResumeLayout(False)
        Me.grpEntityType.PerformLayout()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.grpEntityPeriod.ResumeLayout(False)
        Me.grpEntityPeriod.PerformLayout()
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.grpEntityPercentage.ResumeLayout(False)
        Me.grpEntityPercentage.PerformLayout()
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.grpDirectIndirect.ResumeLayout(False)
        Me.grpDirectIndirect.PerformLayout()
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.grpBusinessType.ResumeLayout(False)
        Me.grpBusinessType.PerformLayout()
        Me.BlendPanel10.ResumeLayout(False)
        Me.BlendPanel10.PerformLayout()
        Me.grpRegion.ResumeLayout(False)
        Me.grpRegion.PerformLayout()
        Me.BlendPanel11.ResumeLayout(False)
        Me.BlendPanel11.PerformLayout()
        Me.grpCountry.ResumeLayout(False)
        Me.grpCountry.PerformLayout()
        Me.BlendPanel12.ResumeLayout(False)
        Me.BlendPanel12.PerformLayout()
        Me.grpPeriod.ResumeLayout(False)
        Me.grpPeriod.PerformLayout()
        Me.BlendPanel13.ResumeLayout(False)
        Me.BlendPanel13.PerformLayout()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.BlendPanel14.ResumeLayout(False)
        Me.BlendPanel14.PerformLayout()
        Me.grpFinished.ResumeLayout(False)
        Me.grpFinished.PerformLayout()
        Me.BlendPanel15.ResumeLayout(False)
        Me.BlendPanel15.PerformLayout()
        Me.FMerge_Panel2.ResumeLayout(False)
        Me.FMerge_Panel2.PerformLayout()
        Me.grbxCurrency.ResumeLayout(False)
        Me.grbxCurrency.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
