Partial Class Rpt_Package_FS_Batch
    Inherits bsForm

    Friend WithEvents lblFilterOptionLine12 As System.Windows.Forms.Label

    Friend WithEvents lblFilterOption12 As System.Windows.Forms.Label

    Friend WithEvents cboFormatType1 As DrateTix.FMerge_LookUp
    Friend WithEvents lblFormatType1 As System.Windows.Forms.Label

    Friend WithEvents cboFormatType2 As DrateTix.FMerge_LookUp
    Friend WithEvents lblFormatType2 As System.Windows.Forms.Label

    Friend WithEvents cboFormatType3 As DrateTix.FMerge_LookUp
    Friend WithEvents lblFormatType3 As System.Windows.Forms.Label

    Friend WithEvents cboFormatType4 As DrateTix.FMerge_LookUp
    Friend WithEvents lblFormatType4 As System.Windows.Forms.Label

    Friend WithEvents cboFormatType5 As DrateTix.FMerge_LookUp
    Friend WithEvents lblFormatType5 As System.Windows.Forms.Label

    Friend WithEvents cboFormatType6 As DrateTix.FMerge_LookUp
    Friend WithEvents lblFormatType6 As System.Windows.Forms.Label

    Friend WithEvents cboFormatType11 As DrateTix.FMerge_LookUp
    Friend WithEvents lblFormatType11 As System.Windows.Forms.Label

    Friend WithEvents cboFormatType12 As DrateTix.FMerge_LookUp
    Friend WithEvents lblFormatType12 As System.Windows.Forms.Label

    Friend WithEvents lblSelectPeriodLine28 As System.Windows.Forms.Label

    Friend WithEvents lblSelectPeriodLine8 As System.Windows.Forms.Label

    Friend WithEvents chkVariance8 As System.Windows.Forms.CheckBox

    Friend WithEvents chkHideOwnerTranx8 As System.Windows.Forms.CheckBox

    Friend WithEvents chkHideOCI8 As System.Windows.Forms.CheckBox

    Friend WithEvents chkHidePYA8 As System.Windows.Forms.CheckBox

    Friend WithEvents chkHideAdjBalBf8 As System.Windows.Forms.CheckBox

    Friend WithEvents chkOCIAbovePL8 As System.Windows.Forms.CheckBox

    Friend WithEvents lblReportTypeLine8 As System.Windows.Forms.Label

    Friend WithEvents cboDetails8 As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetails8 As System.Windows.Forms.Label

    Friend WithEvents cboFromPeriod8 As DrateTix.FMerge_LookUp

    Friend WithEvents rdYearToQuarter8 As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToPeriod8 As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate8 As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportType8 As System.Windows.Forms.Label

    Friend WithEvents cboLevel8 As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel8 As System.Windows.Forms.Label

    Friend WithEvents chkRemoveZero8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail8 As System.Windows.Forms.CheckBox

    Friend WithEvents lblFromPeriod8 As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod8 As System.Windows.Forms.Label

    Friend WithEvents pnlCF As System.Windows.Forms.Panel

    Friend WithEvents cboOptionType9 As DrateTix.FMerge_LookUp
    Friend WithEvents lblOptionType9 As System.Windows.Forms.Label
    Friend WithEvents lblPeriod9 As System.Windows.Forms.Label
End Class
