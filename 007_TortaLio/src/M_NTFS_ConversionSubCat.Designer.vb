<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_NTFS_ConversionSubCat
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
        Me.txtSubCategoryCode = New DrateTix.FMerge_TextBox
        Me.lblSubTransactionLine = New System.Windows.Forms.Label
        Me.lblSubTransaction = New System.Windows.Forms.Label
        Me.lblCodeSign = New System.Windows.Forms.Label
        Me.lblDescSign = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblSubCategoryCode = New System.Windows.Forms.Label
        Me.cboNTFSConversion = New DrateTix.FMerge_LookUp
        Me.lblConversionSign = New System.Windows.Forms.Label
        Me.lblNTFSConversion = New System.Windows.Forms.Label
        Me.cboMainCategory = New DrateTix.FMerge_LookUp
        Me.lblMainCategory = New System.Windows.Forms.Label
        Me.cboSubCategory = New DrateTix.FMerge_LookUp
        Me.lblSubCategorySign = New System.Windows.Forms.Label
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(774, 342)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(766, 316)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(766, 316)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategorySign)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboNTFSConversion)
        Me.bpnlTabPage.Controls.Add(Me.lblConversionSign)
        Me.bpnlTabPage.Controls.Add(Me.lblNTFSConversion)
        Me.bpnlTabPage.Controls.Add(Me.txtSubCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblSubTransactionLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSubTransaction)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategoryCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(760, 310)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubTransaction, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubTransactionLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtSubCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNTFSConversion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblConversionSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboNTFSConversion, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategorySign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSubCategory, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(760, 25)
        Me.tlbBsForm.TabIndex = 17
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(774, 342)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "NTFS Sub Category Conversion"
        Me.dgvSummary.AddFormName = "NTFS Sub Category Conversion"
        Me.dgvSummary.DGVTitle = "NTFS Sub Category Conversion"
        Me.dgvSummary.Size = New System.Drawing.Size(760, 310)
        '
        'txtSubCategoryCode
        '
        Me.txtSubCategoryCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtSubCategoryCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtSubCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubCategoryCode.Location = New System.Drawing.Point(312, 149)
        Me.txtSubCategoryCode.MaxLength = 8
        Me.txtSubCategoryCode.Name = "txtSubCategoryCode"
        Me.txtSubCategoryCode.Size = New System.Drawing.Size(370, 21)
        Me.txtSubCategoryCode.TabIndex = 13
        Me.txtSubCategoryCode.Tag = ""
        '
        'lblSubTransactionLine
        '
        Me.lblSubTransactionLine.AutoSize = True
        Me.lblSubTransactionLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSubTransactionLine.Location = New System.Drawing.Point(242, 41)
        Me.lblSubTransactionLine.Name = "lblSubTransactionLine"
        Me.lblSubTransactionLine.Size = New System.Drawing.Size(493, 13)
        Me.lblSubTransactionLine.TabIndex = 2
        Me.lblSubTransactionLine.Text = "________________________________________________________________________________" & _
            "_"
        '
        'lblSubTransaction
        '
        Me.lblSubTransaction.AutoSize = True
        Me.lblSubTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubTransaction.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSubTransaction.Location = New System.Drawing.Point(26, 40)
        Me.lblSubTransaction.Name = "lblSubTransaction"
        Me.lblSubTransaction.Size = New System.Drawing.Size(206, 15)
        Me.lblSubTransaction.TabIndex = 1
        Me.lblSubTransaction.Text = "NTFS Sub Category Conversion"
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(42, 154)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 11
        Me.lblCodeSign.Text = "*"
        '
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(42, 181)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 14
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(312, 176)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 16
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(60, 180)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(243, 15)
        Me.lblDescription.TabIndex = 15
        Me.lblDescription.Text = "NTFS Sub Category Conversion Description"
        '
        'lblSubCategoryCode
        '
        Me.lblSubCategoryCode.AutoSize = True
        Me.lblSubCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategoryCode.Location = New System.Drawing.Point(60, 152)
        Me.lblSubCategoryCode.Name = "lblSubCategoryCode"
        Me.lblSubCategoryCode.Size = New System.Drawing.Size(210, 15)
        Me.lblSubCategoryCode.TabIndex = 12
        Me.lblSubCategoryCode.Text = "NTFS Sub Category Conversion Code"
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
        Me.cboNTFSConversion.Location = New System.Drawing.Point(312, 68)
        Me.cboNTFSConversion.LookupDataBinding = Nothing
        Me.cboNTFSConversion.MaxLength = Nothing
        Me.cboNTFSConversion.Name = "cboNTFSConversion"
        Me.cboNTFSConversion.OrderBy = Nothing
        Me.cboNTFSConversion.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboNTFSConversion.ReturnValue = Nothing
        Me.cboNTFSConversion.RowsPerPage = 0
        Me.cboNTFSConversion.SetQuerry = Nothing
        Me.cboNTFSConversion.Size = New System.Drawing.Size(370, 21)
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
        Me.lblConversionSign.Location = New System.Drawing.Point(42, 72)
        Me.lblConversionSign.Name = "lblConversionSign"
        Me.lblConversionSign.Size = New System.Drawing.Size(12, 13)
        Me.lblConversionSign.TabIndex = 3
        Me.lblConversionSign.Text = "*"
        '
        'lblNTFSConversion
        '
        Me.lblNTFSConversion.AutoSize = True
        Me.lblNTFSConversion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNTFSConversion.Location = New System.Drawing.Point(60, 71)
        Me.lblNTFSConversion.Name = "lblNTFSConversion"
        Me.lblNTFSConversion.Size = New System.Drawing.Size(131, 15)
        Me.lblNTFSConversion.TabIndex = 4
        Me.lblNTFSConversion.Text = "NTFS Conversion Rule"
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
        Me.cboMainCategory.Location = New System.Drawing.Point(312, 95)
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
        Me.cboMainCategory.TabIndex = 7
        Me.cboMainCategory.Tag = ""
        Me.cboMainCategory.WhereClause = Nothing
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategory.Location = New System.Drawing.Point(60, 98)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(120, 15)
        Me.lblMainCategory.TabIndex = 6
        Me.lblMainCategory.Text = "NTFS Main Category"
        '
        'cboSubCategory
        '
        Me.cboSubCategory.AddFormDescription = "NTFS Sub Category Setup"
        Me.cboSubCategory.AddFormName = "M_NTFS_SubCategory"
        Me.cboSubCategory.AllowTextValidating = True
        Me.cboSubCategory.assemblyName = "TortaLio"
        Me.cboSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboSubCategory.ConnectionString = Nothing
        Me.cboSubCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSubCategory.DecimalPoint = 0
        Me.cboSubCategory.IncludeField = Nothing
        Me.cboSubCategory.IncludeID = False
        Me.cboSubCategory.Location = New System.Drawing.Point(312, 122)
        Me.cboSubCategory.LookupDataBinding = Nothing
        Me.cboSubCategory.MaxLength = Nothing
        Me.cboSubCategory.Name = "cboSubCategory"
        Me.cboSubCategory.OrderBy = Nothing
        Me.cboSubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCategory.ReturnValue = Nothing
        Me.cboSubCategory.RowsPerPage = 0
        Me.cboSubCategory.SetQuerry = Nothing
        Me.cboSubCategory.Size = New System.Drawing.Size(370, 21)
        Me.cboSubCategory.StarRankingField = Nothing
        Me.cboSubCategory.TabIndex = 10
        Me.cboSubCategory.Tag = ""
        Me.cboSubCategory.WhereClause = Nothing
        '
        'lblSubCategorySign
        '
        Me.lblSubCategorySign.AutoSize = True
        Me.lblSubCategorySign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategorySign.ForeColor = System.Drawing.Color.Red
        Me.lblSubCategorySign.Location = New System.Drawing.Point(42, 126)
        Me.lblSubCategorySign.Name = "lblSubCategorySign"
        Me.lblSubCategorySign.Size = New System.Drawing.Size(12, 13)
        Me.lblSubCategorySign.TabIndex = 8
        Me.lblSubCategorySign.Text = "*"
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategory.Location = New System.Drawing.Point(60, 125)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(114, 15)
        Me.lblSubCategory.TabIndex = 9
        Me.lblSubCategory.Text = "NTFS Sub Category"
        '
        'M_NTFS_ConversionSubCat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 342)
        Me.Name = "M_NTFS_ConversionSubCat"
        Me.Text = "M_NTFS_ConversionSubCat"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSubCategoryCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblSubTransactionLine As System.Windows.Forms.Label
    Friend WithEvents lblSubTransaction As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblSubCategoryCode As System.Windows.Forms.Label
    Friend WithEvents cboMainCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents cboNTFSConversion As DrateTix.FMerge_LookUp
    Friend WithEvents lblConversionSign As System.Windows.Forms.Label
    Friend WithEvents lblNTFSConversion As System.Windows.Forms.Label
    Friend WithEvents cboSubCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblSubCategorySign As System.Windows.Forms.Label
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
End Class
