Imports VB = Microsoft.VisualBasic
Imports VbPowerPack
Imports DrateTix
Imports FMergeControl

Partial Class Trx_GoodwillScheduleGainLoss
    Inherits DrateTix.bsForm

    Friend WithEvents lblEntitySelection As System.Windows.Forms.Label
    Friend WithEvents lblEntitySelectionLine As System.Windows.Forms.Label
    Friend WithEvents cboType As DrateTix.FMerge_LookUp
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents lblPercentageSub As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents TabDetails As FMergeControl.FMerge_TabControl
    Friend WithEvents TabTB1 As System.Windows.Forms.TabPage
    Friend WithEvents TabTB2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPostacquisitionreserve As System.Windows.Forms.TabPage
    Friend WithEvents dgTB1 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgTB2 As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TabGainResult As System.Windows.Forms.TabPage
    Friend WithEvents cboPerentageShareHolding As DrateTix.FMerge_LookUp
    Friend WithEvents ImgbtnGenerate As VbPowerPack.ImageButton
    Friend WithEvents lblTB1AvrRate As System.Windows.Forms.Label
    Friend WithEvents numTB1AvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTB1ClosingRate As System.Windows.Forms.Label
    Friend WithEvents numTB1ClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTB2AvrRate As System.Windows.Forms.Label
    Friend WithEvents numTB2AvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTB2ClosingRate As System.Windows.Forms.Label
    Friend WithEvents numTB2ClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents Label140 As System.Windows.Forms.Label
    Friend WithEvents txtAcquisition As DrateTix.FMerge_NumberBox
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents Label130 As System.Windows.Forms.Label
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents txtDisposalGroup As DrateTix.FMerge_NumberBox
    Friend WithEvents txtAmortised As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDisposalCompany As DrateTix.FMerge_NumberBox
    Friend WithEvents txtCostofInvestment As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDisposalProceed As DrateTix.FMerge_NumberBox
    Friend WithEvents TabSetting As System.Windows.Forms.TabPage
    Friend WithEvents numTB1TotalCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents numTB1TotalDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents numTB2TotalCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents numTB2TotalDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox
    Friend WithEvents TabOCIItem As System.Windows.Forms.TabPage
    Friend WithEvents pnlOCI As System.Windows.Forms.Panel
    Friend WithEvents pnlOCIAggregateCode As System.Windows.Forms.Panel
    Friend WithEvents lblOCIAggregateCode As System.Windows.Forms.Label
    Friend WithEvents txtOCIAggregateCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblTax As System.Windows.Forms.Label
    Friend WithEvents numOtherGoodwillTax As DrateTix.FMerge_NumberBox
    Friend WithEvents numReserveTax As DrateTix.FMerge_NumberBox
End Class
