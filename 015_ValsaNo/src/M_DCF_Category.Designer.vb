<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_DCF_Category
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
        Me.lblDetails = New System.Windows.Forms.Label
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblSetup = New System.Windows.Forms.Label
        Me.lblSetupLine = New System.Windows.Forms.Label
        Me.tabDCFCategory = New System.Windows.Forms.TabControl
        Me.TabCFSubCategory = New System.Windows.Forms.TabPage
        Me.bpnlAccAmtSetup = New VbPowerPack.BlendPanel
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.dgvSubCategory = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCFSubCategoryLine = New System.Windows.Forms.Label
        Me.lblCFSubCategory = New System.Windows.Forms.Label
        Me.TabGroupEntity = New System.Windows.Forms.TabPage
        Me.bpnlJournalEntry = New VbPowerPack.BlendPanel
        Me.dgvEntities = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEntityLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.lblDesc = New System.Windows.Forms.Label
        Me.txtDesc = New DrateTix.FMerge_TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.cboDCFTranxDesc = New DrateTix.FMerge_LookUp
        Me.cboHeader = New DrateTix.FMerge_LookUp
        Me.lblDCFTranxDesc = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.tabDCFCategory.SuspendLayout()
        Me.TabCFSubCategory.SuspendLayout()
        Me.bpnlAccAmtSetup.SuspendLayout()
        CType(Me.dgvSubCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabGroupEntity.SuspendLayout()
        Me.bpnlJournalEntry.SuspendLayout()
        CType(Me.dgvEntities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(874, 532)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(866, 506)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(866, 506)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboDCFTranxDesc)
        Me.bpnlTabPage.Controls.Add(Me.cboHeader)
        Me.bpnlTabPage.Controls.Add(Me.lblDCFTranxDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblHeader)
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.tabDCFCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblSetup)
        Me.bpnlTabPage.Controls.Add(Me.lblSetupLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Size = New System.Drawing.Size(860, 500)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetupLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabDCFCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblHeader, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDCFTranxDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboHeader, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboDCFTranxDesc, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(860, 25)
        Me.tlbBsForm.TabIndex = 14
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(874, 532)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "DCF Category Setup"
        Me.dgvSummary.AddFormName = "DCF Category Setup"
        Me.dgvSummary.DGVTitle = "DCF Category Setup"
        Me.dgvSummary.Size = New System.Drawing.Size(860, 500)
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(5, 157)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 11
        Me.lblDetails.Text = "Details"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(62, 157)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(793, 13)
        Me.lblDetailLine.TabIndex = 12
        Me.lblDetailLine.Text = "____________________________________________________________________________________" & _
            "_______________________________________________"
        '
        'lblSetup
        '
        Me.lblSetup.AutoSize = True
        Me.lblSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetup.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSetup.Location = New System.Drawing.Point(4, 30)
        Me.lblSetup.Name = "lblSetup"
        Me.lblSetup.Size = New System.Drawing.Size(44, 15)
        Me.lblSetup.TabIndex = 1
        Me.lblSetup.Text = "Setup"
        '
        'lblSetupLine
        '
        Me.lblSetupLine.AutoSize = True
        Me.lblSetupLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSetupLine.Location = New System.Drawing.Point(62, 32)
        Me.lblSetupLine.Name = "lblSetupLine"
        Me.lblSetupLine.Size = New System.Drawing.Size(793, 13)
        Me.lblSetupLine.TabIndex = 2
        Me.lblSetupLine.Text = "____________________________________________________________________________________" & _
            "_______________________________________________"
        '
        'tabDCFCategory
        '
        Me.tabDCFCategory.Controls.Add(Me.TabCFSubCategory)
        Me.tabDCFCategory.Controls.Add(Me.TabGroupEntity)
        Me.tabDCFCategory.Location = New System.Drawing.Point(5, 180)
        Me.tabDCFCategory.Name = "tabDCFCategory"
        Me.tabDCFCategory.SelectedIndex = 0
        Me.tabDCFCategory.Size = New System.Drawing.Size(850, 320)
        Me.tabDCFCategory.TabIndex = 13
        Me.tabDCFCategory.TabStop = False
        '
        'TabCFSubCategory
        '
        Me.TabCFSubCategory.Controls.Add(Me.bpnlAccAmtSetup)
        Me.TabCFSubCategory.Location = New System.Drawing.Point(4, 22)
        Me.TabCFSubCategory.Name = "TabCFSubCategory"
        Me.TabCFSubCategory.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCFSubCategory.Size = New System.Drawing.Size(842, 294)
        Me.TabCFSubCategory.TabIndex = 1
        Me.TabCFSubCategory.Text = "Cash Flow Subcategory Selection"
        Me.TabCFSubCategory.UseVisualStyleBackColor = True
        '
        'bpnlAccAmtSetup
        '
        Me.bpnlAccAmtSetup.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlAccAmtSetup.Controls.Add(Me.chkShowAll)
        Me.bpnlAccAmtSetup.Controls.Add(Me.dgvSubCategory)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblCFSubCategoryLine)
        Me.bpnlAccAmtSetup.Controls.Add(Me.lblCFSubCategory)
        Me.bpnlAccAmtSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlAccAmtSetup.Location = New System.Drawing.Point(3, 3)
        Me.bpnlAccAmtSetup.Name = "bpnlAccAmtSetup"
        Me.bpnlAccAmtSetup.Size = New System.Drawing.Size(836, 288)
        Me.bpnlAccAmtSetup.TabIndex = 1
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(762, 6)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(67, 17)
        Me.chkShowAll.TabIndex = 3
        Me.chkShowAll.Text = "Show All"
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'dgvSubCategory
        '
        Me.dgvSubCategory.AllowUserToDeleteRows = False
        Me.dgvSubCategory.AllowUserToResizeColumns = False
        Me.dgvSubCategory.AllowUserToResizeRows = False
        Me.dgvSubCategory.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSubCategory.BackgroundColor = System.Drawing.Color.White
        Me.dgvSubCategory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubCategory.DataGridContextMenu = False
        Me.dgvSubCategory.Location = New System.Drawing.Point(3, 28)
        Me.dgvSubCategory.Name = "dgvSubCategory"
        Me.dgvSubCategory.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSubCategory.Size = New System.Drawing.Size(830, 255)
        Me.dgvSubCategory.TabIndex = 4
        '
        'lblCFSubCategoryLine
        '
        Me.lblCFSubCategoryLine.AutoSize = True
        Me.lblCFSubCategoryLine.ForeColor = System.Drawing.Color.Gray
        Me.lblCFSubCategoryLine.Location = New System.Drawing.Point(174, 8)
        Me.lblCFSubCategoryLine.Name = "lblCFSubCategoryLine"
        Me.lblCFSubCategoryLine.Size = New System.Drawing.Size(583, 13)
        Me.lblCFSubCategoryLine.TabIndex = 2
        Me.lblCFSubCategoryLine.Text = "________________________________________________________________________________" & _
            "________________"
        '
        'lblCFSubCategory
        '
        Me.lblCFSubCategory.AutoSize = True
        Me.lblCFSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFSubCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCFSubCategory.Location = New System.Drawing.Point(5, 7)
        Me.lblCFSubCategory.Name = "lblCFSubCategory"
        Me.lblCFSubCategory.Size = New System.Drawing.Size(156, 15)
        Me.lblCFSubCategory.TabIndex = 1
        Me.lblCFSubCategory.Text = "Cash Flow Subcategory"
        '
        'TabGroupEntity
        '
        Me.TabGroupEntity.Controls.Add(Me.bpnlJournalEntry)
        Me.TabGroupEntity.Location = New System.Drawing.Point(4, 22)
        Me.TabGroupEntity.Name = "TabGroupEntity"
        Me.TabGroupEntity.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGroupEntity.Size = New System.Drawing.Size(842, 294)
        Me.TabGroupEntity.TabIndex = 2
        Me.TabGroupEntity.Text = "Advance"
        Me.TabGroupEntity.UseVisualStyleBackColor = True
        '
        'bpnlJournalEntry
        '
        Me.bpnlJournalEntry.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlJournalEntry.Controls.Add(Me.dgvEntities)
        Me.bpnlJournalEntry.Controls.Add(Me.lblEntityLine)
        Me.bpnlJournalEntry.Controls.Add(Me.lblEntity)
        Me.bpnlJournalEntry.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlJournalEntry.Location = New System.Drawing.Point(3, 3)
        Me.bpnlJournalEntry.Name = "bpnlJournalEntry"
        Me.bpnlJournalEntry.Size = New System.Drawing.Size(836, 288)
        Me.bpnlJournalEntry.TabIndex = 2
        '
        'dgvEntities
        '
        Me.dgvEntities.AllowUserToDeleteRows = False
        Me.dgvEntities.AllowUserToResizeColumns = False
        Me.dgvEntities.AllowUserToResizeRows = False
        Me.dgvEntities.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvEntities.BackgroundColor = System.Drawing.Color.White
        Me.dgvEntities.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEntities.DataGridContextMenu = False
        Me.dgvEntities.Location = New System.Drawing.Point(3, 25)
        Me.dgvEntities.Name = "dgvEntities"
        Me.dgvEntities.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvEntities.Size = New System.Drawing.Size(830, 260)
        Me.dgvEntities.TabIndex = 3
        '
        'lblEntityLine
        '
        Me.lblEntityLine.AutoSize = True
        Me.lblEntityLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityLine.Location = New System.Drawing.Point(185, 6)
        Me.lblEntityLine.Name = "lblEntityLine"
        Me.lblEntityLine.Size = New System.Drawing.Size(649, 13)
        Me.lblEntityLine.TabIndex = 2
        Me.lblEntityLine.Text = "________________________________________________________________________________" & _
            "___________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntity.Location = New System.Drawing.Point(5, 7)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(164, 15)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Individual Group/Entities"
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = True
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(34, 79)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 5
        Me.lblDesc.Text = "Description"
        '
        'txtDesc
        '
        Me.txtDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDesc.Location = New System.Drawing.Point(209, 76)
        Me.txtDesc.MaxLength = 100
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(280, 20)
        Me.txtDesc.TabIndex = 6
        Me.txtDesc.Tag = "Description"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.Location = New System.Drawing.Point(34, 54)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(114, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "DCF Category Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(209, 51)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(280, 20)
        Me.txtCode.TabIndex = 4
        Me.txtCode.Tag = "Code"
        '
        'cboDCFTranxDesc
        '
        Me.cboDCFTranxDesc.AddFormDescription = "DCF Transaction Setup"
        Me.cboDCFTranxDesc.AddFormName = "M_DCF_TranxDesc"
        Me.cboDCFTranxDesc.AllowTextValidating = True
        Me.cboDCFTranxDesc.assemblyName = "ObreRix"
        Me.cboDCFTranxDesc.BackColor = System.Drawing.Color.Transparent
        Me.cboDCFTranxDesc.ConnectionString = Nothing
        Me.cboDCFTranxDesc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDCFTranxDesc.DecimalPoint = 0
        Me.cboDCFTranxDesc.IncludeField = Nothing
        Me.cboDCFTranxDesc.IncludeID = False
        Me.cboDCFTranxDesc.Location = New System.Drawing.Point(209, 127)
        Me.cboDCFTranxDesc.LookupDataBinding = Nothing
        Me.cboDCFTranxDesc.MaxLength = Nothing
        Me.cboDCFTranxDesc.Name = "cboDCFTranxDesc"
        Me.cboDCFTranxDesc.OrderBy = Nothing
        Me.cboDCFTranxDesc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboDCFTranxDesc.ReturnValue = Nothing
        Me.cboDCFTranxDesc.RowsPerPage = 0
        Me.cboDCFTranxDesc.SetQuerry = Nothing
        Me.cboDCFTranxDesc.Size = New System.Drawing.Size(280, 21)
        Me.cboDCFTranxDesc.StarRankingField = Nothing
        Me.cboDCFTranxDesc.TabIndex = 10
        Me.cboDCFTranxDesc.WhereClause = Nothing
        '
        'cboHeader
        '
        Me.cboHeader.AddFormDescription = ""
        Me.cboHeader.AddFormName = ""
        Me.cboHeader.AllowTextValidating = True
        Me.cboHeader.assemblyName = "ObreRix"
        Me.cboHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboHeader.ConnectionString = Nothing
        Me.cboHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboHeader.DecimalPoint = 0
        Me.cboHeader.Enabled = False
        Me.cboHeader.IncludeField = Nothing
        Me.cboHeader.IncludeID = False
        Me.cboHeader.Location = New System.Drawing.Point(209, 101)
        Me.cboHeader.LookupDataBinding = Nothing
        Me.cboHeader.MaxLength = Nothing
        Me.cboHeader.Name = "cboHeader"
        Me.cboHeader.OrderBy = Nothing
        Me.cboHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboHeader.ReturnValue = Nothing
        Me.cboHeader.RowsPerPage = 0
        Me.cboHeader.SetQuerry = Nothing
        Me.cboHeader.Size = New System.Drawing.Size(280, 21)
        Me.cboHeader.StarRankingField = Nothing
        Me.cboHeader.TabIndex = 8
        Me.cboHeader.TabStop = False
        Me.cboHeader.WhereClause = Nothing
        '
        'lblDCFTranxDesc
        '
        Me.lblDCFTranxDesc.AutoSize = True
        Me.lblDCFTranxDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDCFTranxDesc.Location = New System.Drawing.Point(34, 131)
        Me.lblDCFTranxDesc.Name = "lblDCFTranxDesc"
        Me.lblDCFTranxDesc.Size = New System.Drawing.Size(163, 15)
        Me.lblDCFTranxDesc.TabIndex = 9
        Me.lblDCFTranxDesc.Text = "DCF Transaction Description"
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(34, 104)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(167, 15)
        Me.lblHeader.TabIndex = 7
        Me.lblHeader.Text = "Cash Flow Statement Header"
        '
        'M_DCF_Category
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 532)
        Me.Name = "M_DCF_Category"
        Me.Text = "M_DCF_Category"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.tabDCFCategory.ResumeLayout(False)
        Me.TabCFSubCategory.ResumeLayout(False)
        Me.bpnlAccAmtSetup.ResumeLayout(False)
        Me.bpnlAccAmtSetup.PerformLayout()
        CType(Me.dgvSubCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabGroupEntity.ResumeLayout(False)
        Me.bpnlJournalEntry.ResumeLayout(False)
        Me.bpnlJournalEntry.PerformLayout()
        CType(Me.dgvEntities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSetup As System.Windows.Forms.Label
    Friend WithEvents lblSetupLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Public WithEvents tabDCFCategory As System.Windows.Forms.TabControl
    Friend WithEvents TabCFSubCategory As System.Windows.Forms.TabPage
    Friend WithEvents bpnlAccAmtSetup As VbPowerPack.BlendPanel
    Friend WithEvents lblCFSubCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblCFSubCategory As System.Windows.Forms.Label
    Friend WithEvents TabGroupEntity As System.Windows.Forms.TabPage
    Friend WithEvents bpnlJournalEntry As VbPowerPack.BlendPanel
    Friend WithEvents dgvEntities As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents lblDesc As System.Windows.Forms.Label
    Public WithEvents txtDesc As DrateTix.FMerge_TextBox
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents txtCode As DrateTix.FMerge_TextBox
    Public WithEvents cboDCFTranxDesc As DrateTix.FMerge_LookUp
    Public WithEvents cboHeader As DrateTix.FMerge_LookUp
    Public WithEvents lblDCFTranxDesc As System.Windows.Forms.Label
    Public WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents dgvSubCategory As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox

End Class
