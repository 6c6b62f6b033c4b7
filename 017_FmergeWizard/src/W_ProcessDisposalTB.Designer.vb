Partial Class W_ProcessDisposalTB
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents grpbPreAcqDateList As System.Windows.Forms.GroupBox
    Friend WithEvents btnNextPreAcq As System.Windows.Forms.Button
    Friend WithEvents dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents btnBackPreAcq As System.Windows.Forms.Button
    Friend WithEvents grpbTBForex As System.Windows.Forms.GroupBox
    Friend WithEvents btnForexTBNext As System.Windows.Forms.Button
    Friend WithEvents dgvTBForex As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents BlendPanel8 As VbPowerPack.BlendPanel
    Friend WithEvents btnTBForexBack As System.Windows.Forms.Button
    Friend WithEvents grpIntro As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpProgress As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents btnProgress As System.Windows.Forms.Button
    Friend WithEvents ProgressBarCOA As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents grpErrorList As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents dgvErrorList As DrateTix.FMerge_DataGridView
    Friend WithEvents btnErrorList As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents grpFinished As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents btnFinished As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents lblDisposalDate As System.Windows.Forms.Label
    Friend WithEvents btnExportExcel As System.Windows.Forms.Button

    'The designer's layout of the wizard pages is not in the project: the form comes up empty.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Name = "W_ProcessDisposalTB"
        Me.Text = "Import Disposal Trial Balance"
    End Sub
End Class
