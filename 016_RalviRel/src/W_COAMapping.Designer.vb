<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_COAMapping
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblInvestmentCost = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.WizardStep0 = New DrateTix.UI.Wizard.Wizard
        Me.WizardFormula = New DrateTix.UI.Wizard.WizardPage
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.chkLevelThreeMapping = New System.Windows.Forms.CheckBox
        Me.dgvMapFormula = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblWizardMappingFormula = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.WizardFileSelection = New DrateTix.UI.Wizard.WizardPage
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblExcel = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.chkImportExsiting = New System.Windows.Forms.CheckBox
        Me.txtImport = New System.Windows.Forms.TextBox
        Me.btnImport = New System.Windows.Forms.Button
        Me.lblImport = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.BlendPanel5 = New VbPowerPack.BlendPanel
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.WizardIntro = New DrateTix.UI.Wizard.WizardPage
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlSide = New System.Windows.Forms.Panel
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.WizardProcessing = New DrateTix.UI.Wizard.WizardPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.chkLock = New System.Windows.Forms.CheckBox
        Me.ToolBar = New DrateTix.FMerge_Toolbar
        Me.chkHide = New System.Windows.Forms.CheckBox
        Me.dgvMapping = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Header1 = New DrateTix.UI.Wizard.Header
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardStep0.SuspendLayout()
        Me.WizardFormula.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.dgvMapFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel10.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.WizardFileSelection.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.WizardIntro.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlSide.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.WizardProcessing.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'lblInvestmentCost
        '
        Me.lblInvestmentCost.AutoSize = True
        Me.lblInvestmentCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestmentCost.Location = New System.Drawing.Point(19, 34)
        Me.lblInvestmentCost.Name = "lblInvestmentCost"
        Me.lblInvestmentCost.Size = New System.Drawing.Size(34, 15)
        Me.lblInvestmentCost.TabIndex = 1
        Me.lblInvestmentCost.Text = "Investment "
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(19, 323)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(34, 15)
        Me.Label69.TabIndex = 191
        Me.Label69.Text = "Total"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(596, 52)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(30, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(92, 75)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 190
        Me.Button3.Text = "Add Dictionary"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'WizardStep0
        '
        Me.WizardStep0.BackColor = System.Drawing.Color.White
        Me.WizardStep0.Controls.Add(Me.WizardFormula)
        Me.WizardStep0.Controls.Add(Me.WizardFileSelection)
        Me.WizardStep0.Controls.Add(Me.WizardIntro)
        Me.WizardStep0.Controls.Add(Me.WizardProcessing)
        Me.WizardStep0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardStep0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WizardStep0.IsCancel = False
        Me.WizardStep0.Location = New System.Drawing.Point(0, 89)
        Me.WizardStep0.Name = "WizardStep0"
        Me.WizardStep0.Pages.AddRange(New DrateTix.UI.Wizard.WizardPage() {Me.WizardIntro, Me.WizardFileSelection, Me.WizardFormula, Me.WizardProcessing})
        Me.WizardStep0.Size = New System.Drawing.Size(982, 542)
        Me.WizardStep0.TabIndex = 0
        '
        'WizardFormula
        '
        Me.WizardFormula.Controls.Add(Me.Panel9)
        Me.WizardFormula.Controls.Add(Me.Panel10)
        Me.WizardFormula.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardFormula.IsFinishPage = False
        Me.WizardFormula.IsValidating = True
        Me.WizardFormula.Location = New System.Drawing.Point(0, 0)
        Me.WizardFormula.Name = "WizardFormula"
        Me.WizardFormula.Size = New System.Drawing.Size(982, 475)
        Me.WizardFormula.TabIndex = 6
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.chkLevelThreeMapping)
        Me.Panel9.Controls.Add(Me.dgvMapFormula)
        Me.Panel9.Controls.Add(Me.lblWizardMappingFormula)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel9.Location = New System.Drawing.Point(190, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(792, 475)
        Me.Panel9.TabIndex = 7
        '
        'chkLevelThreeMapping
        '
        Me.chkLevelThreeMapping.AutoSize = True
        Me.chkLevelThreeMapping.Location = New System.Drawing.Point(673, 15)
        Me.chkLevelThreeMapping.Name = "chkLevelThreeMapping"
        Me.chkLevelThreeMapping.Size = New System.Drawing.Size(103, 17)
        Me.chkLevelThreeMapping.TabIndex = 184
        Me.chkLevelThreeMapping.Text = "Level 3 Mapping"
        Me.chkLevelThreeMapping.UseVisualStyleBackColor = True
        '
        'dgvMapFormula
        '
        Me.dgvMapFormula.AllowUserToDeleteRows = False
        Me.dgvMapFormula.AllowUserToResizeColumns = False
        Me.dgvMapFormula.AllowUserToResizeRows = False
        Me.dgvMapFormula.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMapFormula.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvMapFormula.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvMapFormula.DataGridContextMenu = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMapFormula.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMapFormula.Location = New System.Drawing.Point(6, 35)
        Me.dgvMapFormula.MultiSelect = False
        Me.dgvMapFormula.Name = "dgvMapFormula"
        Me.dgvMapFormula.Size = New System.Drawing.Size(780, 430)
        Me.dgvMapFormula.TabIndex = 183
        '
        'lblWizardMappingFormula
        '
        Me.lblWizardMappingFormula.AutoSize = True
        Me.lblWizardMappingFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblWizardMappingFormula.ForeColor = System.Drawing.Color.Black
        Me.lblWizardMappingFormula.Location = New System.Drawing.Point(6, 10)
        Me.lblWizardMappingFormula.Name = "lblWizardMappingFormula"
        Me.lblWizardMappingFormula.Size = New System.Drawing.Size(147, 20)
        Me.lblWizardMappingFormula.TabIndex = 182
        Me.lblWizardMappingFormula.Text = "Mapping Formula"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.BlendPanel6)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel10.Location = New System.Drawing.Point(0, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel10.Size = New System.Drawing.Size(190, 475)
        Me.Panel10.TabIndex = 6
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Controls.Add(Me.Label45)
        Me.BlendPanel6.Controls.Add(Me.Label46)
        Me.BlendPanel6.Controls.Add(Me.Label48)
        Me.BlendPanel6.Controls.Add(Me.Label49)
        Me.BlendPanel6.Controls.Add(Me.Label51)
        Me.BlendPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel6.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(170, 455)
        Me.BlendPanel6.TabIndex = 185
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label45.Location = New System.Drawing.Point(14, 132)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(46, 13)
        Me.Label45.TabIndex = 27
        Me.Label45.Text = "Finished"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(14, 105)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(58, 13)
        Me.Label46.TabIndex = 26
        Me.Label46.Text = "Processing"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(14, 78)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(103, 13)
        Me.Label48.TabIndex = 24
        Me.Label48.Text = "Mapping Formula"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Location = New System.Drawing.Point(14, 51)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(69, 13)
        Me.Label49.TabIndex = 22
        Me.Label49.Text = "File Selection"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(14, 24)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(63, 13)
        Me.Label51.TabIndex = 21
        Me.Label51.Text = "Introduction"
        '
        'WizardFileSelection
        '
        Me.WizardFileSelection.Controls.Add(Me.Panel7)
        Me.WizardFileSelection.Controls.Add(Me.Panel8)
        Me.WizardFileSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardFileSelection.IsFinishPage = False
        Me.WizardFileSelection.IsValidating = True
        Me.WizardFileSelection.Location = New System.Drawing.Point(0, 0)
        Me.WizardFileSelection.Name = "WizardFileSelection"
        Me.WizardFileSelection.Size = New System.Drawing.Size(982, 475)
        Me.WizardFileSelection.TabIndex = 5
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label2)
        Me.Panel7.Controls.Add(Me.lblExcel)
        Me.Panel7.Controls.Add(Me.Label13)
        Me.Panel7.Controls.Add(Me.lblItem)
        Me.Panel7.Controls.Add(Me.cboEntity)
        Me.Panel7.Controls.Add(Me.lblEntity)
        Me.Panel7.Controls.Add(Me.chkImportExsiting)
        Me.Panel7.Controls.Add(Me.txtImport)
        Me.Panel7.Controls.Add(Me.btnImport)
        Me.Panel7.Controls.Add(Me.lblImport)
        Me.Panel7.Controls.Add(Me.Label23)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(190, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(792, 475)
        Me.Panel7.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Silver
        Me.Label2.Location = New System.Drawing.Point(75, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(691, 13)
        Me.Label2.TabIndex = 186
        Me.Label2.Text = "__________________________________________________________________________________________________________________"
        '
        'lblExcel
        '
        Me.lblExcel.AutoSize = True
        Me.lblExcel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblExcel.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblExcel.Location = New System.Drawing.Point(11, 123)
        Me.lblExcel.Name = "lblExcel"
        Me.lblExcel.Size = New System.Drawing.Size(48, 15)
        Me.lblExcel.TabIndex = 185
        Me.lblExcel.Text = "Import"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.Location = New System.Drawing.Point(51, 46)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(715, 13)
        Me.Label13.TabIndex = 184
        Me.Label13.Text = "______________________________________________________________________________________________________________________"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(11, 46)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(35, 15)
        Me.lblItem.TabIndex = 183
        Me.lblItem.Text = "Item"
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
        Me.cboEntity.Location = New System.Drawing.Point(87, 76)
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(307, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(11, 79)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity"
        '
        'chkImportExsiting
        '
        Me.chkImportExsiting.AutoSize = True
        Me.chkImportExsiting.Location = New System.Drawing.Point(605, 196)
        Me.chkImportExsiting.Name = "chkImportExsiting"
        Me.chkImportExsiting.Size = New System.Drawing.Size(158, 17)
        Me.chkImportExsiting.TabIndex = 6
        Me.chkImportExsiting.Text = "Use Imported Mapped Data"
        Me.chkImportExsiting.UseVisualStyleBackColor = True
        '
        'txtImport
        '
        Me.txtImport.BackColor = System.Drawing.Color.White
        Me.txtImport.Enabled = False
        Me.txtImport.Location = New System.Drawing.Point(10, 169)
        Me.txtImport.Name = "txtImport"
        Me.txtImport.ReadOnly = True
        Me.txtImport.Size = New System.Drawing.Size(740, 21)
        Me.txtImport.TabIndex = 4
        Me.txtImport.TabStop = False
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(750, 169)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(30, 23)
        Me.btnImport.TabIndex = 5
        Me.btnImport.Text = "..."
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'lblImport
        '
        Me.lblImport.AutoSize = True
        Me.lblImport.BackColor = System.Drawing.Color.Transparent
        Me.lblImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImport.Location = New System.Drawing.Point(7, 151)
        Me.lblImport.Name = "lblImport"
        Me.lblImport.Size = New System.Drawing.Size(115, 15)
        Me.lblImport.TabIndex = 3
        Me.lblImport.Text = "Import File Location"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(6, 10)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(203, 20)
        Me.Label23.TabIndex = 182
        Me.Label23.Text = "Please select Excel File "
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.BlendPanel5)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel8.Size = New System.Drawing.Size(190, 475)
        Me.Panel8.TabIndex = 6
        '
        'BlendPanel5
        '
        Me.BlendPanel5.Controls.Add(Me.Label24)
        Me.BlendPanel5.Controls.Add(Me.Label27)
        Me.BlendPanel5.Controls.Add(Me.Label34)
        Me.BlendPanel5.Controls.Add(Me.Label35)
        Me.BlendPanel5.Controls.Add(Me.Label43)
        Me.BlendPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel5.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel5.Name = "BlendPanel5"
        Me.BlendPanel5.Size = New System.Drawing.Size(170, 455)
        Me.BlendPanel5.TabIndex = 185
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 132)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(46, 13)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Finished"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(14, 105)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(58, 13)
        Me.Label27.TabIndex = 26
        Me.Label27.Text = "Processing"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label34.Location = New System.Drawing.Point(14, 78)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(88, 13)
        Me.Label34.TabIndex = 24
        Me.Label34.Text = "Mapping Formula"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 51)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(81, 13)
        Me.Label35.TabIndex = 22
        Me.Label35.Text = "File Selection"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(14, 24)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(63, 13)
        Me.Label43.TabIndex = 21
        Me.Label43.Text = "Introduction"
        '
        'WizardIntro
        '
        Me.WizardIntro.Controls.Add(Me.pnlMain)
        Me.WizardIntro.Controls.Add(Me.pnlSide)
        Me.WizardIntro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardIntro.IsFinishPage = False
        Me.WizardIntro.IsValidating = True
        Me.WizardIntro.Location = New System.Drawing.Point(0, 0)
        Me.WizardIntro.Name = "WizardIntro"
        Me.WizardIntro.Size = New System.Drawing.Size(982, 475)
        Me.WizardIntro.TabIndex = 1
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.Label6)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(190, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(792, 475)
        Me.pnlMain.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(7, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 33)
        Me.Label6.TabIndex = 183
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the process,plea" & _
            "se click the Cancel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(188, 20)
        Me.Label1.TabIndex = 182
        Me.Label1.Text = "Process COA Mapping"
        '
        'pnlSide
        '
        Me.pnlSide.Controls.Add(Me.BlendPanel1)
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSide.Location = New System.Drawing.Point(0, 0)
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlSide.Size = New System.Drawing.Size(190, 475)
        Me.pnlSide.TabIndex = 0
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label9)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(170, 455)
        Me.BlendPanel1.TabIndex = 185
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 132)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Finished"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(14, 105)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Processing"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Mapping Formula"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "File Selection"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(14, 24)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(75, 13)
        Me.Label38.TabIndex = 21
        Me.Label38.Text = "Introduction"
        '
        'WizardProcessing
        '
        Me.WizardProcessing.Controls.Add(Me.Panel4)
        Me.WizardProcessing.Controls.Add(Me.Panel6)
        Me.WizardProcessing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardProcessing.IsFinishPage = False
        Me.WizardProcessing.IsValidating = True
        Me.WizardProcessing.Location = New System.Drawing.Point(0, 0)
        Me.WizardProcessing.Name = "WizardProcessing"
        Me.WizardProcessing.Size = New System.Drawing.Size(982, 475)
        Me.WizardProcessing.TabIndex = 4
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkLock)
        Me.Panel4.Controls.Add(Me.ToolBar)
        Me.Panel4.Controls.Add(Me.chkHide)
        Me.Panel4.Controls.Add(Me.dgvMapping)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(190, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(792, 475)
        Me.Panel4.TabIndex = 7
        '
        'chkLock
        '
        Me.chkLock.AutoSize = True
        Me.chkLock.Location = New System.Drawing.Point(6, 25)
        Me.chkLock.Name = "chkLock"
        Me.chkLock.Size = New System.Drawing.Size(47, 17)
        Me.chkLock.TabIndex = 184
        Me.chkLock.Text = "Lock"
        Me.chkLock.UseVisualStyleBackColor = True
        '
        'ToolBar
        '
        Me.ToolBar.BackColor = System.Drawing.Color.Transparent
        Me.ToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolBar.EnabledCloseButton = True
        Me.ToolBar.EnabledCopyButton = True
        Me.ToolBar.EnabledDeleteButton = True
        Me.ToolBar.EnabledDownButton = True
        Me.ToolBar.EnabledExportButton = True
        Me.ToolBar.EnabledGenerateButton = True
        Me.ToolBar.EnabledImportButton = True
        Me.ToolBar.EnabledPrintButton = True
        Me.ToolBar.EnabledProcessButton = True
        Me.ToolBar.EnabledRecurringButton = True
        Me.ToolBar.EnabledSaveNCloseButton = True
        Me.ToolBar.EnabledSaveNNewButton = True
        Me.ToolBar.EnabledUpButton = True
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.ShowCloseButton = False
        Me.ToolBar.ShowCopyButton = False
        Me.ToolBar.ShowDeleteButton = False
        Me.ToolBar.ShowDownButton = False
        Me.ToolBar.ShowExportButton = True
        Me.ToolBar.ShowGenerateButton = True
        Me.ToolBar.ShowImportButton = False
        Me.ToolBar.ShowPrintButton = False
        Me.ToolBar.ShowProcessButton = True
        Me.ToolBar.ShowRecurringMenu = False
        Me.ToolBar.ShowSaveNCloseButton = True
        Me.ToolBar.ShowSaveNNewButton = False
        Me.ToolBar.ShowUpButton = False
        Me.ToolBar.Size = New System.Drawing.Size(792, 21)
        Me.ToolBar.TabIndex = 1
        '
        'chkHide
        '
        Me.chkHide.AutoSize = True
        Me.chkHide.Location = New System.Drawing.Point(9, 450)
        Me.chkHide.Name = "chkHide"
        Me.chkHide.Size = New System.Drawing.Size(158, 17)
        Me.chkHide.TabIndex = 5
        Me.chkHide.Text = "Hide Mapped Account Code"
        Me.chkHide.UseVisualStyleBackColor = True
        '
        'dgvMapping
        '
        Me.dgvMapping.AllowUserToAddRows = False
        Me.dgvMapping.AllowUserToDeleteRows = False
        Me.dgvMapping.AllowUserToResizeColumns = False
        Me.dgvMapping.AllowUserToResizeRows = False
        Me.dgvMapping.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMapping.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvMapping.BackgroundColor = System.Drawing.Color.White
        Me.dgvMapping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMapping.DataGridContextMenu = False
        Me.dgvMapping.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvMapping.Location = New System.Drawing.Point(5, 45)
        Me.dgvMapping.MultiSelect = False
        Me.dgvMapping.Name = "dgvMapping"
        Me.dgvMapping.RowHeadersWidth = 10
        Me.dgvMapping.Size = New System.Drawing.Size(770, 399)
        Me.dgvMapping.TabIndex = 4
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.BlendPanel4)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel6.Size = New System.Drawing.Size(190, 475)
        Me.Panel6.TabIndex = 6
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Controls.Add(Me.Label52)
        Me.BlendPanel4.Controls.Add(Me.Label53)
        Me.BlendPanel4.Controls.Add(Me.Label26)
        Me.BlendPanel4.Controls.Add(Me.Label29)
        Me.BlendPanel4.Controls.Add(Me.Label31)
        Me.BlendPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel4.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(170, 455)
        Me.BlendPanel4.TabIndex = 185
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 132)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(46, 13)
        Me.Label52.TabIndex = 27
        Me.Label52.Text = "Finished"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(14, 105)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(68, 13)
        Me.Label53.TabIndex = 26
        Me.Label53.Text = "Processing"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label26.Location = New System.Drawing.Point(14, 78)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 13)
        Me.Label26.TabIndex = 24
        Me.Label26.Text = "Mapping Formula"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 51)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(69, 13)
        Me.Label29.TabIndex = 22
        Me.Label29.Text = "File Selection"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(63, 13)
        Me.Label31.TabIndex = 21
        Me.Label31.Text = "Introduction"
        '
        'Header1
        '
        Me.Header1.BackColor = System.Drawing.SystemColors.Control
        Me.Header1.CausesValidation = False
        Me.Header1.Description = "COA Mapping Tool Wizard"
        Me.Header1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold)
        Me.Header1.Location = New System.Drawing.Point(0, 0)
        Me.Header1.Name = "Header1"
        Me.Header1.Size = New System.Drawing.Size(982, 89)
        Me.Header1.TabIndex = 180
        Me.Header1.Title = ""
        '
        'W_COAMapping
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(982, 631)
        Me.Controls.Add(Me.WizardStep0)
        Me.Controls.Add(Me.Header1)
        Me.Name = "W_COAMapping"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "COA Mapping Tool Wizard"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardStep0.ResumeLayout(False)
        Me.WizardFormula.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        CType(Me.dgvMapFormula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.WizardFileSelection.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.WizardIntro.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlSide.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.WizardProcessing.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WizardStep0 As DrateTix.UI.Wizard.Wizard
    Friend WithEvents WizardIntro As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Header1 As DrateTix.UI.Wizard.Header
    Friend WithEvents pnlSide As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents WizardProcessing As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lblInvestmentCost As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents dgvMapping As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents WizardFileSelection As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents WizardFormula As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents chkImportExsiting As System.Windows.Forms.CheckBox
    Friend WithEvents txtImport As System.Windows.Forms.TextBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents lblImport As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents lblWizardMappingFormula As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents dgvMapFormula As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkHide As System.Windows.Forms.CheckBox
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents ToolBar As DrateTix.FMerge_Toolbar
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblExcel As System.Windows.Forms.Label
    Friend WithEvents chkLock As System.Windows.Forms.CheckBox
    Friend WithEvents chkLevelThreeMapping As System.Windows.Forms.CheckBox
End Class
