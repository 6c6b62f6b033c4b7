Imports VbPowerPack

Partial Public Class M_InvTranSetup_Main
    Inherits bsForm

    Public WithEvents cboBuyingEntity As DrateTix.FMerge_LookUp

    Public WithEvents lbBuyinglEntity As System.Windows.Forms.Label

    Public WithEvents cboSellingEntity As DrateTix.FMerge_LookUp

    Public WithEvents lblSellingEntity As System.Windows.Forms.Label

    Public WithEvents cboPeriod As DrateTix.FMerge_LookUp

    Public WithEvents lblPeriod As System.Windows.Forms.Label

    Public WithEvents lblDesc As System.Windows.Forms.Label

    Public WithEvents txtDesc As DrateTix.FMerge_TextBox

    Public WithEvents lblCode As System.Windows.Forms.Label

    Public WithEvents txtCode As DrateTix.FMerge_TextBox

    Public WithEvents tabAdvanceInterco As System.Windows.Forms.TabControl

    Public WithEvents lblVariance As System.Windows.Forms.Label

    Public WithEvents lblTotal As System.Windows.Forms.Label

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

    Public WithEvents lblSalesDisposalProceed As System.Windows.Forms.Label

    Public WithEvents lblUnrealProf As System.Windows.Forms.Label

End Class
