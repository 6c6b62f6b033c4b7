Partial Class M_InvTranSetup_Main
    Inherits DrateTix.bsForm

    Public WithEvents lblRemainUsefulLife As System.Windows.Forms.Label
    Public WithEvents lblExistUsefulLife As System.Windows.Forms.Label
    Public WithEvents cboReviseYear As DrateTix.FMerge_LookUp
    Public WithEvents lblReviseYear As System.Windows.Forms.Label
    Public WithEvents cboRevisePeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblRevisedPeriod As System.Windows.Forms.Label
    Public WithEvents lblRevisedUsefulLife As System.Windows.Forms.Label
    Public WithEvents lblAmoLastPeriod As System.Windows.Forms.Label
    Public WithEvents lblAmoPerPeriod As System.Windows.Forms.Label
    Public WithEvents lblOpening As System.Windows.Forms.Label
    Public WithEvents cboYearFilter As DrateTix.FMerge_LookUp
    Public WithEvents txtRevisedUsefulLife As DrateTix.FMerge_NumberBox
    Public WithEvents txtExistUsefulLife As DrateTix.FMerge_NumberBox
    Public WithEvents txtRemainUsefulLife As DrateTix.FMerge_NumberBox
    Public WithEvents txtAmoLastPeriod As DrateTix.FMerge_NumberBox
    Public WithEvents txtAmoPerPeriod As DrateTix.FMerge_NumberBox
    Public WithEvents txtOpening As DrateTix.FMerge_NumberBox
    Public WithEvents txtSalesDisposalProceed As DrateTix.FMerge_NumberBox
    Public WithEvents txtTaxRateCategory As DrateTix.FMerge_NumberBox
    Public WithEvents txtUnrealProf As DrateTix.FMerge_NumberBox
    Public WithEvents txtNetVal As DrateTix.FMerge_NumberBox
    Public WithEvents txtPurchaseOriCost As DrateTix.FMerge_NumberBox
    Public WithEvents txtDeferTax As DrateTix.FMerge_NumberBox
    Public WithEvents txtVariance As DrateTix.FMerge_NumberBox
End Class
