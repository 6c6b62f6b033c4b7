<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_NTFS_MainCategory
    Inherits DrateTix.bsForm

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
        Me.txtMainCategoryCode = New DrateTix.FMerge_TextBox()
        Me.lblMainCategoryCode = New System.Windows.Forms.Label()
        Me.lblMainCategoryLine = New System.Windows.Forms.Label()
        Me.lblMainCategory = New System.Windows.Forms.Label()
        Me.lblDescSign = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblCodeSign = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.cboType = New DrateTix.FMerge_LookUp()
        Me.chkHideRptColumn = New System.Windows.Forms.CheckBox()
        Me.txtAlternateText = New DrateTix.FMerge_TextBox()
        Me.lblAltenateText = New System.Windows.Forms.Label()
        Me.chkEdit = New System.Windows.Forms.CheckBox()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(584, 362)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(576, 336)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(576, 336)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkEdit)
        Me.bpnlTabPage.Controls.Add(Me.lblAltenateText)
        Me.bpnlTabPage.Controls.Add(Me.txtAlternateText)
        Me.bpnlTabPage.Controls.Add(Me.chkHideRptColumn)
        Me.bpnlTabPage.Controls.Add(Me.cboType)
        Me.bpnlTabPage.Controls.Add(Me.lblType)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtMainCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryLine)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(570, 330)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtMainCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkHideRptColumn, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAlternateText, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAltenateText, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkEdit, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(570, 25)
        Me.tlbBsForm.TabIndex = 15
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(584, 362)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "NTFS Main Category"
        Me.dgvSummary.AddFormName = "NTFS Main Category"
        Me.dgvSummary.DGVTitle = "NTFS Main Category"
        Me.dgvSummary.Size = New System.Drawing.Size(570, 330)
        '
        'txtMainCategoryCode
        '
        Me.txtMainCategoryCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtMainCategoryCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtMainCategoryCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMainCategoryCode.Location = New System.Drawing.Point(168, 75)
        Me.txtMainCategoryCode.MaxLength = 8
        Me.txtMainCategoryCode.Name = "txtMainCategoryCode"
        Me.txtMainCategoryCode.Size = New System.Drawing.Size(340, 20)
        Me.txtMainCategoryCode.TabIndex = 5
        Me.txtMainCategoryCode.Tag = ""
        '
        'lblMainCategoryCode
        '
        Me.lblMainCategoryCode.AutoSize = True
        Me.lblMainCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategoryCode.Location = New System.Drawing.Point(44, 77)
        Me.lblMainCategoryCode.Name = "lblMainCategoryCode"
        Me.lblMainCategoryCode.Size = New System.Drawing.Size(118, 15)
        Me.lblMainCategoryCode.TabIndex = 4
        Me.lblMainCategoryCode.Text = "Main Category Code"
        '
        'lblMainCategoryLine
        '
        Me.lblMainCategoryLine.AutoSize = True
        Me.lblMainCategoryLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblMainCategoryLine.Location = New System.Drawing.Point(119, 46)
        Me.lblMainCategoryLine.Name = "lblMainCategoryLine"
        Me.lblMainCategoryLine.Size = New System.Drawing.Size(445, 13)
        Me.lblMainCategoryLine.TabIndex = 2
        Me.lblMainCategoryLine.Text = "_________________________________________________________________________"
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMainCategory.Location = New System.Drawing.Point(11, 46)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(99, 15)
        Me.lblMainCategory.TabIndex = 1
        Me.lblMainCategory.Text = "Main Category"
        '
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(26, 114)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(168, 109)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(340, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(44, 111)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(26, 78)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblType.Location = New System.Drawing.Point(44, 180)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(118, 15)
        Me.lblType.TabIndex = 12
        Me.lblType.Text = "NTFS Category Type"
        '
        'cboType
        '
        Me.cboType.AddFormDescription = "NTFS Category Type"
        Me.cboType.AddFormName = "M_NTFS_CategoryType"
        Me.cboType.AllowTextValidating = True
        Me.cboType.assemblyName = "TortaLio"
        Me.cboType.BackColor = System.Drawing.Color.Transparent
        Me.cboType.ConnectionString = Nothing
        Me.cboType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboType.DecimalPoint = 0
        Me.cboType.IncludeField = Nothing
        Me.cboType.IncludeID = False
        Me.cboType.Location = New System.Drawing.Point(168, 177)
        Me.cboType.LookupDataBinding = Nothing
        Me.cboType.MaxLength = Nothing
        Me.cboType.Name = "cboType"
        Me.cboType.OrderBy = Nothing
        Me.cboType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboType.ReturnValue = Nothing
        Me.cboType.RowsPerPage = 0
        Me.cboType.SetQuerry = Nothing
        Me.cboType.Size = New System.Drawing.Size(340, 21)
        Me.cboType.StarRankingField = Nothing
        Me.cboType.TabIndex = 13
        Me.cboType.WhereClause = Nothing
        '
        'chkHideRptColumn
        '
        Me.chkHideRptColumn.AutoSize = True
        Me.chkHideRptColumn.Location = New System.Drawing.Point(44, 213)
        Me.chkHideRptColumn.Name = "chkHideRptColumn"
        Me.chkHideRptColumn.Size = New System.Drawing.Size(203, 17)
        Me.chkHideRptColumn.TabIndex = 14
        Me.chkHideRptColumn.Text = "Hide Main Category Column in Report"
        Me.chkHideRptColumn.UseVisualStyleBackColor = True
        '
        'txtAlternateText
        '
        Me.txtAlternateText.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAlternateText.Location = New System.Drawing.Point(168, 143)
        Me.txtAlternateText.MaxLength = 100
        Me.txtAlternateText.Name = "txtAlternateText"
        Me.txtAlternateText.Size = New System.Drawing.Size(340, 20)
        Me.txtAlternateText.TabIndex = 10
        '
        'lblAltenateText
        '
        Me.lblAltenateText.AutoSize = True
        Me.lblAltenateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAltenateText.Location = New System.Drawing.Point(44, 145)
        Me.lblAltenateText.Name = "lblAltenateText"
        Me.lblAltenateText.Size = New System.Drawing.Size(81, 15)
        Me.lblAltenateText.TabIndex = 9
        Me.lblAltenateText.Text = "Alternate Text"
        '
        'chkEdit
        '
        Me.chkEdit.AutoSize = True
        Me.chkEdit.Location = New System.Drawing.Point(519, 145)
        Me.chkEdit.Name = "chkEdit"
        Me.chkEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkEdit.TabIndex = 11
        Me.chkEdit.Text = "Edit"
        Me.chkEdit.UseVisualStyleBackColor = True
        '
        'M_NTFS_MainCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 362)
        Me.Name = "M_NTFS_MainCategory"
        Me.Text = "M_NTFS_MainCategory"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtMainCategoryCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblMainCategoryCode As System.Windows.Forms.Label
    Friend WithEvents lblMainCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents cboType As DrateTix.FMerge_LookUp
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents chkHideRptColumn As System.Windows.Forms.CheckBox
    Friend WithEvents chkEdit As System.Windows.Forms.CheckBox
    Friend WithEvents lblAltenateText As System.Windows.Forms.Label
    Friend WithEvents txtAlternateText As DrateTix.FMerge_TextBox
End Class
