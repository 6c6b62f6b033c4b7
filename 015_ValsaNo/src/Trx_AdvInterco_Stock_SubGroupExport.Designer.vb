<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_AdvInterco_Stock_SubGroupExport
    Inherits bsForm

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
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtDefaultLoc = New DrateTix.FMerge_TextBox
        Me.lblLocation = New System.Windows.Forms.Label
        Me.chkDefaultName = New System.Windows.Forms.CheckBox
        Me.lblFileName = New System.Windows.Forms.Label
        Me.txtFileName = New DrateTix.FMerge_TextBox
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.chkExclusion = New System.Windows.Forms.CheckBox
        Me.lblExclusion = New System.Windows.Forms.Label
        Me.cboExclusion = New DrateTix.FMerge_LookUp
        Me.lblExportOption = New System.Windows.Forms.Label
        Me.cboExportOption = New DrateTix.FMerge_LookUp
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(554, 262)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(546, 236)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(546, 236)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblExportOption)
        Me.bpnlTabPage.Controls.Add(Me.cboExportOption)
        Me.bpnlTabPage.Controls.Add(Me.lblExclusion)
        Me.bpnlTabPage.Controls.Add(Me.cboExclusion)
        Me.bpnlTabPage.Controls.Add(Me.chkExclusion)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.txtFileName)
        Me.bpnlTabPage.Controls.Add(Me.chkDefaultName)
        Me.bpnlTabPage.Controls.Add(Me.lblFileName)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.txtDefaultLoc)
        Me.bpnlTabPage.Controls.Add(Me.lblLocation)
        Me.bpnlTabPage.Size = New System.Drawing.Size(540, 230)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDefaultLoc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDefaultName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkExclusion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboExclusion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblExclusion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboExportOption, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblExportOption, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(540, 25)
        Me.tlbBsForm.TabIndex = 14
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(554, 262)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(540, 230)
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(489, 71)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtDefaultLoc
        '
        Me.txtDefaultLoc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDefaultLoc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDefaultLoc.Enabled = False
        Me.txtDefaultLoc.Location = New System.Drawing.Point(122, 72)
        Me.txtDefaultLoc.Name = "txtDefaultLoc"
        Me.txtDefaultLoc.ReadOnly = True
        Me.txtDefaultLoc.Size = New System.Drawing.Size(360, 20)
        Me.txtDefaultLoc.TabIndex = 4
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(11, 74)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(97, 15)
        Me.lblLocation.TabIndex = 3
        Me.lblLocation.Text = "Default Directory"
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultName.Location = New System.Drawing.Point(457, 100)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(65, 19)
        Me.chkDefaultName.TabIndex = 8
        Me.chkDefaultName.TabStop = False
        Me.chkDefaultName.Text = "Default"
        Me.chkDefaultName.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(11, 103)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 6
        Me.lblFileName.Text = "File Name"
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(122, 99)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(326, 20)
        Me.txtFileName.TabIndex = 7
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(11, 47)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 1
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
        Me.cboPeriod.Location = New System.Drawing.Point(122, 44)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(326, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 2
        Me.cboPeriod.WhereClause = Nothing
        '
        'chkExclusion
        '
        Me.chkExclusion.AutoSize = True
        Me.chkExclusion.Location = New System.Drawing.Point(11, 127)
        Me.chkExclusion.Name = "chkExclusion"
        Me.chkExclusion.Size = New System.Drawing.Size(177, 17)
        Me.chkExclusion.TabIndex = 9
        Me.chkExclusion.Text = "Inventory Transaction Exclusion"
        Me.chkExclusion.UseVisualStyleBackColor = True
        '
        'lblExclusion
        '
        Me.lblExclusion.AutoSize = True
        Me.lblExclusion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExclusion.Location = New System.Drawing.Point(11, 154)
        Me.lblExclusion.Name = "lblExclusion"
        Me.lblExclusion.Size = New System.Drawing.Size(95, 15)
        Me.lblExclusion.TabIndex = 10
        Me.lblExclusion.Text = "Exclusion Setup"
        Me.lblExclusion.Visible = False
        '
        'cboExclusion
        '
        Me.cboExclusion.AddFormDescription = "Intentory Transaction SubGroup Export Exclusion Setup"
        Me.cboExclusion.AddFormName = "M_AdvInterco_StockExclude_Setup"
        Me.cboExclusion.AllowTextValidating = True
        Me.cboExclusion.assemblyName = "ValsaNo"
        Me.cboExclusion.BackColor = System.Drawing.Color.Transparent
        Me.cboExclusion.ConnectionString = Nothing
        Me.cboExclusion.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboExclusion.DecimalPoint = 0
        Me.cboExclusion.IncludeField = Nothing
        Me.cboExclusion.IncludeID = False
        Me.cboExclusion.Location = New System.Drawing.Point(122, 152)
        Me.cboExclusion.LookupDataBinding = Nothing
        Me.cboExclusion.MaxLength = Nothing
        Me.cboExclusion.Name = "cboExclusion"
        Me.cboExclusion.OrderBy = Nothing
        Me.cboExclusion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboExclusion.ReturnValue = Nothing
        Me.cboExclusion.RowsPerPage = 0
        Me.cboExclusion.SetQuerry = Nothing
        Me.cboExclusion.Size = New System.Drawing.Size(326, 21)
        Me.cboExclusion.StarRankingField = Nothing
        Me.cboExclusion.TabIndex = 11
        Me.cboExclusion.Visible = False
        Me.cboExclusion.WhereClause = Nothing
        '
        'lblExportOption
        '
        Me.lblExportOption.AutoSize = True
        Me.lblExportOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblExportOption.Location = New System.Drawing.Point(11, 198)
        Me.lblExportOption.Name = "lblExportOption"
        Me.lblExportOption.Size = New System.Drawing.Size(81, 15)
        Me.lblExportOption.TabIndex = 12
        Me.lblExportOption.Text = "Export Option"
        Me.lblExportOption.Visible = False
        '
        'cboExportOption
        '
        Me.cboExportOption.AddFormDescription = Nothing
        Me.cboExportOption.AddFormName = Nothing
        Me.cboExportOption.AllowTextValidating = True
        Me.cboExportOption.assemblyName = Nothing
        Me.cboExportOption.BackColor = System.Drawing.Color.Transparent
        Me.cboExportOption.ConnectionString = Nothing
        Me.cboExportOption.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboExportOption.DecimalPoint = 0
        Me.cboExportOption.IncludeField = Nothing
        Me.cboExportOption.IncludeID = False
        Me.cboExportOption.Location = New System.Drawing.Point(145, 194)
        Me.cboExportOption.LookupDataBinding = Nothing
        Me.cboExportOption.MaxLength = Nothing
        Me.cboExportOption.Name = "cboExportOption"
        Me.cboExportOption.OrderBy = Nothing
        Me.cboExportOption.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboExportOption.ReturnValue = Nothing
        Me.cboExportOption.RowsPerPage = 0
        Me.cboExportOption.SetQuerry = Nothing
        Me.cboExportOption.Size = New System.Drawing.Size(360, 21)
        Me.cboExportOption.StarRankingField = Nothing
        Me.cboExportOption.TabIndex = 13
        Me.cboExportOption.TabStop = False
        Me.cboExportOption.Visible = False
        Me.cboExportOption.WhereClause = Nothing
        '
        'Trx_AdvInterco_Stock_SubGroupExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 262)
        Me.Name = "Trx_AdvInterco_Stock_SubGroupExport"
        Me.Text = "Interco Offset SubGroup Export"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDefaultLoc As DrateTix.FMerge_TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents chkDefaultName As System.Windows.Forms.CheckBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents chkExclusion As System.Windows.Forms.CheckBox
    Friend WithEvents lblExclusion As System.Windows.Forms.Label
    Friend WithEvents cboExclusion As DrateTix.FMerge_LookUp
    Friend WithEvents lblExportOption As System.Windows.Forms.Label
    Friend WithEvents cboExportOption As DrateTix.FMerge_LookUp
End Class
