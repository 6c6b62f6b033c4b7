<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_COAMapExtend_Batch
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.chkAllowReimport = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtImportLocation = New DrateTix.FMerge_TextBox()
        Me.lblDirectory = New System.Windows.Forms.Label()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.chkEffectiveCOA = New System.Windows.Forms.CheckBox()
        Me.lblTargetGroupFile = New System.Windows.Forms.Label()
        Me.cboTargetGroupFile = New DrateTix.FMerge_LookUp()
        Me.cboYear = New DrateTix.FMerge_LookUp()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.cboEntityType = New DrateTix.FMerge_LookUp()
        Me.lblEntityType = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.ChkAll = New System.Windows.Forms.CheckBox()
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
        Me.bpnlTabPage.Controls.Add(Me.ChkAll)
        Me.bpnlTabPage.Controls.Add(Me.lblNote)
        Me.bpnlTabPage.Controls.Add(Me.cboEntityType)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityType)
        Me.bpnlTabPage.Controls.Add(Me.cboYear)
        Me.bpnlTabPage.Controls.Add(Me.lblYear)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblTargetGroupFile)
        Me.bpnlTabPage.Controls.Add(Me.cboTargetGroupFile)
        Me.bpnlTabPage.Controls.Add(Me.chkEffectiveCOA)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.chkAllowReimport)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.txtImportLocation)
        Me.bpnlTabPage.Controls.Add(Me.lblDirectory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(965, 515)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDirectory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtImportLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAllowReimport, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkEffectiveCOA, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboTargetGroupFile, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTargetGroupFile, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntityType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNote, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(965, 25)
        Me.tlbBsForm.TabIndex = 22
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(979, 547)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(965, 515)
        '
        'chkAllowReimport
        '
        Me.chkAllowReimport.AutoSize = True
        Me.chkAllowReimport.Location = New System.Drawing.Point(649, 160)
        Me.chkAllowReimport.Name = "chkAllowReimport"
        Me.chkAllowReimport.Size = New System.Drawing.Size(147, 17)
        Me.chkAllowReimport.TabIndex = 17
        Me.chkAllowReimport.Text = "Overwrite existing records"
        Me.chkAllowReimport.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(521, 76)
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
        Me.txtImportLocation.Location = New System.Drawing.Point(159, 77)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 4
        '
        'lblDirectory
        '
        Me.lblDirectory.AutoSize = True
        Me.lblDirectory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirectory.Location = New System.Drawing.Point(11, 81)
        Me.lblDirectory.Name = "lblDirectory"
        Me.lblDirectory.Size = New System.Drawing.Size(146, 15)
        Me.lblDirectory.TabIndex = 3
        Me.lblDirectory.Text = "Error Log Export Location"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(59, 154)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(574, 15)
        Me.lblDetailLine.TabIndex = 16
        Me.lblDetailLine.Text = "_________________________________________________________________________________"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(873, 160)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 19
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(11, 158)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 15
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
        Me.dgvDetails.Location = New System.Drawing.Point(3, 183)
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
        Me.dgvDetails.Size = New System.Drawing.Size(950, 279)
        Me.dgvDetails.TabIndex = 20
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(11, 56)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(78, 15)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Source Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(159, 53)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.WhereClause = Nothing
        '
        'chkEffectiveCOA
        '
        Me.chkEffectiveCOA.AutoSize = True
        Me.chkEffectiveCOA.BackColor = System.Drawing.Color.Transparent
        Me.chkEffectiveCOA.Checked = True
        Me.chkEffectiveCOA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEffectiveCOA.Enabled = False
        Me.chkEffectiveCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEffectiveCOA.Location = New System.Drawing.Point(570, 31)
        Me.chkEffectiveCOA.Name = "chkEffectiveCOA"
        Me.chkEffectiveCOA.Size = New System.Drawing.Size(193, 19)
        Me.chkEffectiveCOA.TabIndex = 6
        Me.chkEffectiveCOA.Text = "Update Effective COA Mapping"
        Me.chkEffectiveCOA.UseVisualStyleBackColor = False
        '
        'lblTargetGroupFile
        '
        Me.lblTargetGroupFile.AutoSize = True
        Me.lblTargetGroupFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetGroupFile.Location = New System.Drawing.Point(570, 56)
        Me.lblTargetGroupFile.Name = "lblTargetGroupFile"
        Me.lblTargetGroupFile.Size = New System.Drawing.Size(102, 15)
        Me.lblTargetGroupFile.TabIndex = 7
        Me.lblTargetGroupFile.Text = "Target Group File"
        '
        'cboTargetGroupFile
        '
        Me.cboTargetGroupFile.AddFormDescription = ""
        Me.cboTargetGroupFile.AddFormName = ""
        Me.cboTargetGroupFile.AllowTextValidating = True
        Me.cboTargetGroupFile.assemblyName = ""
        Me.cboTargetGroupFile.BackColor = System.Drawing.Color.Transparent
        Me.cboTargetGroupFile.ConnectionString = Nothing
        Me.cboTargetGroupFile.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTargetGroupFile.DecimalPoint = 0
        Me.cboTargetGroupFile.IncludeField = Nothing
        Me.cboTargetGroupFile.IncludeID = False
        Me.cboTargetGroupFile.Location = New System.Drawing.Point(690, 53)
        Me.cboTargetGroupFile.LookupDataBinding = Nothing
        Me.cboTargetGroupFile.MaxLength = Nothing
        Me.cboTargetGroupFile.Name = "cboTargetGroupFile"
        Me.cboTargetGroupFile.OrderBy = Nothing
        Me.cboTargetGroupFile.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTargetGroupFile.ReturnValue = Nothing
        Me.cboTargetGroupFile.RowsPerPage = 0
        Me.cboTargetGroupFile.SetQuerry = Nothing
        Me.cboTargetGroupFile.Size = New System.Drawing.Size(255, 21)
        Me.cboTargetGroupFile.StarRankingField = Nothing
        Me.cboTargetGroupFile.TabIndex = 8
        Me.cboTargetGroupFile.WhereClause = Nothing
        '
        'cboYear
        '
        Me.cboYear.AddFormDescription = ""
        Me.cboYear.AddFormName = ""
        Me.cboYear.AllowTextValidating = True
        Me.cboYear.assemblyName = ""
        Me.cboYear.BackColor = System.Drawing.Color.Transparent
        Me.cboYear.ConnectionString = Nothing
        Me.cboYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboYear.DecimalPoint = 0
        Me.cboYear.Enabled = False
        Me.cboYear.IncludeField = Nothing
        Me.cboYear.IncludeID = False
        Me.cboYear.Location = New System.Drawing.Point(690, 77)
        Me.cboYear.LookupDataBinding = Nothing
        Me.cboYear.MaxLength = Nothing
        Me.cboYear.Name = "cboYear"
        Me.cboYear.OrderBy = Nothing
        Me.cboYear.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboYear.ReturnValue = Nothing
        Me.cboYear.RowsPerPage = 0
        Me.cboYear.SetQuerry = Nothing
        Me.cboYear.Size = New System.Drawing.Size(255, 21)
        Me.cboYear.StarRankingField = Nothing
        Me.cboYear.TabIndex = 10
        Me.cboYear.WhereClause = Nothing
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYear.Location = New System.Drawing.Point(570, 81)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(32, 15)
        Me.lblYear.TabIndex = 9
        Me.lblYear.Text = "Year"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = ""
        Me.cboPeriod.AddFormName = ""
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = ""
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.Enabled = False
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(690, 101)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(255, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 12
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(570, 105)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 11
        Me.lblPeriod.Text = "Period"
        '
        'cboEntityType
        '
        Me.cboEntityType.AddFormDescription = Nothing
        Me.cboEntityType.AddFormName = Nothing
        Me.cboEntityType.AllowTextValidating = True
        Me.cboEntityType.assemblyName = Nothing
        Me.cboEntityType.BackColor = System.Drawing.Color.Transparent
        Me.cboEntityType.ConnectionString = Nothing
        Me.cboEntityType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntityType.DecimalPoint = 0
        Me.cboEntityType.IncludeField = Nothing
        Me.cboEntityType.IncludeID = False
        Me.cboEntityType.Location = New System.Drawing.Point(690, 125)
        Me.cboEntityType.LookupDataBinding = Nothing
        Me.cboEntityType.MaxLength = Nothing
        Me.cboEntityType.Name = "cboEntityType"
        Me.cboEntityType.OrderBy = Nothing
        Me.cboEntityType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntityType.ReturnValue = Nothing
        Me.cboEntityType.RowsPerPage = 0
        Me.cboEntityType.SetQuerry = Nothing
        Me.cboEntityType.Size = New System.Drawing.Size(255, 21)
        Me.cboEntityType.StarRankingField = Nothing
        Me.cboEntityType.TabIndex = 14
        Me.cboEntityType.WhereClause = Nothing
        '
        'lblEntityType
        '
        Me.lblEntityType.AutoSize = True
        Me.lblEntityType.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityType.Location = New System.Drawing.Point(570, 129)
        Me.lblEntityType.Name = "lblEntityType"
        Me.lblEntityType.Size = New System.Drawing.Size(65, 15)
        Me.lblEntityType.TabIndex = 13
        Me.lblEntityType.Text = "Entity Type"
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(11, 466)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(685, 42)
        Me.lblNote.TabIndex = 21
        Me.lblNote.Text = "Warning: This tool shall not be used if the target entity has multiple segments a" & _
            "nd one or more GL codes are to be assigned with segment which is not the default" & _
            " segment."
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(800, 160)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 18
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'Trx_COAMapExtend_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 547)
        Me.Name = "Trx_COAMapExtend_Batch"
        Me.Text = "Trx_COAMapExtend_Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkAllowReimport As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblDirectory As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents chkEffectiveCOA As System.Windows.Forms.CheckBox
    Friend WithEvents lblTargetGroupFile As System.Windows.Forms.Label
    Friend WithEvents cboTargetGroupFile As DrateTix.FMerge_LookUp
    Public WithEvents cboYear As DrateTix.FMerge_LookUp
    Public WithEvents lblYear As System.Windows.Forms.Label
    Public WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboEntityType As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntityType As System.Windows.Forms.Label
    Public WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
End Class
