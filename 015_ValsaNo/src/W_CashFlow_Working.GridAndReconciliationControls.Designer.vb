Imports DrateTix
Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgCFMv2Bottom As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgCFTrf1Bottom As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgCFTrf2Bottom As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgCFTrf3Bottom As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgCFNonCash2 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgMIAcqDisp As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtReconciliationAmt As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOpeningMinus As System.Windows.Forms.Label
    Friend WithEvents lblOpeningPlus2 As System.Windows.Forms.Label
    Friend WithEvents lblOpeningPlus1 As System.Windows.Forms.Label
    Friend WithEvents lblBeginDisposal As System.Windows.Forms.Label
    Friend WithEvents txtDisposalBegin As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOpeningTotal As System.Windows.Forms.Label
    Friend WithEvents lblOpenPreAcq As System.Windows.Forms.Label
    Friend WithEvents lblOpeningTB As System.Windows.Forms.Label
    Friend WithEvents txtPreAcqBegin As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalBegin As DrateTix.FMerge_NumberBox
    Friend WithEvents txtJournalEntries As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOpenJournalEntries As System.Windows.Forms.Label
    Friend WithEvents txtTBBegin As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTBBegin As System.Windows.Forms.Label
    Friend WithEvents txtCashFlowForex As DrateTix.FMerge_NumberBox
    Friend WithEvents txtForexTotal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblForexToTal As System.Windows.Forms.Label
    Friend WithEvents lblCashFlowForex As System.Windows.Forms.Label
    Friend WithEvents txtTBForex As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTBForex As System.Windows.Forms.Label

    Friend WithEvents lblEndMinus As System.Windows.Forms.Label
    Friend WithEvents lblEndPlus2 As System.Windows.Forms.Label
    Friend WithEvents lblEndPlus1 As System.Windows.Forms.Label
    Friend WithEvents lblEndPreAcq As System.Windows.Forms.Label
    Friend WithEvents txtEndPreAcq As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTotalEnd As System.Windows.Forms.Label
    Friend WithEvents lblDisposal As System.Windows.Forms.Label
    Friend WithEvents lblTBEnd As System.Windows.Forms.Label
    Friend WithEvents txtTotalEnd As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDisposal As DrateTix.FMerge_NumberBox
    Friend WithEvents lblJournalEntriesEnd As System.Windows.Forms.Label
    Friend WithEvents txtJournalEntriesEnd As DrateTix.FMerge_NumberBox
    Friend WithEvents txtVariance As DrateTix.FMerge_NumberBox
    Friend WithEvents lblVariance As System.Windows.Forms.Label
    Friend WithEvents txtTBEndPeriod As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTBEndPeriod As System.Windows.Forms.Label
    Friend WithEvents btnCFMv1 As System.Windows.Forms.Button
    Friend WithEvents btnCFMv2 As System.Windows.Forms.Button
    Friend WithEvents btnCFTrf1 As System.Windows.Forms.Button
    Friend WithEvents btnCFTrf2 As System.Windows.Forms.Button
    Friend WithEvents Label220 As System.Windows.Forms.Label
    Friend WithEvents btnCFTrf3RemoveBottom As System.Windows.Forms.Button
    Friend WithEvents btnCFTrf3Bottom As System.Windows.Forms.Button
    Friend WithEvents btnCFTrf3RemoveTop As System.Windows.Forms.Button
    Friend WithEvents btnCFTrf3Top As System.Windows.Forms.Button
    Friend WithEvents btnCFNonCash1Remove As System.Windows.Forms.Button
    Friend WithEvents btnCFNonCash1 As System.Windows.Forms.Button
    Friend WithEvents btnCFNonCash2Remove As System.Windows.Forms.Button
    Friend WithEvents btnCFNonCash2 As System.Windows.Forms.Button
    Friend WithEvents txtMIAcqDispTotal As DrateTix.FMerge_NumberBox
End Class
