<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_OtherSubCategory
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
        Me.components = New System.ComponentModel.Container
        Me.lblItemLine = New System.Windows.Forms.Label
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.lblCodeDot = New System.Windows.Forms.Label
        Me.lblDescriptionDot = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblSubCategoryCode = New System.Windows.Forms.Label
        Me.dgvSubCategory = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblCOA = New System.Windows.Forms.Label
        Me.cboMainCategory = New DrateTix.FMerge_LookUp
        Me.lblMainCatDot = New System.Windows.Forms.Label
        Me.lblMaincategoryCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSubCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(608, 492)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(600, 466)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(600, 466)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.cboMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCatDot)
        Me.bpnlTabPage.Controls.Add(Me.lblMaincategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.dgvSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblCOA)
        Me.bpnlTabPage.Controls.Add(Me.lblItemLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeDot)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescriptionDot)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Size = New System.Drawing.Size(594, 460)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescriptionDot, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeDot, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblItemLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCOA, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMaincategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCatDot, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.TabIndex = 14
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(608, 492)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "OCI Sub Transaction"
        Me.dgvSummary.AddFormName = "Add OCI Sub Transaction"
        Me.dgvSummary.DGVTitle = "OCI Sub Transaction"
        Me.dgvSummary.Size = New System.Drawing.Size(594, 460)
        '
        'lblItemLine
        '
        Me.lblItemLine.AutoSize = True
        Me.lblItemLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblItemLine.Location = New System.Drawing.Point(124, 50)
        Me.lblItemLine.Name = "lblItemLine"
        Me.lblItemLine.Size = New System.Drawing.Size(445, 13)
        Me.lblItemLine.TabIndex = 2
        Me.lblItemLine.Text = "_________________________________________________________________________"
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSubCategory.Location = New System.Drawing.Point(16, 50)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(35, 15)
        Me.lblSubCategory.TabIndex = 1
        Me.lblSubCategory.Text = "Item"
        '
        'lblCodeDot
        '
        Me.lblCodeDot.AutoSize = True
        Me.lblCodeDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeDot.ForeColor = System.Drawing.Color.Red
        Me.lblCodeDot.Location = New System.Drawing.Point(28, 97)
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
        Me.lblDescriptionDot.Location = New System.Drawing.Point(28, 133)
        Me.lblDescriptionDot.Name = "lblDescriptionDot"
        Me.lblDescriptionDot.Size = New System.Drawing.Size(12, 13)
        Me.lblDescriptionDot.TabIndex = 6
        Me.lblDescriptionDot.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(170, 125)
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
        Me.lblDescription.Location = New System.Drawing.Point(46, 128)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblSubCategoryCode
        '
        Me.lblSubCategoryCode.AutoSize = True
        Me.lblSubCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategoryCode.Location = New System.Drawing.Point(46, 94)
        Me.lblSubCategoryCode.Name = "lblSubCategoryCode"
        Me.lblSubCategoryCode.Size = New System.Drawing.Size(36, 15)
        Me.lblSubCategoryCode.TabIndex = 4
        Me.lblSubCategoryCode.Text = "Code"
        '
        'dgvSubCategory
        '
        Me.dgvSubCategory.AllowUserToDeleteRows = False
        Me.dgvSubCategory.BackgroundColor = System.Drawing.Color.White
        Me.dgvSubCategory.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvSubCategory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubCategory.DataGridContextMenu = True
        Me.dgvSubCategory.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvSubCategory.Location = New System.Drawing.Point(170, 198)
        Me.dgvSubCategory.MultiSelect = False
        Me.dgvSubCategory.Name = "dgvSubCategory"
        Me.dgvSubCategory.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSubCategory.Size = New System.Drawing.Size(370, 193)
        Me.dgvSubCategory.TabIndex = 13
        '
        'lblCOA
        '
        Me.lblCOA.AutoSize = True
        Me.lblCOA.Location = New System.Drawing.Point(46, 198)
        Me.lblCOA.Name = "lblCOA"
        Me.lblCOA.Size = New System.Drawing.Size(87, 13)
        Me.lblCOA.TabIndex = 12
        Me.lblCOA.Text = "Chart of Account"
        '
        'cboMainCategory
        '
        Me.cboMainCategory.AddFormDescription = ""
        Me.cboMainCategory.AddFormName = ""
        Me.cboMainCategory.AllowTextValidating = True
        Me.cboMainCategory.assemblyName = ""
        Me.cboMainCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboMainCategory.ConnectionString = Nothing
        Me.cboMainCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMainCategory.DecimalPoint = 0
        Me.cboMainCategory.IncludeField = Nothing
        Me.cboMainCategory.IncludeID = False
        Me.cboMainCategory.Location = New System.Drawing.Point(171, 159)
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
        Me.cboMainCategory.TabIndex = 11
        Me.cboMainCategory.Tag = ""
        Me.cboMainCategory.WhereClause = Nothing
        '
        'lblMainCatDot
        '
        Me.lblMainCatDot.AutoSize = True
        Me.lblMainCatDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCatDot.ForeColor = System.Drawing.Color.Red
        Me.lblMainCatDot.Location = New System.Drawing.Point(28, 167)
        Me.lblMainCatDot.Name = "lblMainCatDot"
        Me.lblMainCatDot.Size = New System.Drawing.Size(12, 13)
        Me.lblMainCatDot.TabIndex = 9
        Me.lblMainCatDot.Text = "*"
        '
        'lblMaincategoryCode
        '
        Me.lblMaincategoryCode.AutoSize = True
        Me.lblMaincategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMaincategoryCode.Location = New System.Drawing.Point(46, 163)
        Me.lblMaincategoryCode.Name = "lblMaincategoryCode"
        Me.lblMaincategoryCode.Size = New System.Drawing.Size(102, 15)
        Me.lblMaincategoryCode.TabIndex = 10
        Me.lblMaincategoryCode.Text = "Main Transaction"
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(170, 91)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(370, 20)
        Me.txtCode.TabIndex = 5
        '
        'Trx_OtherSubCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 492)
        Me.Name = "Trx_OtherSubCategory"
        Me.Text = "OtherSubCategory"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvSubCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblItemLine As System.Windows.Forms.Label
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents lblSubCategoryCode As System.Windows.Forms.Label
    Friend WithEvents lblCodeDot As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblDescriptionDot As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents dgvSubCategory As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblCOA As System.Windows.Forms.Label
    Friend WithEvents cboMainCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblMainCatDot As System.Windows.Forms.Label
    Friend WithEvents lblMaincategoryCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
End Class
