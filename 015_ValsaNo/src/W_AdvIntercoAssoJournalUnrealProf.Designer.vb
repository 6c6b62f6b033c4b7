<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_AdvIntercoAssoJournalUnrealProf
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_AdvIntercoAssoJournalUnrealProf))
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardStep2 = New DrateTix.UI.Wizard.WizardPage
        Me.txtUPRemarks = New DrateTix.FMerge_TextBox
        Me.btnWorking = New VbPowerPack.ImageButton
        Me.btnWorking2 = New VbPowerPack.ImageButton
        Me.cboLevel = New DrateTix.FMerge_LookUp
        Me.chkReclassType = New System.Windows.Forms.CheckBox
        Me.chkAutoReversal = New System.Windows.Forms.CheckBox
        Me.ChkReminder = New System.Windows.Forms.CheckBox
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.chkSegment = New System.Windows.Forms.CheckBox
        Me.cboEntitySec = New DrateTix.FMerge_LookUp
        Me.txtAggregate = New DrateTix.FMerge_TextBox
        Me.cboAggregate = New DrateTix.FMerge_LookUp
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.pnlEntity = New System.Windows.Forms.Panel
        Me.Label30 = New System.Windows.Forms.Label
        Me.cboEntityB = New DrateTix.FMerge_LookUp
        Me.cboEntityA = New DrateTix.FMerge_LookUp
        Me.rdbtnBetween = New System.Windows.Forms.RadioButton
        Me.rdbtnEntity = New System.Windows.Forms.RadioButton
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.cboType = New DrateTix.FMerge_LookUp
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblTransaction = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.WizardStep1 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblMainTitle = New System.Windows.Forms.Label
        Me.WizardStep4 = New DrateTix.UI.Wizard.WizardPage
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtTotalCredit = New DrateTix.FMerge_TextBox
        Me.txtTotalDebit = New DrateTix.FMerge_TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label22 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        Me.lblAdjustingVariance = New System.Windows.Forms.Label
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardStep2.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.WizardStep1.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.WizardStep4.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.WizardStep0.Controls.Add(Me.WizardStep2)
        Me.WizardStep0.Controls.Add(Me.WizardStep1)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardStep1, Me.WizardStep2, Me.WizardStep4})
        Me.WizardStep0.Size = New System.Drawing.Size(980, 495)
        Me.WizardStep0.TabIndex = 0
        '
        'WizardStep2
        '
        Me.WizardStep2.Controls.Add(Me.txtUPRemarks)
        Me.WizardStep2.Controls.Add(Me.btnWorking)
        Me.WizardStep2.Controls.Add(Me.btnWorking2)
        Me.WizardStep2.Controls.Add(Me.cboLevel)
        Me.WizardStep2.Controls.Add(Me.chkReclassType)
        Me.WizardStep2.Controls.Add(Me.chkAutoReversal)
        Me.WizardStep2.Controls.Add(Me.ChkReminder)
        Me.WizardStep2.Controls.Add(Me.BlendPanel1)
        Me.WizardStep2.Controls.Add(Me.chkSegment)
        Me.WizardStep2.Controls.Add(Me.cboEntitySec)
        Me.WizardStep2.Controls.Add(Me.txtAggregate)
        Me.WizardStep2.Controls.Add(Me.cboAggregate)
        Me.WizardStep2.Controls.Add(Me.dtpDate)
        Me.WizardStep2.Controls.Add(Me.cboGroup)
        Me.WizardStep2.Controls.Add(Me.pnlEntity)
        Me.WizardStep2.Controls.Add(Me.Label2)
        Me.WizardStep2.Controls.Add(Me.Label3)
        Me.WizardStep2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep2.IsFinishPage = False
        Me.WizardStep2.IsValidating = True
        Me.WizardStep2.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep2.Name = "WizardStep2"
        Me.WizardStep2.Size = New System.Drawing.Size(980, 428)
        Me.WizardStep2.TabIndex = 2
        '
        'txtUPRemarks
        '
        Me.txtUPRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtUPRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUPRemarks.Location = New System.Drawing.Point(414, 356)
        Me.txtUPRemarks.Multiline = True
        Me.txtUPRemarks.Name = "txtUPRemarks"
        Me.txtUPRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUPRemarks.Size = New System.Drawing.Size(219, 27)
        Me.txtUPRemarks.TabIndex = 250
        Me.txtUPRemarks.TabStop = False
        Me.txtUPRemarks.Tag = ""
        Me.txtUPRemarks.Visible = False
        '
        'btnWorking
        '
        Me.btnWorking.BackColor = System.Drawing.Color.Transparent
        Me.btnWorking.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWorking.Location = New System.Drawing.Point(671, 297)
        Me.btnWorking.Name = "btnWorking"
        Me.btnWorking.NormalImage = CType(resources.GetObject("btnWorking.NormalImage"), System.Drawing.Image)
        Me.btnWorking.Size = New System.Drawing.Size(297, 53)
        Me.btnWorking.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnWorking.TabIndex = 14
        Me.btnWorking.TabStop = False
        Me.btnWorking.Text = "Show Supporting Schedule Report - Group/Entity (Then by Inventory Code)"
        Me.btnWorking.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnWorking2
        '
        Me.btnWorking2.BackColor = System.Drawing.Color.Transparent
        Me.btnWorking2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWorking2.Location = New System.Drawing.Point(671, 356)
        Me.btnWorking2.Name = "btnWorking2"
        Me.btnWorking2.NormalImage = CType(resources.GetObject("btnWorking2.NormalImage"), System.Drawing.Image)
        Me.btnWorking2.Size = New System.Drawing.Size(278, 53)
        Me.btnWorking2.SizeMode = VbPowerPack.ImageButtonSizeMode.StretchImage
        Me.btnWorking2.TabIndex = 15
        Me.btnWorking2.TabStop = False
        Me.btnWorking2.Text = "Show Supporting Schedule Report - Segment (Then by Level 4 Account Code)"
        Me.btnWorking2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboLevel
        '
        Me.cboLevel.AddFormDescription = Nothing
        Me.cboLevel.AddFormName = Nothing
        Me.cboLevel.AllowTextValidating = True
        Me.cboLevel.assemblyName = Nothing
        Me.cboLevel.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel.ConnectionString = Nothing
        Me.cboLevel.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel.DecimalPoint = 0
        Me.cboLevel.IncludeField = Nothing
        Me.cboLevel.IncludeID = False
        Me.cboLevel.Location = New System.Drawing.Point(178, 398)
        Me.cboLevel.LookupDataBinding = Nothing
        Me.cboLevel.MaxLength = Nothing
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.OrderBy = Nothing
        Me.cboLevel.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel.ReturnValue = Nothing
        Me.cboLevel.RowsPerPage = 0
        Me.cboLevel.SetQuerry = Nothing
        Me.cboLevel.Size = New System.Drawing.Size(225, 21)
        Me.cboLevel.StarRankingField = Nothing
        Me.cboLevel.TabIndex = 13
        Me.cboLevel.TabStop = False
        Me.cboLevel.Visible = False
        Me.cboLevel.WhereClause = Nothing
        '
        'chkReclassType
        '
        Me.chkReclassType.AutoSize = True
        Me.chkReclassType.Location = New System.Drawing.Point(167, 297)
        Me.chkReclassType.Name = "chkReclassType"
        Me.chkReclassType.Size = New System.Drawing.Size(297, 17)
        Me.chkReclassType.TabIndex = 6
        Me.chkReclassType.TabStop = False
        Me.chkReclassType.Text = "Auto Reversal 2 (Without posting P/L items to acc profit)"
        Me.chkReclassType.UseVisualStyleBackColor = True
        Me.chkReclassType.Visible = False
        '
        'chkAutoReversal
        '
        Me.chkAutoReversal.AutoSize = True
        Me.chkAutoReversal.Location = New System.Drawing.Point(470, 297)
        Me.chkAutoReversal.Name = "chkAutoReversal"
        Me.chkAutoReversal.Size = New System.Drawing.Size(307, 17)
        Me.chkAutoReversal.TabIndex = 7
        Me.chkAutoReversal.TabStop = False
        Me.chkAutoReversal.Text = "Auto Reversal 1 (Posting P/L items to acc profit in next FY)"
        Me.chkAutoReversal.UseVisualStyleBackColor = True
        Me.chkAutoReversal.Visible = False
        '
        'ChkReminder
        '
        Me.ChkReminder.AutoSize = True
        Me.ChkReminder.Location = New System.Drawing.Point(557, 324)
        Me.ChkReminder.Name = "ChkReminder"
        Me.ChkReminder.Size = New System.Drawing.Size(116, 17)
        Me.ChkReminder.TabIndex = 11
        Me.ChkReminder.TabStop = False
        Me.ChkReminder.Text = "Reversal Reminder"
        Me.ChkReminder.UseVisualStyleBackColor = True
        Me.ChkReminder.Visible = False
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.FromTopToBottom, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label12)
        Me.BlendPanel1.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel1.TabIndex = 249
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Finished"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(12, 74)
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
        Me.Label8.Location = New System.Drawing.Point(12, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(129, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Transaction Selection"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Introduction"
        '
        'chkSegment
        '
        Me.chkSegment.AutoSize = True
        Me.chkSegment.Location = New System.Drawing.Point(305, 324)
        Me.chkSegment.Name = "chkSegment"
        Me.chkSegment.Size = New System.Drawing.Size(123, 17)
        Me.chkSegment.TabIndex = 9
        Me.chkSegment.TabStop = False
        Me.chkSegment.Text = "Inter/Intra Segment"
        Me.chkSegment.UseVisualStyleBackColor = True
        Me.chkSegment.Visible = False
        '
        'cboEntitySec
        '
        Me.cboEntitySec.AddFormDescription = Nothing
        Me.cboEntitySec.AddFormName = Nothing
        Me.cboEntitySec.AllowTextValidating = True
        Me.cboEntitySec.assemblyName = Nothing
        Me.cboEntitySec.BackColor = System.Drawing.Color.Transparent
        Me.cboEntitySec.ConnectionString = Nothing
        Me.cboEntitySec.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntitySec.DecimalPoint = 0
        Me.cboEntitySec.IncludeField = Nothing
        Me.cboEntitySec.IncludeID = False
        Me.cboEntitySec.Location = New System.Drawing.Point(395, 270)
        Me.cboEntitySec.LookupDataBinding = Nothing
        Me.cboEntitySec.MaxLength = Nothing
        Me.cboEntitySec.Name = "cboEntitySec"
        Me.cboEntitySec.OrderBy = Nothing
        Me.cboEntitySec.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntitySec.ReturnValue = Nothing
        Me.cboEntitySec.RowsPerPage = 0
        Me.cboEntitySec.SetQuerry = Nothing
        Me.cboEntitySec.Size = New System.Drawing.Size(222, 21)
        Me.cboEntitySec.StarRankingField = Nothing
        Me.cboEntitySec.TabIndex = 5
        Me.cboEntitySec.TabStop = False
        Me.cboEntitySec.Visible = False
        Me.cboEntitySec.WhereClause = Nothing
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Location = New System.Drawing.Point(441, 324)
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(100, 21)
        Me.txtAggregate.TabIndex = 10
        Me.txtAggregate.TabStop = False
        Me.txtAggregate.Visible = False
        '
        'cboAggregate
        '
        Me.cboAggregate.AddFormDescription = Nothing
        Me.cboAggregate.AddFormName = Nothing
        Me.cboAggregate.AllowTextValidating = True
        Me.cboAggregate.assemblyName = Nothing
        Me.cboAggregate.BackColor = System.Drawing.Color.Transparent
        Me.cboAggregate.ConnectionString = Nothing
        Me.cboAggregate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAggregate.DecimalPoint = 0
        Me.cboAggregate.IncludeField = Nothing
        Me.cboAggregate.IncludeID = False
        Me.cboAggregate.Location = New System.Drawing.Point(162, 347)
        Me.cboAggregate.LookupDataBinding = Nothing
        Me.cboAggregate.MaxLength = Nothing
        Me.cboAggregate.Name = "cboAggregate"
        Me.cboAggregate.OrderBy = Nothing
        Me.cboAggregate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAggregate.ReturnValue = Nothing
        Me.cboAggregate.RowsPerPage = 0
        Me.cboAggregate.SetQuerry = Nothing
        Me.cboAggregate.Size = New System.Drawing.Size(222, 21)
        Me.cboAggregate.StarRankingField = Nothing
        Me.cboAggregate.TabIndex = 12
        Me.cboAggregate.TabStop = False
        Me.cboAggregate.Visible = False
        Me.cboAggregate.WhereClause = Nothing
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(167, 320)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpDate.TabIndex = 8
        Me.dtpDate.TabStop = False
        Me.dtpDate.Visible = False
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
        Me.cboGroup.Location = New System.Drawing.Point(167, 270)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(222, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 4
        Me.cboGroup.TabStop = False
        Me.cboGroup.Visible = False
        Me.cboGroup.WhereClause = Nothing
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.Label30)
        Me.pnlEntity.Controls.Add(Me.cboEntityB)
        Me.pnlEntity.Controls.Add(Me.cboEntityA)
        Me.pnlEntity.Controls.Add(Me.rdbtnBetween)
        Me.pnlEntity.Controls.Add(Me.rdbtnEntity)
        Me.pnlEntity.Controls.Add(Me.chkShowAll)
        Me.pnlEntity.Controls.Add(Me.cboEntity)
        Me.pnlEntity.Controls.Add(Me.lblPeriod)
        Me.pnlEntity.Controls.Add(Me.cboPeriod)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntity)
        Me.pnlEntity.Controls.Add(Me.cboType)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntityLine)
        Me.pnlEntity.Controls.Add(Me.lblTransaction)
        Me.pnlEntity.Location = New System.Drawing.Point(178, 59)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(714, 194)
        Me.pnlEntity.TabIndex = 3
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(427, 143)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(28, 15)
        Me.Label30.TabIndex = 10
        Me.Label30.Text = "And"
        '
        'cboEntityB
        '
        Me.cboEntityB.AddFormDescription = Nothing
        Me.cboEntityB.AddFormName = Nothing
        Me.cboEntityB.AllowTextValidating = True
        Me.cboEntityB.assemblyName = Nothing
        Me.cboEntityB.BackColor = System.Drawing.Color.Transparent
        Me.cboEntityB.ConnectionString = Nothing
        Me.cboEntityB.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntityB.DecimalPoint = 0
        Me.cboEntityB.IncludeField = Nothing
        Me.cboEntityB.IncludeID = False
        Me.cboEntityB.Location = New System.Drawing.Point(467, 141)
        Me.cboEntityB.LookupDataBinding = Nothing
        Me.cboEntityB.MaxLength = Nothing
        Me.cboEntityB.Name = "cboEntityB"
        Me.cboEntityB.OrderBy = Nothing
        Me.cboEntityB.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntityB.ReturnValue = Nothing
        Me.cboEntityB.RowsPerPage = 0
        Me.cboEntityB.SetQuerry = Nothing
        Me.cboEntityB.Size = New System.Drawing.Size(222, 21)
        Me.cboEntityB.StarRankingField = Nothing
        Me.cboEntityB.TabIndex = 11
        Me.cboEntityB.WhereClause = Nothing
        '
        'cboEntityA
        '
        Me.cboEntityA.AddFormDescription = Nothing
        Me.cboEntityA.AddFormName = Nothing
        Me.cboEntityA.AllowTextValidating = True
        Me.cboEntityA.assemblyName = Nothing
        Me.cboEntityA.BackColor = System.Drawing.Color.Transparent
        Me.cboEntityA.ConnectionString = Nothing
        Me.cboEntityA.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntityA.DecimalPoint = 0
        Me.cboEntityA.IncludeField = Nothing
        Me.cboEntityA.IncludeID = False
        Me.cboEntityA.Location = New System.Drawing.Point(187, 142)
        Me.cboEntityA.LookupDataBinding = Nothing
        Me.cboEntityA.MaxLength = Nothing
        Me.cboEntityA.Name = "cboEntityA"
        Me.cboEntityA.OrderBy = Nothing
        Me.cboEntityA.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntityA.ReturnValue = Nothing
        Me.cboEntityA.RowsPerPage = 0
        Me.cboEntityA.SetQuerry = Nothing
        Me.cboEntityA.Size = New System.Drawing.Size(222, 21)
        Me.cboEntityA.StarRankingField = Nothing
        Me.cboEntityA.TabIndex = 9
        Me.cboEntityA.WhereClause = Nothing
        '
        'rdbtnBetween
        '
        Me.rdbtnBetween.AutoSize = True
        Me.rdbtnBetween.Location = New System.Drawing.Point(27, 144)
        Me.rdbtnBetween.Name = "rdbtnBetween"
        Me.rdbtnBetween.Size = New System.Drawing.Size(126, 17)
        Me.rdbtnBetween.TabIndex = 6
        Me.rdbtnBetween.TabStop = True
        Me.rdbtnBetween.Text = "Between two entities"
        Me.rdbtnBetween.UseVisualStyleBackColor = True
        '
        'rdbtnEntity
        '
        Me.rdbtnEntity.AutoSize = True
        Me.rdbtnEntity.Checked = True
        Me.rdbtnEntity.Location = New System.Drawing.Point(27, 110)
        Me.rdbtnEntity.Name = "rdbtnEntity"
        Me.rdbtnEntity.Size = New System.Drawing.Size(154, 17)
        Me.rdbtnEntity.TabIndex = 5
        Me.rdbtnEntity.TabStop = True
        Me.rdbtnEntity.Text = "Entity With Other All Entity"
        Me.rdbtnEntity.UseVisualStyleBackColor = True
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(430, 110)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(100, 17)
        Me.chkShowAll.TabIndex = 8
        Me.chkShowAll.Text = "Select All Entity"
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(187, 109)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 7
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(24, 71)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 8
        Me.lblPeriod.Text = "Period"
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
        Me.cboPeriod.Location = New System.Drawing.Point(121, 66)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 4
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(3, 10)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(114, 13)
        Me.lblGroupEntity.TabIndex = 1
        Me.lblGroupEntity.Text = "Select Transaction"
        '
        'cboType
        '
        Me.cboType.AddFormDescription = "Advanced Interco Elimination Setup"
        Me.cboType.AddFormName = "M_AdvInterco_Elimination_Setup"
        Me.cboType.AllowTextValidating = True
        Me.cboType.assemblyName = "ValsaNo"
        Me.cboType.BackColor = System.Drawing.Color.Transparent
        Me.cboType.ConnectionString = Nothing
        Me.cboType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboType.DecimalPoint = 0
        Me.cboType.IncludeField = Nothing
        Me.cboType.IncludeID = False
        Me.cboType.Location = New System.Drawing.Point(121, 36)
        Me.cboType.LookupDataBinding = Nothing
        Me.cboType.MaxLength = Nothing
        Me.cboType.Name = "cboType"
        Me.cboType.OrderBy = Nothing
        Me.cboType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboType.ReturnValue = Nothing
        Me.cboType.RowsPerPage = 0
        Me.cboType.SetQuerry = Nothing
        Me.cboType.Size = New System.Drawing.Size(325, 21)
        Me.cboType.StarRankingField = Nothing
        Me.cboType.TabIndex = 4
        Me.cboType.WhereClause = Nothing
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(113, 6)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(333, 14)
        Me.lblGroupEntityLine.TabIndex = 2
        Me.lblGroupEntityLine.Text = "______________________________________________________________"
        '
        'lblTransaction
        '
        Me.lblTransaction.AutoSize = True
        Me.lblTransaction.Location = New System.Drawing.Point(24, 40)
        Me.lblTransaction.Name = "lblTransaction"
        Me.lblTransaction.Size = New System.Drawing.Size(63, 13)
        Me.lblTransaction.TabIndex = 3
        Me.lblTransaction.Text = "Transaction"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(164, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(264, 13)
        Me.Label2.TabIndex = 2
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
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Please choose your processing types and fill in all the mandatory field"
        '
        'WizardStep1
        '
        Me.WizardStep1.Controls.Add(Me.BlendPanel2)
        Me.WizardStep1.Controls.Add(Me.Label6)
        Me.WizardStep1.Controls.Add(Me.lblMainTitle)
        Me.WizardStep1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep1.IsFinishPage = False
        Me.WizardStep1.IsValidating = True
        Me.WizardStep1.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep1.Name = "WizardStep1"
        Me.WizardStep1.Size = New System.Drawing.Size(980, 428)
        Me.WizardStep1.TabIndex = 1
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.FromTopToBottom, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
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
        Me.Label41.Location = New System.Drawing.Point(12, 99)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 13)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 74)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(49, 13)
        Me.Label45.TabIndex = 22
        Me.Label45.Text = "Progress"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(12, 49)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(109, 13)
        Me.Label46.TabIndex = 20
        Me.Label46.Text = "Transaction Selection"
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
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the " & _
            "process,please click the Cancel button."
        '
        'lblMainTitle
        '
        Me.lblMainTitle.AutoSize = True
        Me.lblMainTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainTitle.ForeColor = System.Drawing.Color.Black
        Me.lblMainTitle.Location = New System.Drawing.Point(161, 8)
        Me.lblMainTitle.Name = "lblMainTitle"
        Me.lblMainTitle.Size = New System.Drawing.Size(612, 20)
        Me.lblMainTitle.TabIndex = 1
        Me.lblMainTitle.Text = "Process Advance Interco Elimination Wizard for Associate Unrealised Profit"
        '
        'WizardStep4
        '
        Me.WizardStep4.Controls.Add(Me.BlendPanel4)
        Me.WizardStep4.Controls.Add(Me.txtTotalCredit)
        Me.WizardStep4.Controls.Add(Me.txtTotalDebit)
        Me.WizardStep4.Controls.Add(Me.Label18)
        Me.WizardStep4.Controls.Add(Me.dgResult)
        Me.WizardStep4.Controls.Add(Me.Label22)
        Me.WizardStep4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep4.IsFinishPage = False
        Me.WizardStep4.IsValidating = True
        Me.WizardStep4.Location = New System.Drawing.Point(0, 0)
        Me.WizardStep4.Name = "WizardStep4"
        Me.WizardStep4.Size = New System.Drawing.Size(980, 428)
        Me.WizardStep4.TabIndex = 4
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.FromTopToBottom, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label15)
        Me.BlendPanel4.Controls.Add(Me.Label16)
        Me.BlendPanel4.Controls.Add(Me.Label17)
        Me.BlendPanel4.Controls.Add(Me.Label27)
        Me.BlendPanel4.Location = New System.Drawing.Point(12, 6)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 415)
        Me.BlendPanel4.TabIndex = 196
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 99)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Finished"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(12, 74)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Progress"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(12, 49)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(109, 13)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Transaction Selection"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(12, 24)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(63, 13)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "Introduction"
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(836, 384)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalCredit.TabIndex = 3
        Me.txtTotalCredit.TabStop = False
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(694, 384)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(132, 21)
        Me.txtTotalDebit.TabIndex = 2
        Me.txtTotalDebit.TabStop = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(654, 387)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(34, 15)
        Me.Label18.TabIndex = 193
        Me.Label18.Text = "Total"
        '
        'dgResult
        '
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResult.BackgroundColor = System.Drawing.Color.White
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = False
        Me.dgResult.Location = New System.Drawing.Point(164, 34)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(804, 344)
        Me.dgResult.TabIndex = 1
        Me.dgResult.TabStop = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.SteelBlue
        Me.Label22.Location = New System.Drawing.Point(160, 10)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(61, 20)
        Me.Label22.TabIndex = 191
        Me.Label22.Text = "Result"
        Me.Label22.Visible = False
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "Advance Interco Elimination Wizard for Associate Unrealised Profit"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(980, 89)
        Me.Header1.TabIndex = 1
        Me.Header1.Title = ""
        '
        'lblAdjustingVariance
        '
        Me.lblAdjustingVariance.AutoSize = True
        Me.lblAdjustingVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAdjustingVariance.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblAdjustingVariance.Location = New System.Drawing.Point(167, 341)
        Me.lblAdjustingVariance.Name = "lblAdjustingVariance"
        Me.lblAdjustingVariance.Size = New System.Drawing.Size(266, 13)
        Me.lblAdjustingVariance.TabIndex = 199
        Me.lblAdjustingVariance.Text = "Please specify account for adjusting variance"
        '
        'W_AdvIntercoAssoJournalUnrealProf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_AdvIntercoAssoJournalUnrealProf"
        Me.Text = "Generate Journal"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardStep2.ResumeLayout(False)
        Me.WizardStep2.PerformLayout()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.WizardStep1.ResumeLayout(False)
        Me.WizardStep1.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.WizardStep4.ResumeLayout(False)
        Me.WizardStep4.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Header1 As DrateTix.UI.Wizard.Header
    Friend WithEvents WizardStep1 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblMainTitle As System.Windows.Forms.Label
    Friend WithEvents WizardStep2 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents pnlEntity As System.Windows.Forms.Panel
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents cboType As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblTransaction As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents cboAggregate As DrateTix.FMerge_LookUp
    Friend WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Friend WithEvents cboEntitySec As DrateTix.FMerge_LookUp
    Friend WithEvents btnWorking As VbPowerPack.ImageButton
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkSegment As System.Windows.Forms.CheckBox
    Public WithEvents WizardStep0 As DrateTix.UI.Wizard.Wizard
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents WizardStep4 As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents rdbtnBetween As System.Windows.Forms.RadioButton
    Friend WithEvents rdbtnEntity As System.Windows.Forms.RadioButton
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cboEntityB As DrateTix.FMerge_LookUp
    Friend WithEvents cboEntityA As DrateTix.FMerge_LookUp
    Friend WithEvents ChkReminder As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoReversal As System.Windows.Forms.CheckBox
    Public WithEvents chkReclassType As System.Windows.Forms.CheckBox
    Friend WithEvents lblAdjustingVariance As System.Windows.Forms.Label
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp
    Friend WithEvents btnWorking2 As VbPowerPack.ImageButton
    Public WithEvents txtUPRemarks As DrateTix.FMerge_TextBox
End Class
