<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_NTFS_SubCategory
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
        Me.lblCodeSign = New System.Windows.Forms.Label
        Me.lblDescSign = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblSubCategoryCode = New System.Windows.Forms.Label
        Me.lblSubCategoryLine = New System.Windows.Forms.Label
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.lblMainCatSign = New System.Windows.Forms.Label
        Me.lblMainCategoryCode = New System.Windows.Forms.Label
        Me.cboMainCategory = New DrateTix.FMerge_LookUp
        Me.txtSubCategoryCode = New DrateTix.FMerge_TextBox
        Me.chkHideRptColumn = New System.Windows.Forms.CheckBox
        Me.txtAlternateText = New DrateTix.FMerge_TextBox
        Me.lblAlternateText = New System.Windows.Forms.Label
        Me.chkEdit = New System.Windows.Forms.CheckBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(674, 402)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(666, 376)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(666, 376)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkEdit)
        Me.bpnlTabPage.Controls.Add(Me.lblAlternateText)
        Me.bpnlTabPage.Controls.Add(Me.txtAlternateText)
        Me.bpnlTabPage.Controls.Add(Me.chkHideRptColumn)
        Me.bpnlTabPage.Controls.Add(Me.txtSubCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.cboMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCatSign)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategoryLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategoryCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(660, 370)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategoryLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCatSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtSubCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkHideRptColumn, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAlternateText, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAlternateText, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkEdit, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(660, 25)
        Me.tlbBsForm.TabIndex = 16
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(674, 402)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "NTFS Sub Category"
        Me.dgvSummary.AddFormName = "NTFS Sub Category"
        Me.dgvSummary.DGVTitle = "NTFS Sub Category"
        Me.dgvSummary.Size = New System.Drawing.Size(660, 370)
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
        Me.lblDescSign.Location = New System.Drawing.Point(43, 99)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(195, 97)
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
        Me.lblDescription.Location = New System.Drawing.Point(61, 98)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblSubCategoryCode
        '
        Me.lblSubCategoryCode.AutoSize = True
        Me.lblSubCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategoryCode.Location = New System.Drawing.Point(61, 70)
        Me.lblSubCategoryCode.Name = "lblSubCategoryCode"
        Me.lblSubCategoryCode.Size = New System.Drawing.Size(112, 15)
        Me.lblSubCategoryCode.TabIndex = 4
        Me.lblSubCategoryCode.Text = "Sub Category Code"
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
        Me.lblSubCategory.Size = New System.Drawing.Size(131, 15)
        Me.lblSubCategory.TabIndex = 1
        Me.lblSubCategory.Text = "NTFS Sub Category"
        '
        'lblMainCatSign
        '
        Me.lblMainCatSign.AutoSize = True
        Me.lblMainCatSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCatSign.ForeColor = System.Drawing.Color.Red
        Me.lblMainCatSign.Location = New System.Drawing.Point(43, 158)
        Me.lblMainCatSign.Name = "lblMainCatSign"
        Me.lblMainCatSign.Size = New System.Drawing.Size(12, 13)
        Me.lblMainCatSign.TabIndex = 12
        Me.lblMainCatSign.Text = "*"
        '
        'lblMainCategoryCode
        '
        Me.lblMainCategoryCode.AutoSize = True
        Me.lblMainCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategoryCode.Location = New System.Drawing.Point(61, 158)
        Me.lblMainCategoryCode.Name = "lblMainCategoryCode"
        Me.lblMainCategoryCode.Size = New System.Drawing.Size(120, 15)
        Me.lblMainCategoryCode.TabIndex = 13
        Me.lblMainCategoryCode.Text = "NTFS Main Category"
        '
        'cboMainCategory
        '
        Me.cboMainCategory.AddFormDescription = "NTFS Main Category Setup"
        Me.cboMainCategory.AddFormName = "M_NTFS_MainCategory"
        Me.cboMainCategory.AllowTextValidating = True
        Me.cboMainCategory.assemblyName = "TortaLio"
        Me.cboMainCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboMainCategory.ConnectionString = Nothing
        Me.cboMainCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMainCategory.DecimalPoint = 0
        Me.cboMainCategory.IncludeField = Nothing
        Me.cboMainCategory.IncludeID = False
        Me.cboMainCategory.Location = New System.Drawing.Point(195, 155)
        Me.cboMainCategory.LookupDataBinding = Nothing
        Me.cboMainCategory.MaxLength = Nothing
        Me.cboMainCategory.Name = "cboMainCategory"
        Me.cboMainCategory.OrderBy = Nothing
        Me.cboMainCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMainCategory.ReturnValue = Nothing
        Me.cboMainCategory.RowsPerPage = 0
        Me.cboMainCategory.SetQuerry = Nothing
        Me.cboMainCategory.Size = New System.Drawing.Size(370, 21)
        Me.cboMainCategory.StarRankingField = Nothing
        Me.cboMainCategory.TabIndex = 14
        Me.cboMainCategory.Tag = ""
        Me.cboMainCategory.WhereClause = Nothing
        '
        'txtSubCategoryCode
        '
        Me.txtSubCategoryCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtSubCategoryCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtSubCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubCategoryCode.Location = New System.Drawing.Point(195, 67)
        Me.txtSubCategoryCode.MaxLength = 8
        Me.txtSubCategoryCode.Name = "txtSubCategoryCode"
        Me.txtSubCategoryCode.Size = New System.Drawing.Size(370, 21)
        Me.txtSubCategoryCode.TabIndex = 5
        Me.txtSubCategoryCode.Tag = ""
        '
        'chkHideRptColumn
        '
        Me.chkHideRptColumn.AutoSize = True
        Me.chkHideRptColumn.Location = New System.Drawing.Point(64, 191)
        Me.chkHideRptColumn.Name = "chkHideRptColumn"
        Me.chkHideRptColumn.Size = New System.Drawing.Size(199, 17)
        Me.chkHideRptColumn.TabIndex = 15
        Me.chkHideRptColumn.Text = "Hide Sub Category Column in Report"
        Me.chkHideRptColumn.UseVisualStyleBackColor = True
        '
        'txtAlternateText
        '
        Me.txtAlternateText.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAlternateText.Location = New System.Drawing.Point(195, 126)
        Me.txtAlternateText.MaxLength = 100
        Me.txtAlternateText.Name = "txtAlternateText"
        Me.txtAlternateText.Size = New System.Drawing.Size(370, 20)
        Me.txtAlternateText.TabIndex = 10
        '
        'lblAlternateText
        '
        Me.lblAlternateText.AutoSize = True
        Me.lblAlternateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAlternateText.Location = New System.Drawing.Point(61, 129)
        Me.lblAlternateText.Name = "lblAlternateText"
        Me.lblAlternateText.Size = New System.Drawing.Size(81, 15)
        Me.lblAlternateText.TabIndex = 9
        Me.lblAlternateText.Text = "Alternate Text"
        '
        'chkEdit
        '
        Me.chkEdit.AutoSize = True
        Me.chkEdit.Location = New System.Drawing.Point(584, 128)
        Me.chkEdit.Name = "chkEdit"
        Me.chkEdit.Size = New System.Drawing.Size(44, 17)
        Me.chkEdit.TabIndex = 11
        Me.chkEdit.Text = "Edit"
        Me.chkEdit.UseVisualStyleBackColor = True
        '
        'M_NTFS_SubCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 402)
        Me.Name = "M_NTFS_SubCategory"
        Me.Text = "Sub Category"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblSubCategoryCode As System.Windows.Forms.Label
    Friend WithEvents lblSubCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents lblMainCatSign As System.Windows.Forms.Label
    Friend WithEvents lblMainCategoryCode As System.Windows.Forms.Label
    Friend WithEvents cboMainCategory As DrateTix.FMerge_LookUp
    Friend WithEvents txtSubCategoryCode As DrateTix.FMerge_TextBox
    Friend WithEvents chkHideRptColumn As System.Windows.Forms.CheckBox
    Friend WithEvents lblAlternateText As System.Windows.Forms.Label
    Friend WithEvents txtAlternateText As DrateTix.FMerge_TextBox
    Friend WithEvents chkEdit As System.Windows.Forms.CheckBox

End Class
