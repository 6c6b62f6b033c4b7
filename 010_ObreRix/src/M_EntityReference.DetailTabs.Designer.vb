Partial Class M_EntityReference
    Inherits DrateTix.bsForm

    Friend WithEvents lblDescriptionSign As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblHeaderLine As System.Windows.Forms.Label
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents txtShortDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblShortDescSign As System.Windows.Forms.Label
    Friend WithEvents lblShortDesc As System.Windows.Forms.Label
    Friend WithEvents TabDetails As System.Windows.Forms.TabControl
    Friend WithEvents TabpEntity As System.Windows.Forms.TabPage
    Friend WithEvents bpnlEntity As VbPowerPack.BlendPanel
    Friend WithEvents cboInvestingCompanyName As DrateTix.FMerge_LookUp
    Friend WithEvents lblInvestCompName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgvInvestingCompanyName As DrateTix.FMerge_DataGridView
    Friend WithEvents TabpIndustries As System.Windows.Forms.TabPage
    Friend WithEvents bpnlIndustries As VbPowerPack.BlendPanel
    Friend WithEvents chkLockUnselectBusi As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowAllBusi As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelectBusinessType As System.Windows.Forms.Label
    Friend WithEvents dgvBusinessType As DrateTix.FMerge_DataGridView
    Friend WithEvents TabpCountryLocation As System.Windows.Forms.TabPage
    Friend WithEvents bpnlRegion As VbPowerPack.BlendPanel
    Friend WithEvents chkLockUnselectLoc As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowAllCustLoc As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelectRegion As System.Windows.Forms.Label
    Friend WithEvents dgvRegion As DrateTix.FMerge_DataGridView
    Friend WithEvents TabpCountryAssets As System.Windows.Forms.TabPage
    Friend WithEvents bpnlCountry As VbPowerPack.BlendPanel
    Friend WithEvents chkLockUnselectAsLoc As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowAllAsLoc As System.Windows.Forms.CheckBox
    Friend WithEvents lblSelectCountry As System.Windows.Forms.Label
    Friend WithEvents dgvCountry As DrateTix.FMerge_DataGridView
    Friend WithEvents TabpSetDefault As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents cboDefaultBusiness As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultCustAssets As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultCustLoc As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboBusinessSegment As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomerAssets As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomerLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label

End Class
