<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_COAExtend_Batch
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblBatch = New System.Windows.Forms.Label()
        Me.cboBatch = New DrateTix.FMerge_LookUp()
        Me.ChkAll = New System.Windows.Forms.CheckBox()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboSubCategory = New DrateTix.FMerge_LookUp()
        Me.cboTypeOfAccount = New DrateTix.FMerge_LookUp()
        Me.lblSubCategory = New System.Windows.Forms.Label()
        Me.lblTypeOfAccount = New System.Windows.Forms.Label()
        Me.cboLevel2AccountCode = New DrateTix.FMerge_LookUp()
        Me.lblLevel2AccountCode = New System.Windows.Forms.Label()
        Me.cboLevel3AccountCode = New DrateTix.FMerge_LookUp()
        Me.lblLevel3AccountCode = New System.Windows.Forms.Label()
        Me.cboL4AccountCode = New DrateTix.FMerge_LookUp()
        Me.lblL4AccountCode = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.cboSourceGroupFile = New DrateTix.FMerge_LookUp()
        Me.lblSourceGroupFile = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(979, 547)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(971, 521)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(971, 521)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblSourceGroupFile)
        Me.bpnlTabPage.Controls.Add(Me.cboSourceGroupFile)
        Me.bpnlTabPage.Controls.Add(Me.lblNote)
        Me.bpnlTabPage.Controls.Add(Me.cboL4AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblL4AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.cboLevel3AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblLevel3AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.cboLevel2AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblLevel2AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.cboSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboTypeOfAccount)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblTypeOfAccount)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.ChkAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblBatch)
        Me.bpnlTabPage.Controls.Add(Me.cboBatch)
        Me.bpnlTabPage.Size = New System.Drawing.Size(965, 515)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ChkAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTypeOfAccount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboTypeOfAccount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLevel2AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboLevel2AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLevel3AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboLevel3AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblL4AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboL4AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNote, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSourceGroupFile, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSourceGroupFile, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(965, 25)
        Me.tlbBsForm.TabIndex = 21
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(979, 547)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(965, 515)
        '
        'lblBatch
        '
        Me.lblBatch.AutoSize = True
        Me.lblBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatch.Location = New System.Drawing.Point(11, 67)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(103, 15)
        Me.lblBatch.TabIndex = 3
        Me.lblBatch.Text = "Batch Description"
        '
        'cboBatch
        '
        Me.cboBatch.AddFormDescription = ""
        Me.cboBatch.AddFormName = ""
        Me.cboBatch.AllowTextValidating = False
        Me.cboBatch.assemblyName = ""
        Me.cboBatch.BackColor = System.Drawing.Color.Transparent
        Me.cboBatch.ConnectionString = Nothing
        Me.cboBatch.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboBatch.DecimalPoint = 0
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(157, 64)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(255, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 4
        Me.cboBatch.WhereClause = Nothing
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(801, 145)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 17
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(59, 139)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(728, 15)
        Me.lblDetailLine.TabIndex = 16
        Me.lblDetailLine.Text = "_______________________________________________________________________________________________________"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(873, 145)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 18
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(11, 143)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 15
        Me.lblDetail.Text = "Details"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AllowUserToResizeColumns = False
        Me.dgvDetails.AllowUserToResizeRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = False
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(3, 168)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(956, 290)
        Me.dgvDetails.TabIndex = 19
        '
        'cboSubCategory
        '
        Me.cboSubCategory.AddFormDescription = "Sub Category"
        Me.cboSubCategory.AddFormName = "M_SubCategory"
        Me.cboSubCategory.AllowTextValidating = True
        Me.cboSubCategory.assemblyName = "ObreRix"
        Me.cboSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboSubCategory.ConnectionString = Nothing
        Me.cboSubCategory.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboSubCategory.DecimalPoint = 0
        Me.cboSubCategory.Enabled = False
        Me.cboSubCategory.IncludeField = Nothing
        Me.cboSubCategory.IncludeID = False
        Me.cboSubCategory.Location = New System.Drawing.Point(555, 110)
        Me.cboSubCategory.LookupDataBinding = Nothing
        Me.cboSubCategory.MaxLength = Nothing
        Me.cboSubCategory.Name = "cboSubCategory"
        Me.cboSubCategory.OrderBy = Nothing
        Me.cboSubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCategory.ReturnValue = Nothing
        Me.cboSubCategory.RowsPerPage = 0
        Me.cboSubCategory.SetQuerry = Nothing
        Me.cboSubCategory.Size = New System.Drawing.Size(390, 21)
        Me.cboSubCategory.StarRankingField = Nothing
        Me.cboSubCategory.TabIndex = 14
        Me.cboSubCategory.Tag = ""
        Me.cboSubCategory.WhereClause = Nothing
        '
        'cboTypeOfAccount
        '
        Me.cboTypeOfAccount.AddFormDescription = Nothing
        Me.cboTypeOfAccount.AddFormName = Nothing
        Me.cboTypeOfAccount.AllowTextValidating = True
        Me.cboTypeOfAccount.assemblyName = Nothing
        Me.cboTypeOfAccount.BackColor = System.Drawing.Color.Transparent
        Me.cboTypeOfAccount.ConnectionString = Nothing
        Me.cboTypeOfAccount.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboTypeOfAccount.DecimalPoint = 0
        Me.cboTypeOfAccount.Enabled = False
        Me.cboTypeOfAccount.IncludeField = Nothing
        Me.cboTypeOfAccount.IncludeID = False
        Me.cboTypeOfAccount.Location = New System.Drawing.Point(555, 87)
        Me.cboTypeOfAccount.LookupDataBinding = Nothing
        Me.cboTypeOfAccount.MaxLength = Nothing
        Me.cboTypeOfAccount.Name = "cboTypeOfAccount"
        Me.cboTypeOfAccount.OrderBy = Nothing
        Me.cboTypeOfAccount.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTypeOfAccount.ReturnValue = Nothing
        Me.cboTypeOfAccount.RowsPerPage = 0
        Me.cboTypeOfAccount.SetQuerry = Nothing
        Me.cboTypeOfAccount.Size = New System.Drawing.Size(390, 21)
        Me.cboTypeOfAccount.StarRankingField = Nothing
        Me.cboTypeOfAccount.TabIndex = 12
        Me.cboTypeOfAccount.Tag = ""
        Me.cboTypeOfAccount.WhereClause = Nothing
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCategory.Location = New System.Drawing.Point(438, 114)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(98, 15)
        Me.lblSubCategory.TabIndex = 13
        Me.lblSubCategory.Text = "CF Sub Category"
        '
        'lblTypeOfAccount
        '
        Me.lblTypeOfAccount.AutoSize = True
        Me.lblTypeOfAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeOfAccount.Location = New System.Drawing.Point(438, 90)
        Me.lblTypeOfAccount.Name = "lblTypeOfAccount"
        Me.lblTypeOfAccount.Size = New System.Drawing.Size(108, 15)
        Me.lblTypeOfAccount.TabIndex = 11
        Me.lblTypeOfAccount.Text = "Segment Category"
        '
        'cboLevel2AccountCode
        '
        Me.cboLevel2AccountCode.AddFormDescription = Nothing
        Me.cboLevel2AccountCode.AddFormName = Nothing
        Me.cboLevel2AccountCode.AllowTextValidating = True
        Me.cboLevel2AccountCode.assemblyName = Nothing
        Me.cboLevel2AccountCode.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel2AccountCode.ConnectionString = Nothing
        Me.cboLevel2AccountCode.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboLevel2AccountCode.DecimalPoint = 0
        Me.cboLevel2AccountCode.Enabled = False
        Me.cboLevel2AccountCode.IncludeField = Nothing
        Me.cboLevel2AccountCode.IncludeID = False
        Me.cboLevel2AccountCode.Location = New System.Drawing.Point(555, 41)
        Me.cboLevel2AccountCode.LookupDataBinding = Nothing
        Me.cboLevel2AccountCode.MaxLength = Nothing
        Me.cboLevel2AccountCode.Name = "cboLevel2AccountCode"
        Me.cboLevel2AccountCode.OrderBy = Nothing
        Me.cboLevel2AccountCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel2AccountCode.ReturnValue = Nothing
        Me.cboLevel2AccountCode.RowsPerPage = 0
        Me.cboLevel2AccountCode.SetQuerry = Nothing
        Me.cboLevel2AccountCode.Size = New System.Drawing.Size(390, 21)
        Me.cboLevel2AccountCode.StarRankingField = Nothing
        Me.cboLevel2AccountCode.TabIndex = 8
        Me.cboLevel2AccountCode.WhereClause = Nothing
        '
        'lblLevel2AccountCode
        '
        Me.lblLevel2AccountCode.AutoSize = True
        Me.lblLevel2AccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblLevel2AccountCode.Location = New System.Drawing.Point(438, 43)
        Me.lblLevel2AccountCode.Name = "lblLevel2AccountCode"
        Me.lblLevel2AccountCode.Size = New System.Drawing.Size(108, 15)
        Me.lblLevel2AccountCode.TabIndex = 7
        Me.lblLevel2AccountCode.Text = "L2 Acc Description"
        '
        'cboLevel3AccountCode
        '
        Me.cboLevel3AccountCode.AddFormDescription = "Accoun Code Setup - Level 3"
        Me.cboLevel3AccountCode.AddFormName = "M_COA_LevelThree"
        Me.cboLevel3AccountCode.AllowTextValidating = True
        Me.cboLevel3AccountCode.assemblyName = "ObreRix"
        Me.cboLevel3AccountCode.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel3AccountCode.ConnectionString = Nothing
        Me.cboLevel3AccountCode.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboLevel3AccountCode.DecimalPoint = 0
        Me.cboLevel3AccountCode.Enabled = False
        Me.cboLevel3AccountCode.IncludeField = Nothing
        Me.cboLevel3AccountCode.IncludeID = False
        Me.cboLevel3AccountCode.Location = New System.Drawing.Point(555, 64)
        Me.cboLevel3AccountCode.LookupDataBinding = Nothing
        Me.cboLevel3AccountCode.MaxLength = Nothing
        Me.cboLevel3AccountCode.Name = "cboLevel3AccountCode"
        Me.cboLevel3AccountCode.OrderBy = Nothing
        Me.cboLevel3AccountCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel3AccountCode.ReturnValue = Nothing
        Me.cboLevel3AccountCode.RowsPerPage = 0
        Me.cboLevel3AccountCode.SetQuerry = Nothing
        Me.cboLevel3AccountCode.Size = New System.Drawing.Size(390, 21)
        Me.cboLevel3AccountCode.StarRankingField = Nothing
        Me.cboLevel3AccountCode.TabIndex = 10
        Me.cboLevel3AccountCode.Tag = ""
        Me.cboLevel3AccountCode.WhereClause = Nothing
        '
        'lblLevel3AccountCode
        '
        Me.lblLevel3AccountCode.AutoSize = True
        Me.lblLevel3AccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel3AccountCode.Location = New System.Drawing.Point(438, 67)
        Me.lblLevel3AccountCode.Name = "lblLevel3AccountCode"
        Me.lblLevel3AccountCode.Size = New System.Drawing.Size(108, 15)
        Me.lblLevel3AccountCode.TabIndex = 9
        Me.lblLevel3AccountCode.Text = "L3 Acc Description"
        '
        'cboL4AccountCode
        '
        Me.cboL4AccountCode.AddFormDescription = Nothing
        Me.cboL4AccountCode.AddFormName = Nothing
        Me.cboL4AccountCode.AllowTextValidating = True
        Me.cboL4AccountCode.assemblyName = Nothing
        Me.cboL4AccountCode.BackColor = System.Drawing.Color.Transparent
        Me.cboL4AccountCode.ConnectionString = Nothing
        Me.cboL4AccountCode.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboL4AccountCode.DecimalPoint = 0
        Me.cboL4AccountCode.IncludeField = Nothing
        Me.cboL4AccountCode.IncludeID = False
        Me.cboL4AccountCode.Location = New System.Drawing.Point(157, 87)
        Me.cboL4AccountCode.LookupDataBinding = Nothing
        Me.cboL4AccountCode.MaxLength = Nothing
        Me.cboL4AccountCode.Name = "cboL4AccountCode"
        Me.cboL4AccountCode.OrderBy = Nothing
        Me.cboL4AccountCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboL4AccountCode.ReturnValue = Nothing
        Me.cboL4AccountCode.RowsPerPage = 0
        Me.cboL4AccountCode.SetQuerry = Nothing
        Me.cboL4AccountCode.Size = New System.Drawing.Size(255, 21)
        Me.cboL4AccountCode.StarRankingField = Nothing
        Me.cboL4AccountCode.TabIndex = 6
        Me.cboL4AccountCode.WhereClause = Nothing
        '
        'lblL4AccountCode
        '
        Me.lblL4AccountCode.AutoSize = True
        Me.lblL4AccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblL4AccountCode.Location = New System.Drawing.Point(11, 90)
        Me.lblL4AccountCode.Name = "lblL4AccountCode"
        Me.lblL4AccountCode.Size = New System.Drawing.Size(138, 15)
        Me.lblL4AccountCode.TabIndex = 5
        Me.lblL4AccountCode.Text = "L4 Accounts Description"
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(11, 469)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(567, 38)
        Me.lblNote.TabIndex = 20
        Me.lblNote.Text = "In additional to creating Chart of Accounts - Level 4 code, system will also crea" & _
            "te required Level 2 code, Level 3 code and Cash Flow Sub Category (if not found)"
        '
        'cboSourceGroupFile
        '
        Me.cboSourceGroupFile.AddFormDescription = Nothing
        Me.cboSourceGroupFile.AddFormName = Nothing
        Me.cboSourceGroupFile.AllowTextValidating = True
        Me.cboSourceGroupFile.assemblyName = Nothing
        Me.cboSourceGroupFile.BackColor = System.Drawing.Color.Transparent
        Me.cboSourceGroupFile.ConnectionString = Nothing
        Me.cboSourceGroupFile.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboSourceGroupFile.DecimalPoint = 0
        Me.cboSourceGroupFile.IncludeField = Nothing
        Me.cboSourceGroupFile.IncludeID = False
        Me.cboSourceGroupFile.Location = New System.Drawing.Point(157, 41)
        Me.cboSourceGroupFile.LookupDataBinding = Nothing
        Me.cboSourceGroupFile.MaxLength = Nothing
        Me.cboSourceGroupFile.Name = "cboSourceGroupFile"
        Me.cboSourceGroupFile.OrderBy = Nothing
        Me.cboSourceGroupFile.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSourceGroupFile.ReturnValue = Nothing
        Me.cboSourceGroupFile.RowsPerPage = 0
        Me.cboSourceGroupFile.SetQuerry = Nothing
        Me.cboSourceGroupFile.Size = New System.Drawing.Size(255, 21)
        Me.cboSourceGroupFile.StarRankingField = Nothing
        Me.cboSourceGroupFile.TabIndex = 2
        Me.cboSourceGroupFile.WhereClause = Nothing
        '
        'lblSourceGroupFile
        '
        Me.lblSourceGroupFile.AutoSize = True
        Me.lblSourceGroupFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceGroupFile.Location = New System.Drawing.Point(11, 43)
        Me.lblSourceGroupFile.Name = "lblSourceGroupFile"
        Me.lblSourceGroupFile.Size = New System.Drawing.Size(106, 15)
        Me.lblSourceGroupFile.TabIndex = 1
        Me.lblSourceGroupFile.Text = "Source Group File"
        '
        'Trx_COAExtend_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 547)
        Me.Name = "Trx_COAExtend_Batch"
        Me.Text = "Trx_COAExtend_Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboSubCategory As DrateTix.FMerge_LookUp
    Friend WithEvents cboTypeOfAccount As DrateTix.FMerge_LookUp
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents lblTypeOfAccount As System.Windows.Forms.Label
    Friend WithEvents cboLevel2AccountCode As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel2AccountCode As System.Windows.Forms.Label
    Friend WithEvents cboLevel3AccountCode As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel3AccountCode As System.Windows.Forms.Label
    Friend WithEvents cboL4AccountCode As DrateTix.FMerge_LookUp
    Friend WithEvents lblL4AccountCode As System.Windows.Forms.Label
    Public WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents lblSourceGroupFile As System.Windows.Forms.Label
    Friend WithEvents cboSourceGroupFile As DrateTix.FMerge_LookUp
End Class
