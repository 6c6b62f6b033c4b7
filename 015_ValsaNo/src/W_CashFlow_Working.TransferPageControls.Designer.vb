Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents numAvrClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents WizardReconciliation As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel22 As System.Windows.Forms.Panel
    Friend WithEvents Panel23 As System.Windows.Forms.Panel
    Friend WithEvents lblReconciliationHeader As System.Windows.Forms.Label
    Friend WithEvents Label166 As System.Windows.Forms.Label
    Friend WithEvents lblInvSubsiHeader As System.Windows.Forms.Label
    Friend WithEvents dgSubCatDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents WizardNCIAcqDisp As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents lblMIAcqDispHedaer As System.Windows.Forms.Label
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents Label145 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSubCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents cboMainCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents WizardCFTrf1 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents dgCFTrf1Top As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblCFTrf1TopHeader As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents WizardCFTrf2 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel24 As System.Windows.Forms.Panel
    Friend WithEvents dgCFTrf2Top As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblCFTrf2TopHeader As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents WizardCFTrf3 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel25 As System.Windows.Forms.Panel
    Friend WithEvents dgCFTrf3Top As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblCFTrf3TopHeader As System.Windows.Forms.Label
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents WizardCFNonCash1 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel27 As System.Windows.Forms.Panel
    Friend WithEvents dgCFNonCash1 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblCFNonCash1Header As System.Windows.Forms.Label
    Friend WithEvents Panel26 As System.Windows.Forms.Panel
    Friend WithEvents btnSubCatDetail As VbPowerPack.ImageButton
    Friend WithEvents dgCFMv1Bottom As DrateTix.FMerge_DataGridViewEntry
End Class
