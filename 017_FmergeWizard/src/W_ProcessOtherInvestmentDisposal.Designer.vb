<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_ProcessOtherInvestmentDisposal
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard()
        Me.WizardStep1 = New DrateTix.UI.Wizard.WizardPage()
        Me.BlendPanel2 = New VbPowerPack.BlendPanel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.WizardStep6 = New DrateTix.UI.Wizard.WizardPage()
        Me.BlendPanel4 = New VbPowerPack.BlendPanel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.WizardStep5 = New DrateTix.UI.Wizard.WizardPage()
        Me.BlendPanel3 = New VbPowerPack.BlendPanel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.WizardStep4 = New DrateTix.UI.Wizard.WizardPage()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cboOtherInvestment = New DrateTix.FMerge_LookUp()
        Me.dtpDate = New FMergeControl.FMerge_DatePicker()
        Me.lbldate = New System.Windows.Forms.Label()
        Me.numPercentage = New DrateTix.FMerge_NumberBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.numCostInvestment = New DrateTix.FMerge_NumberBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblPeriodAss = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.BlendPanel6 = New VbPowerPack.BlendPanel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.WizardStep3 = New DrateTix.UI.Wizard.WizardPage()
        Me.BlendPanel5 = New VbPowerPack.BlendPanel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.dgvList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.WizardStep2 = New DrateTix.UI.Wizard.WizardPage()
        Me.lblGroupEntity = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblGroupEntityLine = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.rbtnDeletePreAcq = New System.Windows.Forms.RadioButton()
        Me.rbtnImportPreAcq = New System.Windows.Forms.RadioButton()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.pnlEntity = New System.Windows.Forms.Panel()
        Me.lblDisposalDate = New System.Windows.Forms.Label()
        Me.rbtnAddAcq = New System.Windows.Forms.RadioButton()
        Me.rbtnNewAcq = New System.Windows.Forms.RadioButton()
        Me.DispDate = New FMergeControl.FMerge_DatePicker()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtPLCurRate = New DrateTix.FMerge_NumberBox()
        Me.txtPLCurDesc = New DrateTix.FMerge_TextBox()
        Me.txtPLCurCode = New DrateTix.FMerge_TextBox()
        Me.txtCurRate = New DrateTix.FMerge_NumberBox()
        Me.txtCurDesc = New DrateTix.FMerge_TextBox()
        Me.txtCurCode = New DrateTix.FMerge_TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblDefCurrency = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txtLocation = New DrateTix.FMerge_TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Header1 = New DrateTix.UI.Wizard.Header()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardStep1.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardStep6.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardStep5.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.WizardStep4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.WizardStep3.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep2.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(283, 52)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(81, 13)
        Me.Label31.TabIndex = 179
        Me.Label31.Text = "Financial Period"
        '
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardStep6)
        Me.WizardStep0.Controls.Add(Me.WizardStep5)
        Me.WizardStep0.Controls.Add(Me.WizardStep4)
        Me.WizardStep0.Controls.Add(Me.WizardStep3)
        Me.WizardStep0.Controls.Add(Me.WizardStep2)
        Me.WizardStep0.Controls.Add(Me.WizardStep1)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardStep1, Me.WizardStep2, Me.WizardStep3, Me.WizardStep4, Me.WizardStep5, Me.WizardStep6})
        Me.WizardStep0.Size = New System.Drawing.Size(983, 492)
        Me.WizardStep0.TabIndex = 1
        '
        'WizardStep1
        '
        Me.WizardStep1.Controls.Add(Me.BlendPanel2)
        Me.WizardStep1.Controls.Add(Me.Label6)
        Me.WizardStep1.Controls.Add(Me.Label1)
        Me.WizardStep1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep1.IsFinishPage = False
        Me.WizardStep1.IsValidating = True
        Me.WizardStep1.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep1.Name = "WizardStep1"
        Me.WizardStep1.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep1.TabIndex = 1
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Controls.Add(Me.Label29)
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Controls.Add(Me.Label45)
        Me.BlendPanel2.Controls.Add(Me.Label46)
        Me.BlendPanel2.Controls.Add(Me.Label50)
        Me.BlendPanel2.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel2.TabIndex = 21
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(12, 81)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(92, 13)
        Me.Label29.TabIndex = 24
        Me.Label29.Text = "Disposal Selection"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.Location = New System.Drawing.Point(12, 134)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 13)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 106)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(49, 13)
        Me.Label45.TabIndex = 22
        Me.Label45.Text = "Progress"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(12, 48)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(93, 26)
        Me.Label46.TabIndex = 20
        Me.Label46.Text = "Other Investment" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(12, 24)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(75, 13)
        Me.Label50.TabIndex = 21
        Me.Label50.Text = "Introduction"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(162, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 33)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the process,pleas" & _
            "e click the Cancel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(161, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(291, 20)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Process Other Investment Disposal"
        '
        'WizardStep6
        '
        Me.WizardStep6.Controls.Add(Me.BlendPanel4)
        Me.WizardStep6.Controls.Add(Me.Label30)
        Me.WizardStep6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep6.IsFinishPage = True
        Me.WizardStep6.IsValidating = True
        Me.WizardStep6.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep6.Name = "WizardStep6"
        Me.WizardStep6.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep6.TabIndex = 6
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Controls.Add(Me.Label15)
        Me.BlendPanel4.Controls.Add(Me.Label16)
        Me.BlendPanel4.Controls.Add(Me.Label17)
        Me.BlendPanel4.Controls.Add(Me.Label18)
        Me.BlendPanel4.Controls.Add(Me.Label35)
        Me.BlendPanel4.Location = New System.Drawing.Point(12, 3)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel4.TabIndex = 186
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 81)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(92, 13)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Disposal Selection"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 134)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(54, 13)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Finished"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 106)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 13)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Progress"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 47)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(93, 26)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Other Investment" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(12, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(63, 13)
        Me.Label35.TabIndex = 21
        Me.Label35.Text = "Introduction"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(162, 6)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(301, 20)
        Me.Label30.TabIndex = 132
        Me.Label30.Text = "Import Setup Completed. Thank You"
        '
        'WizardStep5
        '
        Me.WizardStep5.Controls.Add(Me.BlendPanel3)
        Me.WizardStep5.Controls.Add(Me.ProgressBarCOA)
        Me.WizardStep5.Controls.Add(Me.Label14)
        Me.WizardStep5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep5.IsFinishPage = False
        Me.WizardStep5.IsValidating = True
        Me.WizardStep5.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep5.Name = "WizardStep5"
        Me.WizardStep5.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep5.TabIndex = 5
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Controls.Add(Me.Label10)
        Me.BlendPanel3.Controls.Add(Me.Label11)
        Me.BlendPanel3.Controls.Add(Me.Label12)
        Me.BlendPanel3.Controls.Add(Me.Label13)
        Me.BlendPanel3.Controls.Add(Me.Label34)
        Me.BlendPanel3.Location = New System.Drawing.Point(12, 8)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel3.TabIndex = 185
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 81)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Disposal Selection"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 134)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Finished"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 106)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Progress"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(12, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(93, 26)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Other Investment" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(12, 24)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(63, 13)
        Me.Label34.TabIndex = 21
        Me.Label34.Text = "Introduction"
        '
        'ProgressBarCOA
        '
        Me.ProgressBarCOA.Location = New System.Drawing.Point(170, 398)
        Me.ProgressBarCOA.Name = "ProgressBarCOA"
        Me.ProgressBarCOA.Size = New System.Drawing.Size(801, 23)
        Me.ProgressBarCOA.TabIndex = 11
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(166, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(211, 20)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Generate Progress.........."
        '
        'WizardStep4
        '
        Me.WizardStep4.Controls.Add(Me.Label42)
        Me.WizardStep4.Controls.Add(Me.Label43)
        Me.WizardStep4.Controls.Add(Me.Panel1)
        Me.WizardStep4.Controls.Add(Me.BlendPanel6)
        Me.WizardStep4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep4.IsFinishPage = False
        Me.WizardStep4.IsValidating = True
        Me.WizardStep4.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep4.Name = "WizardStep4"
        Me.WizardStep4.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep4.TabIndex = 4
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(160, 30)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(264, 13)
        Me.Label42.TabIndex = 187
        Me.Label42.Text = "Fill in the mandatory field, and then click Next Button."
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(158, 6)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(564, 20)
        Me.Label43.TabIndex = 186
        Me.Label43.Text = "Please choose your processing types and fill in all the mandatory field"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Controls.Add(Me.Label47)
        Me.Panel1.Controls.Add(Me.cboOtherInvestment)
        Me.Panel1.Controls.Add(Me.dtpDate)
        Me.Panel1.Controls.Add(Me.lbldate)
        Me.Panel1.Controls.Add(Me.numPercentage)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.numCostInvestment)
        Me.Panel1.Controls.Add(Me.Label57)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.lblPeriodAss)
        Me.Panel1.Controls.Add(Me.cboPeriod)
        Me.Panel1.Controls.Add(Me.cboGroup)
        Me.Panel1.Controls.Add(Me.Label74)
        Me.Panel1.Controls.Add(Me.Label75)
        Me.Panel1.Location = New System.Drawing.Point(162, 62)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(516, 359)
        Me.Panel1.TabIndex = 185
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label44.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label44.Location = New System.Drawing.Point(9, 225)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(456, 13)
        Me.Label44.TabIndex = 206
        Me.Label44.Text = "Please specify account code for the following items for generating journal entry"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(43, 249)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(174, 15)
        Me.Label47.TabIndex = 204
        Me.Label47.Text = "Investment in Other Investment"
        '
        'cboOtherInvestment
        '
        Me.cboOtherInvestment.AddFormDescription = "Financial Period"
        Me.cboOtherInvestment.AddFormName = "M_FinancialSetup"
        Me.cboOtherInvestment.AllowTextValidating = True
        Me.cboOtherInvestment.assemblyName = "ObreRix"
        Me.cboOtherInvestment.BackColor = System.Drawing.Color.Transparent
        Me.cboOtherInvestment.ConnectionString = Nothing
        Me.cboOtherInvestment.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOtherInvestment.DecimalPoint = 0
        Me.cboOtherInvestment.IncludeField = Nothing
        Me.cboOtherInvestment.IncludeID = False
        Me.cboOtherInvestment.Location = New System.Drawing.Point(243, 249)
        Me.cboOtherInvestment.MaxLength = Nothing
        Me.cboOtherInvestment.Name = "cboOtherInvestment"
        Me.cboOtherInvestment.OrderBy = Nothing
        Me.cboOtherInvestment.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOtherInvestment.ReturnValue = Nothing
        Me.cboOtherInvestment.RowsPerPage = 0
        Me.cboOtherInvestment.SetQuerry = Nothing
        Me.cboOtherInvestment.Size = New System.Drawing.Size(222, 21)
        Me.cboOtherInvestment.StarRankingField = Nothing
        Me.cboOtherInvestment.TabIndex = 205
        Me.cboOtherInvestment.WhereClause = Nothing
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(166, 93)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 203
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(28, 96)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(68, 13)
        Me.lbldate.TabIndex = 202
        Me.lbldate.Text = "Journal Date"
        '
        'numPercentage
        '
        Me.numPercentage.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numPercentage.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numPercentage.DecimalPoint = 2
        Me.numPercentage.Enabled = False
        Me.numPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPercentage.Location = New System.Drawing.Point(184, 166)
        Me.numPercentage.Name = "numPercentage"
        Me.numPercentage.Size = New System.Drawing.Size(145, 21)
        Me.numPercentage.TabIndex = 200
        Me.numPercentage.Text = "0"
        Me.numPercentage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(47, 171)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(101, 13)
        Me.Label21.TabIndex = 201
        Me.Label21.Text = "% of Shareholdings"
        '
        'numCostInvestment
        '
        Me.numCostInvestment.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numCostInvestment.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCostInvestment.DecimalPoint = 2
        Me.numCostInvestment.Enabled = False
        Me.numCostInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCostInvestment.Location = New System.Drawing.Point(184, 139)
        Me.numCostInvestment.Name = "numCostInvestment"
        Me.numCostInvestment.Size = New System.Drawing.Size(145, 21)
        Me.numCostInvestment.TabIndex = 198
        Me.numCostInvestment.Text = "0"
        Me.numCostInvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(47, 144)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(100, 13)
        Me.Label57.TabIndex = 199
        Me.Label57.Text = "Cost of Investment"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label19.Location = New System.Drawing.Point(9, 124)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(130, 13)
        Me.Label19.TabIndex = 196
        Me.Label19.Text = "Additional Information"
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.Color.DarkGray
        Me.Label20.Location = New System.Drawing.Point(152, 123)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(333, 14)
        Me.Label20.TabIndex = 197
        Me.Label20.Text = "______________________________________________________________"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(29, 39)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(93, 13)
        Me.Label9.TabIndex = 195
        Me.Label9.Text = "Investment entity"
        Me.Label9.UseWaitCursor = True
        '
        'lblPeriodAss
        '
        Me.lblPeriodAss.AutoSize = True
        Me.lblPeriodAss.Location = New System.Drawing.Point(29, 66)
        Me.lblPeriodAss.Name = "lblPeriodAss"
        Me.lblPeriodAss.Size = New System.Drawing.Size(81, 13)
        Me.lblPeriodAss.TabIndex = 194
        Me.lblPeriodAss.Text = "Financial Period"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(166, 66)
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 193
        Me.cboPeriod.WhereClause = Nothing
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(166, 39)
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(222, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 192
        Me.cboGroup.WhereClause = Nothing
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label74.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label74.Location = New System.Drawing.Point(3, 10)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(119, 13)
        Me.Label74.TabIndex = 110
        Me.Label74.Text = "Select Group/Entity"
        '
        'Label75
        '
        Me.Label75.ForeColor = System.Drawing.Color.DarkGray
        Me.Label75.Location = New System.Drawing.Point(146, 9)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(333, 14)
        Me.Label75.TabIndex = 111
        Me.Label75.Text = "______________________________________________________________"
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Controls.Add(Me.Label36)
        Me.BlendPanel6.Controls.Add(Me.Label37)
        Me.BlendPanel6.Controls.Add(Me.Label38)
        Me.BlendPanel6.Controls.Add(Me.Label39)
        Me.BlendPanel6.Controls.Add(Me.Label40)
        Me.BlendPanel6.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel6.TabIndex = 184
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(12, 81)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(104, 13)
        Me.Label36.TabIndex = 24
        Me.Label36.Text = "Journal Selection"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label37.Location = New System.Drawing.Point(12, 134)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(46, 13)
        Me.Label37.TabIndex = 23
        Me.Label37.Text = "Finished"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Location = New System.Drawing.Point(12, 106)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(49, 13)
        Me.Label38.TabIndex = 22
        Me.Label38.Text = "Progress"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(12, 48)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(93, 26)
        Me.Label39.TabIndex = 20
        Me.Label39.Text = "Other Investment" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(12, 24)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(63, 13)
        Me.Label40.TabIndex = 21
        Me.Label40.Text = "Introduction"
        '
        'WizardStep3
        '
        Me.WizardStep3.Controls.Add(Me.BlendPanel5)
        Me.WizardStep3.Controls.Add(Me.Label28)
        Me.WizardStep3.Controls.Add(Me.dgvList)
        Me.WizardStep3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep3.IsFinishPage = False
        Me.WizardStep3.IsValidating = True
        Me.WizardStep3.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep3.Name = "WizardStep3"
        Me.WizardStep3.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep3.TabIndex = 3
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Controls.Add(Me.Label24)
        Me.BlendPanel5.Controls.Add(Me.Label25)
        Me.BlendPanel5.Controls.Add(Me.Label26)
        Me.BlendPanel5.Controls.Add(Me.Label27)
        Me.BlendPanel5.Controls.Add(Me.Label33)
        Me.BlendPanel5.Location = New System.Drawing.Point(12, 3)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel5.TabIndex = 184
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(12, 81)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(109, 13)
        Me.Label24.TabIndex = 24
        Me.Label24.Text = "Disposal Selection"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label25.Location = New System.Drawing.Point(12, 134)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(46, 13)
        Me.Label25.TabIndex = 23
        Me.Label25.Text = "Finished"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(12, 106)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(49, 13)
        Me.Label26.TabIndex = 22
        Me.Label26.Text = "Progress"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(12, 48)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(93, 26)
        Me.Label27.TabIndex = 20
        Me.Label27.Text = "Other Investment" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(12, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(63, 13)
        Me.Label33.TabIndex = 21
        Me.Label33.Text = "Introduction"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(162, 7)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(572, 33)
        Me.Label28.TabIndex = 182
        Me.Label28.Text = "Select the Disposal to delete" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'dgvList
        '
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.DataGridContextMenu = True
        Me.dgvList.Location = New System.Drawing.Point(162, 43)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.Size = New System.Drawing.Size(818, 375)
        Me.dgvList.TabIndex = 181
        '
        'WizardStep2
        '
        Me.WizardStep2.Controls.Add(Me.lblGroupEntity)
        Me.WizardStep2.Controls.Add(Me.cboEntity)
        Me.WizardStep2.Controls.Add(Me.lblGroupEntityLine)
        Me.WizardStep2.Controls.Add(Me.lblEntity)
        Me.WizardStep2.Controls.Add(Me.BlendPanel1)
        Me.WizardStep2.Controls.Add(Me.rbtnDeletePreAcq)
        Me.WizardStep2.Controls.Add(Me.rbtnImportPreAcq)
        Me.WizardStep2.Controls.Add(Me.Label73)
        Me.WizardStep2.Controls.Add(Me.Label83)
        Me.WizardStep2.Controls.Add(Me.pnlEntity)
        Me.WizardStep2.Controls.Add(Me.Label2)
        Me.WizardStep2.Controls.Add(Me.Label3)
        Me.WizardStep2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep2.IsFinishPage = False
        Me.WizardStep2.IsValidating = True
        Me.WizardStep2.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep2.Name = "WizardStep2"
        Me.WizardStep2.Size = New System.Drawing.Size(983, 425)
        Me.WizardStep2.TabIndex = 2
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(173, 108)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 185
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(323, 133)
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 184
        Me.cboEntity.WhereClause = Nothing
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(316, 107)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(333, 14)
        Me.lblGroupEntityLine.TabIndex = 186
        Me.lblGroupEntityLine.Text = "______________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(194, 133)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 187
        Me.lblEntity.Text = "Entity"
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label32)
        Me.BlendPanel1.Location = New System.Drawing.Point(14, 3)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel1.TabIndex = 183
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(12, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Disposal Selection"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Finished"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(12, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Progress"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(109, 26)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Other Investment" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(12, 24)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(63, 13)
        Me.Label32.TabIndex = 21
        Me.Label32.Text = "Introduction"
        '
        'rbtnDeletePreAcq
        '
        Me.rbtnDeletePreAcq.AutoSize = True
        Me.rbtnDeletePreAcq.Location = New System.Drawing.Point(318, 80)
        Me.rbtnDeletePreAcq.Name = "rbtnDeletePreAcq"
        Me.rbtnDeletePreAcq.Size = New System.Drawing.Size(113, 17)
        Me.rbtnDeletePreAcq.TabIndex = 182
        Me.rbtnDeletePreAcq.TabStop = True
        Me.rbtnDeletePreAcq.Text = "Delete Disposal TB"
        Me.rbtnDeletePreAcq.UseVisualStyleBackColor = True
        '
        'rbtnImportPreAcq
        '
        Me.rbtnImportPreAcq.AutoSize = True
        Me.rbtnImportPreAcq.Location = New System.Drawing.Point(195, 80)
        Me.rbtnImportPreAcq.Name = "rbtnImportPreAcq"
        Me.rbtnImportPreAcq.Size = New System.Drawing.Size(114, 17)
        Me.rbtnImportPreAcq.TabIndex = 181
        Me.rbtnImportPreAcq.TabStop = True
        Me.rbtnImportPreAcq.Text = "Import Disposal TB"
        Me.rbtnImportPreAcq.UseVisualStyleBackColor = True
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label73.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label73.Location = New System.Drawing.Point(175, 59)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(141, 13)
        Me.Label73.TabIndex = 179
        Me.Label73.Text = "Select Processing Type"
        '
        'Label83
        '
        Me.Label83.ForeColor = System.Drawing.Color.DarkGray
        Me.Label83.Location = New System.Drawing.Point(298, 55)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(333, 14)
        Me.Label83.TabIndex = 180
        Me.Label83.Text = "______________________________________________________________"
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.lblDisposalDate)
        Me.pnlEntity.Controls.Add(Me.rbtnAddAcq)
        Me.pnlEntity.Controls.Add(Me.rbtnNewAcq)
        Me.pnlEntity.Controls.Add(Me.DispDate)
        Me.pnlEntity.Controls.Add(Me.Label62)
        Me.pnlEntity.Controls.Add(Me.Label65)
        Me.pnlEntity.Controls.Add(Me.Label56)
        Me.pnlEntity.Controls.Add(Me.Label55)
        Me.pnlEntity.Controls.Add(Me.Label54)
        Me.pnlEntity.Controls.Add(Me.txtPLCurRate)
        Me.pnlEntity.Controls.Add(Me.txtPLCurDesc)
        Me.pnlEntity.Controls.Add(Me.txtPLCurCode)
        Me.pnlEntity.Controls.Add(Me.txtCurRate)
        Me.pnlEntity.Controls.Add(Me.txtCurDesc)
        Me.pnlEntity.Controls.Add(Me.txtCurCode)
        Me.pnlEntity.Controls.Add(Me.Label22)
        Me.pnlEntity.Controls.Add(Me.Label23)
        Me.pnlEntity.Controls.Add(Me.lblDefCurrency)
        Me.pnlEntity.Controls.Add(Me.Label63)
        Me.pnlEntity.Controls.Add(Me.Label64)
        Me.pnlEntity.Controls.Add(Me.txtLocation)
        Me.pnlEntity.Controls.Add(Me.btnBrowse)
        Me.pnlEntity.Controls.Add(Me.Label48)
        Me.pnlEntity.Location = New System.Drawing.Point(178, 161)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(516, 257)
        Me.pnlEntity.TabIndex = 169
        '
        'lblDisposalDate
        '
        Me.lblDisposalDate.AutoSize = True
        Me.lblDisposalDate.Location = New System.Drawing.Point(23, 185)
        Me.lblDisposalDate.Name = "lblDisposalDate"
        Me.lblDisposalDate.Size = New System.Drawing.Size(72, 13)
        Me.lblDisposalDate.TabIndex = 214
        Me.lblDisposalDate.Text = "Disposal Date"
        '
        'rbtnAddAcq
        '
        Me.rbtnAddAcq.AutoSize = True
        Me.rbtnAddAcq.Checked = True
        Me.rbtnAddAcq.Location = New System.Drawing.Point(144, 221)
        Me.rbtnAddAcq.Name = "rbtnAddAcq"
        Me.rbtnAddAcq.Size = New System.Drawing.Size(86, 17)
        Me.rbtnAddAcq.TabIndex = 213
        Me.rbtnAddAcq.TabStop = True
        Me.rbtnAddAcq.Text = "Add Disposal"
        Me.rbtnAddAcq.UseVisualStyleBackColor = True
        '
        'rbtnNewAcq
        '
        Me.rbtnNewAcq.AutoSize = True
        Me.rbtnNewAcq.Location = New System.Drawing.Point(43, 221)
        Me.rbtnNewAcq.Name = "rbtnNewAcq"
        Me.rbtnNewAcq.Size = New System.Drawing.Size(88, 17)
        Me.rbtnNewAcq.TabIndex = 212
        Me.rbtnNewAcq.TabStop = True
        Me.rbtnNewAcq.Text = "New Disposal"
        Me.rbtnNewAcq.UseVisualStyleBackColor = True
        '
        'DispDate
        '
        Me.DispDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.DispDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DispDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DispDate.Location = New System.Drawing.Point(149, 182)
        Me.DispDate.Name = "DispDate"
        Me.DispDate.Size = New System.Drawing.Size(123, 21)
        Me.DispDate.TabIndex = 211
        '
        'Label62
        '
        Me.Label62.ForeColor = System.Drawing.Color.DarkGray
        Me.Label62.Location = New System.Drawing.Point(147, 163)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(284, 14)
        Me.Label62.TabIndex = 210
        Me.Label62.Text = "___________________________________________________________"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label65.Location = New System.Drawing.Point(7, 165)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(134, 13)
        Me.Label65.TabIndex = 209
        Me.Label65.Text = "Disposal Trial Balance"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(23, 126)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(75, 13)
        Me.Label56.TabIndex = 208
        Me.Label56.Text = "(Profit && Loss)"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(23, 92)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(95, 13)
        Me.Label55.TabIndex = 207
        Me.Label55.Text = "(Assets && Liability)"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(23, 79)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(51, 13)
        Me.Label54.TabIndex = 206
        Me.Label54.Text = "Currency"
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPLCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPLCurRate.DecimalPoint = 13
        Me.txtPLCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLCurRate.Location = New System.Drawing.Point(367, 121)
        Me.txtPLCurRate.Name = "txtPLCurRate"
        Me.txtPLCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtPLCurRate.TabIndex = 205
        Me.txtPLCurRate.Text = "0"
        Me.txtPLCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPLCurDesc
        '
        Me.txtPLCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurDesc.Enabled = False
        Me.txtPLCurDesc.Location = New System.Drawing.Point(216, 121)
        Me.txtPLCurDesc.Name = "txtPLCurDesc"
        Me.txtPLCurDesc.Size = New System.Drawing.Size(145, 21)
        Me.txtPLCurDesc.TabIndex = 204
        '
        'txtPLCurCode
        '
        Me.txtPLCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurCode.Enabled = False
        Me.txtPLCurCode.Location = New System.Drawing.Point(149, 121)
        Me.txtPLCurCode.Name = "txtPLCurCode"
        Me.txtPLCurCode.Size = New System.Drawing.Size(61, 21)
        Me.txtPLCurCode.TabIndex = 203
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = 13
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(367, 79)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtCurRate.TabIndex = 202
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurDesc.Enabled = False
        Me.txtCurDesc.Location = New System.Drawing.Point(216, 79)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(145, 21)
        Me.txtCurDesc.TabIndex = 201
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurCode.Enabled = False
        Me.txtCurCode.Location = New System.Drawing.Point(149, 79)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(61, 21)
        Me.txtCurCode.TabIndex = 200
        '
        'Label22
        '
        Me.Label22.ForeColor = System.Drawing.Color.DarkGray
        Me.Label22.Location = New System.Drawing.Point(55, 55)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(404, 14)
        Me.Label22.TabIndex = 199
        Me.Label22.Text = "___________________________________________________________________________"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label23.Location = New System.Drawing.Point(7, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(42, 13)
        Me.Label23.TabIndex = 198
        Me.Label23.Text = "Forex "
        '
        'lblDefCurrency
        '
        Me.lblDefCurrency.AutoSize = True
        Me.lblDefCurrency.Location = New System.Drawing.Point(24, 113)
        Me.lblDefCurrency.Name = "lblDefCurrency"
        Me.lblDefCurrency.Size = New System.Drawing.Size(54, 13)
        Me.lblDefCurrency.TabIndex = 197
        Me.lblDefCurrency.Text = "Currency "
        '
        'Label63
        '
        Me.Label63.ForeColor = System.Drawing.Color.DarkGray
        Me.Label63.Location = New System.Drawing.Point(145, 7)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(294, 14)
        Me.Label63.TabIndex = 196
        Me.Label63.Text = "____________________________________________________"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label64.Location = New System.Drawing.Point(7, 10)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(135, 13)
        Me.Label64.TabIndex = 195
        Me.Label64.Text = "Trial Balance Location"
        '
        'txtLocation
        '
        Me.txtLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtLocation.Location = New System.Drawing.Point(153, 29)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(289, 21)
        Me.txtLocation.TabIndex = 192
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(442, 27)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 193
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(22, 29)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(92, 15)
        Me.Label48.TabIndex = 194
        Me.Label48.Text = "Import Location"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(164, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(264, 13)
        Me.Label2.TabIndex = 167
        Me.Label2.Text = "Fill in the mandatory field, and then click Next Button."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(162, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(564, 20)
        Me.Label3.TabIndex = 166
        Me.Label3.Text = "Please choose your processing types and fill in all the mandatory field"
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Other Investment Disposal"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold)
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(983, 89)
        Me.Header1.TabIndex = 0
        Me.Header1.Title = ""
        '
        'W_ProcessOtherInvestmentDisposal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(983, 581)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_ProcessOtherInvestmentDisposal"
        Me.Text = "Process Other Investment Disposal"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardStep1.ResumeLayout(False)
        Me.WizardStep1.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardStep6.ResumeLayout(False)
        Me.WizardStep6.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardStep5.ResumeLayout(False)
        Me.WizardStep5.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardStep4.ResumeLayout(False)
        Me.WizardStep4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardStep3.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep2.ResumeLayout(False)
        Me.WizardStep2.PerformLayout()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents WizardStep0 As DrateTix.UI.Wizard.Wizard
    Friend WithEvents WizardStep1 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents WizardStep2 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Header1 As DrateTix.UI.Wizard.Header
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlEntity As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents WizardStep5 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents ProgressBarCOA As System.Windows.Forms.ProgressBar
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents WizardStep6 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents txtLocation As DrateTix.FMerge_TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtPLCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPLCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtPLCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblDefCurrency As System.Windows.Forms.Label
    Friend WithEvents rbtnDeletePreAcq As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnImportPreAcq As System.Windows.Forms.RadioButton
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents lblDisposalDate As System.Windows.Forms.Label
    Friend WithEvents rbtnAddAcq As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNewAcq As System.Windows.Forms.RadioButton
    Friend WithEvents DispDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents WizardStep3 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents dgvList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents WizardStep4 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents numPercentage As DrateTix.FMerge_NumberBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents numCostInvestment As DrateTix.FMerge_NumberBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblPeriodAss As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cboOtherInvestment As DrateTix.FMerge_LookUp
End Class
