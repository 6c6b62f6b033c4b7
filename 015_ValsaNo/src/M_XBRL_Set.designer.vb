<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_XBRL_Set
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
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.lblMainCategoryLine = New System.Windows.Forms.Label()
        Me.lblMainCategory = New System.Windows.Forms.Label()
        Me.lblDescSign = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblCodeSign = New System.Windows.Forms.Label()
        Me.cboCurrency = New DrateTix.FMerge_LookUp()
        Me.lblcur = New System.Windows.Forms.Label()
        Me.cboMethodBS = New DrateTix.FMerge_LookUp()
        Me.cboMethodPL = New DrateTix.FMerge_LookUp()
        Me.lblMethodBS = New System.Windows.Forms.Label()
        Me.lblMethodPL = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(654, 342)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(646, 336)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(646, 316)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblMethodPL)
        Me.bpnlTabPage.Controls.Add(Me.lblMethodBS)
        Me.bpnlTabPage.Controls.Add(Me.cboMethodPL)
        Me.bpnlTabPage.Controls.Add(Me.cboMethodBS)
        Me.bpnlTabPage.Controls.Add(Me.cboCurrency)
        Me.bpnlTabPage.Controls.Add(Me.lblcur)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategoryLine)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(640, 310)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategoryLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblcur, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboCurrency, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMethodBS, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMethodPL, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMethodBS, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMethodPL, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(640, 25)
        Me.tlbBsForm.TabIndex = 15
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(654, 342)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "XBRL Set Setup"
        Me.dgvSummary.AddFormName = "XBRL Set Setup"
        Me.dgvSummary.DGVTitle = "SOCIE Main Category"
        Me.dgvSummary.Size = New System.Drawing.Size(640, 330)
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCode.Location = New System.Drawing.Point(378, 75)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(240, 20)
        Me.txtCode.TabIndex = 5
        Me.txtCode.Tag = ""
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(44, 78)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(92, 15)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "XBRL Set Code"
        '
        'lblMainCategoryLine
        '
        Me.lblMainCategoryLine.AutoSize = True
        Me.lblMainCategoryLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblMainCategoryLine.Location = New System.Drawing.Point(89, 46)
        Me.lblMainCategoryLine.Name = "lblMainCategoryLine"
        Me.lblMainCategoryLine.Size = New System.Drawing.Size(535, 13)
        Me.lblMainCategoryLine.TabIndex = 2
        Me.lblMainCategoryLine.Text = "________________________________________________________________________________________"
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMainCategory.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMainCategory.Location = New System.Drawing.Point(11, 46)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(68, 15)
        Me.lblMainCategory.TabIndex = 1
        Me.lblMainCategory.Text = "XBRL Set"
        '
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(26, 105)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(378, 103)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(240, 20)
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
        'cboCurrency
        '
        Me.cboCurrency.AddFormDescription = Nothing
        Me.cboCurrency.AddFormName = Nothing
        Me.cboCurrency.AllowTextValidating = True
        Me.cboCurrency.assemblyName = Nothing
        Me.cboCurrency.BackColor = System.Drawing.Color.Transparent
        Me.cboCurrency.ConnectionString = Nothing
        Me.cboCurrency.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCurrency.DecimalPoint = 0
        Me.cboCurrency.Enabled = False
        Me.cboCurrency.IncludeField = Nothing
        Me.cboCurrency.IncludeID = False
        Me.cboCurrency.Location = New System.Drawing.Point(378, 131)
        Me.cboCurrency.LookupDataBinding = Nothing
        Me.cboCurrency.MaxLength = Nothing
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.OrderBy = Nothing
        Me.cboCurrency.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboCurrency.ReturnValue = Nothing
        Me.cboCurrency.RowsPerPage = 0
        Me.cboCurrency.SetQuerry = Nothing
        Me.cboCurrency.Size = New System.Drawing.Size(240, 21)
        Me.cboCurrency.StarRankingField = Nothing
        Me.cboCurrency.TabIndex = 10
        Me.cboCurrency.TabStop = False
        Me.cboCurrency.WhereClause = Nothing
        '
        'lblcur
        '
        Me.lblcur.AutoSize = True
        Me.lblcur.BackColor = System.Drawing.Color.Transparent
        Me.lblcur.Location = New System.Drawing.Point(44, 135)
        Me.lblcur.Name = "lblcur"
        Me.lblcur.Size = New System.Drawing.Size(49, 13)
        Me.lblcur.TabIndex = 9
        Me.lblcur.Text = "Currency"
        '
        'cboMethodBS
        '
        Me.cboMethodBS.AddFormDescription = Nothing
        Me.cboMethodBS.AddFormName = Nothing
        Me.cboMethodBS.AllowTextValidating = True
        Me.cboMethodBS.assemblyName = Nothing
        Me.cboMethodBS.BackColor = System.Drawing.Color.Transparent
        Me.cboMethodBS.ConnectionString = Nothing
        Me.cboMethodBS.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMethodBS.DecimalPoint = 0
        Me.cboMethodBS.IncludeField = Nothing
        Me.cboMethodBS.IncludeID = False
        Me.cboMethodBS.Location = New System.Drawing.Point(378, 159)
        Me.cboMethodBS.LookupDataBinding = Nothing
        Me.cboMethodBS.MaxLength = Nothing
        Me.cboMethodBS.Name = "cboMethodBS"
        Me.cboMethodBS.OrderBy = Nothing
        Me.cboMethodBS.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboMethodBS.ReturnValue = Nothing
        Me.cboMethodBS.RowsPerPage = 0
        Me.cboMethodBS.SetQuerry = Nothing
        Me.cboMethodBS.Size = New System.Drawing.Size(240, 21)
        Me.cboMethodBS.StarRankingField = Nothing
        Me.cboMethodBS.TabIndex = 12
        Me.cboMethodBS.WhereClause = Nothing
        '
        'cboMethodPL
        '
        Me.cboMethodPL.AddFormDescription = Nothing
        Me.cboMethodPL.AddFormName = Nothing
        Me.cboMethodPL.AllowTextValidating = True
        Me.cboMethodPL.assemblyName = Nothing
        Me.cboMethodPL.BackColor = System.Drawing.Color.Transparent
        Me.cboMethodPL.ConnectionString = Nothing
        Me.cboMethodPL.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMethodPL.DecimalPoint = 0
        Me.cboMethodPL.IncludeField = Nothing
        Me.cboMethodPL.IncludeID = False
        Me.cboMethodPL.Location = New System.Drawing.Point(378, 188)
        Me.cboMethodPL.LookupDataBinding = Nothing
        Me.cboMethodPL.MaxLength = Nothing
        Me.cboMethodPL.Name = "cboMethodPL"
        Me.cboMethodPL.OrderBy = Nothing
        Me.cboMethodPL.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboMethodPL.ReturnValue = Nothing
        Me.cboMethodPL.RowsPerPage = 0
        Me.cboMethodPL.SetQuerry = Nothing
        Me.cboMethodPL.Size = New System.Drawing.Size(240, 21)
        Me.cboMethodPL.StarRankingField = Nothing
        Me.cboMethodPL.TabIndex = 14
        Me.cboMethodPL.WhereClause = Nothing
        '
        'lblMethodBS
        '
        Me.lblMethodBS.AutoSize = True
        Me.lblMethodBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMethodBS.Location = New System.Drawing.Point(44, 162)
        Me.lblMethodBS.Name = "lblMethodBS"
        Me.lblMethodBS.Size = New System.Drawing.Size(324, 15)
        Me.lblMethodBS.TabIndex = 11
        Me.lblMethodBS.Text = "Method used for preparing Statement of Financial Position"
        '
        'lblMethodPL
        '
        Me.lblMethodPL.AutoSize = True
        Me.lblMethodPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMethodPL.Location = New System.Drawing.Point(44, 191)
        Me.lblMethodPL.Name = "lblMethodPL"
        Me.lblMethodPL.Size = New System.Drawing.Size(298, 15)
        Me.lblMethodPL.TabIndex = 13
        Me.lblMethodPL.Text = "Method used for preparing Statement of Profit or Loss"
        '
        'M_XBRL_Set
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(654, 342)
        Me.Name = "M_XBRL_Set"
        Me.Text = "M_XBRL_Set"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblMainCategoryLine As System.Windows.Forms.Label
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents cboCurrency As DrateTix.FMerge_LookUp
    Friend WithEvents lblcur As System.Windows.Forms.Label
    Friend WithEvents lblMethodPL As System.Windows.Forms.Label
    Friend WithEvents lblMethodBS As System.Windows.Forms.Label
    Friend WithEvents cboMethodPL As DrateTix.FMerge_LookUp
    Friend WithEvents cboMethodBS As DrateTix.FMerge_LookUp

End Class
