Partial Class W_ProcessOBTB
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtFor As DrateTix.FMerge_NumberBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents grpbPreAcqDateList As System.Windows.Forms.GroupBox
    Friend WithEvents btnNextPreAcq As System.Windows.Forms.Button
    Friend WithEvents dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents btnBackPreAcq As System.Windows.Forms.Button
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents grpImportPreAcq As System.Windows.Forms.GroupBox
    Friend WithEvents txtPreAcqCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPreAcqDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel10 As VbPowerPack.BlendPanel
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents btnNextImportPreAcq As System.Windows.Forms.Button
    Friend WithEvents btnBackImportPreAcq As System.Windows.Forms.Button
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Public WithEvents grpImportTB As System.Windows.Forms.GroupBox
    Public WithEvents pnlImportLocation As System.Windows.Forms.Panel
    Public WithEvents Label56 As System.Windows.Forms.Label
    Public WithEvents lblClosingRate As System.Windows.Forms.Label
    Public WithEvents lblClosingCurrency As System.Windows.Forms.Label
    Public WithEvents txtPLCurRate As DrateTix.FMerge_NumberBox
    Public WithEvents txtPLCurDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtPLCurCode As DrateTix.FMerge_TextBox
    Public WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Public WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Public WithEvents lblForexLine As System.Windows.Forms.Label
    Public WithEvents lblForex As System.Windows.Forms.Label
    Public WithEvents lblSelectLocationLine As System.Windows.Forms.Label
    Public WithEvents lblSelectLocation As System.Windows.Forms.Label
    Public WithEvents txtLocation As DrateTix.FMerge_TextBox
    Public WithEvents lblDefCurrency As System.Windows.Forms.Label
    Public WithEvents btnBrowse As System.Windows.Forms.Button
    Public WithEvents lblLocation As System.Windows.Forms.Label
    Public WithEvents pnlEntity As System.Windows.Forms.Panel
    Public WithEvents lblGroupEntity As System.Windows.Forms.Label
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label

    Public WithEvents lblSelectPeriodLine As System.Windows.Forms.Label

    Public WithEvents lblSelectPeriod As System.Windows.Forms.Label

    Public WithEvents cboPeriod As DrateTix.FMerge_LookUp

    Public WithEvents lblPeriod As System.Windows.Forms.Label
    Public WithEvents btnNextImport As System.Windows.Forms.Button
    Public WithEvents btnBackImport As System.Windows.Forms.Button
    Public WithEvents lblImportTBText As System.Windows.Forms.Label
    Public WithEvents pnlPreAcq As System.Windows.Forms.Panel
    Public WithEvents rbtnAddAcq As System.Windows.Forms.RadioButton
    'The designer's layout of the wizard pages is not in the project: the form comes up empty.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Name = "W_ProcessOBTB"
        Me.Text = "Import Opening Balance"
    End Sub
End Class
