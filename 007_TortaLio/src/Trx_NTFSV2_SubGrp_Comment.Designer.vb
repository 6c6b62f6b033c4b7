<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_NTFSV2_SubGrp_Comment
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
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblJournalLine = New System.Windows.Forms.Label
        Me.lblJournal = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.txtCommentOne = New DrateTix.FMerge_TextBox
        Me.lblCommentOne = New System.Windows.Forms.Label
        Me.lblDetailsLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.cboTemplate = New DrateTix.FMerge_LookUp
        Me.lblNTATemplate = New System.Windows.Forms.Label
        Me.txtCommentTwo = New DrateTix.FMerge_TextBox
        Me.lblCommentTwo = New System.Windows.Forms.Label
        Me.lblCommentOneCounter = New System.Windows.Forms.Label
        Me.lblCommentTwoCounter = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(965, 531)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(957, 505)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(957, 505)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblCommentTwoCounter)
        Me.bpnlTabPage.Controls.Add(Me.lblCommentOneCounter)
        Me.bpnlTabPage.Controls.Add(Me.txtCommentTwo)
        Me.bpnlTabPage.Controls.Add(Me.lblCommentTwo)
        Me.bpnlTabPage.Controls.Add(Me.cboTemplate)
        Me.bpnlTabPage.Controls.Add(Me.lblNTATemplate)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.txtCommentOne)
        Me.bpnlTabPage.Controls.Add(Me.lblCommentOne)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailsLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblJournalLine)
        Me.bpnlTabPage.Controls.Add(Me.lblJournal)
        Me.bpnlTabPage.Size = New System.Drawing.Size(951, 499)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCommentOne, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCommentOne, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNTATemplate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboTemplate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCommentTwo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCommentTwo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCommentOneCounter, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCommentTwoCounter, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(951, 25)
        Me.tlbBsForm.TabIndex = 19
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(965, 531)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "NTFS Subgroup Comment"
        Me.dgvSummary.AddFormName = "NTFS Subgroup Comment"
        Me.dgvSummary.DGVTitle = "NTFS Subgroup Comment"
        Me.dgvSummary.Size = New System.Drawing.Size(951, 499)
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = "Group"
        Me.cboGroup.AddFormName = "M_Entity"
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = "ObreRix"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(128, 54)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(356, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 4
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(29, 58)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 3
        Me.lblGroup.Text = "Group"
        '
        'lblJournalLine
        '
        Me.lblJournalLine.AutoSize = True
        Me.lblJournalLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblJournalLine.Location = New System.Drawing.Point(181, 30)
        Me.lblJournalLine.Name = "lblJournalLine"
        Me.lblJournalLine.Size = New System.Drawing.Size(757, 13)
        Me.lblJournalLine.TabIndex = 2
        Me.lblJournalLine.Text = "_____________________________________________________________________________________________________________________________"
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = True
        Me.lblJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJournal.Location = New System.Drawing.Point(3, 32)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(173, 15)
        Me.lblJournal.TabIndex = 1
        Me.lblJournal.Text = "NTFS Subgroup Comment"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Setup"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(128, 81)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(356, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 6
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(29, 84)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 5
        Me.lblPeriod.Text = "Period"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = False
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(6, 283)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(939, 208)
        Me.dgvDetails.TabIndex = 18
        '
        'txtCommentOne
        '
        Me.txtCommentOne.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCommentOne.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCommentOne.Location = New System.Drawing.Point(128, 134)
        Me.txtCommentOne.MaxLength = 2500
        Me.txtCommentOne.Multiline = True
        Me.txtCommentOne.Name = "txtCommentOne"
        Me.txtCommentOne.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCommentOne.Size = New System.Drawing.Size(538, 56)
        Me.txtCommentOne.TabIndex = 10
        Me.txtCommentOne.Tag = "CommentOne"
        '
        'lblCommentOne
        '
        Me.lblCommentOne.AutoSize = True
        Me.lblCommentOne.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommentOne.Location = New System.Drawing.Point(29, 137)
        Me.lblCommentOne.Name = "lblCommentOne"
        Me.lblCommentOne.Size = New System.Drawing.Size(87, 15)
        Me.lblCommentOne.TabIndex = 9
        Me.lblCommentOne.Text = "Comment One"
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailsLine.Location = New System.Drawing.Point(169, 259)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(763, 13)
        Me.lblDetailsLine.TabIndex = 17
        Me.lblDetailsLine.Text = "______________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(1, 260)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(171, 15)
        Me.lblDetails.TabIndex = 16
        Me.lblDetails.Text = "NTFS Template Comment"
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
        Me.cboTemplate.Location = New System.Drawing.Point(128, 108)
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
        'lblNTATemplate
        '
        Me.lblNTATemplate.AutoSize = True
        Me.lblNTATemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNTATemplate.Location = New System.Drawing.Point(29, 111)
        Me.lblNTATemplate.Name = "lblNTATemplate"
        Me.lblNTATemplate.Size = New System.Drawing.Size(93, 15)
        Me.lblNTATemplate.TabIndex = 7
        Me.lblNTATemplate.Text = "NTFS Template"
        '
        'txtCommentTwo
        '
        Me.txtCommentTwo.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCommentTwo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCommentTwo.Location = New System.Drawing.Point(128, 196)
        Me.txtCommentTwo.MaxLength = 2500
        Me.txtCommentTwo.Multiline = True
        Me.txtCommentTwo.Name = "txtCommentTwo"
        Me.txtCommentTwo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCommentTwo.Size = New System.Drawing.Size(538, 56)
        Me.txtCommentTwo.TabIndex = 13
        Me.txtCommentTwo.Tag = "CommentTwo"
        '
        'lblCommentTwo
        '
        Me.lblCommentTwo.AutoSize = True
        Me.lblCommentTwo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommentTwo.Location = New System.Drawing.Point(29, 198)
        Me.lblCommentTwo.Name = "lblCommentTwo"
        Me.lblCommentTwo.Size = New System.Drawing.Size(87, 15)
        Me.lblCommentTwo.TabIndex = 12
        Me.lblCommentTwo.Text = "Comment Two"
        '
        'lblCommentOneCounter
        '
        Me.lblCommentOneCounter.AutoSize = True
        Me.lblCommentOneCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommentOneCounter.Location = New System.Drawing.Point(672, 137)
        Me.lblCommentOneCounter.Name = "lblCommentOneCounter"
        Me.lblCommentOneCounter.Size = New System.Drawing.Size(113, 15)
        Me.lblCommentOneCounter.TabIndex = 11
        Me.lblCommentOneCounter.Text = "0 / 2500 Characters"
        '
        'lblCommentTwoCounter
        '
        Me.lblCommentTwoCounter.AutoSize = True
        Me.lblCommentTwoCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommentTwoCounter.Location = New System.Drawing.Point(672, 199)
        Me.lblCommentTwoCounter.Name = "lblCommentTwoCounter"
        Me.lblCommentTwoCounter.Size = New System.Drawing.Size(113, 15)
        Me.lblCommentTwoCounter.TabIndex = 15
        Me.lblCommentTwoCounter.Text = "0 / 2500 Characters"
        '
        'Trx_NTFSV2_SubGrp_Comment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(965, 531)
        Me.Name = "Trx_NTFSV2_SubGrp_Comment"
        Me.Text = "Trx_NTFSV2_SubGrp_Comment"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboGroup As DrateTix.FMerge_LookUp
    Public WithEvents lblGroup As System.Windows.Forms.Label
    Public WithEvents lblJournalLine As System.Windows.Forms.Label
    Public WithEvents lblJournal As System.Windows.Forms.Label
    Public WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents txtCommentOne As DrateTix.FMerge_TextBox
    Friend WithEvents lblCommentOne As System.Windows.Forms.Label
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents cboTemplate As DrateTix.FMerge_LookUp
    Friend WithEvents lblNTATemplate As System.Windows.Forms.Label
    Public WithEvents txtCommentTwo As DrateTix.FMerge_TextBox
    Friend WithEvents lblCommentTwo As System.Windows.Forms.Label
    Friend WithEvents lblCommentTwoCounter As System.Windows.Forms.Label
    Friend WithEvents lblCommentOneCounter As System.Windows.Forms.Label
End Class
