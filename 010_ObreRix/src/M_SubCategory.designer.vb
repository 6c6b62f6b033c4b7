<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_SubCategory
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
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblSubCategoryCode = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblMainCategory = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblMainCategoryCode = New System.Windows.Forms.Label
        Me.cboMainCategory = New DrateTix.FMerge_LookUp
        Me.txtSubCategoryCode = New DrateTix.FMerge_TextBox
        Me.chkShow = New System.Windows.Forms.CheckBox
        Me.lblNARemark = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(680, 461)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(672, 435)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(672, 435)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblNARemark)
        Me.bpnlTabPage.Controls.Add(Me.chkShow)
        Me.bpnlTabPage.Controls.Add(Me.txtSubCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.cboMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.Label2)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.Label8)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.Label17)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(666, 429)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label17, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label8, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtSubCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShow, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNARemark, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(666, 25)
        Me.tlbBsForm.TabIndex = 5
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(680, 461)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Sub Category"
        Me.dgvSummary.AddFormName = "Add Sub Category"
        Me.dgvSummary.DGVTitle = "Sub Category"
        Me.dgvSummary.Size = New System.Drawing.Size(666, 429)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(43, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "*"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(43, 135)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 13)
        Me.Label8.TabIndex = 65
        Me.Label8.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(185, 130)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 2
        Me.txtDescription.Tag = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(61, 135)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 64
        Me.lblDescription.Text = "Description"
        '
        'lblSubCategoryCode
        '
        Me.lblSubCategoryCode.AutoSize = True
        Me.lblSubCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategoryCode.Location = New System.Drawing.Point(61, 96)
        Me.lblSubCategoryCode.Name = "lblSubCategoryCode"
        Me.lblSubCategoryCode.Size = New System.Drawing.Size(112, 15)
        Me.lblSubCategoryCode.TabIndex = 62
        Me.lblSubCategoryCode.Text = "Sub Category Code"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Silver
        Me.Label17.Location = New System.Drawing.Point(139, 163)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(445, 13)
        Me.Label17.TabIndex = 61
        Me.Label17.Text = "________________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(95)
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMainCategory.Location = New System.Drawing.Point(31, 163)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(99, 15)
        Me.lblMainCategory.TabIndex = 60
        Me.lblMainCategory.Text = "Main Category"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Silver
        Me.Label1.Location = New System.Drawing.Point(139, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(445, 13)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "________________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(95)
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSubCategory.Location = New System.Drawing.Point(31, 52)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(92, 15)
        Me.lblSubCategory.TabIndex = 67
        Me.lblSubCategory.Text = "Sub Category"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(43, 202)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "*"
        '
        'lblMainCategoryCode
        '
        Me.lblMainCategoryCode.AutoSize = True
        Me.lblMainCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategoryCode.Location = New System.Drawing.Point(61, 199)
        Me.lblMainCategoryCode.Name = "lblMainCategoryCode"
        Me.lblMainCategoryCode.Size = New System.Drawing.Size(86, 15)
        Me.lblMainCategoryCode.TabIndex = 69
        Me.lblMainCategoryCode.Text = "Main Category"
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
        Me.cboMainCategory.Location = New System.Drawing.Point(185, 193)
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
        Me.cboMainCategory.TabIndex = 3
        Me.cboMainCategory.Tag = ""
        Me.cboMainCategory.WhereClause = Nothing
        '
        'txtSubCategoryCode
        '
        Me.txtSubCategoryCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtSubCategoryCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtSubCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubCategoryCode.Location = New System.Drawing.Point(185, 93)
        Me.txtSubCategoryCode.MaxLength = 10
        Me.txtSubCategoryCode.Name = "txtSubCategoryCode"
        Me.txtSubCategoryCode.Size = New System.Drawing.Size(370, 21)
        Me.txtSubCategoryCode.TabIndex = 1
        Me.txtSubCategoryCode.Tag = ""
        '
        'chkShow
        '
        Me.chkShow.AutoSize = True
        Me.chkShow.Location = New System.Drawing.Point(64, 231)
        Me.chkShow.Name = "chkShow"
        Me.chkShow.Size = New System.Drawing.Size(89, 17)
        Me.chkShow.TabIndex = 4
        Me.chkShow.Text = "Tick to Show"
        Me.chkShow.UseVisualStyleBackColor = True
        '
        'lblNARemark
        '
        Me.lblNARemark.AutoSize = True
        Me.lblNARemark.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNARemark.ForeColor = System.Drawing.Color.Red
        Me.lblNARemark.Location = New System.Drawing.Point(61, 251)
        Me.lblNARemark.Name = "lblNARemark"
        Me.lblNARemark.Size = New System.Drawing.Size(216, 13)
        Me.lblNARemark.TabIndex = 71
        Me.lblNARemark.Text = "(Not Applicable for current selection)"
        '
        'M_SubCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 461)
        Me.Name = "M_SubCategory"
        Me.Text = "Sub Category"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblSubCategoryCode As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblMainCategoryCode As System.Windows.Forms.Label
    Friend WithEvents cboMainCategory As DrateTix.FMerge_LookUp
    Friend WithEvents txtSubCategoryCode As DrateTix.FMerge_TextBox
    Friend WithEvents chkShow As System.Windows.Forms.CheckBox
    Friend WithEvents lblNARemark As System.Windows.Forms.Label
End Class
