Partial Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits bsForm

    Friend WithEvents numOCIPercentage As DrateTix.FMerge_NumberBox
    Public WithEvents lblPercentageOCI As System.Windows.Forms.Label
    Friend WithEvents chkOCINCIManualInput As System.Windows.Forms.CheckBox
    Friend WithEvents lblNCI As System.Windows.Forms.Label
    Friend WithEvents numOtherGoodwillNCI As DrateTix.FMerge_NumberBox
    Friend WithEvents numReserveNCI As DrateTix.FMerge_NumberBox
    Friend WithEvents numWriteOffNCI As DrateTix.FMerge_NumberBox
    Friend WithEvents TabPreSubsi As System.Windows.Forms.TabPage
    Friend WithEvents numOCINCITotal As DrateTix.FMerge_NumberBox
    Friend WithEvents numOCITaxTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents numOCIAmountTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents pnlNCIPL As System.Windows.Forms.Panel
    Friend WithEvents cboMI_PL As DrateTix.FMerge_LookUp
    Friend WithEvents lblMIPL As System.Windows.Forms.Label
    Friend WithEvents TabResult1 As System.Windows.Forms.TabPage
    Friend WithEvents dgResult1 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents TabResult2 As System.Windows.Forms.TabPage
    Friend WithEvents dgResult2 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboInvComp As DrateTix.FMerge_LookUp

    Friend WithEvents lblPercentageInv As System.Windows.Forms.Label
    Friend WithEvents pnlRemeasurementGainLossAccount As System.Windows.Forms.Panel
    Friend WithEvents pnlOCINCIPercentage As System.Windows.Forms.Panel
    Friend WithEvents lblShareOfResult As System.Windows.Forms.Label
    Friend WithEvents cboShareOfResult As DrateTix.FMerge_LookUp
    Friend WithEvents lblSelectShareResult As System.Windows.Forms.Label
    Friend WithEvents lblSelectShareResultLine As System.Windows.Forms.Label
    Friend WithEvents lblFairValueGainLoss As System.Windows.Forms.Label
    Friend WithEvents cboFairValueGainLoss As DrateTix.FMerge_LookUp
    Friend WithEvents lblInvestmentAssociates As System.Windows.Forms.Label
    Friend WithEvents cboInvestmentAssociates As DrateTix.FMerge_LookUp
    Friend WithEvents lblRemainSharesSelectAcc As System.Windows.Forms.Label
    Friend WithEvents lblRemainSharesSelectAccLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectPreSubsiCOA As System.Windows.Forms.Label
    Friend WithEvents lblSelectPreSubsiCOALine As System.Windows.Forms.Label
    Friend WithEvents lblGainLossDisposal As System.Windows.Forms.Label
    Friend WithEvents cboOtherIncome As DrateTix.FMerge_LookUp
    Friend WithEvents lblImpairmentGoodwill As System.Windows.Forms.Label
    Friend WithEvents cboAccImpairment As DrateTix.FMerge_LookUp
    Friend WithEvents lblSelectOtherCOA As System.Windows.Forms.Label
    Friend WithEvents lblSelectOtherCOALine As System.Windows.Forms.Label
    Friend WithEvents btnRemainPostAcqReserveCurYr As System.Windows.Forms.Button
    Friend WithEvents numRemainPostAcqReserveCurYr As DrateTix.FMerge_NumberBox
    Friend WithEvents lblRemainPostAcqReserveCurYr As System.Windows.Forms.Label
    Friend WithEvents numRemainTotalRemeasurementOCI As DrateTix.FMerge_NumberBox
    Friend WithEvents lblRemainTotalRemeasurementOCI As System.Windows.Forms.Label
    Friend WithEvents btnRemainImpairmentGoodwill As System.Windows.Forms.Button
    Friend WithEvents numRemainFVTPLCompCurYear As DrateTix.FMerge_NumberBox
    Friend WithEvents lblRemainFVTPLCompCurYear As System.Windows.Forms.Label
    Friend WithEvents numRemainFVTPLCompBF As DrateTix.FMerge_NumberBox
    Friend WithEvents lblRemainFVTPLCompBF As System.Windows.Forms.Label
End Class
