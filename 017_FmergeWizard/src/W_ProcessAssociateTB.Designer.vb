Partial Class W_ProcessAssociateTB
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents grpImportTB As System.Windows.Forms.GroupBox
    Public WithEvents pnlPreAcq As System.Windows.Forms.Panel
    Friend WithEvents lblEntityInvestInfo As System.Windows.Forms.Label
    Friend WithEvents cboEntityInvestInfo As DrateTix.FMerge_LookUp
    Public WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents chkImportPreAcq As System.Windows.Forms.CheckBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Public WithEvents rbtnDeletePreAcq As System.Windows.Forms.RadioButton
    Public WithEvents rbtnOpeningBalance As System.Windows.Forms.RadioButton
    Public WithEvents rbtnImportPreAcq As System.Windows.Forms.RadioButton
    Public WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Public WithEvents pnlExchangeDiff As System.Windows.Forms.Panel
    Friend WithEvents lblExchangeDifference02 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents lblExchangeDifference As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents txtExcDiff As DrateTix.FMerge_NumberBox
    Public WithEvents pnlImportLocation As System.Windows.Forms.Panel
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtPLCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPLCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtPLCurCode As DrateTix.FMerge_TextBox
    Public WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents txtLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblDefCurrency As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Public WithEvents pnlEntity As System.Windows.Forms.Panel
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblPeriod As System.Windows.Forms.Label
    Public WithEvents btnNextImport As System.Windows.Forms.Button
    Friend WithEvents btnBackImport As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpImportPreAcq As System.Windows.Forms.GroupBox
    Friend WithEvents txtPreAcqCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPreAcqDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel10 As VbPowerPack.BlendPanel
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnNextImportPreAcq As System.Windows.Forms.Button
    'The designer's layout of the wizard pages is not in the project: the form comes up empty.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Name = "W_ProcessAssociateTB"
        Me.Text = "Import Associates/JV - Equity Trial Balance"
    End Sub
End Class
