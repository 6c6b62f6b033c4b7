Partial Class M_InterCoDiv_Main
    Inherits DrateTix.bsForm

    Friend WithEvents bpnlCFExtraDivPay As VbPowerPack.BlendPanel
    Friend WithEvents lblCFExtraDivPayLine As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivPay As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivPayNCI As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivPayInvEntity As System.Windows.Forms.Label
    Friend WithEvents cboCFExtraDivPayNCIHeader As DrateTix.FMerge_LookUp
    Friend WithEvents cboCFExtraDivPayNCITranx As DrateTix.FMerge_LookUp
    Friend WithEvents cboCFExtraDivPayIntEntHeader As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFExtraDivPayHeader As System.Windows.Forms.Label
    Friend WithEvents cboCFExtraDivPayInvEntTranx As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFExtraDivPayTranx As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivPaySubCat As System.Windows.Forms.Label
    Public WithEvents txtCFExtraDivPayInvEntLocalAmt As DrateTix.FMerge_NumberBox
    Public WithEvents txtCFExtraDivPayInvEntAmt As DrateTix.FMerge_NumberBox
    Public WithEvents txtCFExtraDivPayInvEntExRate As DrateTix.FMerge_NumberBox
    Friend WithEvents lblCFExtraDivPayInvEntLocalAmt As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivPayExRate As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivPayAmt As System.Windows.Forms.Label
    Public WithEvents txtCFExtraDivPayNCILocalAmt As DrateTix.FMerge_NumberBox
    Public WithEvents txtCFExtraDivPayNCIAmt As DrateTix.FMerge_NumberBox
    Public WithEvents txtCFExtraDivPayNCIExRate As DrateTix.FMerge_NumberBox
    Friend WithEvents cboCFExtraDivPayNCISubCat As DrateTix.FMerge_LookUp
    Friend WithEvents cboCFExtraDivPayIntEntSubCat As DrateTix.FMerge_LookUp
    Friend WithEvents IbtnReport As VbPowerPack.ImageButton
    Public WithEvents cboPayingParty As DrateTix.FMerge_LookUp
    Friend WithEvents lblPayingParty As System.Windows.Forms.Label
    Public WithEvents txtExRateDesc As DrateTix.FMerge_TextBox
    Public WithEvents cboCFExtraDivPayAccOne As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFExtraDivPayAcc As System.Windows.Forms.Label
    Public WithEvents cboCFExtraDivPayAccTwo As DrateTix.FMerge_LookUp
    Friend WithEvents bpnlCFExtraDivRec As VbPowerPack.BlendPanel
    Public WithEvents cboCFExtraDivRecAccOne As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFExtraDivRecAcc As System.Windows.Forms.Label
    Public WithEvents cboReceivingParty As DrateTix.FMerge_LookUp
    Friend WithEvents lblReceivingParty As System.Windows.Forms.Label
    Friend WithEvents cboCFExtraDivRecIntEntSubCat As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFExtraDivRecSubCat As System.Windows.Forms.Label
    Public WithEvents txtCFExtraDivRecInvEntLocalAmt As DrateTix.FMerge_NumberBox
    Public WithEvents txtCFExtraDivRecInvEntAmt As DrateTix.FMerge_NumberBox
    Public WithEvents txtCFExtraDivRecInvEntExRate As DrateTix.FMerge_NumberBox
    Friend WithEvents lblCFExtraDivRecInvEntLocalAmt As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivRecExRate As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivRecAmt As System.Windows.Forms.Label
    Friend WithEvents cboCFExtraDivRecIntEntHeader As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFExtraDivRecHeader As System.Windows.Forms.Label

End Class
