Partial Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboOtherGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents numReserve As DrateTix.FMerge_NumberBox
    Friend WithEvents numWriteOff As DrateTix.FMerge_NumberBox
    Friend WithEvents cboReserve As DrateTix.FMerge_LookUp
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents cboGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents numOtherGoodwill As DrateTix.FMerge_NumberBox
    Friend WithEvents lblOCISubCat As System.Windows.Forms.Label
    Friend WithEvents lblGainLossNCIPortion As System.Windows.Forms.Label
    Friend WithEvents lblOCIItem As System.Windows.Forms.Label
    Friend WithEvents txtOCIItem As DrateTix.FMerge_TextBox
    Friend WithEvents dgOCIResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblTax As System.Windows.Forms.Label
    Friend WithEvents numOtherGoodwillTax As DrateTix.FMerge_NumberBox
    Friend WithEvents numReserveTax As DrateTix.FMerge_NumberBox
    Friend WithEvents numWriteOffTax As DrateTix.FMerge_NumberBox
    Friend WithEvents rbtnManual As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnAuto As System.Windows.Forms.RadioButton
    Friend WithEvents txtGoodwillOnAcquisition As DrateTix.FMerge_NumberBox
    Friend WithEvents lblGoodwillAcquisition As System.Windows.Forms.Label
    Friend WithEvents btnUpdatePostAcqIncome As System.Windows.Forms.Button
    Friend WithEvents btnUpdateGainRemeasurement As System.Windows.Forms.Button
    Friend WithEvents lblNCI As System.Windows.Forms.Label
    Friend WithEvents numOtherGoodwillNCI As DrateTix.FMerge_NumberBox
    Friend WithEvents numReserveNCI As DrateTix.FMerge_NumberBox
    Friend WithEvents numWriteOffNCI As DrateTix.FMerge_NumberBox
    Friend WithEvents btnOtherGoodwill As VbPowerPack.ImageButton
    Friend WithEvents btnReserve As VbPowerPack.ImageButton
    Friend WithEvents btnWriteOff As VbPowerPack.ImageButton
    Friend WithEvents chkOCINCIManualInput As System.Windows.Forms.CheckBox
    Public WithEvents lblPercentageOCI As System.Windows.Forms.Label
    Friend WithEvents numOCIPercentage As DrateTix.FMerge_NumberBox
    Friend WithEvents chkOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents lblTotalGoodwillAcq As System.Windows.Forms.Label
    Friend WithEvents lblAccImpairmentGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblGoodwillAcqCode As System.Windows.Forms.Label
    Friend WithEvents cboAccImpairmentGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents cboGoodwillAcq As DrateTix.FMerge_LookUp
    Friend WithEvents WizardRemainShares As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel21 As System.Windows.Forms.Panel

End Class
