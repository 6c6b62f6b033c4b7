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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label47 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.grpIntro = New System.Windows.Forms.GroupBox
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.grpImportTB = New System.Windows.Forms.GroupBox
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.rbtnImportPreAcq = New System.Windows.Forms.RadioButton
        Me.rbtnDeletePreAcq = New System.Windows.Forms.RadioButton
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.pnlEntity = New System.Windows.Forms.Panel
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.pnlImportLocation = New System.Windows.Forms.Panel
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.txtLocation = New DrateTix.FMerge_TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.Label65 = New System.Windows.Forms.Label
        Me.lblDefCurrency = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.txtCurCode = New DrateTix.FMerge_TextBox
        Me.txtCurDesc = New DrateTix.FMerge_TextBox
        Me.txtCurRate = New DrateTix.FMerge_NumberBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.txtPLCurCode = New DrateTix.FMerge_TextBox
        Me.txtPLCurDesc = New DrateTix.FMerge_TextBox
        Me.txtPLCurRate = New DrateTix.FMerge_NumberBox
        Me.pnlPreAcq = New System.Windows.Forms.Panel
        Me.lblDisposalDate = New System.Windows.Forms.Label
        Me.dtpDate = New FMerge_DatePicker
        Me.rbtnNewAcq = New System.Windows.Forms.RadioButton
        Me.rbtnAddAcq = New System.Windows.Forms.RadioButton
        Me.lblEntityInvestInfo = New System.Windows.Forms.Label
        Me.cboEntityInvestInfo = New DrateTix.FMerge_LookUp
        Me.pnlExchangeDiff = New System.Windows.Forms.Panel
        Me.Label60 = New System.Windows.Forms.Label
        Me.lblExchangeDifference = New System.Windows.Forms.Label
        Me.lblExchangeDifference02 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.txtExcDiff = New DrateTix.FMerge_NumberBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.btnBackImport = New System.Windows.Forms.Button
        Me.btnNextImport = New System.Windows.Forms.Button
        Me.grpbPreAcqDateList = New System.Windows.Forms.GroupBox
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.dgvPreAcqList = New DrateTix.FMerge_DataGridViewEntry
        Me.btnBackPreAcq = New System.Windows.Forms.Button
        Me.btnNextPreAcq = New System.Windows.Forms.Button
        Me.grpbTBForex = New System.Windows.Forms.GroupBox
        Me.BlendPanel8 = New VbPowerPack.BlendPanel
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.btnExportEquityMov = New System.Windows.Forms.Button
        Me.dgvTBForex = New DrateTix.FMerge_DataGridViewEntry
        Me.Label84 = New System.Windows.Forms.Label
        Me.dgvTBForexImported = New DrateTix.FMerge_DataGridViewEntry
        Me.btnTBForexBack = New System.Windows.Forms.Button
        Me.btnForexTBNext = New System.Windows.Forms.Button
        Me.grpImportPreAcq = New System.Windows.Forms.GroupBox
        Me.BlendPanel10 = New VbPowerPack.BlendPanel
        Me.Label76 = New System.Windows.Forms.Label
        Me.Label77 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label79 = New System.Windows.Forms.Label
        Me.Label78 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.dgvImportedPreAcq = New DrateTix.FMerge_DataGridViewEntry
        Me.Label74 = New System.Windows.Forms.Label
        Me.txtPreAcqDebit = New DrateTix.FMerge_NumberBox
        Me.txtPreAcqCredit = New DrateTix.FMerge_NumberBox
        Me.btnBackImportPreAcq = New System.Windows.Forms.Button
        Me.btnNextImportPreAcq = New System.Windows.Forms.Button
        Me.grpErrorList = New System.Windows.Forms.GroupBox
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.dgvErrorList = New DrateTix.FMerge_DataGridView
        Me.btnExportExcel = New System.Windows.Forms.Button
        Me.btnErrorList = New System.Windows.Forms.Button
        Me.grpProgress = New System.Windows.Forms.GroupBox
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar
        Me.btnProgress = New System.Windows.Forms.Button
        Me.grpFinished = New System.Windows.Forms.GroupBox
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnFinished = New System.Windows.Forms.Button
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BlendPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpIntro.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.grpImportTB.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.pnlImportLocation.SuspendLayout()
        Me.pnlPreAcq.SuspendLayout()
        Me.pnlExchangeDiff.SuspendLayout()
        Me.grpbPreAcqDateList.SuspendLayout()
        Me.BlendPanel9.SuspendLayout()
        Me.grpbTBForex.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.grpImportPreAcq.SuspendLayout()
        Me.BlendPanel10.SuspendLayout()
        Me.grpErrorList.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.grpProgress.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.grpFinished.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label47)
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(984, 87)
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(20, 20)
        Me.Label47.Name = "Label47"
        Me.Label47.Text = "Import Disposal Trial Balance"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.grpIntro)
        Me.Panel2.Controls.Add(Me.grpImportTB)
        Me.Panel2.Controls.Add(Me.grpbPreAcqDateList)
        Me.Panel2.Controls.Add(Me.grpbTBForex)
        Me.Panel2.Controls.Add(Me.grpImportPreAcq)
        Me.Panel2.Controls.Add(Me.grpErrorList)
        Me.Panel2.Controls.Add(Me.grpProgress)
        Me.Panel2.Controls.Add(Me.grpFinished)
        Me.Panel2.Location = New System.Drawing.Point(0, 88)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(984, 494)
        '
        'grpIntro
        '
        Me.grpIntro.Controls.Add(Me.BlendPanel2)
        Me.grpIntro.Controls.Add(Me.Label1)
        Me.grpIntro.Controls.Add(Me.Label6)
        Me.grpIntro.Controls.Add(Me.btnCancel)
        Me.grpIntro.Controls.Add(Me.btnNext)
        Me.grpIntro.Location = New System.Drawing.Point(0, 0)
        Me.grpIntro.Name = "grpIntro"
        Me.grpIntro.Size = New System.Drawing.Size(984, 494)
        Me.grpIntro.TabStop = False
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label50)
        Me.BlendPanel2.Controls.Add(Me.Label46)
        Me.BlendPanel2.Controls.Add(Me.Label44)
        Me.BlendPanel2.Controls.Add(Me.Label45)
        Me.BlendPanel2.Controls.Add(Me.Label42)
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 468)
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(12, 24)
        Me.Label50.Name = "Label50"
        Me.Label50.Text = "Introduction"
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(12, 51)
        Me.Label46.Name = "Label46"
        Me.Label46.Text = "Import File"
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(12, 78)
        Me.Label44.Name = "Label44"
        Me.Label44.Text = "Equity Movement"
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(12, 105)
        Me.Label45.Name = "Label45"
        Me.Label45.Text = "Processing"
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(12, 132)
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "Import Trial Balance"
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(12, 159)
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "Finished"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(160, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Import Disposal Trial Balance"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(160, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "To continue, please click the Next button."
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(809, 455)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(890, 455)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.Text = "Next"
        '
        'grpImportTB
        '
        Me.grpImportTB.Controls.Add(Me.BlendPanel3)
        Me.grpImportTB.Controls.Add(Me.Label3)
        Me.grpImportTB.Controls.Add(Me.Label2)
        Me.grpImportTB.Controls.Add(Me.Label73)
        Me.grpImportTB.Controls.Add(Me.Label83)
        Me.grpImportTB.Controls.Add(Me.rbtnImportPreAcq)
        Me.grpImportTB.Controls.Add(Me.rbtnDeletePreAcq)
        Me.grpImportTB.Controls.Add(Me.lblPeriod)
        Me.grpImportTB.Controls.Add(Me.cboPeriod)
        Me.grpImportTB.Controls.Add(Me.pnlEntity)
        Me.grpImportTB.Controls.Add(Me.pnlImportLocation)
        Me.grpImportTB.Controls.Add(Me.pnlPreAcq)
        Me.grpImportTB.Controls.Add(Me.pnlExchangeDiff)
        Me.grpImportTB.Controls.Add(Me.btnBackImport)
        Me.grpImportTB.Controls.Add(Me.btnNextImport)
        Me.grpImportTB.Location = New System.Drawing.Point(0, 0)
        Me.grpImportTB.Name = "grpImportTB"
        Me.grpImportTB.Size = New System.Drawing.Size(984, 494)
        Me.grpImportTB.TabStop = False
        Me.grpImportTB.Visible = False
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label26)
        Me.BlendPanel3.Controls.Add(Me.Label25)
        Me.BlendPanel3.Controls.Add(Me.Label49)
        Me.BlendPanel3.Controls.Add(Me.Label24)
        Me.BlendPanel3.Controls.Add(Me.Label23)
        Me.BlendPanel3.Controls.Add(Me.Label20)
        Me.BlendPanel3.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 468)
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(12, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Introduction"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(12, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "Import File"
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(12, 78)
        Me.Label49.Name = "Label49"
        Me.Label49.Text = "Equity Movement"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(12, 105)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "Processing"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(12, 132)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "Import Trial Balance"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 159)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Finished"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(150, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Please choose your processing types and fill in all the mandatory field"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(152, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Fill in the mandatory field, and then click Next Button."
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(159, 57)
        Me.Label73.Name = "Label73"
        Me.Label73.Text = "Select Processing Type"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(300, 53)
        Me.Label83.Name = "Label83"
        Me.Label83.Text = "______________________________________________________________"
        '
        'rbtnImportPreAcq
        '
        Me.rbtnImportPreAcq.AutoSize = True
        Me.rbtnImportPreAcq.Location = New System.Drawing.Point(181, 76)
        Me.rbtnImportPreAcq.Name = "rbtnImportPreAcq"
        Me.rbtnImportPreAcq.Text = "Import Disposal TB"
        '
        'rbtnDeletePreAcq
        '
        Me.rbtnDeletePreAcq.AutoSize = True
        Me.rbtnDeletePreAcq.Location = New System.Drawing.Point(361, 76)
        Me.rbtnDeletePreAcq.Name = "rbtnDeletePreAcq"
        Me.rbtnDeletePreAcq.Text = "Delete Disposal TB"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Location = New System.Drawing.Point(176, 79)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Text = "Period"
        Me.lblPeriod.Visible = False
        '
        'cboPeriod
        '
        Me.cboPeriod.Location = New System.Drawing.Point(307, 78)
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.Size = New System.Drawing.Size(220, 21)
        Me.cboPeriod.Visible = False
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.lblGroupEntity)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntityLine)
        Me.pnlEntity.Controls.Add(Me.lblEntity)
        Me.pnlEntity.Controls.Add(Me.cboEntity)
        Me.pnlEntity.Location = New System.Drawing.Point(157, 100)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(600, 56)
        Me.pnlEntity.Visible = False
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupEntity.Location = New System.Drawing.Point(3, 6)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Text = "Select Entity"
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.AutoSize = True
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(126, 2)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Text = "______________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(18, 32)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Text = "Entity"
        '
        'cboEntity
        '
        Me.cboEntity.Location = New System.Drawing.Point(150, 29)
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        '
        'pnlImportLocation
        '
        Me.pnlImportLocation.Controls.Add(Me.Label48)
        Me.pnlImportLocation.Controls.Add(Me.Label62)
        Me.pnlImportLocation.Controls.Add(Me.Label64)
        Me.pnlImportLocation.Controls.Add(Me.txtLocation)
        Me.pnlImportLocation.Controls.Add(Me.btnBrowse)
        Me.pnlImportLocation.Controls.Add(Me.Label65)
        Me.pnlImportLocation.Controls.Add(Me.lblDefCurrency)
        Me.pnlImportLocation.Controls.Add(Me.Label63)
        Me.pnlImportLocation.Controls.Add(Me.Label10)
        Me.pnlImportLocation.Controls.Add(Me.Label11)
        Me.pnlImportLocation.Controls.Add(Me.Label54)
        Me.pnlImportLocation.Controls.Add(Me.Label55)
        Me.pnlImportLocation.Controls.Add(Me.txtCurCode)
        Me.pnlImportLocation.Controls.Add(Me.txtCurDesc)
        Me.pnlImportLocation.Controls.Add(Me.txtCurRate)
        Me.pnlImportLocation.Controls.Add(Me.Label56)
        Me.pnlImportLocation.Controls.Add(Me.txtPLCurCode)
        Me.pnlImportLocation.Controls.Add(Me.txtPLCurDesc)
        Me.pnlImportLocation.Controls.Add(Me.txtPLCurRate)
        Me.pnlImportLocation.Location = New System.Drawing.Point(157, 156)
        Me.pnlImportLocation.Name = "pnlImportLocation"
        Me.pnlImportLocation.Size = New System.Drawing.Size(600, 176)
        Me.pnlImportLocation.Visible = False
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(3, 6)
        Me.Label48.Name = "Label48"
        Me.Label48.Text = "Import Location"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(126, 2)
        Me.Label62.Name = "Label62"
        Me.Label62.Text = "______________________________________________________________"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(18, 30)
        Me.Label64.Name = "Label64"
        Me.Label64.Text = "Trial Balance Location"
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(150, 27)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(290, 20)
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(444, 26)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(27, 22)
        Me.btnBrowse.Text = "..."
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(150, 50)
        Me.Label65.Name = "Label65"
        '
        'lblDefCurrency
        '
        Me.lblDefCurrency.AutoSize = True
        Me.lblDefCurrency.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefCurrency.Location = New System.Drawing.Point(3, 76)
        Me.lblDefCurrency.Name = "lblDefCurrency"
        Me.lblDefCurrency.Text = "Currency "
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(126, 72)
        Me.Label63.Name = "Label63"
        Me.Label63.Text = "______________________________________________________________"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(150, 96)
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(444, 96)
        Me.Label11.Name = "Label11"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(18, 112)
        Me.Label54.Name = "Label54"
        Me.Label54.Text = "Currency"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(18, 125)
        Me.Label55.Name = "Label55"
        Me.Label55.Text = "(Assets && Liability)"
        '
        'txtCurCode
        '
        Me.txtCurCode.Location = New System.Drawing.Point(150, 116)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(80, 20)
        Me.txtCurCode.ReadOnly = True
        '
        'txtCurDesc
        '
        Me.txtCurDesc.Location = New System.Drawing.Point(234, 116)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(206, 20)
        Me.txtCurDesc.ReadOnly = True
        '
        'txtCurRate
        '
        Me.txtCurRate.Location = New System.Drawing.Point(444, 116)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(116, 20)
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(18, 151)
        Me.Label56.Name = "Label56"
        Me.Label56.Text = "(Profit && Loss)"
        '
        'txtPLCurCode
        '
        Me.txtPLCurCode.Location = New System.Drawing.Point(150, 148)
        Me.txtPLCurCode.Name = "txtPLCurCode"
        Me.txtPLCurCode.Size = New System.Drawing.Size(80, 20)
        Me.txtPLCurCode.ReadOnly = True
        '
        'txtPLCurDesc
        '
        Me.txtPLCurDesc.Location = New System.Drawing.Point(234, 148)
        Me.txtPLCurDesc.Name = "txtPLCurDesc"
        Me.txtPLCurDesc.Size = New System.Drawing.Size(206, 20)
        Me.txtPLCurDesc.ReadOnly = True
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.Location = New System.Drawing.Point(444, 148)
        Me.txtPLCurRate.Name = "txtPLCurRate"
        Me.txtPLCurRate.Size = New System.Drawing.Size(116, 20)
        Me.txtPLCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlPreAcq
        '
        Me.pnlPreAcq.Controls.Add(Me.lblDisposalDate)
        Me.pnlPreAcq.Controls.Add(Me.dtpDate)
        Me.pnlPreAcq.Controls.Add(Me.rbtnNewAcq)
        Me.pnlPreAcq.Controls.Add(Me.rbtnAddAcq)
        Me.pnlPreAcq.Controls.Add(Me.lblEntityInvestInfo)
        Me.pnlPreAcq.Controls.Add(Me.cboEntityInvestInfo)
        Me.pnlPreAcq.Location = New System.Drawing.Point(157, 336)
        Me.pnlPreAcq.Name = "pnlPreAcq"
        Me.pnlPreAcq.Size = New System.Drawing.Size(600, 90)
        Me.pnlPreAcq.Visible = False
        '
        'lblDisposalDate
        '
        Me.lblDisposalDate.AutoSize = True
        Me.lblDisposalDate.Location = New System.Drawing.Point(18, 7)
        Me.lblDisposalDate.Name = "lblDisposalDate"
        Me.lblDisposalDate.Text = "Disposal Date"
        '
        'dtpDate
        '
        Me.dtpDate.Location = New System.Drawing.Point(150, 4)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(200, 20)
        '
        'rbtnNewAcq
        '
        Me.rbtnNewAcq.AutoSize = True
        Me.rbtnNewAcq.Location = New System.Drawing.Point(18, 32)
        Me.rbtnNewAcq.Name = "rbtnNewAcq"
        Me.rbtnNewAcq.Text = "New Disposal"
        '
        'rbtnAddAcq
        '
        Me.rbtnAddAcq.AutoSize = True
        Me.rbtnAddAcq.Location = New System.Drawing.Point(150, 32)
        Me.rbtnAddAcq.Name = "rbtnAddAcq"
        Me.rbtnAddAcq.Text = "Add Disposal"
        '
        'lblEntityInvestInfo
        '
        Me.lblEntityInvestInfo.AutoSize = True
        Me.lblEntityInvestInfo.Location = New System.Drawing.Point(18, 61)
        Me.lblEntityInvestInfo.Name = "lblEntityInvestInfo"
        Me.lblEntityInvestInfo.Text = "Investing Company"
        '
        'cboEntityInvestInfo
        '
        Me.cboEntityInvestInfo.Location = New System.Drawing.Point(150, 58)
        Me.cboEntityInvestInfo.Name = "cboEntityInvestInfo"
        Me.cboEntityInvestInfo.Size = New System.Drawing.Size(318, 21)
        '
        'pnlExchangeDiff
        '
        Me.pnlExchangeDiff.Controls.Add(Me.Label60)
        Me.pnlExchangeDiff.Controls.Add(Me.lblExchangeDifference)
        Me.pnlExchangeDiff.Controls.Add(Me.lblExchangeDifference02)
        Me.pnlExchangeDiff.Controls.Add(Me.Label57)
        Me.pnlExchangeDiff.Controls.Add(Me.txtExcDiff)
        Me.pnlExchangeDiff.Controls.Add(Me.Label58)
        Me.pnlExchangeDiff.Location = New System.Drawing.Point(157, 336)
        Me.pnlExchangeDiff.Name = "pnlExchangeDiff"
        Me.pnlExchangeDiff.Size = New System.Drawing.Size(600, 90)
        Me.pnlExchangeDiff.Visible = False
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(3, 6)
        Me.Label60.Name = "Label60"
        Me.Label60.Text = "Exchange Difference Formula"
        '
        'lblExchangeDifference
        '
        Me.lblExchangeDifference.AutoSize = True
        Me.lblExchangeDifference.Location = New System.Drawing.Point(18, 28)
        Me.lblExchangeDifference.Name = "lblExchangeDifference"
        '
        'lblExchangeDifference02
        '
        Me.lblExchangeDifference02.AutoSize = True
        Me.lblExchangeDifference02.Location = New System.Drawing.Point(18, 46)
        Me.lblExchangeDifference02.Name = "lblExchangeDifference02"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(18, 69)
        Me.Label57.Name = "Label57"
        Me.Label57.Text = "Exchange Difference"
        '
        'txtExcDiff
        '
        Me.txtExcDiff.Location = New System.Drawing.Point(150, 66)
        Me.txtExcDiff.Name = "txtExcDiff"
        Me.txtExcDiff.Size = New System.Drawing.Size(116, 20)
        Me.txtExcDiff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(270, 69)
        Me.Label58.Name = "Label58"
        '
        'btnBackImport
        '
        Me.btnBackImport.Location = New System.Drawing.Point(809, 455)
        Me.btnBackImport.Name = "btnBackImport"
        Me.btnBackImport.Size = New System.Drawing.Size(75, 23)
        Me.btnBackImport.Text = "Back"
        '
        'btnNextImport
        '
        Me.btnNextImport.Location = New System.Drawing.Point(890, 455)
        Me.btnNextImport.Name = "btnNextImport"
        Me.btnNextImport.Size = New System.Drawing.Size(75, 23)
        Me.btnNextImport.Text = "Next"
        '
        'grpbPreAcqDateList
        '
        Me.grpbPreAcqDateList.Controls.Add(Me.BlendPanel9)
        Me.grpbPreAcqDateList.Controls.Add(Me.dgvPreAcqList)
        Me.grpbPreAcqDateList.Controls.Add(Me.btnBackPreAcq)
        Me.grpbPreAcqDateList.Controls.Add(Me.btnNextPreAcq)
        Me.grpbPreAcqDateList.Location = New System.Drawing.Point(0, 0)
        Me.grpbPreAcqDateList.Name = "grpbPreAcqDateList"
        Me.grpbPreAcqDateList.Size = New System.Drawing.Size(984, 494)
        Me.grpbPreAcqDateList.TabStop = False
        Me.grpbPreAcqDateList.Visible = False
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label71)
        Me.BlendPanel9.Controls.Add(Me.Label67)
        Me.BlendPanel9.Controls.Add(Me.Label72)
        Me.BlendPanel9.Controls.Add(Me.Label70)
        Me.BlendPanel9.Controls.Add(Me.Label68)
        Me.BlendPanel9.Controls.Add(Me.Label66)
        Me.BlendPanel9.Controls.Add(Me.Label69)
        Me.BlendPanel9.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(144, 468)
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(12, 24)
        Me.Label71.Name = "Label71"
        Me.Label71.Text = "Introduction"
        '
        'Label67
        '
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(12, 51)
        Me.Label67.Name = "Label67"
        Me.Label67.Text = "Import File"
        '
        'Label72
        '
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(12, 78)
        Me.Label72.Name = "Label72"
        Me.Label72.Text = "Pre Acquisition Exits"
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(12, 105)
        Me.Label70.Name = "Label70"
        Me.Label70.Text = "Progress"
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(12, 132)
        Me.Label68.Name = "Label68"
        Me.Label68.Text = "Finished"
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.Color.Transparent
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(12, 159)
        Me.Label66.Name = "Label66"
        Me.Label66.Text = ""
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(12, 186)
        Me.Label69.Name = "Label69"
        Me.Label69.Text = ""
        '
        'dgvPreAcqList
        '
        Me.dgvPreAcqList.Location = New System.Drawing.Point(157, 12)
        Me.dgvPreAcqList.Name = "dgvPreAcqList"
        Me.dgvPreAcqList.Size = New System.Drawing.Size(809, 435)
        '
        'btnBackPreAcq
        '
        Me.btnBackPreAcq.Location = New System.Drawing.Point(809, 455)
        Me.btnBackPreAcq.Name = "btnBackPreAcq"
        Me.btnBackPreAcq.Size = New System.Drawing.Size(75, 23)
        Me.btnBackPreAcq.Text = "Back"
        '
        'btnNextPreAcq
        '
        Me.btnNextPreAcq.Location = New System.Drawing.Point(890, 455)
        Me.btnNextPreAcq.Name = "btnNextPreAcq"
        Me.btnNextPreAcq.Size = New System.Drawing.Size(75, 23)
        Me.btnNextPreAcq.Text = "Next"
        '
        'grpbTBForex
        '
        Me.grpbTBForex.Controls.Add(Me.BlendPanel8)
        Me.grpbTBForex.Controls.Add(Me.Label61)
        Me.grpbTBForex.Controls.Add(Me.btnExportEquityMov)
        Me.grpbTBForex.Controls.Add(Me.dgvTBForex)
        Me.grpbTBForex.Controls.Add(Me.Label84)
        Me.grpbTBForex.Controls.Add(Me.dgvTBForexImported)
        Me.grpbTBForex.Controls.Add(Me.btnTBForexBack)
        Me.grpbTBForex.Controls.Add(Me.btnForexTBNext)
        Me.grpbTBForex.Location = New System.Drawing.Point(0, 0)
        Me.grpbTBForex.Name = "grpbTBForex"
        Me.grpbTBForex.Size = New System.Drawing.Size(984, 494)
        Me.grpbTBForex.TabStop = False
        Me.grpbTBForex.Visible = False
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label40)
        Me.BlendPanel8.Controls.Add(Me.Label43)
        Me.BlendPanel8.Controls.Add(Me.Label16)
        Me.BlendPanel8.Controls.Add(Me.Label38)
        Me.BlendPanel8.Controls.Add(Me.Label39)
        Me.BlendPanel8.Controls.Add(Me.Label15)
        Me.BlendPanel8.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(144, 468)
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(12, 24)
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "Introduction"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(12, 51)
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "Import File"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 78)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Equity Movement"
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(12, 105)
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Processing"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(12, 132)
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "Import Trial Balance"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 159)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Finished"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(152, 12)
        Me.Label61.Name = "Label61"
        Me.Label61.Text = "Equity Movement"
        '
        'btnExportEquityMov
        '
        Me.btnExportEquityMov.Location = New System.Drawing.Point(830, 8)
        Me.btnExportEquityMov.Name = "btnExportEquityMov"
        Me.btnExportEquityMov.Size = New System.Drawing.Size(131, 23)
        Me.btnExportEquityMov.Text = "Export Equity Movement"
        '
        'dgvTBForex
        '
        Me.dgvTBForex.Location = New System.Drawing.Point(153, 33)
        Me.dgvTBForex.Name = "dgvTBForex"
        Me.dgvTBForex.Size = New System.Drawing.Size(809, 175)
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label84.Location = New System.Drawing.Point(150, 221)
        Me.Label84.Name = "Label84"
        Me.Label84.Text = "Imported Equity Movement"
        '
        'dgvTBForexImported
        '
        Me.dgvTBForexImported.Location = New System.Drawing.Point(153, 237)
        Me.dgvTBForexImported.Name = "dgvTBForexImported"
        Me.dgvTBForexImported.Size = New System.Drawing.Size(809, 209)
        '
        'btnTBForexBack
        '
        Me.btnTBForexBack.Location = New System.Drawing.Point(809, 455)
        Me.btnTBForexBack.Name = "btnTBForexBack"
        Me.btnTBForexBack.Size = New System.Drawing.Size(75, 23)
        Me.btnTBForexBack.Text = "Back"
        '
        'btnForexTBNext
        '
        Me.btnForexTBNext.Location = New System.Drawing.Point(890, 455)
        Me.btnForexTBNext.Name = "btnForexTBNext"
        Me.btnForexTBNext.Size = New System.Drawing.Size(75, 23)
        Me.btnForexTBNext.Text = "Next"
        '
        'grpImportPreAcq
        '
        Me.grpImportPreAcq.Controls.Add(Me.BlendPanel10)
        Me.grpImportPreAcq.Controls.Add(Me.Label81)
        Me.grpImportPreAcq.Controls.Add(Me.Label82)
        Me.grpImportPreAcq.Controls.Add(Me.dgvImportedPreAcq)
        Me.grpImportPreAcq.Controls.Add(Me.Label74)
        Me.grpImportPreAcq.Controls.Add(Me.txtPreAcqDebit)
        Me.grpImportPreAcq.Controls.Add(Me.txtPreAcqCredit)
        Me.grpImportPreAcq.Controls.Add(Me.btnBackImportPreAcq)
        Me.grpImportPreAcq.Controls.Add(Me.btnNextImportPreAcq)
        Me.grpImportPreAcq.Location = New System.Drawing.Point(0, 0)
        Me.grpImportPreAcq.Name = "grpImportPreAcq"
        Me.grpImportPreAcq.Size = New System.Drawing.Size(984, 494)
        Me.grpImportPreAcq.TabStop = False
        Me.grpImportPreAcq.Visible = False
        '
        'BlendPanel10
        '
        Me.BlendPanel10.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel10.Controls.Add(Me.Label76)
        Me.BlendPanel10.Controls.Add(Me.Label77)
        Me.BlendPanel10.Controls.Add(Me.Label75)
        Me.BlendPanel10.Controls.Add(Me.Label79)
        Me.BlendPanel10.Controls.Add(Me.Label78)
        Me.BlendPanel10.Controls.Add(Me.Label80)
        Me.BlendPanel10.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel10.Name = "BlendPanel10"
        Me.BlendPanel10.Size = New System.Drawing.Size(144, 468)
        '
        'Label76
        '
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(12, 24)
        Me.Label76.Name = "Label76"
        Me.Label76.Text = "Introduction"
        '
        'Label77
        '
        Me.Label77.BackColor = System.Drawing.Color.Transparent
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(12, 51)
        Me.Label77.Name = "Label77"
        Me.Label77.Text = "Import File"
        '
        'Label75
        '
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(12, 78)
        Me.Label75.Name = "Label75"
        Me.Label75.Text = "Equity Movement"
        '
        'Label79
        '
        Me.Label79.BackColor = System.Drawing.Color.Transparent
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(12, 105)
        Me.Label79.Name = "Label79"
        Me.Label79.Text = "Processing"
        '
        'Label78
        '
        Me.Label78.BackColor = System.Drawing.Color.Transparent
        Me.Label78.AutoSize = True
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.Location = New System.Drawing.Point(12, 132)
        Me.Label78.Name = "Label78"
        Me.Label78.Text = "Import Trial Balance"
        '
        'Label80
        '
        Me.Label80.BackColor = System.Drawing.Color.Transparent
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(12, 159)
        Me.Label80.Name = "Label80"
        Me.Label80.Text = "Finished"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label81.Location = New System.Drawing.Point(160, 16)
        Me.Label81.Name = "Label81"
        Me.Label81.Text = "Import Trial Balance"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(160, 40)
        Me.Label82.Name = "Label82"
        '
        'dgvImportedPreAcq
        '
        Me.dgvImportedPreAcq.Location = New System.Drawing.Point(154, 61)
        Me.dgvImportedPreAcq.Name = "dgvImportedPreAcq"
        Me.dgvImportedPreAcq.Size = New System.Drawing.Size(812, 336)
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(155, 411)
        Me.Label74.Name = "Label74"
        Me.Label74.Text = "Total"
        '
        'txtPreAcqDebit
        '
        Me.txtPreAcqDebit.Location = New System.Drawing.Point(758, 403)
        Me.txtPreAcqDebit.Name = "txtPreAcqDebit"
        Me.txtPreAcqDebit.Size = New System.Drawing.Size(100, 20)
        Me.txtPreAcqDebit.ReadOnly = True
        Me.txtPreAcqDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPreAcqCredit
        '
        Me.txtPreAcqCredit.Location = New System.Drawing.Point(864, 403)
        Me.txtPreAcqCredit.Name = "txtPreAcqCredit"
        Me.txtPreAcqCredit.Size = New System.Drawing.Size(100, 20)
        Me.txtPreAcqCredit.ReadOnly = True
        Me.txtPreAcqCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnBackImportPreAcq
        '
        Me.btnBackImportPreAcq.Location = New System.Drawing.Point(809, 455)
        Me.btnBackImportPreAcq.Name = "btnBackImportPreAcq"
        Me.btnBackImportPreAcq.Size = New System.Drawing.Size(75, 23)
        Me.btnBackImportPreAcq.Text = "Back"
        '
        'btnNextImportPreAcq
        '
        Me.btnNextImportPreAcq.Location = New System.Drawing.Point(890, 455)
        Me.btnNextImportPreAcq.Name = "btnNextImportPreAcq"
        Me.btnNextImportPreAcq.Size = New System.Drawing.Size(75, 23)
        Me.btnNextImportPreAcq.Text = "Next"
        '
        'grpErrorList
        '
        Me.grpErrorList.Controls.Add(Me.BlendPanel7)
        Me.grpErrorList.Controls.Add(Me.Label19)
        Me.grpErrorList.Controls.Add(Me.dgvErrorList)
        Me.grpErrorList.Controls.Add(Me.btnExportExcel)
        Me.grpErrorList.Controls.Add(Me.btnErrorList)
        Me.grpErrorList.Location = New System.Drawing.Point(0, 0)
        Me.grpErrorList.Name = "grpErrorList"
        Me.grpErrorList.Size = New System.Drawing.Size(984, 494)
        Me.grpErrorList.TabStop = False
        Me.grpErrorList.Visible = False
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.Label14)
        Me.BlendPanel7.Controls.Add(Me.Label13)
        Me.BlendPanel7.Controls.Add(Me.Label12)
        Me.BlendPanel7.Controls.Add(Me.Label7)
        Me.BlendPanel7.Controls.Add(Me.Label4)
        Me.BlendPanel7.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(144, 468)
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Introduction"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 51)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Import File"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Processing"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 105)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Error List"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Finished"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(150, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Error List - Which Item You Need to Import."
        '
        'dgvErrorList
        '
        Me.dgvErrorList.Location = New System.Drawing.Point(154, 45)
        Me.dgvErrorList.Name = "dgvErrorList"
        Me.dgvErrorList.Size = New System.Drawing.Size(814, 386)
        '
        'btnExportExcel
        '
        Me.btnExportExcel.Location = New System.Drawing.Point(154, 437)
        Me.btnExportExcel.Name = "btnExportExcel"
        Me.btnExportExcel.Size = New System.Drawing.Size(100, 23)
        Me.btnExportExcel.Text = "Export to Excel"
        Me.btnExportExcel.Visible = False
        '
        'btnErrorList
        '
        Me.btnErrorList.Location = New System.Drawing.Point(809, 455)
        Me.btnErrorList.Name = "btnErrorList"
        Me.btnErrorList.Size = New System.Drawing.Size(75, 23)
        Me.btnErrorList.Text = "Back"
        '
        'grpProgress
        '
        Me.grpProgress.Controls.Add(Me.BlendPanel4)
        Me.grpProgress.Controls.Add(Me.Label5)
        Me.grpProgress.Controls.Add(Me.ProgressBarCOA)
        Me.grpProgress.Controls.Add(Me.btnProgress)
        Me.grpProgress.Location = New System.Drawing.Point(0, 0)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Size = New System.Drawing.Size(984, 494)
        Me.grpProgress.TabStop = False
        Me.grpProgress.Visible = False
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label35)
        Me.BlendPanel4.Controls.Add(Me.Label32)
        Me.BlendPanel4.Controls.Add(Me.Label51)
        Me.BlendPanel4.Controls.Add(Me.Label31)
        Me.BlendPanel4.Controls.Add(Me.Label28)
        Me.BlendPanel4.Controls.Add(Me.Label27)
        Me.BlendPanel4.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 468)
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(12, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Introduction"
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(12, 51)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Import File"
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(12, 78)
        Me.Label51.Name = "Label51"
        Me.Label51.Text = "Equity Movement"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(12, 105)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "Processing"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(12, 132)
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Import Trial Balance"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(12, 159)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Finished"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(160, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Import Processing.........."
        '
        'ProgressBarCOA
        '
        Me.ProgressBarCOA.Location = New System.Drawing.Point(160, 80)
        Me.ProgressBarCOA.Name = "ProgressBarCOA"
        Me.ProgressBarCOA.Size = New System.Drawing.Size(700, 23)
        '
        'btnProgress
        '
        Me.btnProgress.Location = New System.Drawing.Point(890, 455)
        Me.btnProgress.Name = "btnProgress"
        Me.btnProgress.Size = New System.Drawing.Size(75, 23)
        Me.btnProgress.Text = "Progress"
        '
        'grpFinished
        '
        Me.grpFinished.Controls.Add(Me.BlendPanel6)
        Me.grpFinished.Controls.Add(Me.Label9)
        Me.grpFinished.Controls.Add(Me.btnFinished)
        Me.grpFinished.Location = New System.Drawing.Point(0, 0)
        Me.grpFinished.Name = "grpFinished"
        Me.grpFinished.Size = New System.Drawing.Size(984, 494)
        Me.grpFinished.TabStop = False
        Me.grpFinished.Visible = False
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label37)
        Me.BlendPanel6.Controls.Add(Me.Label22)
        Me.BlendPanel6.Controls.Add(Me.Label53)
        Me.BlendPanel6.Controls.Add(Me.Label21)
        Me.BlendPanel6.Controls.Add(Me.Label18)
        Me.BlendPanel6.Controls.Add(Me.Label17)
        Me.BlendPanel6.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(144, 468)
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(12, 24)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Introduction"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(12, 51)
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "Import File"
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(12, 78)
        Me.Label53.Name = "Label53"
        Me.Label53.Text = "Equity Movement"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(12, 105)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "Processing"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 132)
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Import Trial Balance"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 159)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Finished"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(160, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Import Trial Balance Completed. Thank You"
        '
        'btnFinished
        '
        Me.btnFinished.Location = New System.Drawing.Point(890, 455)
        Me.btnFinished.Name = "btnFinished"
        Me.btnFinished.Size = New System.Drawing.Size(75, 23)
        Me.btnFinished.Text = "Finished"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'W_ProcessDisposalTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 582)
        Me.Controls.Add(Me.BlendPanel1)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "W_ProcessDisposalTB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Disposal Trial Balance"
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.grpIntro.ResumeLayout(False)
        Me.grpIntro.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.grpImportTB.ResumeLayout(False)
        Me.grpImportTB.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.pnlImportLocation.ResumeLayout(False)
        Me.pnlImportLocation.PerformLayout()
        Me.pnlPreAcq.ResumeLayout(False)
        Me.pnlPreAcq.PerformLayout()
        Me.pnlExchangeDiff.ResumeLayout(False)
        Me.pnlExchangeDiff.PerformLayout()
        Me.grpbPreAcqDateList.ResumeLayout(False)
        Me.grpbPreAcqDateList.PerformLayout()
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.grpbTBForex.ResumeLayout(False)
        Me.grpbTBForex.PerformLayout()
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.grpImportPreAcq.ResumeLayout(False)
        Me.grpImportPreAcq.PerformLayout()
        Me.BlendPanel10.ResumeLayout(False)
        Me.BlendPanel10.PerformLayout()
        Me.grpErrorList.ResumeLayout(False)
        Me.grpErrorList.PerformLayout()
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.grpFinished.ResumeLayout(False)
        Me.grpFinished.PerformLayout()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
