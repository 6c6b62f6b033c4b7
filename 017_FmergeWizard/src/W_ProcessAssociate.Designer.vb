<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_ProcessAssociate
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
        Me.components = New System.ComponentModel.Container
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardStep1 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.WizardStep4 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.WizardStep3 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar
        Me.Label14 = New System.Windows.Forms.Label
        Me.WizardStep2 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.pnlEntity = New System.Windows.Forms.Panel
        Me.cboInvestmentCOA = New DrateTix.FMerge_LookUp
        Me.Label24 = New System.Windows.Forms.Label
        Me.cboPnlCOA = New DrateTix.FMerge_LookUp
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.cboTaxCOA = New DrateTix.FMerge_LookUp
        Me.Label25 = New System.Windows.Forms.Label
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.lbldate = New System.Windows.Forms.Label
        Me.numPercentage = New DrateTix.FMerge_NumberBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.numCostInvestment = New DrateTix.FMerge_NumberBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardStep1.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardStep4.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.WizardStep3.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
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
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardStep4)
        Me.WizardStep0.Controls.Add(Me.WizardStep3)
        Me.WizardStep0.Controls.Add(Me.WizardStep2)
        Me.WizardStep0.Controls.Add(Me.WizardStep1)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardStep1, Me.WizardStep2, Me.WizardStep3, Me.WizardStep4})
        Me.WizardStep0.Size = New System.Drawing.Size(983, 491)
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
        Me.WizardStep1.Size = New System.Drawing.Size(983, 424)
        Me.WizardStep1.TabIndex = 2
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Controls.Add(Me.Label45)
        Me.BlendPanel2.Controls.Add(Me.Label46)
        Me.BlendPanel2.Controls.Add(Me.Label50)
        Me.BlendPanel2.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel2.TabIndex = 21
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.Location = New System.Drawing.Point(12, 111)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 13)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 87)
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
        Me.Label46.Text = "Associate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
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
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the process,please click t" & _
            "he Cancel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(161, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(281, 20)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Process Associate Journal"
        '
        'WizardStep4
        '
        Me.WizardStep4.Controls.Add(Me.BlendPanel4)
        Me.WizardStep4.Controls.Add(Me.Label30)
        Me.WizardStep4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep4.IsFinishPage = True
        Me.WizardStep4.IsValidating = True
        Me.WizardStep4.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep4.Name = "WizardStep4"
        Me.WizardStep4.Size = New System.Drawing.Size(983, 424)
        Me.WizardStep4.TabIndex = 7
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Controls.Add(Me.Label15)
        Me.BlendPanel4.Controls.Add(Me.Label16)
        Me.BlendPanel4.Controls.Add(Me.Label17)
        Me.BlendPanel4.Controls.Add(Me.Label18)
        Me.BlendPanel4.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel4.TabIndex = 179
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 111)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Finished"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(12, 85)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Progress"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 50)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(93, 26)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Associate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(63, 13)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "Introduction"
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
        'WizardStep3
        '
        Me.WizardStep3.Controls.Add(Me.BlendPanel3)
        Me.WizardStep3.Controls.Add(Me.ProgressBarCOA)
        Me.WizardStep3.Controls.Add(Me.Label14)
        Me.WizardStep3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep3.IsFinishPage = False
        Me.WizardStep3.IsValidating = True
        Me.WizardStep3.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep3.Name = "WizardStep3"
        Me.WizardStep3.Size = New System.Drawing.Size(983, 424)
        Me.WizardStep3.TabIndex = 5
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Controls.Add(Me.Label10)
        Me.BlendPanel3.Controls.Add(Me.Label11)
        Me.BlendPanel3.Controls.Add(Me.Label12)
        Me.BlendPanel3.Controls.Add(Me.Label13)
        Me.BlendPanel3.Location = New System.Drawing.Point(16, 6)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel3.TabIndex = 179
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 111)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(46, 13)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "Finished"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(12, 85)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Progress"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 49)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(93, 26)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Associate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(12, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 13)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "Introduction"
        '
        'ProgressBarCOA
        '
        Me.ProgressBarCOA.Location = New System.Drawing.Point(170, 398)
        Me.ProgressBarCOA.Name = "ProgressBarCOA"
        Me.ProgressBarCOA.Size = New System.Drawing.Size(801, 23)
        Me.ProgressBarCOA.TabIndex = 1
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
        'WizardStep2
        '
        Me.WizardStep2.Controls.Add(Me.BlendPanel1)
        Me.WizardStep2.Controls.Add(Me.pnlEntity)
        Me.WizardStep2.Controls.Add(Me.Label2)
        Me.WizardStep2.Controls.Add(Me.Label3)
        Me.WizardStep2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep2.IsFinishPage = False
        Me.WizardStep2.IsValidating = True
        Me.WizardStep2.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep2.Name = "WizardStep2"
        Me.WizardStep2.Size = New System.Drawing.Size(983, 424)
        Me.WizardStep2.TabIndex = 3
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Location = New System.Drawing.Point(14, 6)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel1.TabIndex = 178
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Finished"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(12, 87)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Progress"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 49)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 26)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Associate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Selection"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Introduction"
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.cboInvestmentCOA)
        Me.pnlEntity.Controls.Add(Me.Label24)
        Me.pnlEntity.Controls.Add(Me.cboTaxCOA)
        Me.pnlEntity.Controls.Add(Me.Label25)
        Me.pnlEntity.Controls.Add(Me.cboPnlCOA)
        Me.pnlEntity.Controls.Add(Me.Label23)
        Me.pnlEntity.Controls.Add(Me.Label22)
        Me.pnlEntity.Controls.Add(Me.dtpDate)
        Me.pnlEntity.Controls.Add(Me.lblPeriod)
        Me.pnlEntity.Controls.Add(Me.lbldate)
        Me.pnlEntity.Controls.Add(Me.numPercentage)
        Me.pnlEntity.Controls.Add(Me.Label21)
        Me.pnlEntity.Controls.Add(Me.numCostInvestment)
        Me.pnlEntity.Controls.Add(Me.Label57)
        Me.pnlEntity.Controls.Add(Me.Label19)
        Me.pnlEntity.Controls.Add(Me.Label20)
        Me.pnlEntity.Controls.Add(Me.Label9)
        Me.pnlEntity.Controls.Add(Me.cboPeriod)
        Me.pnlEntity.Controls.Add(Me.cboGroup)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntity)
        Me.pnlEntity.Controls.Add(Me.cboEntity)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntityLine)
        Me.pnlEntity.Controls.Add(Me.lblEntity)
        Me.pnlEntity.Location = New System.Drawing.Point(178, 59)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(516, 360)
        Me.pnlEntity.TabIndex = 0
        '
        'cboInvestmentCOA
        '
        Me.cboInvestmentCOA.AddFormDescription = "Chart Of Account"
        Me.cboInvestmentCOA.AddFormName = "M_COA_LevelFour"
        Me.cboInvestmentCOA.AllowTextValidating = True
        Me.cboInvestmentCOA.assemblyName = "ObreRix"
        Me.cboInvestmentCOA.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentCOA.ConnectionString = Nothing
        Me.cboInvestmentCOA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentCOA.DecimalPoint = 0
        Me.cboInvestmentCOA.IncludeField = Nothing
        Me.cboInvestmentCOA.IncludeID = False
        Me.cboInvestmentCOA.Location = New System.Drawing.Point(258, 275)
        Me.cboInvestmentCOA.MaxLength = Nothing
        Me.cboInvestmentCOA.Name = "cboInvestmentCOA"
        Me.cboInvestmentCOA.OrderBy = Nothing
        Me.cboInvestmentCOA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentCOA.ReturnValue = Nothing
        Me.cboInvestmentCOA.RowsPerPage = 0
        Me.cboInvestmentCOA.SetQuerry = Nothing
        Me.cboInvestmentCOA.Size = New System.Drawing.Size(222, 21)
        Me.cboInvestmentCOA.StarRankingField = Nothing
        Me.cboInvestmentCOA.TabIndex = 7
        Me.cboInvestmentCOA.WhereClause = Nothing
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(42, 302)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(93, 15)
        Me.Label24.TabIndex = 196
        Me.Label24.Text = "Share of Profit/(Loss) "
        '
        'cboPnlCOA
        '
        Me.cboPnlCOA.AddFormDescription = "Chart Of Account"
        Me.cboPnlCOA.AddFormName = "M_COA_LevelFour"
        Me.cboPnlCOA.AllowTextValidating = True
        Me.cboPnlCOA.assemblyName = "ObreRix"
        Me.cboPnlCOA.BackColor = System.Drawing.Color.Transparent
        Me.cboPnlCOA.ConnectionString = Nothing
        Me.cboPnlCOA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPnlCOA.DecimalPoint = 0
        Me.cboPnlCOA.IncludeField = Nothing
        Me.cboPnlCOA.IncludeID = False
        Me.cboPnlCOA.Location = New System.Drawing.Point(258, 302)
        Me.cboPnlCOA.MaxLength = Nothing
        Me.cboPnlCOA.Name = "cboPnlCOA"
        Me.cboPnlCOA.OrderBy = Nothing
        Me.cboPnlCOA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPnlCOA.ReturnValue = Nothing
        Me.cboPnlCOA.RowsPerPage = 0
        Me.cboPnlCOA.SetQuerry = Nothing
        Me.cboPnlCOA.Size = New System.Drawing.Size(222, 21)
        Me.cboPnlCOA.StarRankingField = Nothing
        Me.cboPnlCOA.TabIndex = 8
        Me.cboPnlCOA.WhereClause = Nothing
        '
        'cboTaxCOA
        '
        Me.cboTaxCOA.AddFormDescription = "Chart Of Account"
        Me.cboTaxCOA.AddFormName = "M_COA_LevelFour"
        Me.cboTaxCOA.AllowTextValidating = True
        Me.cboTaxCOA.assemblyName = "ObreRix"
        Me.cboTaxCOA.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxCOA.ConnectionString = Nothing
        Me.cboTaxCOA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxCOA.DecimalPoint = 0
        Me.cboTaxCOA.IncludeField = Nothing
        Me.cboTaxCOA.IncludeID = False
        Me.cboTaxCOA.Location = New System.Drawing.Point(258, 329)
        Me.cboTaxCOA.MaxLength = Nothing
        Me.cboTaxCOA.Name = "cboTaxCOA"
        Me.cboTaxCOA.OrderBy = Nothing
        Me.cboTaxCOA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxCOA.ReturnValue = Nothing
        Me.cboTaxCOA.RowsPerPage = 0
        Me.cboTaxCOA.SetQuerry = Nothing
        Me.cboTaxCOA.Size = New System.Drawing.Size(222, 21)
        Me.cboTaxCOA.StarRankingField = Nothing
        Me.cboTaxCOA.TabIndex = 9
        Me.cboTaxCOA.WhereClause = Nothing
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(42, 329)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(93, 15)
        Me.Label25.TabIndex = 197
        Me.Label25.Text = "Share of Tax "
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label23.Location = New System.Drawing.Point(8, 251)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(456, 13)
        Me.Label23.TabIndex = 194
        Me.Label23.Text = "Please specify account code for the following items for generating journal entry"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(42, 275)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(204, 15)
        Me.Label22.TabIndex = 192
        Me.Label22.Text = "Investment"
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(179, 116)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 4
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(42, 92)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 177
        Me.lblPeriod.Text = "Period"
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.Location = New System.Drawing.Point(42, 119)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.Size = New System.Drawing.Size(68, 13)
        Me.lbldate.TabIndex = 190
        Me.lbldate.Text = "Journal Date"
        '
        'numPercentage
        '
        Me.numPercentage.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numPercentage.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numPercentage.DecimalPoint = 2
        Me.numPercentage.Enabled = False
        Me.numPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numPercentage.Location = New System.Drawing.Point(179, 207)
        Me.numPercentage.Name = "numPercentage"
        Me.numPercentage.Size = New System.Drawing.Size(145, 21)
        Me.numPercentage.TabIndex = 6
        Me.numPercentage.Text = "0"
        Me.numPercentage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(42, 212)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(101, 13)
        Me.Label21.TabIndex = 189
        Me.Label21.Text = "% of Shareholdings"
        '
        'numCostInvestment
        '
        Me.numCostInvestment.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numCostInvestment.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numCostInvestment.DecimalPoint = 2
        Me.numCostInvestment.Enabled = False
        Me.numCostInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numCostInvestment.Location = New System.Drawing.Point(179, 180)
        Me.numCostInvestment.Name = "numCostInvestment"
        Me.numCostInvestment.Size = New System.Drawing.Size(145, 21)
        Me.numCostInvestment.TabIndex = 5
        Me.numCostInvestment.Text = "0"
        Me.numCostInvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(42, 185)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(100, 13)
        Me.Label57.TabIndex = 187
        Me.Label57.Text = "Cost of Investment"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label19.Location = New System.Drawing.Point(4, 147)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(130, 13)
        Me.Label19.TabIndex = 184
        Me.Label19.Text = "Additional Information"
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.Color.DarkGray
        Me.Label20.Location = New System.Drawing.Point(147, 146)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(333, 14)
        Me.Label20.TabIndex = 185
        Me.Label20.Text = "______________________________________________________________"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(42, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 13)
        Me.Label9.TabIndex = 183
        Me.Label9.Text = "Investing Company"
        Me.Label9.UseWaitCursor = True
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
        Me.cboPeriod.Location = New System.Drawing.Point(179, 89)
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 3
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
        Me.cboGroup.Location = New System.Drawing.Point(179, 62)
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(222, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 2
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(3, 10)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 110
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
        Me.cboEntity.Location = New System.Drawing.Point(179, 35)
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(146, 9)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(333, 14)
        Me.lblGroupEntityLine.TabIndex = 111
        Me.lblGroupEntityLine.Text = "______________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(42, 38)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 121
        Me.lblEntity.Text = "Entity"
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
        Me.Header1.Description = "Share results of Associates"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold)
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(983, 89)
        Me.Header1.TabIndex = 0
        Me.Header1.Title = ""
        '
        'W_ProcessAssociate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(983, 580)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_ProcessAssociate"
        Me.Text = "Process Associate"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardStep1.ResumeLayout(False)
        Me.WizardStep1.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardStep4.ResumeLayout(False)
        Me.WizardStep4.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.WizardStep3.ResumeLayout(False)
        Me.WizardStep3.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.WizardStep2.ResumeLayout(False)
        Me.WizardStep2.PerformLayout()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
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
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents pnlEntity As System.Windows.Forms.Panel
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents WizardStep3 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents ProgressBarCOA As System.Windows.Forms.ProgressBar
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents WizardStep4 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents numPercentage As DrateTix.FMerge_NumberBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents numCostInvestment As DrateTix.FMerge_NumberBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cboPnlCOA As DrateTix.FMerge_LookUp
    Friend WithEvents cboInvestmentCOA As DrateTix.FMerge_LookUp
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cboTaxCOA As DrateTix.FMerge_LookUp
    Friend WithEvents Label25 As System.Windows.Forms.Label
End Class
