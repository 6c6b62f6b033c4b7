<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Package_NTFS_Batch
    Inherits DrateTix.bsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.chkDoNotRemove = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblBatch = New System.Windows.Forms.Label()
        Me.cboBatch = New DrateTix.FMerge_LookUp()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtImportLocation = New DrateTix.FMerge_TextBox()
        Me.lblDirectory = New System.Windows.Forms.Label()
        Me.ChkAll = New System.Windows.Forms.CheckBox()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.txtFileName = New DrateTix.FMerge_TextBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.chkDefaultName = New System.Windows.Forms.CheckBox()
        Me.lblSuffix = New System.Windows.Forms.Label()
        Me.txtSuffix = New DrateTix.FMerge_TextBox()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboTransaction = New DrateTix.FMerge_LookUp()
        Me.lblTransaction = New System.Windows.Forms.Label()
        Me.cboView = New DrateTix.FMerge_LookUp()
        Me.lblView = New System.Windows.Forms.Label()
        Me.cboCategory = New DrateTix.FMerge_LookUp()
        Me.lblLevel = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.lblReportTypeLine = New System.Windows.Forms.Label()
        Me.rdYearToQuarter = New System.Windows.Forms.RadioButton()
        Me.rdYearToPeriod = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate = New System.Windows.Forms.RadioButton()
        Me.lblReportType = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine = New System.Windows.Forms.Label()
        Me.lblSelectPeriod = New System.Windows.Forms.Label()
        Me.chkShowHideCol = New System.Windows.Forms.CheckBox()
        Me.chkTranxAlternateText = New System.Windows.Forms.CheckBox()
        Me.chkCategoryAlternateText = New System.Windows.Forms.CheckBox()
        Me.chkShowHiddenDesc = New System.Windows.Forms.CheckBox()
        Me.chkShowHiddenRow = New System.Windows.Forms.CheckBox()
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox()
        Me.btnSetDefaultDir = New System.Windows.Forms.Button()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(1014, 581)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(971, 555)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(1006, 555)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.btnSetDefaultDir)
        Me.bpnlTabPage.Controls.Add(Me.chkShowHideCol)
        Me.bpnlTabPage.Controls.Add(Me.chkTranxAlternateText)
        Me.bpnlTabPage.Controls.Add(Me.chkCategoryAlternateText)
        Me.bpnlTabPage.Controls.Add(Me.chkShowHiddenDesc)
        Me.bpnlTabPage.Controls.Add(Me.chkShowHiddenRow)
        Me.bpnlTabPage.Controls.Add(Me.chkRemoveZero)
        Me.bpnlTabPage.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblReportTypeLine)
        Me.bpnlTabPage.Controls.Add(Me.rdYearToQuarter)
        Me.bpnlTabPage.Controls.Add(Me.rdYearToPeriod)
        Me.bpnlTabPage.Controls.Add(Me.rdYearToDate)
        Me.bpnlTabPage.Controls.Add(Me.lblReportType)
        Me.bpnlTabPage.Controls.Add(Me.cboFromPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblFromPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboTransaction)
        Me.bpnlTabPage.Controls.Add(Me.lblTransaction)
        Me.bpnlTabPage.Controls.Add(Me.cboView)
        Me.bpnlTabPage.Controls.Add(Me.lblView)
        Me.bpnlTabPage.Controls.Add(Me.cboCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblLevel)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.txtSuffix)
        Me.bpnlTabPage.Controls.Add(Me.lblSuffix)
        Me.bpnlTabPage.Controls.Add(Me.txtFileName)
        Me.bpnlTabPage.Controls.Add(Me.lblFileName)
        Me.bpnlTabPage.Controls.Add(Me.chkDefaultName)
        Me.bpnlTabPage.Controls.Add(Me.chkDoNotRemove)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.ChkAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblBatch)
        Me.bpnlTabPage.Controls.Add(Me.cboBatch)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.txtImportLocation)
        Me.bpnlTabPage.Controls.Add(Me.lblDirectory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(1000, 549)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDirectory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtImportLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDoNotRemove, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDefaultName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSuffix, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtSuffix, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLevel, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblView, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboView, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTransaction, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboTransaction, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblReportType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rdYearToDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rdYearToPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rdYearToQuarter, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblReportTypeLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkRemoveZero, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowHiddenRow, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowHiddenDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkCategoryAlternateText, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkTranxAlternateText, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowHideCol, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnSetDefaultDir, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(1000, 25)
        Me.tlbBsForm.TabIndex = 43
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(1014, 581)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(965, 549)
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'chkDoNotRemove
        '
        Me.chkDoNotRemove.AutoSize = True
        Me.chkDoNotRemove.Location = New System.Drawing.Point(798, 227)
        Me.chkDoNotRemove.Name = "chkDoNotRemove"
        Me.chkDoNotRemove.Size = New System.Drawing.Size(191, 17)
        Me.chkDoNotRemove.TabIndex = 37
        Me.chkDoNotRemove.Text = "Do not remove individual Excel File"
        Me.chkDoNotRemove.UseVisualStyleBackColor = True
        '
        'lblBatch
        '
        Me.lblBatch.AutoSize = True
        Me.lblBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatch.Location = New System.Drawing.Point(11, 36)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(103, 15)
        Me.lblBatch.TabIndex = 1
        Me.lblBatch.Text = "Batch Description"
        '
        'cboBatch
        '
        Me.cboBatch.AddFormDescription = ""
        Me.cboBatch.AddFormName = ""
        Me.cboBatch.AllowTextValidating = False
        Me.cboBatch.assemblyName = ""
        Me.cboBatch.BackColor = System.Drawing.Color.Transparent
        Me.cboBatch.ConnectionString = Nothing
        Me.cboBatch.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBatch.DecimalPoint = 0
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(120, 33)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(255, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 2
        Me.cboBatch.WhereClause = Nothing
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(477, 56)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(120, 57)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(350, 20)
        Me.txtImportLocation.TabIndex = 4
        '
        'lblDirectory
        '
        Me.lblDirectory.AutoSize = True
        Me.lblDirectory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirectory.Location = New System.Drawing.Point(11, 60)
        Me.lblDirectory.Name = "lblDirectory"
        Me.lblDirectory.Size = New System.Drawing.Size(80, 15)
        Me.lblDirectory.TabIndex = 3
        Me.lblDirectory.Text = "Export Folder"
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(845, 251)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 40
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(59, 247)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(784, 15)
        Me.lblDetailLine.TabIndex = 39
        Me.lblDetailLine.Text = "_______________________________________________________________________________________________________________"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(917, 251)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 41
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(11, 251)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 38
        Me.lblDetail.Text = "Details"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AllowUserToResizeColumns = False
        Me.dgvDetails.AllowUserToResizeRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = False
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(3, 274)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(990, 272)
        Me.dgvDetails.TabIndex = 42
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(120, 151)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(326, 20)
        Me.txtFileName.TabIndex = 14
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(11, 154)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 13
        Me.lblFileName.Text = "File Name"
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultName.Location = New System.Drawing.Point(459, 152)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(65, 19)
        Me.chkDefaultName.TabIndex = 15
        Me.chkDefaultName.TabStop = False
        Me.chkDefaultName.Text = "Default"
        Me.chkDefaultName.UseVisualStyleBackColor = True
        '
        'lblSuffix
        '
        Me.lblSuffix.AutoSize = True
        Me.lblSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSuffix.Location = New System.Drawing.Point(11, 130)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Size = New System.Drawing.Size(37, 15)
        Me.lblSuffix.TabIndex = 11
        Me.lblSuffix.Text = "Suffix"
        '
        'txtSuffix
        '
        Me.txtSuffix.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtSuffix.Location = New System.Drawing.Point(120, 128)
        Me.txtSuffix.MaxLength = 5
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(78, 20)
        Me.txtSuffix.TabIndex = 12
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
        Me.cboEntity.Location = New System.Drawing.Point(120, 104)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 10
        Me.cboEntity.WhereClause = Nothing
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
        Me.cboGroup.Location = New System.Drawing.Point(120, 80)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 8
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(11, 84)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 7
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(11, 108)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 9
        Me.lblEntity.Text = "Entity"
        '
        'cboTransaction
        '
        Me.cboTransaction.AddFormDescription = Nothing
        Me.cboTransaction.AddFormName = Nothing
        Me.cboTransaction.AllowTextValidating = True
        Me.cboTransaction.assemblyName = Nothing
        Me.cboTransaction.BackColor = System.Drawing.Color.Transparent
        Me.cboTransaction.ConnectionString = Nothing
        Me.cboTransaction.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTransaction.DecimalPoint = 0
        Me.cboTransaction.IncludeField = Nothing
        Me.cboTransaction.IncludeID = False
        Me.cboTransaction.Location = New System.Drawing.Point(120, 198)
        Me.cboTransaction.LookupDataBinding = Nothing
        Me.cboTransaction.MaxLength = Nothing
        Me.cboTransaction.Name = "cboTransaction"
        Me.cboTransaction.OrderBy = Nothing
        Me.cboTransaction.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboTransaction.ReturnValue = Nothing
        Me.cboTransaction.RowsPerPage = 0
        Me.cboTransaction.SetQuerry = Nothing
        Me.cboTransaction.Size = New System.Drawing.Size(212, 21)
        Me.cboTransaction.StarRankingField = Nothing
        Me.cboTransaction.TabIndex = 19
        Me.cboTransaction.WhereClause = Nothing
        '
        'lblTransaction
        '
        Me.lblTransaction.AutoSize = True
        Me.lblTransaction.BackColor = System.Drawing.Color.Transparent
        Me.lblTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransaction.Location = New System.Drawing.Point(11, 201)
        Me.lblTransaction.Name = "lblTransaction"
        Me.lblTransaction.Size = New System.Drawing.Size(71, 15)
        Me.lblTransaction.TabIndex = 18
        Me.lblTransaction.Text = "Transaction"
        '
        'cboView
        '
        Me.cboView.AddFormDescription = Nothing
        Me.cboView.AddFormName = Nothing
        Me.cboView.AllowTextValidating = True
        Me.cboView.assemblyName = Nothing
        Me.cboView.BackColor = System.Drawing.Color.Transparent
        Me.cboView.ConnectionString = Nothing
        Me.cboView.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboView.DecimalPoint = 0
        Me.cboView.IncludeField = Nothing
        Me.cboView.IncludeID = False
        Me.cboView.Location = New System.Drawing.Point(119, 222)
        Me.cboView.LookupDataBinding = Nothing
        Me.cboView.MaxLength = Nothing
        Me.cboView.Name = "cboView"
        Me.cboView.OrderBy = Nothing
        Me.cboView.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboView.ReturnValue = Nothing
        Me.cboView.RowsPerPage = 0
        Me.cboView.SetQuerry = Nothing
        Me.cboView.Size = New System.Drawing.Size(212, 21)
        Me.cboView.StarRankingField = Nothing
        Me.cboView.TabIndex = 21
        Me.cboView.WhereClause = Nothing
        '
        'lblView
        '
        Me.lblView.AutoSize = True
        Me.lblView.BackColor = System.Drawing.Color.Transparent
        Me.lblView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblView.Location = New System.Drawing.Point(11, 225)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(33, 15)
        Me.lblView.TabIndex = 20
        Me.lblView.Text = "View"
        '
        'cboCategory
        '
        Me.cboCategory.AddFormDescription = Nothing
        Me.cboCategory.AddFormName = Nothing
        Me.cboCategory.AllowTextValidating = True
        Me.cboCategory.assemblyName = Nothing
        Me.cboCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboCategory.ConnectionString = Nothing
        Me.cboCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCategory.DecimalPoint = 0
        Me.cboCategory.IncludeField = Nothing
        Me.cboCategory.IncludeID = False
        Me.cboCategory.Location = New System.Drawing.Point(120, 174)
        Me.cboCategory.LookupDataBinding = Nothing
        Me.cboCategory.MaxLength = Nothing
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.OrderBy = Nothing
        Me.cboCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboCategory.ReturnValue = Nothing
        Me.cboCategory.RowsPerPage = 0
        Me.cboCategory.SetQuerry = Nothing
        Me.cboCategory.Size = New System.Drawing.Size(212, 21)
        Me.cboCategory.StarRankingField = Nothing
        Me.cboCategory.TabIndex = 17
        Me.cboCategory.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(11, 177)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(55, 15)
        Me.lblLevel.TabIndex = 16
        Me.lblLevel.Text = "Category"
        '
        'cboFromPeriod
        '
        Me.cboFromPeriod.AddFormDescription = Nothing
        Me.cboFromPeriod.AddFormName = Nothing
        Me.cboFromPeriod.AllowTextValidating = True
        Me.cboFromPeriod.assemblyName = Nothing
        Me.cboFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod.ConnectionString = Nothing
        Me.cboFromPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod.DecimalPoint = 0
        Me.cboFromPeriod.IncludeField = Nothing
        Me.cboFromPeriod.IncludeID = False
        Me.cboFromPeriod.Location = New System.Drawing.Point(685, 85)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(212, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 28
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(613, 88)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 27
        Me.lblFromPeriod.Text = "Period"
        '
        'lblReportTypeLine
        '
        Me.lblReportTypeLine.AutoSize = True
        Me.lblReportTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTypeLine.ForeColor = System.Drawing.Color.Gray
        Me.lblReportTypeLine.Location = New System.Drawing.Point(710, 32)
        Me.lblReportTypeLine.Name = "lblReportTypeLine"
        Me.lblReportTypeLine.Size = New System.Drawing.Size(247, 13)
        Me.lblReportTypeLine.TabIndex = 23
        Me.lblReportTypeLine.Text = "________________________________________"
        '
        'rdYearToQuarter
        '
        Me.rdYearToQuarter.AutoSize = True
        Me.rdYearToQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter.Location = New System.Drawing.Point(726, 60)
        Me.rdYearToQuarter.Name = "rdYearToQuarter"
        Me.rdYearToQuarter.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter.TabIndex = 25
        Me.rdYearToQuarter.Text = "Quarterly Report "
        Me.rdYearToQuarter.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod
        '
        Me.rdYearToPeriod.AutoSize = True
        Me.rdYearToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod.Checked = True
        Me.rdYearToPeriod.Location = New System.Drawing.Point(620, 60)
        Me.rdYearToPeriod.Name = "rdYearToPeriod"
        Me.rdYearToPeriod.Size = New System.Drawing.Size(100, 17)
        Me.rdYearToPeriod.TabIndex = 24
        Me.rdYearToPeriod.TabStop = True
        Me.rdYearToPeriod.Text = "Monthly Report "
        Me.rdYearToPeriod.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToPeriod.UseVisualStyleBackColor = False
        '
        'rdYearToDate
        '
        Me.rdYearToDate.AutoSize = True
        Me.rdYearToDate.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate.Location = New System.Drawing.Point(837, 60)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate.TabIndex = 26
        Me.rdYearToDate.Text = "Year to date Report"
        Me.rdYearToDate.UseVisualStyleBackColor = False
        '
        'lblReportType
        '
        Me.lblReportType.AutoSize = True
        Me.lblReportType.BackColor = System.Drawing.Color.Transparent
        Me.lblReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReportType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReportType.Location = New System.Drawing.Point(608, 34)
        Me.lblReportType.Name = "lblReportType"
        Me.lblReportType.Size = New System.Drawing.Size(84, 15)
        Me.lblReportType.TabIndex = 22
        Me.lblReportType.Text = "Report Type"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(723, 114)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(235, 13)
        Me.lblFilterOptionLine.TabIndex = 30
        Me.lblFilterOptionLine.Text = "______________________________________"
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(612, 116)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 29
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'chkShowHideCol
        '
        Me.chkShowHideCol.AutoSize = True
        Me.chkShowHideCol.BackColor = System.Drawing.Color.Transparent
        Me.chkShowHideCol.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowHideCol.Location = New System.Drawing.Point(615, 214)
        Me.chkShowHideCol.Name = "chkShowHideCol"
        Me.chkShowHideCol.Size = New System.Drawing.Size(142, 19)
        Me.chkShowHideCol.TabIndex = 34
        Me.chkShowHideCol.Text = "Show hidden column"
        Me.chkShowHideCol.UseVisualStyleBackColor = False
        '
        'chkTranxAlternateText
        '
        Me.chkTranxAlternateText.AutoSize = True
        Me.chkTranxAlternateText.BackColor = System.Drawing.Color.Transparent
        Me.chkTranxAlternateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTranxAlternateText.Location = New System.Drawing.Point(615, 189)
        Me.chkTranxAlternateText.Name = "chkTranxAlternateText"
        Me.chkTranxAlternateText.Size = New System.Drawing.Size(176, 19)
        Me.chkTranxAlternateText.TabIndex = 33
        Me.chkTranxAlternateText.Text = "Transaction in alternate text"
        Me.chkTranxAlternateText.UseVisualStyleBackColor = False
        '
        'chkCategoryAlternateText
        '
        Me.chkCategoryAlternateText.AutoSize = True
        Me.chkCategoryAlternateText.BackColor = System.Drawing.Color.Transparent
        Me.chkCategoryAlternateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoryAlternateText.Location = New System.Drawing.Point(615, 164)
        Me.chkCategoryAlternateText.Name = "chkCategoryAlternateText"
        Me.chkCategoryAlternateText.Size = New System.Drawing.Size(160, 19)
        Me.chkCategoryAlternateText.TabIndex = 32
        Me.chkCategoryAlternateText.Text = "Category in alternate text"
        Me.chkCategoryAlternateText.UseVisualStyleBackColor = False
        '
        'chkShowHiddenDesc
        '
        Me.chkShowHiddenDesc.AutoSize = True
        Me.chkShowHiddenDesc.BackColor = System.Drawing.Color.Transparent
        Me.chkShowHiddenDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowHiddenDesc.Location = New System.Drawing.Point(814, 163)
        Me.chkShowHiddenDesc.Name = "chkShowHiddenDesc"
        Me.chkShowHiddenDesc.Size = New System.Drawing.Size(161, 19)
        Me.chkShowHiddenDesc.TabIndex = 36
        Me.chkShowHiddenDesc.Text = "Show hidden description"
        Me.chkShowHiddenDesc.UseVisualStyleBackColor = False
        '
        'chkShowHiddenRow
        '
        Me.chkShowHiddenRow.AutoSize = True
        Me.chkShowHiddenRow.BackColor = System.Drawing.Color.Transparent
        Me.chkShowHiddenRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowHiddenRow.Location = New System.Drawing.Point(813, 138)
        Me.chkShowHiddenRow.Name = "chkShowHiddenRow"
        Me.chkShowHiddenRow.Size = New System.Drawing.Size(121, 19)
        Me.chkShowHiddenRow.TabIndex = 35
        Me.chkShowHiddenRow.Text = "Show hidden row"
        Me.chkShowHiddenRow.UseVisualStyleBackColor = False
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero.Location = New System.Drawing.Point(615, 139)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 31
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        Me.chkRemoveZero.UseVisualStyleBackColor = False
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(512, 56)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 6
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Rpt_Package_NTFS_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1014, 581)
        Me.Name = "Rpt_Package_NTFS_Batch"
        Me.Text = "Rpt_Package_NTFS_Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkDoNotRemove As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblDirectory As System.Windows.Forms.Label
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents chkDefaultName As System.Windows.Forms.CheckBox
    Friend WithEvents txtSuffix As DrateTix.FMerge_TextBox
    Friend WithEvents lblSuffix As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboTransaction As DrateTix.FMerge_LookUp
    Friend WithEvents lblTransaction As System.Windows.Forms.Label
    Friend WithEvents cboView As DrateTix.FMerge_LookUp
    Friend WithEvents lblView As System.Windows.Forms.Label
    Friend WithEvents cboCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblReportTypeLine As System.Windows.Forms.Label
    Friend WithEvents rdYearToQuarter As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
    Friend WithEvents lblReportType As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents chkShowHideCol As System.Windows.Forms.CheckBox
    Friend WithEvents chkTranxAlternateText As System.Windows.Forms.CheckBox
    Friend WithEvents chkCategoryAlternateText As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowHiddenDesc As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowHiddenRow As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
