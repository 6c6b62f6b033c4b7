Partial Class Trx_Edit_COAMapping
    Inherits bsForm

    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp

    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Public WithEvents tabEditCOA As System.Windows.Forms.TabControl
    Friend WithEvents TabCompareTB As System.Windows.Forms.TabPage
    Friend WithEvents bpnlCompareTB As VbPowerPack.BlendPanel
    Friend WithEvents TabCOAMapping As System.Windows.Forms.TabPage
    Friend WithEvents bpnlMapping As VbPowerPack.BlendPanel
    Friend WithEvents dgvMapping As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblMappingLine As System.Windows.Forms.Label
    Friend WithEvents lblMapping As System.Windows.Forms.Label

    Friend WithEvents TabL2 As System.Windows.Forms.TabPage
    Friend WithEvents dgvTB As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblTBLine As System.Windows.Forms.Label

    Friend WithEvents TabL3 As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents lblTBTotal As System.Windows.Forms.Label
    Friend WithEvents txtTBDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTB As System.Windows.Forms.Label
    Friend WithEvents TabL4 As System.Windows.Forms.TabPage
    Friend WithEvents btnRetrieve As System.Windows.Forms.Button
    Friend WithEvents lblTBNet As System.Windows.Forms.Label
    Friend WithEvents txtTBNet As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTBCredit As DrateTix.FMerge_NumberBox

    Friend WithEvents bpnlLevel2 As VbPowerPack.BlendPanel
    Friend WithEvents dgvLevel2Detail As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkL2NetVar As System.Windows.Forms.CheckBox
    Friend WithEvents dgvLevel2 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblLevel2Line As System.Windows.Forms.Label
    Friend WithEvents lblLevel2 As System.Windows.Forms.Label

    Friend WithEvents bpnlLevel3 As VbPowerPack.BlendPanel
    Friend WithEvents dgvLevel3Detail As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkL3NetVar As System.Windows.Forms.CheckBox
    Friend WithEvents dgvLevel3 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblLevel3Line As System.Windows.Forms.Label
    Friend WithEvents lblLevel3 As System.Windows.Forms.Label

    Friend WithEvents bpnlLevel4 As VbPowerPack.BlendPanel
    Friend WithEvents dgvLevel4Detail As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkL4NetVar As System.Windows.Forms.CheckBox
    Friend WithEvents dgvLevel4 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblLevel4Line As System.Windows.Forms.Label
    Friend WithEvents lblLevel4 As System.Windows.Forms.Label
    Friend WithEvents txtLevel2Total As DrateTix.FMerge_NumberBox
    Friend WithEvents lblLevel2Total As System.Windows.Forms.Label
    Friend WithEvents txtLevel3Total As DrateTix.FMerge_NumberBox
    Friend WithEvents lblLevel3Total As System.Windows.Forms.Label
    Friend WithEvents txtLevel4Total As DrateTix.FMerge_NumberBox
    Friend WithEvents lblLevel4Total As System.Windows.Forms.Label
    Friend WithEvents chkMapHideMap As System.Windows.Forms.CheckBox
    Friend WithEvents chkL2HideTB As System.Windows.Forms.CheckBox
End Class
