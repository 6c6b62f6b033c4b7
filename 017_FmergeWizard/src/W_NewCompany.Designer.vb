Partial Class W_NewCompany
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpbFinPeriod As System.Windows.Forms.GroupBox
    Friend WithEvents txtCurrentFiscalYear As DrateTix.FMerge_TextBox
    Friend WithEvents lblCurrentFinancialYear As System.Windows.Forms.Label
    Friend WithEvents lblCurrentEndDate As System.Windows.Forms.Label
    Friend WithEvents lblCurrentStartDate As System.Windows.Forms.Label
    Friend WithEvents dtpCurrentStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpCurrentEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCurrentQuater As System.Windows.Forms.Label
    Friend WithEvents lblPrevEndDate As System.Windows.Forms.Label
    Friend WithEvents lblPrevStartDate As System.Windows.Forms.Label
    Friend WithEvents txtPrevFiscalYear As DrateTix.FMerge_TextBox
    Friend WithEvents lblPrevFiscalYear As System.Windows.Forms.Label
    Friend WithEvents dtpPrevStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpPrevEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPrevQuater As System.Windows.Forms.Label
    Friend WithEvents cboCurrentQuater As DrateTix.FMerge_LookUp
    Friend WithEvents cboPrvQuater As DrateTix.FMerge_LookUp
    Friend WithEvents btnFinPeriodBack As System.Windows.Forms.Button
    Friend WithEvents btnFinPeriodNext As System.Windows.Forms.Button
    Friend WithEvents lblPeriodHeader2 As System.Windows.Forms.Label
    Friend WithEvents lblPeriodHeader1 As System.Windows.Forms.Label
    Friend WithEvents grpbWelcome As System.Windows.Forms.GroupBox
    Friend WithEvents lblWelcomeHeader2 As System.Windows.Forms.Label
    Friend WithEvents btnWelcomeCancel As System.Windows.Forms.Button
    Friend WithEvents btnWelcomeNext As System.Windows.Forms.Button
    Friend WithEvents lblWelcomeHeader1 As System.Windows.Forms.Label
    Friend WithEvents grpbFinish As System.Windows.Forms.GroupBox
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents lblFinishHeader As System.Windows.Forms.Label
    Friend WithEvents grpbProgress As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ProgressBarSetup As System.Windows.Forms.ProgressBar
    Friend WithEvents btnProgressBack As System.Windows.Forms.Button
    Friend WithEvents btnProgressNext As System.Windows.Forms.Button
    Friend WithEvents lblProgressHeader As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents grpbCompanyInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtEntityShortName As DrateTix.FMerge_TextBox
    Friend WithEvents lblEntityShortName As System.Windows.Forms.Label
    Friend WithEvents txtEntityName As DrateTix.FMerge_TextBox
    Friend WithEvents lblEntityName As System.Windows.Forms.Label
    Friend WithEvents lblGrpShName As System.Windows.Forms.Label
    Friend WithEvents txtCoShName As DrateTix.FMerge_TextBox
    Friend WithEvents lblGrpName As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As DrateTix.FMerge_TextBox
    Friend WithEvents lblCoGroupName As System.Windows.Forms.Label
    Friend WithEvents btnCompanyInfoBack As System.Windows.Forms.Button
    Friend WithEvents btnCompanyInfoNext As System.Windows.Forms.Button
    Friend WithEvents lblCompanyHeader As System.Windows.Forms.Label
    Friend WithEvents lblCoName As System.Windows.Forms.Label
    Friend WithEvents pnlMain As VbPowerPack.BlendPanel
    Friend WithEvents lblRunningNo As System.Windows.Forms.Label
    Friend WithEvents lblJrRunningNoInfo As System.Windows.Forms.Label
    Friend WithEvents lblJournalPrefix As System.Windows.Forms.Label
    Friend WithEvents lblJrPrefixInfo As System.Windows.Forms.Label
    Friend WithEvents lblGrpSetupLine As System.Windows.Forms.Label
    Friend WithEvents lblCashFlowLine As System.Windows.Forms.Label
    Friend WithEvents txtJournalPrefix As DrateTix.FMerge_TextBox
    Friend WithEvents txtRunningNo As DrateTix.FMerge_NumberBox
    Friend WithEvents grpbRetainEarning As System.Windows.Forms.GroupBox
    Friend WithEvents btnBackRetainEarning As System.Windows.Forms.Button
    Friend WithEvents btnNextRetainEarning As System.Windows.Forms.Button

    'The designer's layout of the wizard pages is not in the project: the form comes up empty.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Name = "W_NewCompany"
        Me.Text = "New Company"
    End Sub
End Class
