Imports DrateTix
Partial Class M_DataExtractExport_TemptSetup
    Inherits FMergeControl.bsForm

    Public WithEvents lblDataSource As System.Windows.Forms.Label
    Public WithEvents cboDataSource As FMerge_LookUp
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents lblRuleCode As System.Windows.Forms.Label
    Friend WithEvents lblDetailSeperator As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents txtCode As FMerge_TextBox
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As FMerge_TextBox
    Friend WithEvents lblDescriptionSign As System.Windows.Forms.Label
    Friend WithEvents cboPrimary As FMerge_LookUp
    Friend WithEvents lblPrimary As System.Windows.Forms.Label
    Public WithEvents lblDataFormat As System.Windows.Forms.Label
    Public WithEvents cboDataFormat As FMerge_LookUp
    Friend WithEvents lblDataSourceSign As System.Windows.Forms.Label
    Friend WithEvents lblPrimarySign As System.Windows.Forms.Label
    Friend WithEvents lblDataFormatSign As System.Windows.Forms.Label
    Friend WithEvents cboSecondary As FMerge_LookUp
    Friend WithEvents lblSecondary As System.Windows.Forms.Label
    Friend WithEvents lblNumber As System.Windows.Forms.Label
    Friend WithEvents txtNumber As FMerge_NumberBox
    Friend WithEvents cboSegmentListing As FMerge_LookUp
    Friend WithEvents lblSegmentListing As System.Windows.Forms.Label
    Friend WithEvents cboSegmentType As FMerge_LookUp
    Friend WithEvents lblSegmentType As System.Windows.Forms.Label
    Friend WithEvents chkCurrentYrDataOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkYearLeft As System.Windows.Forms.CheckBox
    Friend WithEvents cboSegment As FMerge_LookUp
    Friend WithEvents lblSegment As System.Windows.Forms.Label
    Public WithEvents cboBudgetPlan As FMerge_LookUp
    Public WithEvents lblBudgetPlan As System.Windows.Forms.Label
    Public WithEvents tabSetting As System.Windows.Forms.TabControl
    Friend WithEvents TabSegment As System.Windows.Forms.TabPage
    Friend WithEvents bpnlSegment As VbPowerPack.BlendPanel
    Friend WithEvents lblSegmentSettingLine As System.Windows.Forms.Label
    Friend WithEvents lblSegmentSetting As System.Windows.Forms.Label
    Friend WithEvents TabBudget As System.Windows.Forms.TabPage
    Friend WithEvents bpnlBudget As VbPowerPack.BlendPanel
    Friend WithEvents lblBudgetSettingLine As System.Windows.Forms.Label
    Friend WithEvents lblBudgetSetting As System.Windows.Forms.Label
    Friend WithEvents cboBudgetJrActual2 As FMerge_LookUp
    Friend WithEvents lblBudgetJrActual2 As System.Windows.Forms.Label
    Friend WithEvents cboBudgetJrActual1 As FMerge_LookUp
    Friend WithEvents lblBudgetJrActual1 As System.Windows.Forms.Label
    Friend WithEvents TabCashFlow As System.Windows.Forms.TabPage
    Friend WithEvents bpnlCashFlow As VbPowerPack.BlendPanel
    Friend WithEvents lblCFSettingLine As System.Windows.Forms.Label
    Friend WithEvents lblCFSetting As System.Windows.Forms.Label
    Friend WithEvents cboCFMethod As FMerge_LookUp
    Friend WithEvents lblCFMethod As System.Windows.Forms.Label
    Friend WithEvents chkPrimaryIntercoCF6 As System.Windows.Forms.CheckBox
End Class
