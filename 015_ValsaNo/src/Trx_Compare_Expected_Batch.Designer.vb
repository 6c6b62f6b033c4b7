<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Compare_Expected_Batch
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.chkAllowReimport = New System.Windows.Forms.CheckBox
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblBatch = New System.Windows.Forms.Label
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.lblDirectory = New System.Windows.Forms.Label
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.lblDetail = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.pnlBatch = New System.Windows.Forms.Panel
        Me.rdnExport = New System.Windows.Forms.RadioButton
        Me.rdnImport = New System.Windows.Forms.RadioButton
        Me.cboVersion = New DrateTix.FMerge_LookUp
        Me.lblVersion = New System.Windows.Forms.Label
        Me.btnAISelect = New System.Windows.Forms.Button
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBatch.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(979, 547)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(971, 521)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(971, 521)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.btnAISelect)
        Me.bpnlTabPage.Controls.Add(Me.cboVersion)
        Me.bpnlTabPage.Controls.Add(Me.lblVersion)
        Me.bpnlTabPage.Controls.Add(Me.pnlBatch)
        Me.bpnlTabPage.Controls.Add(Me.chkAllowReimport)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.ChkAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblBatch)
        Me.bpnlTabPage.Controls.Add(Me.cboBatch)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.txtImportLocation)
        Me.bpnlTabPage.Controls.Add(Me.lblDirectory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(965, 515)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDirectory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtImportLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAllowReimport, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblVersion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboVersion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnAISelect, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(965, 25)
        Me.tlbBsForm.TabIndex = 18
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(979, 547)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(965, 515)
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'chkAllowReimport
        '
        Me.chkAllowReimport.AutoSize = True
        Me.chkAllowReimport.Location = New System.Drawing.Point(801, 113)
        Me.chkAllowReimport.Name = "chkAllowReimport"
        Me.chkAllowReimport.Size = New System.Drawing.Size(147, 17)
        Me.chkAllowReimport.TabIndex = 12
        Me.chkAllowReimport.Text = "Overwrite existing records"
        Me.chkAllowReimport.UseVisualStyleBackColor = True
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(641, 63)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 10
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
        Me.cboPeriod.Location = New System.Drawing.Point(736, 59)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(200, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 11
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblBatch
        '
        Me.lblBatch.AutoSize = True
        Me.lblBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatch.Location = New System.Drawing.Point(11, 63)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(103, 15)
        Me.lblBatch.TabIndex = 3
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
        Me.cboBatch.Location = New System.Drawing.Point(142, 59)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(255, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 4
        Me.cboBatch.WhereClause = Nothing
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(504, 80)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 7
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(142, 83)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 6
        '
        'lblDirectory
        '
        Me.lblDirectory.AutoSize = True
        Me.lblDirectory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirectory.Location = New System.Drawing.Point(11, 86)
        Me.lblDirectory.Name = "lblDirectory"
        Me.lblDirectory.Size = New System.Drawing.Size(97, 15)
        Me.lblDirectory.TabIndex = 5
        Me.lblDirectory.Text = "Default Directory"
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(801, 139)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 15
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(59, 133)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(728, 15)
        Me.lblDetailLine.TabIndex = 14
        Me.lblDetailLine.Text = "_______________________________________________________________________________________________________"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(873, 139)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 16
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(11, 137)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 13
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
        Me.dgvDetails.Location = New System.Drawing.Point(3, 160)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(956, 348)
        Me.dgvDetails.TabIndex = 17
        '
        'pnlBatch
        '
        Me.pnlBatch.Controls.Add(Me.rdnExport)
        Me.pnlBatch.Controls.Add(Me.rdnImport)
        Me.pnlBatch.Location = New System.Drawing.Point(12, 33)
        Me.pnlBatch.Name = "pnlBatch"
        Me.pnlBatch.Size = New System.Drawing.Size(182, 21)
        Me.pnlBatch.TabIndex = 1
        '
        'rdnExport
        '
        Me.rdnExport.AutoSize = True
        Me.rdnExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.rdnExport.Location = New System.Drawing.Point(69, 1)
        Me.rdnExport.Name = "rdnExport"
        Me.rdnExport.Size = New System.Drawing.Size(60, 19)
        Me.rdnExport.TabIndex = 2
        Me.rdnExport.Text = "Export"
        Me.rdnExport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdnExport.UseVisualStyleBackColor = True
        '
        'rdnImport
        '
        Me.rdnImport.AutoSize = True
        Me.rdnImport.Checked = True
        Me.rdnImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.rdnImport.Location = New System.Drawing.Point(3, 1)
        Me.rdnImport.Name = "rdnImport"
        Me.rdnImport.Size = New System.Drawing.Size(60, 19)
        Me.rdnImport.TabIndex = 1
        Me.rdnImport.TabStop = True
        Me.rdnImport.Text = "Import"
        Me.rdnImport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdnImport.UseVisualStyleBackColor = True
        '
        'cboVersion
        '
        Me.cboVersion.AddFormDescription = ""
        Me.cboVersion.AddFormName = ""
        Me.cboVersion.AllowTextValidating = True
        Me.cboVersion.assemblyName = ""
        Me.cboVersion.BackColor = System.Drawing.Color.Transparent
        Me.cboVersion.ConnectionString = Nothing
        Me.cboVersion.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboVersion.DecimalPoint = 0
        Me.cboVersion.IncludeField = Nothing
        Me.cboVersion.IncludeID = False
        Me.cboVersion.Location = New System.Drawing.Point(142, 106)
        Me.cboVersion.LookupDataBinding = Nothing
        Me.cboVersion.MaxLength = Nothing
        Me.cboVersion.Name = "cboVersion"
        Me.cboVersion.OrderBy = Nothing
        Me.cboVersion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboVersion.ReturnValue = Nothing
        Me.cboVersion.RowsPerPage = 0
        Me.cboVersion.SetQuerry = Nothing
        Me.cboVersion.Size = New System.Drawing.Size(300, 21)
        Me.cboVersion.StarRankingField = Nothing
        Me.cboVersion.TabIndex = 9
        Me.cboVersion.WhereClause = Nothing
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(11, 110)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblVersion.TabIndex = 8
        Me.lblVersion.Text = "Version"
        '
        'btnAISelect
        '
        Me.btnAISelect.Location = New System.Drawing.Point(540, 80)
        Me.btnAISelect.Name = "btnAISelect"
        Me.btnAISelect.Size = New System.Drawing.Size(75, 23)
        Me.btnAISelect.TabIndex = 7
        Me.btnAISelect.Text = "AI Select"
        Me.btnAISelect.UseVisualStyleBackColor = True
        '
        'Trx_Compare_Expected_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 547)
        Me.Name = "Trx_Compare_Expected_Batch"
        Me.Text = "Trx_Compare_Expected_Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBatch.ResumeLayout(False)
        Me.pnlBatch.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkAllowReimport As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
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
    Friend WithEvents pnlBatch As System.Windows.Forms.Panel
    Friend WithEvents rdnExport As System.Windows.Forms.RadioButton
    Friend WithEvents rdnImport As System.Windows.Forms.RadioButton
    Friend WithEvents cboVersion As DrateTix.FMerge_LookUp
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnAISelect As System.Windows.Forms.Button
End Class
