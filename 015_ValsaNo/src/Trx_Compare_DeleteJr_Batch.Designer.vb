<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Compare_DeleteJr_Batch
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
        Me.lblDetails = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblFilterCriteria = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.cboYear = New DrateTix.FMerge_LookUp
        Me.lblYear = New System.Windows.Forms.Label
        Me.cboVersion = New DrateTix.FMerge_LookUp
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblDetailsLine = New System.Windows.Forms.Label
        Me.lblFilterCriteriaLine = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(891, 486)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(883, 460)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(883, 460)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboYear)
        Me.bpnlTabPage.Controls.Add(Me.lblYear)
        Me.bpnlTabPage.Controls.Add(Me.cboVersion)
        Me.bpnlTabPage.Controls.Add(Me.lblVersion)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailsLine)
        Me.bpnlTabPage.Controls.Add(Me.lblFilterCriteriaLine)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.lblFilterCriteria)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Size = New System.Drawing.Size(877, 454)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFilterCriteria, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFilterCriteriaLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblVersion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboVersion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboYear, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(877, 25)
        Me.tlbBsForm.TabIndex = 15
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(891, 486)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(877, 454)
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(5, 118)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 11
        Me.lblDetails.Text = "Details"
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
        Me.dgvDetails.Location = New System.Drawing.Point(2, 142)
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
        Me.dgvDetails.RowHeadersWidth = 10
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(873, 309)
        Me.dgvDetails.TabIndex = 14
        Me.dgvDetails.Visible = False
        '
        'lblFilterCriteria
        '
        Me.lblFilterCriteria.AutoSize = True
        Me.lblFilterCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterCriteria.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterCriteria.Location = New System.Drawing.Point(5, 31)
        Me.lblFilterCriteria.Name = "lblFilterCriteria"
        Me.lblFilterCriteria.Size = New System.Drawing.Size(91, 15)
        Me.lblFilterCriteria.TabIndex = 1
        Me.lblFilterCriteria.Text = "Filter Criteria"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(784, 119)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 13
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'cboYear
        '
        Me.cboYear.AddFormDescription = ""
        Me.cboYear.AddFormName = ""
        Me.cboYear.AllowTextValidating = True
        Me.cboYear.assemblyName = "ObreRix"
        Me.cboYear.BackColor = System.Drawing.Color.Transparent
        Me.cboYear.ConnectionString = Nothing
        Me.cboYear.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboYear.DecimalPoint = 0
        Me.cboYear.Enabled = False
        Me.cboYear.IncludeField = Nothing
        Me.cboYear.IncludeID = False
        Me.cboYear.Location = New System.Drawing.Point(481, 54)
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
        Me.cboYear.TabIndex = 8
        Me.cboYear.WhereClause = Nothing
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYear.Location = New System.Drawing.Point(400, 60)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(32, 15)
        Me.lblYear.TabIndex = 7
        Me.lblYear.Text = "Year"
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
        Me.cboVersion.Location = New System.Drawing.Point(105, 84)
        Me.cboVersion.LookupDataBinding = Nothing
        Me.cboVersion.MaxLength = Nothing
        Me.cboVersion.Name = "cboVersion"
        Me.cboVersion.OrderBy = Nothing
        Me.cboVersion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboVersion.ReturnValue = Nothing
        Me.cboVersion.RowsPerPage = 0
        Me.cboVersion.SetQuerry = Nothing
        Me.cboVersion.Size = New System.Drawing.Size(255, 21)
        Me.cboVersion.StarRankingField = Nothing
        Me.cboVersion.TabIndex = 6
        Me.cboVersion.WhereClause = Nothing
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(30, 87)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblVersion.TabIndex = 5
        Me.lblVersion.Text = "Version"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(30, 60)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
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
        Me.cboEntity.Location = New System.Drawing.Point(105, 57)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(255, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(400, 87)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 9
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
        Me.cboPeriod.Location = New System.Drawing.Point(481, 84)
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
        Me.cboPeriod.TabIndex = 10
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailsLine.Location = New System.Drawing.Point(60, 118)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(707, 15)
        Me.lblDetailsLine.TabIndex = 12
        Me.lblDetailsLine.Text = "____________________________________________________________________________________________________"
        '
        'lblFilterCriteriaLine
        '
        Me.lblFilterCriteriaLine.AutoSize = True
        Me.lblFilterCriteriaLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterCriteriaLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterCriteriaLine.Location = New System.Drawing.Point(102, 31)
        Me.lblFilterCriteriaLine.Name = "lblFilterCriteriaLine"
        Me.lblFilterCriteriaLine.Size = New System.Drawing.Size(749, 15)
        Me.lblFilterCriteriaLine.TabIndex = 2
        Me.lblFilterCriteriaLine.Text = "__________________________________________________________________________________________________________"
        '
        'Trx_Compare_DeleteJr_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(891, 486)
        Me.Name = "Trx_Compare_DeleteJr_Batch"
        Me.Text = "Trx_Compare_DeleteJr_Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblFilterCriteria As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Public WithEvents cboYear As DrateTix.FMerge_LookUp
    Public WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents cboVersion As DrateTix.FMerge_LookUp
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents lblFilterCriteriaLine As System.Windows.Forms.Label
End Class
