<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_TBRawData_Conveter
    Inherits DrateTix.bsFormSingle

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
        Me.lblBatchName = New System.Windows.Forms.Label
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblExportLocation = New System.Windows.Forms.Label
        Me.btnBrowseExport = New System.Windows.Forms.Button
        Me.txtExportLocation = New DrateTix.FMerge_TextBox
        Me.lblImportLocation = New System.Windows.Forms.Label
        Me.btnBrowseImport = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.lblDetail = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnUseTBFormatProfile = New VbPowerPack.ImageButton
        Me.chkUseTBFormatProfile = New System.Windows.Forms.CheckBox
        Me.lblRoudDiffThres = New System.Windows.Forms.Label
        Me.LabelDefineTBSep = New System.Windows.Forms.Label
        Me.txtMaxThres = New DrateTix.FMerge_NumberBox
        Me.txtMinThres = New DrateTix.FMerge_NumberBox
        Me.lblMaxThres = New System.Windows.Forms.Label
        Me.lblMinThres = New System.Windows.Forms.Label
        Me.txtPrefix = New DrateTix.FMerge_TextBox
        Me.lblPrefix = New System.Windows.Forms.Label
        Me.txtStartRow = New DrateTix.FMerge_NumberBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblCredit = New System.Windows.Forms.Label
        Me.txtCredit = New DrateTix.FMerge_TextBox
        Me.lblDebit = New System.Windows.Forms.Label
        Me.txtDebit = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblAccountCode = New System.Windows.Forms.Label
        Me.txtAccountCode = New DrateTix.FMerge_TextBox
        Me.lblStartRow = New System.Windows.Forms.Label
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.chkSameAsImport = New System.Windows.Forms.CheckBox
        Me.lblDetailSep = New System.Windows.Forms.Label
        Me.chkExcludeZeroAmtNotRE = New System.Windows.Forms.CheckBox
        Me.chkDoNotExport = New System.Windows.Forms.CheckBox
        Me.btnAISelect = New System.Windows.Forms.Button
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.btnSetDefaultDir)
        Me.bpnlBsForm.Controls.Add(Me.btnUseTBFormatProfile)
        Me.bpnlBsForm.Controls.Add(Me.chkUseTBFormatProfile)
        Me.bpnlBsForm.Controls.Add(Me.btnAISelect)
        Me.bpnlBsForm.Controls.Add(Me.chkDoNotExport)
        Me.bpnlBsForm.Controls.Add(Me.txtMaxThres)
        Me.bpnlBsForm.Controls.Add(Me.lblRoudDiffThres)
        Me.bpnlBsForm.Controls.Add(Me.txtMinThres)
        Me.bpnlBsForm.Controls.Add(Me.chkExcludeZeroAmtNotRE)
        Me.bpnlBsForm.Controls.Add(Me.lblMaxThres)
        Me.bpnlBsForm.Controls.Add(Me.LabelDefineTBSep)
        Me.bpnlBsForm.Controls.Add(Me.lblMinThres)
        Me.bpnlBsForm.Controls.Add(Me.lblDetailSep)
        Me.bpnlBsForm.Controls.Add(Me.txtPrefix)
        Me.bpnlBsForm.Controls.Add(Me.chkSameAsImport)
        Me.bpnlBsForm.Controls.Add(Me.lblPrefix)
        Me.bpnlBsForm.Controls.Add(Me.chkAll)
        Me.bpnlBsForm.Controls.Add(Me.txtStartRow)
        Me.bpnlBsForm.Controls.Add(Me.lblCredit)
        Me.bpnlBsForm.Controls.Add(Me.txtCredit)
        Me.bpnlBsForm.Controls.Add(Me.dgvDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblDebit)
        Me.bpnlBsForm.Controls.Add(Me.chkShowAll)
        Me.bpnlBsForm.Controls.Add(Me.txtDebit)
        Me.bpnlBsForm.Controls.Add(Me.lblDetail)
        Me.bpnlBsForm.Controls.Add(Me.lblDescription)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.txtDescription)
        Me.bpnlBsForm.Controls.Add(Me.Label5)
        Me.bpnlBsForm.Controls.Add(Me.lblAccountCode)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowseExport)
        Me.bpnlBsForm.Controls.Add(Me.txtAccountCode)
        Me.bpnlBsForm.Controls.Add(Me.txtExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblStartRow)
        Me.bpnlBsForm.Controls.Add(Me.lblImportLocation)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowseImport)
        Me.bpnlBsForm.Controls.Add(Me.txtImportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblBatchName)
        Me.bpnlBsForm.Controls.Add(Me.cboBatch)
        Me.bpnlBsForm.Controls.Add(Me.ShapeContainer1)
        Me.bpnlBsForm.Size = New System.Drawing.Size(800, 576)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ShapeContainer1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboBatch, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblBatchName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtImportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowseImport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblImportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblStartRow, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtAccountCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowseExport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblAccountCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtDebit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDebit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCredit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCredit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtStartRow, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAll, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPrefix, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSameAsImport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPrefix, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetailSep, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblMinThres, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.LabelDefineTBSep, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblMaxThres, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkExcludeZeroAmtNotRE, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtMinThres, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblRoudDiffThres, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtMaxThres, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkDoNotExport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnAISelect, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkUseTBFormatProfile, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnUseTBFormatProfile, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnSetDefaultDir, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = True
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.ShowSaveNNewButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(800, 25)
        Me.tlbBsForm.TabIndex = 42
        '
        'lblBatchName
        '
        Me.lblBatchName.AutoSize = True
        Me.lblBatchName.BackColor = System.Drawing.Color.Transparent
        Me.lblBatchName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatchName.Location = New System.Drawing.Point(14, 35)
        Me.lblBatchName.Name = "lblBatchName"
        Me.lblBatchName.Size = New System.Drawing.Size(75, 15)
        Me.lblBatchName.TabIndex = 1
        Me.lblBatchName.Text = "Batch Name"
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
        Me.cboBatch.Location = New System.Drawing.Point(122, 32)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(264, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 2
        Me.cboBatch.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(450, 35)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 3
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
        Me.cboPeriod.Location = New System.Drawing.Point(504, 32)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(273, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 4
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(14, 86)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(95, 15)
        Me.lblExportLocation.TabIndex = 10
        Me.lblExportLocation.Text = "Export Location "
        '
        'btnBrowseExport
        '
        Me.btnBrowseExport.Location = New System.Drawing.Point(539, 82)
        Me.btnBrowseExport.Name = "btnBrowseExport"
        Me.btnBrowseExport.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseExport.TabIndex = 12
        Me.btnBrowseExport.Text = "..."
        Me.btnBrowseExport.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Location = New System.Drawing.Point(121, 84)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.ReadOnly = True
        Me.txtExportLocation.Size = New System.Drawing.Size(416, 20)
        Me.txtExportLocation.TabIndex = 11
        '
        'lblImportLocation
        '
        Me.lblImportLocation.AutoSize = True
        Me.lblImportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblImportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportLocation.Location = New System.Drawing.Point(14, 61)
        Me.lblImportLocation.Name = "lblImportLocation"
        Me.lblImportLocation.Size = New System.Drawing.Size(95, 15)
        Me.lblImportLocation.TabIndex = 5
        Me.lblImportLocation.Text = "Import Location "
        '
        'btnBrowseImport
        '
        Me.btnBrowseImport.Location = New System.Drawing.Point(539, 58)
        Me.btnBrowseImport.Name = "btnBrowseImport"
        Me.btnBrowseImport.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseImport.TabIndex = 7
        Me.btnBrowseImport.Text = "..."
        Me.btnBrowseImport.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(122, 58)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(415, 20)
        Me.txtImportLocation.TabIndex = 6
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.BackColor = System.Drawing.Color.Transparent
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(14, 232)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 36
        Me.lblDetail.Text = "Details"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer))
        Me.chkShowAll.Location = New System.Drawing.Point(702, 246)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(70, 17)
        Me.chkShowAll.TabIndex = 40
        Me.chkShowAll.Text = "Select All"
        Me.chkShowAll.UseVisualStyleBackColor = False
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
        Me.dgvDetails.Location = New System.Drawing.Point(5, 269)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(792, 304)
        Me.dgvDetails.TabIndex = 41
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 15)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Start Row"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(19, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 15)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Account Code"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(173, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Description"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(305, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 15)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Debit"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(407, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 15)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Credit"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(19, 71)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 15)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Prefix"
        '
        'btnUseTBFormatProfile
        '
        Me.btnUseTBFormatProfile.BackColor = System.Drawing.Color.Transparent
        Me.btnUseTBFormatProfile.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnUseTBFormatProfile.Location = New System.Drawing.Point(455, 142)
        Me.btnUseTBFormatProfile.Name = "btnUseTBFormatProfile"
        Me.btnUseTBFormatProfile.NormalImage = Global.ValsaNo.My.Resources.Resources.M_SysConfig_32
        Me.btnUseTBFormatProfile.Size = New System.Drawing.Size(125, 32)
        Me.btnUseTBFormatProfile.SizeMode = VbPowerPack.ImageButtonSizeMode.AutosizeToImage
        Me.btnUseTBFormatProfile.TabIndex = 28
        Me.btnUseTBFormatProfile.TabStop = False
        Me.btnUseTBFormatProfile.Text = "TB Format Profile"
        Me.btnUseTBFormatProfile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkUseTBFormatProfile
        '
        Me.chkUseTBFormatProfile.AutoSize = True
        Me.chkUseTBFormatProfile.BackColor = System.Drawing.Color.Transparent
        Me.chkUseTBFormatProfile.Location = New System.Drawing.Point(455, 185)
        Me.chkUseTBFormatProfile.Name = "chkUseTBFormatProfile"
        Me.chkUseTBFormatProfile.Size = New System.Drawing.Size(129, 17)
        Me.chkUseTBFormatProfile.TabIndex = 29
        Me.chkUseTBFormatProfile.Text = "Use TB Format Profile"
        Me.chkUseTBFormatProfile.UseVisualStyleBackColor = False
        '
        'lblRoudDiffThres
        '
        Me.lblRoudDiffThres.AutoSize = True
        Me.lblRoudDiffThres.BackColor = System.Drawing.Color.Transparent
        Me.lblRoudDiffThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRoudDiffThres.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRoudDiffThres.Location = New System.Drawing.Point(607, 133)
        Me.lblRoudDiffThres.Name = "lblRoudDiffThres"
        Me.lblRoudDiffThres.Size = New System.Drawing.Size(163, 15)
        Me.lblRoudDiffThres.TabIndex = 30
        Me.lblRoudDiffThres.Text = "Rounding Diff Threshold"
        '
        'LabelDefineTBSep
        '
        Me.LabelDefineTBSep.AutoSize = True
        Me.LabelDefineTBSep.BackColor = System.Drawing.Color.Transparent
        Me.LabelDefineTBSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDefineTBSep.ForeColor = System.Drawing.Color.Gray
        Me.LabelDefineTBSep.Location = New System.Drawing.Point(234, 115)
        Me.LabelDefineTBSep.Name = "LabelDefineTBSep"
        Me.LabelDefineTBSep.Size = New System.Drawing.Size(350, 15)
        Me.LabelDefineTBSep.TabIndex = 15
        Me.LabelDefineTBSep.Text = "_________________________________________________"
        '
        'txtMaxThres
        '
        Me.txtMaxThres.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMaxThres.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMaxThres.DecimalPoint = 2
        Me.txtMaxThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxThres.Location = New System.Drawing.Point(710, 187)
        Me.txtMaxThres.Name = "txtMaxThres"
        Me.txtMaxThres.Size = New System.Drawing.Size(75, 21)
        Me.txtMaxThres.TabIndex = 34
        Me.txtMaxThres.Text = "0"
        Me.txtMaxThres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMinThres
        '
        Me.txtMinThres.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtMinThres.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMinThres.DecimalPoint = 2
        Me.txtMinThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinThres.Location = New System.Drawing.Point(710, 163)
        Me.txtMinThres.Name = "txtMinThres"
        Me.txtMinThres.Size = New System.Drawing.Size(75, 21)
        Me.txtMinThres.TabIndex = 32
        Me.txtMinThres.Text = "0"
        Me.txtMinThres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMaxThres
        '
        Me.lblMaxThres.AutoSize = True
        Me.lblMaxThres.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxThres.Location = New System.Drawing.Point(616, 190)
        Me.lblMaxThres.Name = "lblMaxThres"
        Me.lblMaxThres.Size = New System.Drawing.Size(89, 15)
        Me.lblMaxThres.TabIndex = 33
        Me.lblMaxThres.Text = "Max Threshold"
        '
        'lblMinThres
        '
        Me.lblMinThres.AutoSize = True
        Me.lblMinThres.BackColor = System.Drawing.Color.Transparent
        Me.lblMinThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinThres.Location = New System.Drawing.Point(616, 166)
        Me.lblMinThres.Name = "lblMinThres"
        Me.lblMinThres.Size = New System.Drawing.Size(86, 15)
        Me.lblMinThres.TabIndex = 31
        Me.lblMinThres.Text = "Min Threshold"
        '
        'txtPrefix
        '
        Me.txtPrefix.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPrefix.Location = New System.Drawing.Point(101, 190)
        Me.txtPrefix.MaxLength = 20
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(115, 20)
        Me.txtPrefix.TabIndex = 27
        Me.txtPrefix.Text = "TB"
        '
        'lblPrefix
        '
        Me.lblPrefix.AutoSize = True
        Me.lblPrefix.BackColor = System.Drawing.Color.Transparent
        Me.lblPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrefix.Location = New System.Drawing.Point(14, 191)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(38, 15)
        Me.lblPrefix.TabIndex = 26
        Me.lblPrefix.Text = "Prefix"
        '
        'txtStartRow
        '
        Me.txtStartRow.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtStartRow.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtStartRow.DecimalPoint = 0
        Me.txtStartRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartRow.Location = New System.Drawing.Point(101, 142)
        Me.txtStartRow.MaxLength = 2
        Me.txtStartRow.Name = "txtStartRow"
        Me.txtStartRow.Size = New System.Drawing.Size(37, 21)
        Me.txtStartRow.TabIndex = 17
        Me.txtStartRow.Text = "0"
        Me.txtStartRow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label5.Location = New System.Drawing.Point(14, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(214, 15)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Define TB Column (E.g. A,B,C,D)"
        '
        'lblCredit
        '
        Me.lblCredit.AutoSize = True
        Me.lblCredit.BackColor = System.Drawing.Color.Transparent
        Me.lblCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredit.Location = New System.Drawing.Point(358, 169)
        Me.lblCredit.Name = "lblCredit"
        Me.lblCredit.Size = New System.Drawing.Size(39, 15)
        Me.lblCredit.TabIndex = 24
        Me.lblCredit.Text = "Credit"
        '
        'txtCredit
        '
        Me.txtCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCredit.Location = New System.Drawing.Point(398, 167)
        Me.txtCredit.MaxLength = 1
        Me.txtCredit.Name = "txtCredit"
        Me.txtCredit.Size = New System.Drawing.Size(37, 20)
        Me.txtCredit.TabIndex = 25
        '
        'lblDebit
        '
        Me.lblDebit.AutoSize = True
        Me.lblDebit.BackColor = System.Drawing.Color.Transparent
        Me.lblDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebit.Location = New System.Drawing.Point(267, 169)
        Me.lblDebit.Name = "lblDebit"
        Me.lblDebit.Size = New System.Drawing.Size(36, 15)
        Me.lblDebit.TabIndex = 22
        Me.lblDebit.Text = "Debit"
        '
        'txtDebit
        '
        Me.txtDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDebit.Location = New System.Drawing.Point(307, 167)
        Me.txtDebit.MaxLength = 1
        Me.txtDebit.Name = "txtDebit"
        Me.txtDebit.Size = New System.Drawing.Size(37, 20)
        Me.txtDebit.TabIndex = 23
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(147, 168)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 20
        Me.lblDescription.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(217, 166)
        Me.txtDescription.MaxLength = 1
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(37, 20)
        Me.txtDescription.TabIndex = 21
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.BackColor = System.Drawing.Color.Transparent
        Me.lblAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountCode.Location = New System.Drawing.Point(14, 167)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(82, 15)
        Me.lblAccountCode.TabIndex = 18
        Me.lblAccountCode.Text = "Account Code"
        '
        'txtAccountCode
        '
        Me.txtAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccountCode.Location = New System.Drawing.Point(101, 166)
        Me.txtAccountCode.MaxLength = 1
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.Size = New System.Drawing.Size(37, 20)
        Me.txtAccountCode.TabIndex = 19
        '
        'lblStartRow
        '
        Me.lblStartRow.AutoSize = True
        Me.lblStartRow.BackColor = System.Drawing.Color.Transparent
        Me.lblStartRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartRow.Location = New System.Drawing.Point(14, 144)
        Me.lblStartRow.Name = "lblStartRow"
        Me.lblStartRow.Size = New System.Drawing.Size(60, 15)
        Me.lblStartRow.TabIndex = 16
        Me.lblStartRow.Text = "Start Row"
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer))
        Me.chkAll.Location = New System.Drawing.Point(621, 246)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(67, 17)
        Me.chkAll.TabIndex = 39
        Me.chkAll.Text = "Show All"
        Me.chkAll.UseVisualStyleBackColor = False
        '
        'chkSameAsImport
        '
        Me.chkSameAsImport.AutoSize = True
        Me.chkSameAsImport.BackColor = System.Drawing.Color.Transparent
        Me.chkSameAsImport.Location = New System.Drawing.Point(589, 87)
        Me.chkSameAsImport.Name = "chkSameAsImport"
        Me.chkSameAsImport.Size = New System.Drawing.Size(143, 17)
        Me.chkSameAsImport.TabIndex = 13
        Me.chkSameAsImport.Text = "Same as Import Location"
        Me.chkSameAsImport.UseVisualStyleBackColor = False
        '
        'lblDetailSep
        '
        Me.lblDetailSep.AutoSize = True
        Me.lblDetailSep.BackColor = System.Drawing.Color.Transparent
        Me.lblDetailSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailSep.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailSep.Location = New System.Drawing.Point(72, 229)
        Me.lblDetailSep.Name = "lblDetailSep"
        Me.lblDetailSep.Size = New System.Drawing.Size(707, 15)
        Me.lblDetailSep.TabIndex = 37
        Me.lblDetailSep.Text = "____________________________________________________________________________________________________"
        '
        'chkExcludeZeroAmtNotRE
        '
        Me.chkExcludeZeroAmtNotRE.AutoSize = True
        Me.chkExcludeZeroAmtNotRE.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeZeroAmtNotRE.Location = New System.Drawing.Point(364, 219)
        Me.chkExcludeZeroAmtNotRE.Name = "chkExcludeZeroAmtNotRE"
        Me.chkExcludeZeroAmtNotRE.Size = New System.Drawing.Size(405, 17)
        Me.chkExcludeZeroAmtNotRE.TabIndex = 35
        Me.chkExcludeZeroAmtNotRE.Text = "Remove account codes with zero balance (N/A to Retained Earnings acc code)"
        Me.chkExcludeZeroAmtNotRE.UseVisualStyleBackColor = False
        '
        'chkDoNotExport
        '
        Me.chkDoNotExport.AutoSize = True
        Me.chkDoNotExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer))
        Me.chkDoNotExport.Location = New System.Drawing.Point(444, 246)
        Me.chkDoNotExport.Name = "chkDoNotExport"
        Me.chkDoNotExport.Size = New System.Drawing.Size(158, 17)
        Me.chkDoNotExport.TabIndex = 38
        Me.chkDoNotExport.Text = "Do not export converted TB"
        Me.chkDoNotExport.UseVisualStyleBackColor = False
        '
        'btnAISelect
        '
        Me.btnAISelect.Location = New System.Drawing.Point(666, 58)
        Me.btnAISelect.Name = "btnAISelect"
        Me.btnAISelect.Size = New System.Drawing.Size(75, 23)
        Me.btnAISelect.TabIndex = 9
        Me.btnAISelect.Text = "AI Select"
        Me.btnAISelect.UseVisualStyleBackColor = True
        '
        'LineShape2
        '
        Me.LineShape2.BorderColor = System.Drawing.Color.DarkGray
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 449
        Me.LineShape2.X2 = 449
        Me.LineShape2.Y1 = 135
        Me.LineShape2.Y2 = 213
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1, Me.LineShape2})
        Me.ShapeContainer1.Size = New System.Drawing.Size(800, 576)
        Me.ShapeContainer1.TabIndex = 23
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.DarkGray
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 585
        Me.LineShape1.X2 = 585
        Me.LineShape1.Y1 = 135
        Me.LineShape1.Y2 = 213
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(576, 59)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 8
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Trx_TBRawData_Conveter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 576)
        Me.Name = "Trx_TBRawData_Conveter"
        Me.Text = "Trx_TBRawData_Conveter"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblBatchName As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
    Friend WithEvents btnBrowseExport As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblImportLocation As System.Windows.Forms.Label
    Friend WithEvents btnBrowseImport As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPrefix As DrateTix.FMerge_TextBox
    Friend WithEvents lblPrefix As System.Windows.Forms.Label
    Friend WithEvents txtStartRow As DrateTix.FMerge_NumberBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblCredit As System.Windows.Forms.Label
    Friend WithEvents txtCredit As DrateTix.FMerge_TextBox
    Friend WithEvents lblDebit As System.Windows.Forms.Label
    Friend WithEvents txtDebit As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents txtAccountCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblStartRow As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkSameAsImport As System.Windows.Forms.CheckBox
    Friend WithEvents txtMaxThres As DrateTix.FMerge_NumberBox
    Friend WithEvents txtMinThres As DrateTix.FMerge_NumberBox
    Friend WithEvents lblMaxThres As System.Windows.Forms.Label
    Friend WithEvents lblMinThres As System.Windows.Forms.Label
    Friend WithEvents LabelDefineTBSep As System.Windows.Forms.Label
    Friend WithEvents lblDetailSep As System.Windows.Forms.Label
    Friend WithEvents lblRoudDiffThres As System.Windows.Forms.Label
    Friend WithEvents chkExcludeZeroAmtNotRE As System.Windows.Forms.CheckBox
    Friend WithEvents chkDoNotExport As System.Windows.Forms.CheckBox
    Friend WithEvents btnAISelect As System.Windows.Forms.Button
    Friend WithEvents chkUseTBFormatProfile As System.Windows.Forms.CheckBox
    Friend WithEvents btnUseTBFormatProfile As VbPowerPack.ImageButton
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button

End Class
