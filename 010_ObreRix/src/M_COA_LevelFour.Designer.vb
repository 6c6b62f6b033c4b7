<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_COA_LevelFour
    Inherits bsForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCommentLine = New System.Windows.Forms.Label()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.lblRemarks = New System.Windows.Forms.Label()
        Me.lblMainCategory = New System.Windows.Forms.Label()
        Me.lblHierarchy = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblAccInfoLine = New System.Windows.Forms.Label()
        Me.lblAccInfo = New System.Windows.Forms.Label()
        Me.lblAccountSeperator = New System.Windows.Forms.Label()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.chk9Schedule = New System.Windows.Forms.CheckBox()
        Me.lblSubCategory = New System.Windows.Forms.Label()
        Me.lblTypeOfAccount = New System.Windows.Forms.Label()
        Me.lblLevel3AccountCode = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblAccountCode = New System.Windows.Forms.Label()
        Me.txtRemarks = New DrateTix.FMerge_TextBox()
        Me.lblCashFlowLine = New System.Windows.Forms.Label()
        Me.lblCashFlowInfo = New System.Windows.Forms.Label()
        Me.txtHierarchy = New DrateTix.FMerge_TextBox()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.txtAccountCode = New DrateTix.FMerge_TextBox()
        Me.cboLevel3AccountCode = New DrateTix.FMerge_LookUp()
        Me.cboTypeOfAccount = New DrateTix.FMerge_LookUp()
        Me.cboMainCategory = New DrateTix.FMerge_LookUp()
        Me.cboSubCategory = New DrateTix.FMerge_LookUp()
        Me.txtDisableAccountCode = New DrateTix.FMerge_TextBox()
        Me.cboLevelOne = New DrateTix.FMerge_LookUp()
        Me.lblLevel1Desc = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(609, 555)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(601, 529)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(601, 529)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblLevel1Desc)
        Me.bpnlTabPage.Controls.Add(Me.cboLevelOne)
        Me.bpnlTabPage.Controls.Add(Me.txtDisableAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.chk9Schedule)
        Me.bpnlTabPage.Controls.Add(Me.cboSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboTypeOfAccount)
        Me.bpnlTabPage.Controls.Add(Me.cboLevel3AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCashFlowInfo)
        Me.bpnlTabPage.Controls.Add(Me.lblCashFlowLine)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.txtHierarchy)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblCommentLine)
        Me.bpnlTabPage.Controls.Add(Me.txtAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblComment)
        Me.bpnlTabPage.Controls.Add(Me.lblRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblMainCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblHierarchy)
        Me.bpnlTabPage.Controls.Add(Me.Label11)
        Me.bpnlTabPage.Controls.Add(Me.Label10)
        Me.bpnlTabPage.Controls.Add(Me.lblAccInfoLine)
        Me.bpnlTabPage.Controls.Add(Me.lblAccInfo)
        Me.bpnlTabPage.Controls.Add(Me.lblAccountSeperator)
        Me.bpnlTabPage.Controls.Add(Me.lblAccount)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblTypeOfAccount)
        Me.bpnlTabPage.Controls.Add(Me.lblLevel3AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblAccountCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(595, 523)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLevel3AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTypeOfAccount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccountSeperator, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccInfo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccInfoLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label10, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label11, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblHierarchy, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblComment, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCommentLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtHierarchy, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCashFlowLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCashFlowInfo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboLevel3AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboTypeOfAccount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboMainCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chk9Schedule, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDisableAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboLevelOne, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLevel1Desc, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(595, 25)
        Me.tlbBsForm.TabIndex = 13
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(609, 555)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Accounts Code Setup - Level 4"
        Me.dgvSummary.AddFormName = "Accounts Code Setup - Level 4"
        Me.dgvSummary.DGVTitle = "Accounts Code Setup - Level 4"
        Me.dgvSummary.Size = New System.Drawing.Size(595, 523)
        '
        'lblCommentLine
        '
        Me.lblCommentLine.AutoSize = True
        Me.lblCommentLine.ForeColor = System.Drawing.Color.Silver
        Me.lblCommentLine.Location = New System.Drawing.Point(101, 396)
        Me.lblCommentLine.Name = "lblCommentLine"
        Me.lblCommentLine.Size = New System.Drawing.Size(469, 13)
        Me.lblCommentLine.TabIndex = 90
        Me.lblCommentLine.Text = "_____________________________________________________________________________"
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComment.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblComment.Location = New System.Drawing.Point(34, 399)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(68, 15)
        Me.lblComment.TabIndex = 89
        Me.lblComment.Text = "Comment"
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(65, 417)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 87
        Me.lblRemarks.Text = "Remarks"
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainCategory.Location = New System.Drawing.Point(65, 289)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(86, 15)
        Me.lblMainCategory.TabIndex = 80
        Me.lblMainCategory.Text = "Main Category"
        '
        'lblHierarchy
        '
        Me.lblHierarchy.AutoSize = True
        Me.lblHierarchy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHierarchy.Location = New System.Drawing.Point(65, 507)
        Me.lblHierarchy.Name = "lblHierarchy"
        Me.lblHierarchy.Size = New System.Drawing.Size(59, 15)
        Me.lblHierarchy.TabIndex = 77
        Me.lblHierarchy.Text = "Hierarchy"
        Me.lblHierarchy.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(55, 160)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 13)
        Me.Label11.TabIndex = 76
        Me.Label11.Text = "*"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(55, 129)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(12, 13)
        Me.Label10.TabIndex = 75
        Me.Label10.Text = "*"
        '
        'lblAccInfoLine
        '
        Me.lblAccInfoLine.AutoSize = True
        Me.lblAccInfoLine.ForeColor = System.Drawing.Color.Silver
        Me.lblAccInfoLine.Location = New System.Drawing.Point(168, 185)
        Me.lblAccInfoLine.Name = "lblAccInfoLine"
        Me.lblAccInfoLine.Size = New System.Drawing.Size(403, 13)
        Me.lblAccInfoLine.TabIndex = 74
        Me.lblAccInfoLine.Text = "__________________________________________________________________"
        '
        'lblAccInfo
        '
        Me.lblAccInfo.AutoSize = True
        Me.lblAccInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccInfo.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAccInfo.Location = New System.Drawing.Point(35, 188)
        Me.lblAccInfo.Name = "lblAccInfo"
        Me.lblAccInfo.Size = New System.Drawing.Size(64, 15)
        Me.lblAccInfo.TabIndex = 73
        Me.lblAccInfo.Text = "Segment"
        '
        'lblAccountSeperator
        '
        Me.lblAccountSeperator.AutoSize = True
        Me.lblAccountSeperator.ForeColor = System.Drawing.Color.Silver
        Me.lblAccountSeperator.Location = New System.Drawing.Point(96, 33)
        Me.lblAccountSeperator.Name = "lblAccountSeperator"
        Me.lblAccountSeperator.Size = New System.Drawing.Size(475, 13)
        Me.lblAccountSeperator.TabIndex = 72
        Me.lblAccountSeperator.Text = "______________________________________________________________________________"
        '
        'lblAccount
        '
        Me.lblAccount.AutoSize = True
        Me.lblAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccount.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAccount.Location = New System.Drawing.Point(35, 31)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(57, 15)
        Me.lblAccount.TabIndex = 71
        Me.lblAccount.Text = "Account"
        '
        'chk9Schedule
        '
        Me.chk9Schedule.AutoSize = True
        Me.chk9Schedule.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk9Schedule.Location = New System.Drawing.Point(229, 340)
        Me.chk9Schedule.Name = "chk9Schedule"
        Me.chk9Schedule.Size = New System.Drawing.Size(111, 19)
        Me.chk9Schedule.TabIndex = 11
        Me.chk9Schedule.TabStop = False
        Me.chk9Schedule.Text = "Disclosure Item"
        Me.chk9Schedule.UseVisualStyleBackColor = True
        Me.chk9Schedule.Visible = False
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCategory.Location = New System.Drawing.Point(65, 317)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(80, 15)
        Me.lblSubCategory.TabIndex = 68
        Me.lblSubCategory.Text = "Sub Category"
        '
        'lblTypeOfAccount
        '
        Me.lblTypeOfAccount.AutoSize = True
        Me.lblTypeOfAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeOfAccount.Location = New System.Drawing.Point(65, 222)
        Me.lblTypeOfAccount.Name = "lblTypeOfAccount"
        Me.lblTypeOfAccount.Size = New System.Drawing.Size(108, 15)
        Me.lblTypeOfAccount.TabIndex = 67
        Me.lblTypeOfAccount.Text = "Segment Category"
        '
        'lblLevel3AccountCode
        '
        Me.lblLevel3AccountCode.AutoSize = True
        Me.lblLevel3AccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel3AccountCode.Location = New System.Drawing.Point(65, 100)
        Me.lblLevel3AccountCode.Name = "lblLevel3AccountCode"
        Me.lblLevel3AccountCode.Size = New System.Drawing.Size(163, 15)
        Me.lblLevel3AccountCode.TabIndex = 63
        Me.lblLevel3AccountCode.Text = "Level 3 Accounts Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(65, 159)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 62
        Me.lblDescription.Text = "Description"
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountCode.Location = New System.Drawing.Point(65, 128)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(88, 15)
        Me.lblAccountCode.TabIndex = 61
        Me.lblAccountCode.Text = "Accounts Code"
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(229, 417)
        Me.txtRemarks.MaxLength = 100
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(332, 83)
        Me.txtRemarks.TabIndex = 12
        Me.txtRemarks.Tag = "Remarks"
        '
        'lblCashFlowLine
        '
        Me.lblCashFlowLine.AutoSize = True
        Me.lblCashFlowLine.ForeColor = System.Drawing.Color.Silver
        Me.lblCashFlowLine.Location = New System.Drawing.Point(108, 259)
        Me.lblCashFlowLine.Name = "lblCashFlowLine"
        Me.lblCashFlowLine.Size = New System.Drawing.Size(457, 13)
        Me.lblCashFlowLine.TabIndex = 103
        Me.lblCashFlowLine.Text = "___________________________________________________________________________"
        '
        'lblCashFlowInfo
        '
        Me.lblCashFlowInfo.AutoSize = True
        Me.lblCashFlowInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowInfo.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCashFlowInfo.Location = New System.Drawing.Point(35, 262)
        Me.lblCashFlowInfo.Name = "lblCashFlowInfo"
        Me.lblCashFlowInfo.Size = New System.Drawing.Size(73, 15)
        Me.lblCashFlowInfo.TabIndex = 102
        Me.lblCashFlowInfo.Text = "Cash Flow"
        '
        'txtHierarchy
        '
        Me.txtHierarchy.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtHierarchy.Enabled = False
        Me.txtHierarchy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHierarchy.Location = New System.Drawing.Point(229, 504)
        Me.txtHierarchy.MaxLength = 20
        Me.txtHierarchy.Name = "txtHierarchy"
        Me.txtHierarchy.Size = New System.Drawing.Size(332, 21)
        Me.txtHierarchy.TabIndex = 6
        Me.txtHierarchy.TabStop = False
        Me.txtHierarchy.Visible = False
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(229, 155)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(332, 21)
        Me.txtDescription.TabIndex = 5
        Me.txtDescription.Tag = "Description"
        '
        'txtAccountCode
        '
        Me.txtAccountCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountCode.Location = New System.Drawing.Point(334, 126)
        Me.txtAccountCode.MaxLength = 6
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.Size = New System.Drawing.Size(227, 21)
        Me.txtAccountCode.TabIndex = 4
        Me.txtAccountCode.Tag = ""
        '
        'cboLevel3AccountCode
        '
        Me.cboLevel3AccountCode.AddFormDescription = "Accoun Code Setup - Level 3"
        Me.cboLevel3AccountCode.AddFormName = "M_COA_LevelThree"
        Me.cboLevel3AccountCode.AllowTextValidating = True
        Me.cboLevel3AccountCode.assemblyName = "ObreRix"
        Me.cboLevel3AccountCode.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel3AccountCode.ConnectionString = Nothing
        Me.cboLevel3AccountCode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel3AccountCode.DecimalPoint = 0
        Me.cboLevel3AccountCode.IncludeField = Nothing
        Me.cboLevel3AccountCode.IncludeID = False
        Me.cboLevel3AccountCode.Location = New System.Drawing.Point(229, 96)
        Me.cboLevel3AccountCode.LookupDataBinding = Nothing
        Me.cboLevel3AccountCode.MaxLength = Nothing
        Me.cboLevel3AccountCode.Name = "cboLevel3AccountCode"
        Me.cboLevel3AccountCode.OrderBy = Nothing
        Me.cboLevel3AccountCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel3AccountCode.ReturnValue = Nothing
        Me.cboLevel3AccountCode.RowsPerPage = 0
        Me.cboLevel3AccountCode.SetQuerry = Nothing
        Me.cboLevel3AccountCode.Size = New System.Drawing.Size(332, 21)
        Me.cboLevel3AccountCode.StarRankingField = Nothing
        Me.cboLevel3AccountCode.TabIndex = 2
        Me.cboLevel3AccountCode.Tag = ""
        Me.cboLevel3AccountCode.WhereClause = Nothing
        '
        'cboTypeOfAccount
        '
        Me.cboTypeOfAccount.AddFormDescription = Nothing
        Me.cboTypeOfAccount.AddFormName = Nothing
        Me.cboTypeOfAccount.AllowTextValidating = True
        Me.cboTypeOfAccount.assemblyName = Nothing
        Me.cboTypeOfAccount.BackColor = System.Drawing.Color.Transparent
        Me.cboTypeOfAccount.ConnectionString = Nothing
        Me.cboTypeOfAccount.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTypeOfAccount.DecimalPoint = 0
        Me.cboTypeOfAccount.IncludeField = Nothing
        Me.cboTypeOfAccount.IncludeID = False
        Me.cboTypeOfAccount.Location = New System.Drawing.Point(229, 217)
        Me.cboTypeOfAccount.LookupDataBinding = Nothing
        Me.cboTypeOfAccount.MaxLength = Nothing
        Me.cboTypeOfAccount.Name = "cboTypeOfAccount"
        Me.cboTypeOfAccount.OrderBy = Nothing
        Me.cboTypeOfAccount.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTypeOfAccount.ReturnValue = Nothing
        Me.cboTypeOfAccount.RowsPerPage = 0
        Me.cboTypeOfAccount.SetQuerry = Nothing
        Me.cboTypeOfAccount.Size = New System.Drawing.Size(332, 21)
        Me.cboTypeOfAccount.StarRankingField = Nothing
        Me.cboTypeOfAccount.TabIndex = 7
        Me.cboTypeOfAccount.Tag = ""
        Me.cboTypeOfAccount.WhereClause = Nothing
        '
        'cboMainCategory
        '
        Me.cboMainCategory.AddFormDescription = "Main Category"
        Me.cboMainCategory.AddFormName = "M_MainCategory"
        Me.cboMainCategory.AllowTextValidating = True
        Me.cboMainCategory.assemblyName = "ObreRix"
        Me.cboMainCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboMainCategory.ConnectionString = Nothing
        Me.cboMainCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMainCategory.DecimalPoint = 0
        Me.cboMainCategory.IncludeField = Nothing
        Me.cboMainCategory.IncludeID = False
        Me.cboMainCategory.Location = New System.Drawing.Point(229, 284)
        Me.cboMainCategory.LookupDataBinding = Nothing
        Me.cboMainCategory.MaxLength = Nothing
        Me.cboMainCategory.Name = "cboMainCategory"
        Me.cboMainCategory.OrderBy = Nothing
        Me.cboMainCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMainCategory.ReturnValue = Nothing
        Me.cboMainCategory.RowsPerPage = 0
        Me.cboMainCategory.SetQuerry = Nothing
        Me.cboMainCategory.Size = New System.Drawing.Size(333, 21)
        Me.cboMainCategory.StarRankingField = Nothing
        Me.cboMainCategory.TabIndex = 8
        Me.cboMainCategory.WhereClause = Nothing
        '
        'cboSubCategory
        '
        Me.cboSubCategory.AddFormDescription = "Sub Category"
        Me.cboSubCategory.AddFormName = "M_SubCategory"
        Me.cboSubCategory.AllowTextValidating = True
        Me.cboSubCategory.assemblyName = "ObreRix"
        Me.cboSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboSubCategory.ConnectionString = Nothing
        Me.cboSubCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSubCategory.DecimalPoint = 0
        Me.cboSubCategory.IncludeField = Nothing
        Me.cboSubCategory.IncludeID = False
        Me.cboSubCategory.Location = New System.Drawing.Point(229, 312)
        Me.cboSubCategory.LookupDataBinding = Nothing
        Me.cboSubCategory.MaxLength = Nothing
        Me.cboSubCategory.Name = "cboSubCategory"
        Me.cboSubCategory.OrderBy = Nothing
        Me.cboSubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCategory.ReturnValue = Nothing
        Me.cboSubCategory.RowsPerPage = 0
        Me.cboSubCategory.SetQuerry = Nothing
        Me.cboSubCategory.Size = New System.Drawing.Size(333, 21)
        Me.cboSubCategory.StarRankingField = Nothing
        Me.cboSubCategory.TabIndex = 9
        Me.cboSubCategory.Tag = ""
        Me.cboSubCategory.WhereClause = Nothing
        '
        'txtDisableAccountCode
        '
        Me.txtDisableAccountCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtDisableAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisableAccountCode.Enabled = False
        Me.txtDisableAccountCode.Location = New System.Drawing.Point(229, 126)
        Me.txtDisableAccountCode.Name = "txtDisableAccountCode"
        Me.txtDisableAccountCode.ReadOnly = True
        Me.txtDisableAccountCode.Size = New System.Drawing.Size(99, 20)
        Me.txtDisableAccountCode.TabIndex = 3
        Me.txtDisableAccountCode.TabStop = False
        '
        'cboLevelOne
        '
        Me.cboLevelOne.AddFormDescription = Nothing
        Me.cboLevelOne.AddFormName = Nothing
        Me.cboLevelOne.AllowTextValidating = True
        Me.cboLevelOne.assemblyName = Nothing
        Me.cboLevelOne.BackColor = System.Drawing.Color.Transparent
        Me.cboLevelOne.ConnectionString = Nothing
        Me.cboLevelOne.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevelOne.DecimalPoint = 0
        Me.cboLevelOne.IncludeField = Nothing
        Me.cboLevelOne.IncludeID = False
        Me.cboLevelOne.Location = New System.Drawing.Point(229, 64)
        Me.cboLevelOne.LookupDataBinding = Nothing
        Me.cboLevelOne.MaxLength = Nothing
        Me.cboLevelOne.Name = "cboLevelOne"
        Me.cboLevelOne.OrderBy = Nothing
        Me.cboLevelOne.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevelOne.ReturnValue = Nothing
        Me.cboLevelOne.RowsPerPage = 0
        Me.cboLevelOne.SetQuerry = Nothing
        Me.cboLevelOne.Size = New System.Drawing.Size(333, 21)
        Me.cboLevelOne.StarRankingField = Nothing
        Me.cboLevelOne.TabIndex = 1
        Me.cboLevelOne.WhereClause = Nothing
        '
        'lblLevel1Desc
        '
        Me.lblLevel1Desc.AutoSize = True
        Me.lblLevel1Desc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel1Desc.Location = New System.Drawing.Point(65, 66)
        Me.lblLevel1Desc.Name = "lblLevel1Desc"
        Me.lblLevel1Desc.Size = New System.Drawing.Size(163, 15)
        Me.lblLevel1Desc.TabIndex = 111
        Me.lblLevel1Desc.Text = "Level 1 Accounts Description"
        '
        'M_COA_LevelFour
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(609, 555)
        Me.Name = "M_COA_LevelFour"
        Me.Text = "Account Code Setup - Level 4 "
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCommentLine As System.Windows.Forms.Label
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents lblHierarchy As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblAccInfoLine As System.Windows.Forms.Label
    Friend WithEvents lblAccInfo As System.Windows.Forms.Label
    Friend WithEvents lblAccountSeperator As System.Windows.Forms.Label
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents chk9Schedule As System.Windows.Forms.CheckBox
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents lblTypeOfAccount As System.Windows.Forms.Label
    Friend WithEvents lblLevel3AccountCode As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblCashFlowLine As System.Windows.Forms.Label
    Friend WithEvents lblCashFlowInfo As System.Windows.Forms.Label
    Friend WithEvents txtHierarchy As DrateTix.FMerge_TextBox
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents txtAccountCode As DrateTix.FMerge_TextBox
    Friend WithEvents cboTypeOfAccount As DrateTix.FMerge_LookUp
    Friend WithEvents cboLevel3AccountCode As DrateTix.FMerge_LookUp
    Friend WithEvents cboSubCategory As DrateTix.FMerge_LookUp
    Friend WithEvents cboMainCategory As DrateTix.FMerge_LookUp
    Friend WithEvents txtDisableAccountCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblLevel1Desc As System.Windows.Forms.Label
    Friend WithEvents cboLevelOne As DrateTix.FMerge_LookUp
End Class
