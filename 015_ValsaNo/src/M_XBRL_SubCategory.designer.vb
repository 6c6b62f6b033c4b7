<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_XBRL_SubCategory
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
        Me.txtElementText = New DrateTix.FMerge_TextBox()
        Me.lblElementText = New System.Windows.Forms.Label()
        Me.txtElementID = New DrateTix.FMerge_TextBox()
        Me.lblElementID = New System.Windows.Forms.Label()
        Me.cboXBRLMainCat = New DrateTix.FMerge_LookUp()
        Me.lblXBRLMainCat = New System.Windows.Forms.Label()
        Me.cboXBRLSet = New DrateTix.FMerge_LookUp()
        Me.lblXBRLSet = New System.Windows.Forms.Label()
        Me.lblCodeSign = New System.Windows.Forms.Label()
        Me.lblDescSign = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.lblSubCategoryLine = New System.Windows.Forms.Label()
        Me.lblSubCategory = New System.Windows.Forms.Label()
        Me.chkIsTotal = New System.Windows.Forms.CheckBox()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(754, 432)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(746, 406)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(746, 406)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkIsTotal)
        Me.bpnlTabPage.Controls.Add(Me.txtElementText)
        Me.bpnlTabPage.Controls.Add(Me.lblElementText)
        Me.bpnlTabPage.Controls.Add(Me.txtElementID)
        Me.bpnlTabPage.Controls.Add(Me.lblElementID)
        Me.bpnlTabPage.Controls.Add(Me.cboXBRLMainCat)
        Me.bpnlTabPage.Controls.Add(Me.lblXBRLMainCat)
        Me.bpnlTabPage.Controls.Add(Me.cboXBRLSet)
        Me.bpnlTabPage.Controls.Add(Me.lblXBRLSet)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategoryLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(740, 400)
        Me.bpnlTabPage.TabIndex = 17
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategoryLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblXBRLSet, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboXBRLSet, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblXBRLMainCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboXBRLMainCat, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblElementID, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtElementID, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblElementText, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtElementText, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkIsTotal, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(740, 25)
        Me.tlbBsForm.TabIndex = 18
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(754, 432)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "XBRL Category"
        Me.dgvSummary.AddFormName = "XBRL Category"
        Me.dgvSummary.DGVTitle = "XBRL Category"
        Me.dgvSummary.Size = New System.Drawing.Size(740, 400)
        '
        'txtElementText
        '
        Me.txtElementText.BackColor = System.Drawing.Color.LightYellow
        Me.txtElementText.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtElementText.Location = New System.Drawing.Point(198, 221)
        Me.txtElementText.MaxLength = 255
        Me.txtElementText.Name = "txtElementText"
        Me.txtElementText.Size = New System.Drawing.Size(500, 20)
        Me.txtElementText.TabIndex = 15
        Me.txtElementText.Tag = ""
        '
        'lblElementText
        '
        Me.lblElementText.AutoSize = True
        Me.lblElementText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblElementText.Location = New System.Drawing.Point(44, 224)
        Me.lblElementText.Name = "lblElementText"
        Me.lblElementText.Size = New System.Drawing.Size(150, 15)
        Me.lblElementText.TabIndex = 14
        Me.lblElementText.Text = "XBRL Column Description"
        '
        'txtElementID
        '
        Me.txtElementID.BackColor = System.Drawing.Color.LightYellow
        Me.txtElementID.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtElementID.Location = New System.Drawing.Point(198, 250)
        Me.txtElementID.MaxLength = 255
        Me.txtElementID.Name = "txtElementID"
        Me.txtElementID.Size = New System.Drawing.Size(500, 20)
        Me.txtElementID.TabIndex = 17
        Me.txtElementID.Tag = ""
        '
        'lblElementID
        '
        Me.lblElementID.AutoSize = True
        Me.lblElementID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblElementID.Location = New System.Drawing.Point(44, 253)
        Me.lblElementID.Name = "lblElementID"
        Me.lblElementID.Size = New System.Drawing.Size(100, 15)
        Me.lblElementID.TabIndex = 16
        Me.lblElementID.Text = "XBRL Column ID"
        '
        'cboXBRLMainCat
        '
        Me.cboXBRLMainCat.AddFormDescription = "XBRL Worksheet Setup"
        Me.cboXBRLMainCat.AddFormName = "M_SOCIE_MainCategory"
        Me.cboXBRLMainCat.AllowTextValidating = True
        Me.cboXBRLMainCat.assemblyName = "ValsaNo"
        Me.cboXBRLMainCat.BackColor = System.Drawing.Color.Transparent
        Me.cboXBRLMainCat.ConnectionString = Nothing
        Me.cboXBRLMainCat.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboXBRLMainCat.DecimalPoint = 0
        Me.cboXBRLMainCat.Enabled = False
        Me.cboXBRLMainCat.IncludeField = Nothing
        Me.cboXBRLMainCat.IncludeID = False
        Me.cboXBRLMainCat.Location = New System.Drawing.Point(198, 163)
        Me.cboXBRLMainCat.LookupDataBinding = Nothing
        Me.cboXBRLMainCat.MaxLength = Nothing
        Me.cboXBRLMainCat.Name = "cboXBRLMainCat"
        Me.cboXBRLMainCat.OrderBy = Nothing
        Me.cboXBRLMainCat.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboXBRLMainCat.ReturnValue = Nothing
        Me.cboXBRLMainCat.RowsPerPage = 0
        Me.cboXBRLMainCat.SetQuerry = Nothing
        Me.cboXBRLMainCat.Size = New System.Drawing.Size(500, 21)
        Me.cboXBRLMainCat.StarRankingField = Nothing
        Me.cboXBRLMainCat.TabIndex = 12
        Me.cboXBRLMainCat.WhereClause = Nothing
        '
        'lblXBRLMainCat
        '
        Me.lblXBRLMainCat.AutoSize = True
        Me.lblXBRLMainCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLMainCat.Location = New System.Drawing.Point(44, 166)
        Me.lblXBRLMainCat.Name = "lblXBRLMainCat"
        Me.lblXBRLMainCat.Size = New System.Drawing.Size(100, 15)
        Me.lblXBRLMainCat.TabIndex = 11
        Me.lblXBRLMainCat.Text = "XBRL Worksheet"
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
        Me.cboXBRLSet.Location = New System.Drawing.Point(198, 133)
        Me.cboXBRLSet.LookupDataBinding = Nothing
        Me.cboXBRLSet.MaxLength = Nothing
        Me.cboXBRLSet.Name = "cboXBRLSet"
        Me.cboXBRLSet.OrderBy = Nothing
        Me.cboXBRLSet.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboXBRLSet.ReturnValue = Nothing
        Me.cboXBRLSet.RowsPerPage = 0
        Me.cboXBRLSet.SetQuerry = Nothing
        Me.cboXBRLSet.Size = New System.Drawing.Size(500, 21)
        Me.cboXBRLSet.StarRankingField = Nothing
        Me.cboXBRLSet.TabIndex = 10
        Me.cboXBRLSet.WhereClause = Nothing
        '
        'lblXBRLSet
        '
        Me.lblXBRLSet.AutoSize = True
        Me.lblXBRLSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLSet.Location = New System.Drawing.Point(44, 136)
        Me.lblXBRLSet.Name = "lblXBRLSet"
        Me.lblXBRLSet.Size = New System.Drawing.Size(60, 15)
        Me.lblXBRLSet.TabIndex = 9
        Me.lblXBRLSet.Text = "XBRL Set"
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
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(26, 108)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(198, 104)
        Me.txtDescription.MaxLength = 255
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(500, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(44, 106)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCode.Location = New System.Drawing.Point(198, 75)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(500, 20)
        Me.txtCode.TabIndex = 5
        Me.txtCode.Tag = ""
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(44, 76)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "Code"
        '
        'lblSubCategoryLine
        '
        Me.lblSubCategoryLine.AutoSize = True
        Me.lblSubCategoryLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSubCategoryLine.Location = New System.Drawing.Point(201, 46)
        Me.lblSubCategoryLine.Name = "lblSubCategoryLine"
        Me.lblSubCategoryLine.Size = New System.Drawing.Size(511, 13)
        Me.lblSubCategoryLine.TabIndex = 2
        Me.lblSubCategoryLine.Text = "____________________________________________________________________________________"
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSubCategory.Location = New System.Drawing.Point(11, 46)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(144, 15)
        Me.lblSubCategory.TabIndex = 1
        Me.lblSubCategory.Text = "XBRL Category Setup"
        '
        'chkIsTotal
        '
        Me.chkIsTotal.AutoSize = True
        Me.chkIsTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIsTotal.Location = New System.Drawing.Point(44, 193)
        Me.chkIsTotal.Name = "chkIsTotal"
        Me.chkIsTotal.Size = New System.Drawing.Size(130, 19)
        Me.chkIsTotal.TabIndex = 13
        Me.chkIsTotal.Text = "Tick is total column"
        Me.chkIsTotal.UseVisualStyleBackColor = True
        '
        'M_XBRL_SubCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 432)
        Me.Name = "M_XBRL_SubCategory"
        Me.Text = "M_XBRL_SubCategory"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtElementText As DrateTix.FMerge_TextBox
    Friend WithEvents lblElementText As System.Windows.Forms.Label
    Friend WithEvents txtElementID As DrateTix.FMerge_TextBox
    Friend WithEvents lblElementID As System.Windows.Forms.Label
    Friend WithEvents cboXBRLMainCat As DrateTix.FMerge_LookUp
    Friend WithEvents lblXBRLMainCat As System.Windows.Forms.Label
    Friend WithEvents cboXBRLSet As DrateTix.FMerge_LookUp
    Friend WithEvents lblXBRLSet As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblSubCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents chkIsTotal As System.Windows.Forms.CheckBox

End Class
