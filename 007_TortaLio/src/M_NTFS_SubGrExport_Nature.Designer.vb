<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_NTFS_SubGrExport_Nature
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
        Me.components = New System.ComponentModel.Container
        Me.lblJournalLine = New System.Windows.Forms.Label
        Me.lblJournal = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblDetailsLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.cboTemplate = New DrateTix.FMerge_LookUp
        Me.lblTemplateSign = New System.Windows.Forms.Label
        Me.lblNTATemplate = New System.Windows.Forms.Label
        Me.lblDescriptionSign = New System.Windows.Forms.Label
        Me.lblCodeSign = New System.Windows.Forms.Label
        Me.txtNTAJournalRuleCode = New DrateTix.FMerge_TextBox
        Me.lblRuleCode = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblNote = New System.Windows.Forms.Label
        Me.cboNTFSConversion = New DrateTix.FMerge_LookUp
        Me.lblConversionSign = New System.Windows.Forms.Label
        Me.lblNTFSConversion = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(829, 512)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(821, 486)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(821, 486)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboNTFSConversion)
        Me.bpnlTabPage.Controls.Add(Me.lblConversionSign)
        Me.bpnlTabPage.Controls.Add(Me.lblNTFSConversion)
        Me.bpnlTabPage.Controls.Add(Me.lblNote)
        Me.bpnlTabPage.Controls.Add(Me.cboTemplate)
        Me.bpnlTabPage.Controls.Add(Me.lblTemplateSign)
        Me.bpnlTabPage.Controls.Add(Me.lblNTATemplate)
        Me.bpnlTabPage.Controls.Add(Me.lblDescriptionSign)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.txtNTAJournalRuleCode)
        Me.bpnlTabPage.Controls.Add(Me.lblRuleCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailsLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblJournalLine)
        Me.bpnlTabPage.Controls.Add(Me.lblJournal)
        Me.bpnlTabPage.Size = New System.Drawing.Size(815, 480)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRuleCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtNTAJournalRuleCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescriptionSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNTATemplate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTemplateSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboTemplate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNote, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNTFSConversion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblConversionSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboNTFSConversion, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(815, 25)
        Me.tlbBsForm.TabIndex = 19
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(829, 512)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "NTFS Subgroup Nature Setting"
        Me.dgvSummary.AddFormName = "NTFS Subgroup Nature Setting"
        Me.dgvSummary.DGVTitle = "NTFS Subgroup Nature Setting"
        Me.dgvSummary.Size = New System.Drawing.Size(815, 480)
        '
        'lblJournalLine
        '
        Me.lblJournalLine.AutoSize = True
        Me.lblJournalLine.ForeColor = System.Drawing.Color.Gray
        Me.lblJournalLine.Location = New System.Drawing.Point(210, 28)
        Me.lblJournalLine.Name = "lblJournalLine"
        Me.lblJournalLine.Size = New System.Drawing.Size(589, 13)
        Me.lblJournalLine.TabIndex = 2
        Me.lblJournalLine.Text = "_________________________________________________________________________________________________"
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = True
        Me.lblJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJournal.Location = New System.Drawing.Point(3, 32)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(204, 15)
        Me.lblJournal.TabIndex = 1
        Me.lblJournal.Text = "NTFS Subgroup Nature Setting"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = True
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(6, 185)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(791, 260)
        Me.dgvDetails.TabIndex = 17
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailsLine.Location = New System.Drawing.Point(65, 163)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(733, 13)
        Me.lblDetailsLine.TabIndex = 16
        Me.lblDetailsLine.Text = "_________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(3, 166)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 15
        Me.lblDetails.Text = "Details"
        '
        'cboTemplate
        '
        Me.cboTemplate.AddFormDescription = "NTFS Template Setup"
        Me.cboTemplate.AddFormName = "W_NTA_TemplateSetup"
        Me.cboTemplate.AllowTextValidating = True
        Me.cboTemplate.assemblyName = "TortaLio"
        Me.cboTemplate.BackColor = System.Drawing.Color.Transparent
        Me.cboTemplate.ConnectionString = Nothing
        Me.cboTemplate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTemplate.DecimalPoint = 0
        Me.cboTemplate.IncludeField = Nothing
        Me.cboTemplate.IncludeID = False
        Me.cboTemplate.Location = New System.Drawing.Point(197, 87)
        Me.cboTemplate.LookupDataBinding = Nothing
        Me.cboTemplate.MaxLength = Nothing
        Me.cboTemplate.Name = "cboTemplate"
        Me.cboTemplate.OrderBy = Nothing
        Me.cboTemplate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTemplate.ReturnValue = Nothing
        Me.cboTemplate.RowsPerPage = 0
        Me.cboTemplate.SetQuerry = Nothing
        Me.cboTemplate.Size = New System.Drawing.Size(356, 21)
        Me.cboTemplate.StarRankingField = Nothing
        Me.cboTemplate.TabIndex = 8
        Me.cboTemplate.WhereClause = Nothing
        '
        'lblTemplateSign
        '
        Me.lblTemplateSign.AutoSize = True
        Me.lblTemplateSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTemplateSign.ForeColor = System.Drawing.Color.Red
        Me.lblTemplateSign.Location = New System.Drawing.Point(42, 89)
        Me.lblTemplateSign.Name = "lblTemplateSign"
        Me.lblTemplateSign.Size = New System.Drawing.Size(12, 13)
        Me.lblTemplateSign.TabIndex = 6
        Me.lblTemplateSign.Text = "*"
        '
        'lblNTATemplate
        '
        Me.lblNTATemplate.AutoSize = True
        Me.lblNTATemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNTATemplate.Location = New System.Drawing.Point(60, 89)
        Me.lblNTATemplate.Name = "lblNTATemplate"
        Me.lblNTATemplate.Size = New System.Drawing.Size(93, 15)
        Me.lblNTATemplate.TabIndex = 7
        Me.lblNTATemplate.Text = "NTFS Template"
        '
        'lblDescriptionSign
        '
        Me.lblDescriptionSign.AutoSize = True
        Me.lblDescriptionSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescriptionSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescriptionSign.Location = New System.Drawing.Point(42, 141)
        Me.lblDescriptionSign.Name = "lblDescriptionSign"
        Me.lblDescriptionSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescriptionSign.TabIndex = 12
        Me.lblDescriptionSign.Text = "*"
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(42, 114)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 9
        Me.lblCodeSign.Text = "*"
        '
        'txtNTAJournalRuleCode
        '
        Me.txtNTAJournalRuleCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtNTAJournalRuleCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtNTAJournalRuleCode.Location = New System.Drawing.Point(197, 113)
        Me.txtNTAJournalRuleCode.MaxLength = 8
        Me.txtNTAJournalRuleCode.Name = "txtNTAJournalRuleCode"
        Me.txtNTAJournalRuleCode.Size = New System.Drawing.Size(356, 20)
        Me.txtNTAJournalRuleCode.TabIndex = 11
        Me.txtNTAJournalRuleCode.Tag = "NTAJournalRuleCode"
        '
        'lblRuleCode
        '
        Me.lblRuleCode.AutoSize = True
        Me.lblRuleCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRuleCode.Location = New System.Drawing.Point(60, 116)
        Me.lblRuleCode.Name = "lblRuleCode"
        Me.lblRuleCode.Size = New System.Drawing.Size(36, 15)
        Me.lblRuleCode.TabIndex = 10
        Me.lblRuleCode.Text = "Code"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(197, 140)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(356, 20)
        Me.txtDescription.TabIndex = 14
        Me.txtDescription.Tag = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(60, 143)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 13
        Me.lblDescription.Text = "Description"
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(7, 452)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(438, 15)
        Me.lblNote.TabIndex = 18
        Me.lblNote.Text = "Note: For converting positive value to negative value, and vice versa"
        '
        'cboNTFSConversion
        '
        Me.cboNTFSConversion.AddFormDescription = "NTFS Conversion Rule Setup"
        Me.cboNTFSConversion.AddFormName = "M_NTFS_Conversion"
        Me.cboNTFSConversion.AllowTextValidating = True
        Me.cboNTFSConversion.assemblyName = "TortaLio"
        Me.cboNTFSConversion.BackColor = System.Drawing.Color.Transparent
        Me.cboNTFSConversion.ConnectionString = Nothing
        Me.cboNTFSConversion.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboNTFSConversion.DecimalPoint = 0
        Me.cboNTFSConversion.IncludeField = Nothing
        Me.cboNTFSConversion.IncludeID = False
        Me.cboNTFSConversion.Location = New System.Drawing.Point(197, 61)
        Me.cboNTFSConversion.LookupDataBinding = Nothing
        Me.cboNTFSConversion.MaxLength = Nothing
        Me.cboNTFSConversion.Name = "cboNTFSConversion"
        Me.cboNTFSConversion.OrderBy = Nothing
        Me.cboNTFSConversion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNTFSConversion.ReturnValue = Nothing
        Me.cboNTFSConversion.RowsPerPage = 0
        Me.cboNTFSConversion.SetQuerry = Nothing
        Me.cboNTFSConversion.Size = New System.Drawing.Size(356, 21)
        Me.cboNTFSConversion.StarRankingField = Nothing
        Me.cboNTFSConversion.TabIndex = 5
        Me.cboNTFSConversion.Tag = ""
        Me.cboNTFSConversion.WhereClause = Nothing
        '
        'lblConversionSign
        '
        Me.lblConversionSign.AutoSize = True
        Me.lblConversionSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblConversionSign.ForeColor = System.Drawing.Color.Red
        Me.lblConversionSign.Location = New System.Drawing.Point(42, 64)
        Me.lblConversionSign.Name = "lblConversionSign"
        Me.lblConversionSign.Size = New System.Drawing.Size(12, 13)
        Me.lblConversionSign.TabIndex = 3
        Me.lblConversionSign.Text = "*"
        '
        'lblNTFSConversion
        '
        Me.lblNTFSConversion.AutoSize = True
        Me.lblNTFSConversion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNTFSConversion.Location = New System.Drawing.Point(60, 64)
        Me.lblNTFSConversion.Name = "lblNTFSConversion"
        Me.lblNTFSConversion.Size = New System.Drawing.Size(131, 15)
        Me.lblNTFSConversion.TabIndex = 4
        Me.lblNTFSConversion.Text = "NTFS Conversion Rule"
        '
        'M_NTFS_SubGrExport_Nature
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(829, 512)
        Me.Name = "M_NTFS_SubGrExport_Nature"
        Me.Text = "M_NTFS_SubGrExport_Nature"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblJournalLine As System.Windows.Forms.Label
    Public WithEvents lblJournal As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents cboTemplate As DrateTix.FMerge_LookUp
    Friend WithEvents lblTemplateSign As System.Windows.Forms.Label
    Friend WithEvents lblNTATemplate As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionSign As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents txtNTAJournalRuleCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblRuleCode As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents cboNTFSConversion As DrateTix.FMerge_LookUp
    Friend WithEvents lblConversionSign As System.Windows.Forms.Label
    Friend WithEvents lblNTFSConversion As System.Windows.Forms.Label
End Class
