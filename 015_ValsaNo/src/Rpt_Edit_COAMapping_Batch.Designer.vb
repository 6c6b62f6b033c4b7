<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Edit_COAMapping_Batch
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
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.chkAllowReimport = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtImportLocation = New DrateTix.FMerge_TextBox()
        Me.lblDirectory = New System.Windows.Forms.Label()
        Me.ChkAll = New System.Windows.Forms.CheckBox()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblFilterOptionLine = New System.Windows.Forms.Label()
        Me.lblFilterOption = New System.Windows.Forms.Label()
        Me.chkHideNetVar = New System.Windows.Forms.CheckBox()
        Me.chkHideVar = New System.Windows.Forms.CheckBox()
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
        Me.bpnlTabPage.Controls.Add(Me.chkHideNetVar)
        Me.bpnlTabPage.Controls.Add(Me.chkHideVar)
        Me.bpnlTabPage.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlTabPage.Controls.Add(Me.lblFilterOption)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.chkAllowReimport)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.ChkAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.txtImportLocation)
        Me.bpnlTabPage.Controls.Add(Me.lblDirectory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(965, 515)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDirectory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtImportLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAllowReimport, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFilterOption, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkHideVar, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkHideNetVar, 0)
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
        Me.tlbBsForm.TabIndex = 16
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
        Me.chkAllowReimport.Location = New System.Drawing.Point(803, 96)
        Me.chkAllowReimport.Name = "chkAllowReimport"
        Me.chkAllowReimport.Size = New System.Drawing.Size(147, 17)
        Me.chkAllowReimport.TabIndex = 10
        Me.chkAllowReimport.Text = "Overwrite existing records"
        Me.chkAllowReimport.UseVisualStyleBackColor = True
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(11, 83)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 6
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
        Me.cboPeriod.Location = New System.Drawing.Point(142, 79)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(255, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 7
        Me.cboPeriod.WhereClause = Nothing
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(504, 53)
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
        Me.txtImportLocation.Location = New System.Drawing.Point(142, 56)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 4
        '
        'lblDirectory
        '
        Me.lblDirectory.AutoSize = True
        Me.lblDirectory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirectory.Location = New System.Drawing.Point(11, 59)
        Me.lblDirectory.Name = "lblDirectory"
        Me.lblDirectory.Size = New System.Drawing.Size(97, 15)
        Me.lblDirectory.TabIndex = 3
        Me.lblDirectory.Text = "Default Directory"
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(802, 119)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 11
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(58, 118)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(763, 15)
        Me.lblDetailLine.TabIndex = 14
        Me.lblDetailLine.Text = "____________________________________________________________________________________________________________"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(874, 119)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 12
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(11, 118)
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
        Me.dgvDetails.Location = New System.Drawing.Point(3, 143)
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
        Me.dgvDetails.Size = New System.Drawing.Size(947, 366)
        Me.dgvDetails.TabIndex = 15
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(98, 34)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(847, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "____________________________________________________________________________________________________________________________________________"
        '
        'lblFilterOption
        '
        Me.lblFilterOption.AutoSize = True
        Me.lblFilterOption.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterOption.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterOption.Location = New System.Drawing.Point(12, 34)
        Me.lblFilterOption.Name = "lblFilterOption"
        Me.lblFilterOption.Size = New System.Drawing.Size(86, 15)
        Me.lblFilterOption.TabIndex = 1
        Me.lblFilterOption.Text = "Filter Option"
        '
        'chkHideNetVar
        '
        Me.chkHideNetVar.AutoSize = True
        Me.chkHideNetVar.Location = New System.Drawing.Point(803, 50)
        Me.chkHideNetVar.Name = "chkHideNetVar"
        Me.chkHideNetVar.Size = New System.Drawing.Size(142, 17)
        Me.chkHideNetVar.TabIndex = 8
        Me.chkHideNetVar.Text = "Hide zero amount record"
        Me.chkHideNetVar.UseVisualStyleBackColor = True
        '
        'chkHideVar
        '
        Me.chkHideVar.AutoSize = True
        Me.chkHideVar.Location = New System.Drawing.Point(803, 73)
        Me.chkHideVar.Name = "chkHideVar"
        Me.chkHideVar.Size = New System.Drawing.Size(100, 17)
        Me.chkHideVar.TabIndex = 9
        Me.chkHideVar.Text = "Hide Var is zero"
        Me.chkHideVar.UseVisualStyleBackColor = True
        '
        'Rpt_Edit_COAMapping_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 547)
        Me.Name = "Rpt_Edit_COAMapping_Batch"
        Me.Text = "Rpt_Edit_COAMapping_Batch"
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
    Friend WithEvents chkAllowReimport As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblDirectory As System.Windows.Forms.Label
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Public WithEvents lblFilterOption As System.Windows.Forms.Label
    Friend WithEvents chkHideNetVar As System.Windows.Forms.CheckBox
    Friend WithEvents chkHideVar As System.Windows.Forms.CheckBox
End Class
