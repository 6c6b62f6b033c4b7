<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_OCIDescription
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
        Me.lblCodeDot = New System.Windows.Forms.Label
        Me.lblDescDot = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblOtherCategoryCode = New System.Windows.Forms.Label
        Me.lblLine = New System.Windows.Forms.Label
        Me.lblOtherCategory = New System.Windows.Forms.Label
        Me.cboSubCategory = New DrateTix.FMerge_LookUp
        Me.lblSubCatDot = New System.Windows.Forms.Label
        Me.lblMainCategoryCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.cboSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCatDot)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeDot)
        Me.bpnlTabPage.Controls.Add(Me.lblDescDot)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblOtherCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblLine)
        Me.bpnlTabPage.Controls.Add(Me.lblOtherCategory)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOtherCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOtherCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescDot, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeDot, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCatDot, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "OCI Description"
        Me.dgvSummary.AddFormName = "Add OCI Description"
        Me.dgvSummary.DGVTitle = "OCI Description"
        '
        'lblCodeDot
        '
        Me.lblCodeDot.AutoSize = True
        Me.lblCodeDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeDot.ForeColor = System.Drawing.Color.Red
        Me.lblCodeDot.Location = New System.Drawing.Point(37, 87)
        Me.lblCodeDot.Name = "lblCodeDot"
        Me.lblCodeDot.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeDot.TabIndex = 3
        Me.lblCodeDot.Text = "*"
        '
        'lblDescDot
        '
        Me.lblDescDot.AutoSize = True
        Me.lblDescDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescDot.ForeColor = System.Drawing.Color.Red
        Me.lblDescDot.Location = New System.Drawing.Point(37, 123)
        Me.lblDescDot.Name = "lblDescDot"
        Me.lblDescDot.Size = New System.Drawing.Size(12, 13)
        Me.lblDescDot.TabIndex = 6
        Me.lblDescDot.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(182, 118)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(58, 123)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblOtherCategoryCode
        '
        Me.lblOtherCategoryCode.AutoSize = True
        Me.lblOtherCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOtherCategoryCode.Location = New System.Drawing.Point(58, 84)
        Me.lblOtherCategoryCode.Name = "lblOtherCategoryCode"
        Me.lblOtherCategoryCode.Size = New System.Drawing.Size(36, 15)
        Me.lblOtherCategoryCode.TabIndex = 4
        Me.lblOtherCategoryCode.Text = "Code"
        '
        'lblLine
        '
        Me.lblLine.AutoSize = True
        Me.lblLine.ForeColor = System.Drawing.Color.Silver
        Me.lblLine.Location = New System.Drawing.Point(133, 55)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(445, 13)
        Me.lblLine.TabIndex = 2
        Me.lblLine.Text = "_________________________________________________________________________"
        '
        'lblOtherCategory
        '
        Me.lblOtherCategory.AutoSize = True
        Me.lblOtherCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOtherCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblOtherCategory.Location = New System.Drawing.Point(25, 55)
        Me.lblOtherCategory.Name = "lblOtherCategory"
        Me.lblOtherCategory.Size = New System.Drawing.Size(35, 15)
        Me.lblOtherCategory.TabIndex = 1
        Me.lblOtherCategory.Text = "Item"
        '
        'cboSubCategory
        '
        Me.cboSubCategory.AddFormDescription = ""
        Me.cboSubCategory.AddFormName = ""
        Me.cboSubCategory.AllowTextValidating = True
        Me.cboSubCategory.assemblyName = ""
        Me.cboSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboSubCategory.ConnectionString = Nothing
        Me.cboSubCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSubCategory.DecimalPoint = 0
        Me.cboSubCategory.IncludeField = Nothing
        Me.cboSubCategory.IncludeID = False
        Me.cboSubCategory.Location = New System.Drawing.Point(182, 160)
        Me.cboSubCategory.MaxLength = Nothing
        Me.cboSubCategory.Name = "cboSubCategory"
        Me.cboSubCategory.OrderBy = Nothing
        Me.cboSubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCategory.ReturnValue = Nothing
        Me.cboSubCategory.RowsPerPage = 0
        Me.cboSubCategory.SetQuerry = Nothing
        Me.cboSubCategory.Size = New System.Drawing.Size(370, 21)
        Me.cboSubCategory.StarRankingField = Nothing
        Me.cboSubCategory.TabIndex = 11
        Me.cboSubCategory.Tag = ""
        Me.cboSubCategory.WhereClause = Nothing
        '
        'lblSubCatDot
        '
        Me.lblSubCatDot.AutoSize = True
        Me.lblSubCatDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCatDot.ForeColor = System.Drawing.Color.Red
        Me.lblSubCatDot.Location = New System.Drawing.Point(40, 169)
        Me.lblSubCatDot.Name = "lblSubCatDot"
        Me.lblSubCatDot.Size = New System.Drawing.Size(12, 13)
        Me.lblSubCatDot.TabIndex = 9
        Me.lblSubCatDot.Text = "*"
        '
        'lblMainCategoryCode
        '
        Me.lblMainCategoryCode.AutoSize = True
        Me.lblMainCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategoryCode.Location = New System.Drawing.Point(58, 166)
        Me.lblMainCategoryCode.Name = "lblMainCategoryCode"
        Me.lblMainCategoryCode.Size = New System.Drawing.Size(80, 15)
        Me.lblMainCategoryCode.TabIndex = 10
        Me.lblMainCategoryCode.Text = "Sub Category"
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(182, 84)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(370, 20)
        Me.txtCode.TabIndex = 5
        '
        'Trx_OCIDescription
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 571)
        Me.Name = "Trx_OCIDescription"
        Me.Text = "Trx_OCIDescription"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCodeDot As System.Windows.Forms.Label
    Friend WithEvents lblDescDot As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblOtherCategoryCode As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblOtherCategory As System.Windows.Forms.Label
    Friend WithEvents cboSubCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblSubCatDot As System.Windows.Forms.Label
    Friend WithEvents lblMainCategoryCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
End Class
