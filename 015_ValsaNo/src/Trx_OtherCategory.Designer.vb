<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_OtherCategory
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
        Me.lblDescriptionDot = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblOtherCategoryCode = New System.Windows.Forms.Label
        Me.lblLine = New System.Windows.Forms.Label
        Me.lblOtherCategory = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.cboType = New DrateTix.FMerge_LookUp
        Me.lblType = New System.Windows.Forms.Label
        Me.lblTypeDot = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(608, 412)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(600, 386)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblTypeDot)
        Me.bpnlTabPage.Controls.Add(Me.lblType)
        Me.bpnlTabPage.Controls.Add(Me.cboType)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeDot)
        Me.bpnlTabPage.Controls.Add(Me.lblDescriptionDot)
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
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescriptionDot, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeDot, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTypeDot, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.TabIndex = 12
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(608, 412)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "OCI Main Transaction"
        Me.dgvSummary.AddFormName = "Add OCI Main Transaction"
        Me.dgvSummary.DGVTitle = "OCI Main Transaction"
        Me.dgvSummary.Size = New System.Drawing.Size(594, 380)
        '
        'lblCodeDot
        '
        Me.lblCodeDot.AutoSize = True
        Me.lblCodeDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeDot.ForeColor = System.Drawing.Color.Red
        Me.lblCodeDot.Location = New System.Drawing.Point(40, 89)
        Me.lblCodeDot.Name = "lblCodeDot"
        Me.lblCodeDot.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeDot.TabIndex = 3
        Me.lblCodeDot.Text = "*"
        '
        'lblDescriptionDot
        '
        Me.lblDescriptionDot.AutoSize = True
        Me.lblDescriptionDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescriptionDot.ForeColor = System.Drawing.Color.Red
        Me.lblDescriptionDot.Location = New System.Drawing.Point(40, 130)
        Me.lblDescriptionDot.Name = "lblDescriptionDot"
        Me.lblDescriptionDot.Size = New System.Drawing.Size(12, 13)
        Me.lblDescriptionDot.TabIndex = 6
        Me.lblDescriptionDot.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(182, 123)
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
        Me.lblDescription.Location = New System.Drawing.Point(58, 126)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblOtherCategoryCode
        '
        Me.lblOtherCategoryCode.AutoSize = True
        Me.lblOtherCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOtherCategoryCode.Location = New System.Drawing.Point(58, 87)
        Me.lblOtherCategoryCode.Name = "lblOtherCategoryCode"
        Me.lblOtherCategoryCode.Size = New System.Drawing.Size(36, 15)
        Me.lblOtherCategoryCode.TabIndex = 4
        Me.lblOtherCategoryCode.Text = "Code"
        '
        'lblLine
        '
        Me.lblLine.AutoSize = True
        Me.lblLine.ForeColor = System.Drawing.Color.DarkGray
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
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(182, 84)
        Me.txtCode.MaxLength = 6
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(370, 20)
        Me.txtCode.TabIndex = 5
        '
        'cboType
        '
        Me.cboType.AddFormDescription = Nothing
        Me.cboType.AddFormName = Nothing
        Me.cboType.AllowTextValidating = True
        Me.cboType.assemblyName = Nothing
        Me.cboType.BackColor = System.Drawing.Color.Transparent
        Me.cboType.ConnectionString = Nothing
        Me.cboType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboType.DecimalPoint = 0
        Me.cboType.IncludeField = Nothing
        Me.cboType.IncludeID = False
        Me.cboType.Location = New System.Drawing.Point(182, 162)
        Me.cboType.LookupDataBinding = Nothing
        Me.cboType.MaxLength = Nothing
        Me.cboType.Name = "cboType"
        Me.cboType.OrderBy = Nothing
        Me.cboType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboType.ReturnValue = Nothing
        Me.cboType.RowsPerPage = 0
        Me.cboType.SetQuerry = Nothing
        Me.cboType.Size = New System.Drawing.Size(370, 21)
        Me.cboType.StarRankingField = Nothing
        Me.cboType.TabIndex = 11
        Me.cboType.WhereClause = Nothing
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblType.Location = New System.Drawing.Point(58, 166)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(33, 15)
        Me.lblType.TabIndex = 10
        Me.lblType.Text = "Type"
        '
        'lblTypeDot
        '
        Me.lblTypeDot.AutoSize = True
        Me.lblTypeDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTypeDot.ForeColor = System.Drawing.Color.Red
        Me.lblTypeDot.Location = New System.Drawing.Point(40, 168)
        Me.lblTypeDot.Name = "lblTypeDot"
        Me.lblTypeDot.Size = New System.Drawing.Size(12, 13)
        Me.lblTypeDot.TabIndex = 9
        Me.lblTypeDot.Text = "*"
        '
        'Trx_OtherCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 412)
        Me.Name = "Trx_OtherCategory"
        Me.Text = "OtherCategory"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblCodeDot As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionDot As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblOtherCategoryCode As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblOtherCategory As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblTypeDot As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cboType As DrateTix.FMerge_LookUp
End Class
