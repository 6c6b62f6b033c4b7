Partial Class Rpt_Package_FS_Batch
    Inherits bsForm

    Public WithEvents lblFromPeriod5 As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod5 As System.Windows.Forms.Label
    Friend WithEvents rdMultipleQuarterly6 As System.Windows.Forms.RadioButton
    Friend WithEvents chkCustomDetailTotalOnly6 As System.Windows.Forms.CheckBox
    Public WithEvents cboDetails6 As DrateTix.FMerge_LookUp
    Public WithEvents lblDetails6 As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine6 As System.Windows.Forms.Label
    Friend WithEvents lblReportTypeLine6 As System.Windows.Forms.Label
    Friend WithEvents rdAnalysisComparisonYTD6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisComparison6 As System.Windows.Forms.RadioButton
    Friend WithEvents chkCompare6 As System.Windows.Forms.CheckBox
    Friend WithEvents rdYearToQuarter6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisQuarterly6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisYearly6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToPeriod6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate6 As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportType6 As System.Windows.Forms.Label
    Friend WithEvents cboLevel6 As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel6 As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail6 As System.Windows.Forms.CheckBox
    Friend WithEvents cboFromPeriod6 As DrateTix.FMerge_LookUp
    Public WithEvents lblFromPeriod6 As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod6 As System.Windows.Forms.Label
    Friend WithEvents rdMultipleQuarterly10 As System.Windows.Forms.RadioButton
    Friend WithEvents chkCustomDetailTotalOnly10 As System.Windows.Forms.CheckBox
    Public WithEvents cboDetails10 As DrateTix.FMerge_LookUp
    Public WithEvents lblDetails10 As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine10 As System.Windows.Forms.Label
    Friend WithEvents lblReportTypeLine10 As System.Windows.Forms.Label
    Friend WithEvents rdAnalysisComparisonYTD10 As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisComparison10 As System.Windows.Forms.RadioButton
    Friend WithEvents chkCompare10 As System.Windows.Forms.CheckBox
    Friend WithEvents rdYearToQuarter10 As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisQuarterly10 As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisYearly10 As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToPeriod10 As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate10 As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportType10 As System.Windows.Forms.Label
    Friend WithEvents cboLevel10 As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel10 As System.Windows.Forms.Label
    Friend WithEvents chkRemoveZero10 As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowDetail10 As System.Windows.Forms.CheckBox
    Friend WithEvents cboFromPeriod10 As DrateTix.FMerge_LookUp
    Public WithEvents lblFromPeriod10 As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod10 As System.Windows.Forms.Label

End Class
