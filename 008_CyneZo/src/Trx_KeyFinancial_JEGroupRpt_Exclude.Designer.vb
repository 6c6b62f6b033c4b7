<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_KeyFinancial_JEGroupRpt_Exclude
    Inherits DrateTix.bsForm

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
        Me.lblOption = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.dgReportingGrp = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabJrReportingGrpSelection = New System.Windows.Forms.TabControl
        Me.TabpSelectProcess = New System.Windows.Forms.TabPage
        Me.btnProcess = New System.Windows.Forms.Button
        Me.dgJournal = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkJrCheckAll = New System.Windows.Forms.CheckBox
        Me.chkReportingGrpSelectAll = New System.Windows.Forms.CheckBox
        Me.TabpJrListing = New System.Windows.Forms.TabPage
        Me.chkJrListingShowAll = New System.Windows.Forms.CheckBox
        Me.chkJrListingSelectAll = New System.Windows.Forms.CheckBox
        Me.cboJournalEntry = New DrateTix.FMerge_LookUp
        Me.lblJournalEntry = New System.Windows.Forms.Label
        Me.btnJrProcess = New System.Windows.Forms.Button
        Me.dgJrListing = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabGroupListing = New System.Windows.Forms.TabPage
        Me.chkGrpListingShowAll = New System.Windows.Forms.CheckBox
        Me.chkGrpListingSelectAll = New System.Windows.Forms.CheckBox
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblReportingGroup = New System.Windows.Forms.Label
        Me.btnGrpProcess = New System.Windows.Forms.Button
        Me.dgGrpListing = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.TabpListing = New System.Windows.Forms.TabPage
        Me.cboListingJr = New DrateTix.FMerge_LookUp
        Me.lblListingGrp = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.cboListingGrp = New DrateTix.FMerge_LookUp
        Me.lblGrpListing = New System.Windows.Forms.Label
        Me.dgListing = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblSelectionOptionLine = New System.Windows.Forms.Label
        Me.lblDetailsLine = New System.Windows.Forms.Label
        Me.GridOption = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolDeleteRow = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolDeleteAll = New System.Windows.Forms.ToolStripMenuItem
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgReportingGrp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabJrReportingGrpSelection.SuspendLayout()
        Me.TabpSelectProcess.SuspendLayout()
        CType(Me.dgJournal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpJrListing.SuspendLayout()
        CType(Me.dgJrListing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabGroupListing.SuspendLayout()
        CType(Me.dgGrpListing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpListing.SuspendLayout()
        CType(Me.dgListing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GridOption.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(829, 532)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(821, 506)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblDetailsLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSelectionOptionLine)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.TabJrReportingGrpSelection)
        Me.bpnlTabPage.Controls.Add(Me.lblOption)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOption, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabJrReportingGrpSelection, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelectionOptionLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.TabIndex = 25
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(829, 532)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Reporting Group Report Exclusion List"
        Me.dgvSummary.AddFormName = "Reporting Group Report Exclusion List"
        Me.dgvSummary.DGVTitle = "Reporting Group Report Exclusion List"
        Me.dgvSummary.Size = New System.Drawing.Size(815, 500)
        '
        'lblOption
        '
        Me.lblOption.AutoSize = True
        Me.lblOption.BackColor = System.Drawing.Color.Transparent
        Me.lblOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblOption.Location = New System.Drawing.Point(12, 31)
        Me.lblOption.Name = "lblOption"
        Me.lblOption.Size = New System.Drawing.Size(113, 15)
        Me.lblOption.TabIndex = 1
        Me.lblOption.Text = "Selection Option"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(135, 54)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 4
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(17, 58)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 3
        Me.lblPeriod.Text = "Period"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(12, 83)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 5
        Me.lblDetails.Text = "Details"
        '
        'dgReportingGrp
        '
        Me.dgReportingGrp.AllowUserToAddRows = False
        Me.dgReportingGrp.AllowUserToDeleteRows = False
        Me.dgReportingGrp.AllowUserToResizeColumns = False
        Me.dgReportingGrp.AllowUserToResizeRows = False
        Me.dgReportingGrp.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgReportingGrp.BackgroundColor = System.Drawing.Color.White
        Me.dgReportingGrp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgReportingGrp.DataGridContextMenu = False
        Me.dgReportingGrp.Location = New System.Drawing.Point(6, 31)
        Me.dgReportingGrp.Name = "dgReportingGrp"
        Me.dgReportingGrp.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgReportingGrp.Size = New System.Drawing.Size(785, 118)
        Me.dgReportingGrp.TabIndex = 2
        '
        'TabJrReportingGrpSelection
        '
        Me.TabJrReportingGrpSelection.Controls.Add(Me.TabpSelectProcess)
        Me.TabJrReportingGrpSelection.Controls.Add(Me.TabpJrListing)
        Me.TabJrReportingGrpSelection.Controls.Add(Me.TabGroupListing)
        Me.TabJrReportingGrpSelection.Controls.Add(Me.TabpListing)
        Me.TabJrReportingGrpSelection.Location = New System.Drawing.Point(6, 105)
        Me.TabJrReportingGrpSelection.Name = "TabJrReportingGrpSelection"
        Me.TabJrReportingGrpSelection.SelectedIndex = 0
        Me.TabJrReportingGrpSelection.Size = New System.Drawing.Size(805, 390)
        Me.TabJrReportingGrpSelection.TabIndex = 7
        '
        'TabpSelectProcess
        '
        Me.TabpSelectProcess.Controls.Add(Me.btnProcess)
        Me.TabpSelectProcess.Controls.Add(Me.dgJournal)
        Me.TabpSelectProcess.Controls.Add(Me.chkJrCheckAll)
        Me.TabpSelectProcess.Controls.Add(Me.chkReportingGrpSelectAll)
        Me.TabpSelectProcess.Controls.Add(Me.dgReportingGrp)
        Me.TabpSelectProcess.Location = New System.Drawing.Point(4, 22)
        Me.TabpSelectProcess.Name = "TabpSelectProcess"
        Me.TabpSelectProcess.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpSelectProcess.Size = New System.Drawing.Size(797, 364)
        Me.TabpSelectProcess.TabIndex = 0
        Me.TabpSelectProcess.Text = "Selection & Process"
        Me.TabpSelectProcess.UseVisualStyleBackColor = True
        '
        'btnProcess
        '
        Me.btnProcess.Location = New System.Drawing.Point(662, 332)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(110, 23)
        Me.btnProcess.TabIndex = 5
        Me.btnProcess.Text = "Process"
        Me.btnProcess.UseVisualStyleBackColor = True
        '
        'dgJournal
        '
        Me.dgJournal.AllowUserToAddRows = False
        Me.dgJournal.AllowUserToDeleteRows = False
        Me.dgJournal.AllowUserToResizeColumns = False
        Me.dgJournal.AllowUserToResizeRows = False
        Me.dgJournal.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgJournal.BackgroundColor = System.Drawing.Color.White
        Me.dgJournal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgJournal.DataGridContextMenu = False
        Me.dgJournal.Location = New System.Drawing.Point(6, 176)
        Me.dgJournal.Name = "dgJournal"
        Me.dgJournal.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgJournal.Size = New System.Drawing.Size(785, 150)
        Me.dgJournal.TabIndex = 4
        '
        'chkJrCheckAll
        '
        Me.chkJrCheckAll.AutoSize = True
        Me.chkJrCheckAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkJrCheckAll.Location = New System.Drawing.Point(695, 154)
        Me.chkJrCheckAll.Name = "chkJrCheckAll"
        Me.chkJrCheckAll.Size = New System.Drawing.Size(76, 19)
        Me.chkJrCheckAll.TabIndex = 3
        Me.chkJrCheckAll.TabStop = False
        Me.chkJrCheckAll.Text = "Select All"
        Me.chkJrCheckAll.UseVisualStyleBackColor = True
        '
        'chkReportingGrpSelectAll
        '
        Me.chkReportingGrpSelectAll.AutoSize = True
        Me.chkReportingGrpSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReportingGrpSelectAll.Location = New System.Drawing.Point(695, 11)
        Me.chkReportingGrpSelectAll.Name = "chkReportingGrpSelectAll"
        Me.chkReportingGrpSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkReportingGrpSelectAll.TabIndex = 1
        Me.chkReportingGrpSelectAll.TabStop = False
        Me.chkReportingGrpSelectAll.Text = "Select All"
        Me.chkReportingGrpSelectAll.UseVisualStyleBackColor = True
        '
        'TabpJrListing
        '
        Me.TabpJrListing.Controls.Add(Me.chkJrListingShowAll)
        Me.TabpJrListing.Controls.Add(Me.chkJrListingSelectAll)
        Me.TabpJrListing.Controls.Add(Me.cboJournalEntry)
        Me.TabpJrListing.Controls.Add(Me.lblJournalEntry)
        Me.TabpJrListing.Controls.Add(Me.btnJrProcess)
        Me.TabpJrListing.Controls.Add(Me.dgJrListing)
        Me.TabpJrListing.Location = New System.Drawing.Point(4, 22)
        Me.TabpJrListing.Name = "TabpJrListing"
        Me.TabpJrListing.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpJrListing.Size = New System.Drawing.Size(797, 364)
        Me.TabpJrListing.TabIndex = 3
        Me.TabpJrListing.Text = "Journal Listing & Process"
        Me.TabpJrListing.UseVisualStyleBackColor = True
        '
        'chkJrListingShowAll
        '
        Me.chkJrListingShowAll.AutoSize = True
        Me.chkJrListingShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkJrListingShowAll.Location = New System.Drawing.Point(579, 40)
        Me.chkJrListingShowAll.Name = "chkJrListingShowAll"
        Me.chkJrListingShowAll.Size = New System.Drawing.Size(73, 19)
        Me.chkJrListingShowAll.TabIndex = 4
        Me.chkJrListingShowAll.TabStop = False
        Me.chkJrListingShowAll.Text = "Show All"
        Me.chkJrListingShowAll.UseVisualStyleBackColor = True
        '
        'chkJrListingSelectAll
        '
        Me.chkJrListingSelectAll.AutoSize = True
        Me.chkJrListingSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkJrListingSelectAll.Location = New System.Drawing.Point(695, 40)
        Me.chkJrListingSelectAll.Name = "chkJrListingSelectAll"
        Me.chkJrListingSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkJrListingSelectAll.TabIndex = 5
        Me.chkJrListingSelectAll.TabStop = False
        Me.chkJrListingSelectAll.Text = "Select All"
        Me.chkJrListingSelectAll.UseVisualStyleBackColor = True
        '
        'cboJournalEntry
        '
        Me.cboJournalEntry.AddFormDescription = ""
        Me.cboJournalEntry.AddFormName = ""
        Me.cboJournalEntry.AllowTextValidating = True
        Me.cboJournalEntry.assemblyName = ""
        Me.cboJournalEntry.BackColor = System.Drawing.Color.Transparent
        Me.cboJournalEntry.ConnectionString = Nothing
        Me.cboJournalEntry.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboJournalEntry.DecimalPoint = 0
        Me.cboJournalEntry.IncludeField = Nothing
        Me.cboJournalEntry.IncludeID = False
        Me.cboJournalEntry.Location = New System.Drawing.Point(138, 11)
        Me.cboJournalEntry.LookupDataBinding = Nothing
        Me.cboJournalEntry.MaxLength = Nothing
        Me.cboJournalEntry.Name = "cboJournalEntry"
        Me.cboJournalEntry.OrderBy = Nothing
        Me.cboJournalEntry.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboJournalEntry.ReturnValue = Nothing
        Me.cboJournalEntry.RowsPerPage = 0
        Me.cboJournalEntry.SetQuerry = Nothing
        Me.cboJournalEntry.Size = New System.Drawing.Size(280, 21)
        Me.cboJournalEntry.StarRankingField = Nothing
        Me.cboJournalEntry.TabIndex = 7
        Me.cboJournalEntry.WhereClause = Nothing
        '
        'lblJournalEntry
        '
        Me.lblJournalEntry.AutoSize = True
        Me.lblJournalEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournalEntry.Location = New System.Drawing.Point(20, 13)
        Me.lblJournalEntry.Name = "lblJournalEntry"
        Me.lblJournalEntry.Size = New System.Drawing.Size(78, 15)
        Me.lblJournalEntry.TabIndex = 1
        Me.lblJournalEntry.Text = "Journal Entry"
        '
        'btnJrProcess
        '
        Me.btnJrProcess.Location = New System.Drawing.Point(662, 9)
        Me.btnJrProcess.Name = "btnJrProcess"
        Me.btnJrProcess.Size = New System.Drawing.Size(110, 23)
        Me.btnJrProcess.TabIndex = 3
        Me.btnJrProcess.Text = "Process"
        Me.btnJrProcess.UseVisualStyleBackColor = True
        '
        'dgJrListing
        '
        Me.dgJrListing.AllowUserToAddRows = False
        Me.dgJrListing.AllowUserToDeleteRows = False
        Me.dgJrListing.AllowUserToResizeColumns = False
        Me.dgJrListing.AllowUserToResizeRows = False
        Me.dgJrListing.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgJrListing.BackgroundColor = System.Drawing.Color.White
        Me.dgJrListing.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgJrListing.DataGridContextMenu = False
        Me.dgJrListing.Location = New System.Drawing.Point(6, 70)
        Me.dgJrListing.Name = "dgJrListing"
        Me.dgJrListing.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgJrListing.Size = New System.Drawing.Size(785, 288)
        Me.dgJrListing.TabIndex = 6
        '
        'TabGroupListing
        '
        Me.TabGroupListing.Controls.Add(Me.chkGrpListingShowAll)
        Me.TabGroupListing.Controls.Add(Me.chkGrpListingSelectAll)
        Me.TabGroupListing.Controls.Add(Me.cboGroup)
        Me.TabGroupListing.Controls.Add(Me.lblReportingGroup)
        Me.TabGroupListing.Controls.Add(Me.btnGrpProcess)
        Me.TabGroupListing.Controls.Add(Me.dgGrpListing)
        Me.TabGroupListing.Location = New System.Drawing.Point(4, 22)
        Me.TabGroupListing.Name = "TabGroupListing"
        Me.TabGroupListing.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGroupListing.Size = New System.Drawing.Size(797, 364)
        Me.TabGroupListing.TabIndex = 5
        Me.TabGroupListing.Text = "Reporting Group & Listing"
        Me.TabGroupListing.UseVisualStyleBackColor = True
        '
        'chkGrpListingShowAll
        '
        Me.chkGrpListingShowAll.AutoSize = True
        Me.chkGrpListingShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGrpListingShowAll.Location = New System.Drawing.Point(579, 40)
        Me.chkGrpListingShowAll.Name = "chkGrpListingShowAll"
        Me.chkGrpListingShowAll.Size = New System.Drawing.Size(73, 19)
        Me.chkGrpListingShowAll.TabIndex = 4
        Me.chkGrpListingShowAll.TabStop = False
        Me.chkGrpListingShowAll.Text = "Show All"
        Me.chkGrpListingShowAll.UseVisualStyleBackColor = True
        '
        'chkGrpListingSelectAll
        '
        Me.chkGrpListingSelectAll.AutoSize = True
        Me.chkGrpListingSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGrpListingSelectAll.Location = New System.Drawing.Point(695, 40)
        Me.chkGrpListingSelectAll.Name = "chkGrpListingSelectAll"
        Me.chkGrpListingSelectAll.Size = New System.Drawing.Size(76, 19)
        Me.chkGrpListingSelectAll.TabIndex = 5
        Me.chkGrpListingSelectAll.TabStop = False
        Me.chkGrpListingSelectAll.Text = "Select All"
        Me.chkGrpListingSelectAll.UseVisualStyleBackColor = True
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = "Group"
        Me.cboGroup.AddFormName = "M_BI_ReportingGroup"
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = "CyneZo"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(138, 11)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(280, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 2
        Me.cboGroup.WhereClause = Nothing
        '
        'lblReportingGroup
        '
        Me.lblReportingGroup.AutoSize = True
        Me.lblReportingGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportingGroup.Location = New System.Drawing.Point(20, 13)
        Me.lblReportingGroup.Name = "lblReportingGroup"
        Me.lblReportingGroup.Size = New System.Drawing.Size(98, 15)
        Me.lblReportingGroup.TabIndex = 1
        Me.lblReportingGroup.Text = "Reporting Group"
        '
        'btnGrpProcess
        '
        Me.btnGrpProcess.Location = New System.Drawing.Point(662, 9)
        Me.btnGrpProcess.Name = "btnGrpProcess"
        Me.btnGrpProcess.Size = New System.Drawing.Size(110, 23)
        Me.btnGrpProcess.TabIndex = 3
        Me.btnGrpProcess.Text = "Process"
        Me.btnGrpProcess.UseVisualStyleBackColor = True
        '
        'dgGrpListing
        '
        Me.dgGrpListing.AllowUserToAddRows = False
        Me.dgGrpListing.AllowUserToDeleteRows = False
        Me.dgGrpListing.AllowUserToResizeColumns = False
        Me.dgGrpListing.AllowUserToResizeRows = False
        Me.dgGrpListing.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgGrpListing.BackgroundColor = System.Drawing.Color.White
        Me.dgGrpListing.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgGrpListing.DataGridContextMenu = False
        Me.dgGrpListing.Location = New System.Drawing.Point(6, 70)
        Me.dgGrpListing.Name = "dgGrpListing"
        Me.dgGrpListing.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgGrpListing.Size = New System.Drawing.Size(785, 288)
        Me.dgGrpListing.TabIndex = 6
        '
        'TabpListing
        '
        Me.TabpListing.Controls.Add(Me.cboListingJr)
        Me.TabpListing.Controls.Add(Me.lblListingGrp)
        Me.TabpListing.Controls.Add(Me.chkShowAll)
        Me.TabpListing.Controls.Add(Me.cboListingGrp)
        Me.TabpListing.Controls.Add(Me.lblGrpListing)
        Me.TabpListing.Controls.Add(Me.dgListing)
        Me.TabpListing.Location = New System.Drawing.Point(4, 22)
        Me.TabpListing.Name = "TabpListing"
        Me.TabpListing.Size = New System.Drawing.Size(797, 364)
        Me.TabpListing.TabIndex = 4
        Me.TabpListing.Text = "Listing"
        Me.TabpListing.UseVisualStyleBackColor = True
        '
        'cboListingJr
        '
        Me.cboListingJr.AddFormDescription = ""
        Me.cboListingJr.AddFormName = ""
        Me.cboListingJr.AllowTextValidating = True
        Me.cboListingJr.assemblyName = ""
        Me.cboListingJr.BackColor = System.Drawing.Color.Transparent
        Me.cboListingJr.ConnectionString = Nothing
        Me.cboListingJr.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboListingJr.DecimalPoint = 0
        Me.cboListingJr.IncludeField = Nothing
        Me.cboListingJr.IncludeID = False
        Me.cboListingJr.Location = New System.Drawing.Point(386, 35)
        Me.cboListingJr.LookupDataBinding = Nothing
        Me.cboListingJr.MaxLength = Nothing
        Me.cboListingJr.Name = "cboListingJr"
        Me.cboListingJr.OrderBy = Nothing
        Me.cboListingJr.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboListingJr.ReturnValue = Nothing
        Me.cboListingJr.RowsPerPage = 0
        Me.cboListingJr.SetQuerry = Nothing
        Me.cboListingJr.Size = New System.Drawing.Size(280, 21)
        Me.cboListingJr.StarRankingField = Nothing
        Me.cboListingJr.TabIndex = 4
        Me.cboListingJr.WhereClause = Nothing
        '
        'lblListingGrp
        '
        Me.lblListingGrp.AutoSize = True
        Me.lblListingGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblListingGrp.Location = New System.Drawing.Point(275, 36)
        Me.lblListingGrp.Name = "lblListingGrp"
        Me.lblListingGrp.Size = New System.Drawing.Size(78, 15)
        Me.lblListingGrp.TabIndex = 3
        Me.lblListingGrp.Text = "Journal Entry"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.Checked = True
        Me.chkShowAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAll.Location = New System.Drawing.Point(695, 10)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 19)
        Me.chkShowAll.TabIndex = 5
        Me.chkShowAll.TabStop = False
        Me.chkShowAll.Text = "Show All"
        Me.chkShowAll.UseVisualStyleBackColor = True
        '
        'cboListingGrp
        '
        Me.cboListingGrp.AddFormDescription = "Group"
        Me.cboListingGrp.AddFormName = "M_BI_ReportingGroup"
        Me.cboListingGrp.AllowTextValidating = True
        Me.cboListingGrp.assemblyName = "CyneZo"
        Me.cboListingGrp.BackColor = System.Drawing.Color.Transparent
        Me.cboListingGrp.ConnectionString = Nothing
        Me.cboListingGrp.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboListingGrp.DecimalPoint = 0
        Me.cboListingGrp.IncludeField = Nothing
        Me.cboListingGrp.IncludeID = False
        Me.cboListingGrp.Location = New System.Drawing.Point(386, 8)
        Me.cboListingGrp.LookupDataBinding = Nothing
        Me.cboListingGrp.MaxLength = Nothing
        Me.cboListingGrp.Name = "cboListingGrp"
        Me.cboListingGrp.OrderBy = Nothing
        Me.cboListingGrp.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboListingGrp.ReturnValue = Nothing
        Me.cboListingGrp.RowsPerPage = 0
        Me.cboListingGrp.SetQuerry = Nothing
        Me.cboListingGrp.Size = New System.Drawing.Size(280, 21)
        Me.cboListingGrp.StarRankingField = Nothing
        Me.cboListingGrp.TabIndex = 2
        Me.cboListingGrp.WhereClause = Nothing
        '
        'lblGrpListing
        '
        Me.lblGrpListing.AutoSize = True
        Me.lblGrpListing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrpListing.Location = New System.Drawing.Point(275, 9)
        Me.lblGrpListing.Name = "lblGrpListing"
        Me.lblGrpListing.Size = New System.Drawing.Size(98, 15)
        Me.lblGrpListing.TabIndex = 1
        Me.lblGrpListing.Text = "Reporting Group"
        '
        'dgListing
        '
        Me.dgListing.AllowUserToDeleteRows = False
        Me.dgListing.AllowUserToResizeColumns = False
        Me.dgListing.AllowUserToResizeRows = False
        Me.dgListing.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgListing.BackgroundColor = System.Drawing.Color.White
        Me.dgListing.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgListing.DataGridContextMenu = True
        Me.dgListing.Location = New System.Drawing.Point(6, 62)
        Me.dgListing.Name = "dgListing"
        Me.dgListing.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgListing.Size = New System.Drawing.Size(785, 296)
        Me.dgListing.TabIndex = 1
        '
        'lblSelectionOptionLine
        '
        Me.lblSelectionOptionLine.AutoSize = True
        Me.lblSelectionOptionLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectionOptionLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectionOptionLine.Location = New System.Drawing.Point(129, 29)
        Me.lblSelectionOptionLine.Name = "lblSelectionOptionLine"
        Me.lblSelectionOptionLine.Size = New System.Drawing.Size(672, 15)
        Me.lblSelectionOptionLine.TabIndex = 2
        Me.lblSelectionOptionLine.Text = "_______________________________________________________________________________________________"
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailsLine.Location = New System.Drawing.Point(65, 81)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(735, 15)
        Me.lblDetailsLine.TabIndex = 6
        Me.lblDetailsLine.Text = "________________________________________________________________________________________________________"
        '
        'GridOption
        '
        Me.GridOption.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolDeleteRow, Me.ToolDeleteAll})
        Me.GridOption.Name = "DeleteRow"
        Me.GridOption.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.GridOption.Size = New System.Drawing.Size(192, 48)
        Me.GridOption.Text = "Grid Option"
        '
        'ToolDeleteRow
        '
        Me.ToolDeleteRow.Name = "ToolDeleteRow"
        Me.ToolDeleteRow.Size = New System.Drawing.Size(191, 22)
        Me.ToolDeleteRow.Tag = "DeleteRow"
        Me.ToolDeleteRow.Text = "Remove row"
        '
        'ToolDeleteAll
        '
        Me.ToolDeleteAll.Name = "ToolDeleteAll"
        Me.ToolDeleteAll.Size = New System.Drawing.Size(191, 22)
        Me.ToolDeleteAll.Tag = "DeleteAll"
        Me.ToolDeleteAll.Text = "Remove all visible row"
        '
        'Trx_KeyFinancial_JEGroupRpt_Exclude
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(829, 532)
        Me.Name = "Trx_KeyFinancial_JEGroupRpt_Exclude"
        Me.Text = "Key Financial Data Reporting Group Report Exluction List"
        Me.Controls.SetChildIndex(Me.bpnlBsForm, 0)
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgReportingGrp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabJrReportingGrpSelection.ResumeLayout(False)
        Me.TabpSelectProcess.ResumeLayout(False)
        Me.TabpSelectProcess.PerformLayout()
        CType(Me.dgJournal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpJrListing.ResumeLayout(False)
        Me.TabpJrListing.PerformLayout()
        CType(Me.dgJrListing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabGroupListing.ResumeLayout(False)
        Me.TabGroupListing.PerformLayout()
        CType(Me.dgGrpListing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpListing.ResumeLayout(False)
        Me.TabpListing.PerformLayout()
        CType(Me.dgListing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GridOption.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOption As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents dgReportingGrp As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents TabJrReportingGrpSelection As System.Windows.Forms.TabControl
    Friend WithEvents TabpSelectProcess As System.Windows.Forms.TabPage
    Friend WithEvents chkReportingGrpSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents TabpJrListing As System.Windows.Forms.TabPage
    Friend WithEvents dgJrListing As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents TabpListing As System.Windows.Forms.TabPage
    Friend WithEvents dgListing As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents TabGroupListing As System.Windows.Forms.TabPage
    Friend WithEvents dgGrpListing As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnGrpProcess As System.Windows.Forms.Button
    Friend WithEvents dgJournal As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkJrCheckAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnJrProcess As System.Windows.Forms.Button
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents cboJournalEntry As DrateTix.FMerge_LookUp
    Friend WithEvents lblJournalEntry As System.Windows.Forms.Label
    Friend WithEvents lblReportingGroup As System.Windows.Forms.Label
    Friend WithEvents lblSelectionOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents chkJrListingShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkJrListingSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkGrpListingShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkGrpListingSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboListingJr As DrateTix.FMerge_LookUp
    Friend WithEvents lblListingGrp As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboListingGrp As DrateTix.FMerge_LookUp
    Friend WithEvents lblGrpListing As System.Windows.Forms.Label
    Friend WithEvents GridOption As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolDeleteRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolDeleteAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
End Class
