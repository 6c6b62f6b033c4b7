Partial Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblRemainSharesHeader As System.Windows.Forms.Label
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel11 As VbPowerPack.BlendPanel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label115 As System.Windows.Forms.Label
    Friend WithEvents Label120 As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents Label143 As System.Windows.Forms.Label
    Friend WithEvents Label144 As System.Windows.Forms.Label
    Friend WithEvents Label145 As System.Windows.Forms.Label
    Friend WithEvents Label149 As System.Windows.Forms.Label
    Friend WithEvents Label148 As System.Windows.Forms.Label
    Friend WithEvents Label156 As System.Windows.Forms.Label
    Friend WithEvents Label155 As System.Windows.Forms.Label
    Friend WithEvents Label154 As System.Windows.Forms.Label
    Friend WithEvents Label152 As System.Windows.Forms.Label
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents Label150 As System.Windows.Forms.Label
    Friend WithEvents lblRemainSharesText As System.Windows.Forms.Label
    Friend WithEvents lblRemainSharesSelectAcc As System.Windows.Forms.Label
    Friend WithEvents lblRemainSharesSelectAccLine As System.Windows.Forms.Label
    Friend WithEvents lblInvestmentAssociates As System.Windows.Forms.Label
    Friend WithEvents cboInvestmentAssociates As DrateTix.FMerge_LookUp
    Friend WithEvents numRemainTotalGainRemeasurementAmt As DrateTix.FMerge_NumberBox
    Friend WithEvents numRemainTotalCarryAmt As DrateTix.FMerge_NumberBox
    Friend WithEvents numRemainPostAcqEquity As DrateTix.FMerge_NumberBox
    Friend WithEvents numRemainGainRemeasurement As DrateTix.FMerge_NumberBox
    Friend WithEvents numRemainImpairmentGoodwill As DrateTix.FMerge_NumberBox
    Friend WithEvents numRemainPostAcqReserve As DrateTix.FMerge_NumberBox
    Friend WithEvents numRemainCOI As DrateTix.FMerge_NumberBox
    Friend WithEvents numFairValueRemain As DrateTix.FMerge_NumberBox
    Friend WithEvents lblRemainTotalGainRemeasurementAmt As System.Windows.Forms.Label
    Friend WithEvents lblRemainPostAcqEquity As System.Windows.Forms.Label
    Friend WithEvents lblRemainGainRemeasurement As System.Windows.Forms.Label
    Friend WithEvents lblRemainImpairmentGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblRemainPostAcqReserve As System.Windows.Forms.Label
    Friend WithEvents lblRemainCOI As System.Windows.Forms.Label
    Friend WithEvents lblCarryingAmt As System.Windows.Forms.Label
    Friend WithEvents lblFairValueRemain As System.Windows.Forms.Label
    Friend WithEvents btnRemainPostAcqEquity As System.Windows.Forms.Button
    Friend WithEvents btnRemainGainRemeasurement As System.Windows.Forms.Button
    Friend WithEvents btnRemainPostAcqReserve As System.Windows.Forms.Button
    Friend WithEvents btnRemainCOI As System.Windows.Forms.Button
    Friend WithEvents btnFairValueRemain As System.Windows.Forms.Button
    Friend WithEvents lblRemainRsltGainRemeasurement As System.Windows.Forms.Label
    Friend WithEvents txtRemainRsltGainRemeasurement As DrateTix.FMerge_TextBox
    Friend WithEvents numOCINCITotal As DrateTix.FMerge_NumberBox
    Friend WithEvents numOCITaxTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents numOCIAmountTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblAmortisationReserveConsolidation As System.Windows.Forms.Label
    Friend WithEvents cboMI_PL As DrateTix.FMerge_LookUp
    Friend WithEvents lblMIPL As System.Windows.Forms.Label
    Friend WithEvents lblAcquisitionIINote As System.Windows.Forms.Label
    Friend WithEvents lblGainLossInvestmentSubsi As System.Windows.Forms.Label
    Friend WithEvents cboGainLossInvestmentSubsi As DrateTix.FMerge_LookUp


End Class
