<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_XBRL_MainCategory
    Inherits bsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblCodeSign = New System.Windows.Forms.Label()
        Me.lblDescSign = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblMainCategoryCode = New System.Windows.Forms.Label()
        Me.lblSubCategoryLine = New System.Windows.Forms.Label()
        Me.lblSubCategory = New System.Windows.Forms.Label()
        Me.txtMainCategoryCode = New DrateTix.FMerge_TextBox()
        Me.cboXBRLSet = New DrateTix.FMerge_LookUp()
        Me.lblMainCatSign = New System.Windows.Forms.Label()
        Me.lblXBRLSet = New System.Windows.Forms.Label()
        Me.dgvFilter = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblFilterLine = New System.Windows.Forms.Label()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(674, 432)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(666, 406)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(666, 406)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.dgvFilter)
        Me.bpnlTabPage.Controls.Add(Me.lblFilterLine)
        Me.bpnlTabPage.Controls.Add(Me.lblFilter)
        Me.bpnlTabPage.Controls.Add(Me.cboXBRLSet)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCatSign)
        Me.bpnlTabPage.Controls.Add(Me.lblXBRLSet)
        Me.bpnlTabPage.Controls.Add(Me.txtMainCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategoryLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(660, 400)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategoryLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtMainCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblXBRLSet, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCatSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboXBRLSet, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFilter, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFilterLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvFilter, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(660, 25)
        Me.tlbBsForm.TabIndex = 15
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(674, 432)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "XBRL Worksheet"
        Me.dgvSummary.AddFormName = "XBRL Worksheet"
        Me.dgvSummary.DGVTitle = "XBRL Worksheet"
        Me.dgvSummary.Size = New System.Drawing.Size(660, 400)
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(43, 73)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        '
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(43, 105)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(195, 102)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(61, 105)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblMainCategoryCode
        '
        Me.lblMainCategoryCode.AutoSize = True
        Me.lblMainCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategoryCode.Location = New System.Drawing.Point(61, 70)
        Me.lblMainCategoryCode.Name = "lblMainCategoryCode"
        Me.lblMainCategoryCode.Size = New System.Drawing.Size(132, 15)
        Me.lblMainCategoryCode.TabIndex = 4
        Me.lblMainCategoryCode.Text = "XBRL Worksheet Code"
        '
        'lblSubCategoryLine
        '
        Me.lblSubCategoryLine.AutoSize = True
        Me.lblSubCategoryLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSubCategoryLine.Location = New System.Drawing.Point(170, 39)
        Me.lblSubCategoryLine.Name = "lblSubCategoryLine"
        Me.lblSubCategoryLine.Size = New System.Drawing.Size(415, 13)
        Me.lblSubCategoryLine.TabIndex = 2
        Me.lblSubCategoryLine.Text = "____________________________________________________________________"
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSubCategory.Location = New System.Drawing.Point(31, 39)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(114, 15)
        Me.lblSubCategory.TabIndex = 1
        Me.lblSubCategory.Text = "XBRL Worksheet"
        '
        'txtMainCategoryCode
        '
        Me.txtMainCategoryCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtMainCategoryCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtMainCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMainCategoryCode.Location = New System.Drawing.Point(195, 67)
        Me.txtMainCategoryCode.MaxLength = 8
        Me.txtMainCategoryCode.Name = "txtMainCategoryCode"
        Me.txtMainCategoryCode.Size = New System.Drawing.Size(370, 21)
        Me.txtMainCategoryCode.TabIndex = 5
        Me.txtMainCategoryCode.Tag = ""
        '
        'cboXBRLSet
        '
        Me.cboXBRLSet.AddFormDescription = "XBRL Set Setup"
        Me.cboXBRLSet.AddFormName = "M_XBRL_Set"
        Me.cboXBRLSet.AllowTextValidating = True
        Me.cboXBRLSet.assemblyName = "ValsaNo"
        Me.cboXBRLSet.BackColor = System.Drawing.Color.Transparent
        Me.cboXBRLSet.ConnectionString = Nothing
        Me.cboXBRLSet.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboXBRLSet.DecimalPoint = 0
        Me.cboXBRLSet.IncludeField = Nothing
        Me.cboXBRLSet.IncludeID = False
        Me.cboXBRLSet.Location = New System.Drawing.Point(195, 136)
        Me.cboXBRLSet.LookupDataBinding = Nothing
        Me.cboXBRLSet.MaxLength = Nothing
        Me.cboXBRLSet.Name = "cboXBRLSet"
        Me.cboXBRLSet.OrderBy = Nothing
        Me.cboXBRLSet.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboXBRLSet.ReturnValue = Nothing
        Me.cboXBRLSet.RowsPerPage = 0
        Me.cboXBRLSet.SetQuerry = Nothing
        Me.cboXBRLSet.Size = New System.Drawing.Size(370, 21)
        Me.cboXBRLSet.StarRankingField = Nothing
        Me.cboXBRLSet.TabIndex = 11
        Me.cboXBRLSet.Tag = ""
        Me.cboXBRLSet.WhereClause = Nothing
        '
        'lblMainCatSign
        '
        Me.lblMainCatSign.AutoSize = True
        Me.lblMainCatSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCatSign.ForeColor = System.Drawing.Color.Red
        Me.lblMainCatSign.Location = New System.Drawing.Point(43, 138)
        Me.lblMainCatSign.Name = "lblMainCatSign"
        Me.lblMainCatSign.Size = New System.Drawing.Size(12, 13)
        Me.lblMainCatSign.TabIndex = 9
        Me.lblMainCatSign.Text = "*"
        '
        'lblXBRLSet
        '
        Me.lblXBRLSet.AutoSize = True
        Me.lblXBRLSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLSet.Location = New System.Drawing.Point(61, 139)
        Me.lblXBRLSet.Name = "lblXBRLSet"
        Me.lblXBRLSet.Size = New System.Drawing.Size(60, 15)
        Me.lblXBRLSet.TabIndex = 10
        Me.lblXBRLSet.Text = "XBRL Set"
        '
        'dgvFilter
        '
        Me.dgvFilter.AllowUserToAddRows = False
        Me.dgvFilter.AllowUserToDeleteRows = False
        Me.dgvFilter.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvFilter.BackgroundColor = System.Drawing.Color.White
        Me.dgvFilter.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvFilter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFilter.DataGridContextMenu = False
        Me.dgvFilter.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvFilter.Location = New System.Drawing.Point(46, 205)
        Me.dgvFilter.MultiSelect = False
        Me.dgvFilter.Name = "dgvFilter"
        Me.dgvFilter.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvFilter.Size = New System.Drawing.Size(527, 186)
        Me.dgvFilter.TabIndex = 14
        '
        'lblFilterLine
        '
        Me.lblFilterLine.AutoSize = True
        Me.lblFilterLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblFilterLine.Location = New System.Drawing.Point(210, 178)
        Me.lblFilterLine.Name = "lblFilterLine"
        Me.lblFilterLine.Size = New System.Drawing.Size(373, 13)
        Me.lblFilterLine.TabIndex = 13
        Me.lblFilterLine.Text = "_____________________________________________________________"
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilter.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilter.Location = New System.Drawing.Point(31, 178)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(174, 15)
        Me.lblFilter.TabIndex = 12
        Me.lblFilter.Text = "ObreRix Source Filter "
        '
        'M_XBRL_MainCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 432)
        Me.Name = "M_XBRL_MainCategory"
        Me.Text = "M_XBRL_MainCategory"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblMainCategoryCode As System.Windows.Forms.Label
    Friend WithEvents lblSubCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents txtMainCategoryCode As DrateTix.FMerge_TextBox
    Friend WithEvents cboXBRLSet As DrateTix.FMerge_LookUp
    Friend WithEvents lblMainCatSign As System.Windows.Forms.Label
    Friend WithEvents lblXBRLSet As System.Windows.Forms.Label
    Friend WithEvents dgvFilter As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblFilterLine As System.Windows.Forms.Label
    Friend WithEvents lblFilter As System.Windows.Forms.Label
End Class
