<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_CFTranDescExtend_Batch
    Inherits DrateTix.bsForm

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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblBatch = New System.Windows.Forms.Label
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.lblDetail = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboTransactionDesc = New DrateTix.FMerge_LookUp
        Me.lblDescription = New System.Windows.Forms.Label
        Me.cboHeader = New DrateTix.FMerge_LookUp
        Me.lblHeaderCode = New System.Windows.Forms.Label
        Me.dgvSubCategory = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.lblNote = New System.Windows.Forms.Label
        Me.lblSourceGroupFile = New System.Windows.Forms.Label
        Me.cboSourceGroupFile = New DrateTix.FMerge_LookUp
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSubCategory, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.bpnlTabPage.Controls.Add(Me.dgvSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategory)
        Me.bpnlTabPage.Controls.Add(Me.cboHeader)
        Me.bpnlTabPage.Controls.Add(Me.lblHeaderCode)
        Me.bpnlTabPage.Controls.Add(Me.cboTransactionDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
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
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboTransactionDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblHeaderCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboHeader, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvSubCategory, 0)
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
        Me.tlbBsForm.TabIndex = 17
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
        Me.lblBatch.Location = New System.Drawing.Point(11, 61)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(103, 15)
        Me.lblBatch.TabIndex = 2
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
        Me.cboBatch.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBatch.DecimalPoint = 0
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(165, 58)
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
        Me.ChkAll.Location = New System.Drawing.Point(801, 156)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 13
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(59, 150)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(728, 15)
        Me.lblDetailLine.TabIndex = 12
        Me.lblDetailLine.Text = "_______________________________________________________________________________________________________"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(873, 156)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 14
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(11, 154)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 11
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
        Me.dgvDetails.Location = New System.Drawing.Point(3, 179)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(956, 274)
        Me.dgvDetails.TabIndex = 15
        '
        'cboTransactionDesc
        '
        Me.cboTransactionDesc.AddFormDescription = "Transaction Header"
        Me.cboTransactionDesc.AddFormName = "M_TransactionHeader"
        Me.cboTransactionDesc.AllowTextValidating = True
        Me.cboTransactionDesc.assemblyName = "ObreRix"
        Me.cboTransactionDesc.BackColor = System.Drawing.Color.Transparent
        Me.cboTransactionDesc.ConnectionString = Nothing
        Me.cboTransactionDesc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTransactionDesc.DecimalPoint = 0
        Me.cboTransactionDesc.IncludeField = Nothing
        Me.cboTransactionDesc.IncludeID = False
        Me.cboTransactionDesc.Location = New System.Drawing.Point(165, 85)
        Me.cboTransactionDesc.LookupDataBinding = Nothing
        Me.cboTransactionDesc.MaxLength = Nothing
        Me.cboTransactionDesc.Name = "cboTransactionDesc"
        Me.cboTransactionDesc.OrderBy = Nothing
        Me.cboTransactionDesc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTransactionDesc.ReturnValue = Nothing
        Me.cboTransactionDesc.RowsPerPage = 0
        Me.cboTransactionDesc.SetQuerry = Nothing
        Me.cboTransactionDesc.Size = New System.Drawing.Size(255, 21)
        Me.cboTransactionDesc.StarRankingField = Nothing
        Me.cboTransactionDesc.TabIndex = 6
        Me.cboTransactionDesc.Tag = ""
        Me.cboTransactionDesc.WhereClause = Nothing
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(11, 88)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(131, 15)
        Me.lblDescription.TabIndex = 5
        Me.lblDescription.Text = "Cash Flow Transaction"
        '
        'cboHeader
        '
        Me.cboHeader.AddFormDescription = ""
        Me.cboHeader.AddFormName = ""
        Me.cboHeader.AllowTextValidating = True
        Me.cboHeader.assemblyName = ""
        Me.cboHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboHeader.ConnectionString = Nothing
        Me.cboHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboHeader.DecimalPoint = 0
        Me.cboHeader.Enabled = False
        Me.cboHeader.IncludeField = Nothing
        Me.cboHeader.IncludeID = False
        Me.cboHeader.Location = New System.Drawing.Point(582, 31)
        Me.cboHeader.LookupDataBinding = Nothing
        Me.cboHeader.MaxLength = Nothing
        Me.cboHeader.Name = "cboHeader"
        Me.cboHeader.OrderBy = Nothing
        Me.cboHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboHeader.ReturnValue = Nothing
        Me.cboHeader.RowsPerPage = 0
        Me.cboHeader.SetQuerry = Nothing
        Me.cboHeader.Size = New System.Drawing.Size(309, 21)
        Me.cboHeader.StarRankingField = Nothing
        Me.cboHeader.TabIndex = 8
        Me.cboHeader.Tag = ""
        Me.cboHeader.WhereClause = Nothing
        '
        'lblHeaderCode
        '
        Me.lblHeaderCode.AutoSize = True
        Me.lblHeaderCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHeaderCode.Location = New System.Drawing.Point(458, 34)
        Me.lblHeaderCode.Name = "lblHeaderCode"
        Me.lblHeaderCode.Size = New System.Drawing.Size(48, 15)
        Me.lblHeaderCode.TabIndex = 7
        Me.lblHeaderCode.Text = "Header"
        '
        'dgvSubCategory
        '
        Me.dgvSubCategory.AllowUserToAddRows = False
        Me.dgvSubCategory.AllowUserToDeleteRows = False
        Me.dgvSubCategory.BackgroundColor = System.Drawing.Color.Silver
        Me.dgvSubCategory.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvSubCategory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSubCategory.DataGridContextMenu = False
        Me.dgvSubCategory.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvSubCategory.Location = New System.Drawing.Point(582, 58)
        Me.dgvSubCategory.MultiSelect = False
        Me.dgvSubCategory.Name = "dgvSubCategory"
        Me.dgvSubCategory.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSubCategory.Size = New System.Drawing.Size(354, 90)
        Me.dgvSubCategory.TabIndex = 10
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Location = New System.Drawing.Point(458, 61)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(123, 13)
        Me.lblSubCategory.TabIndex = 9
        Me.lblSubCategory.Text = "Cash Flow Sub Category"
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(11, 469)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(685, 42)
        Me.lblNote.TabIndex = 16
        Me.lblNote.Text = "In additional to creating Cash Flow Transaction, system will also create required " & _
            "Cash Flow Sub Category (if not found) and assign Cash Flow Transaction to the re" & _
            "lavant Cash Flow Sub Category"
        '
        'lblSourceGroupFile
        '
        Me.lblSourceGroupFile.AutoSize = True
        Me.lblSourceGroupFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceGroupFile.Location = New System.Drawing.Point(11, 34)
        Me.lblSourceGroupFile.Name = "lblSourceGroupFile"
        Me.lblSourceGroupFile.Size = New System.Drawing.Size(106, 15)
        Me.lblSourceGroupFile.TabIndex = 1
        Me.lblSourceGroupFile.Text = "Source Group File"
        '
        'cboSourceGroupFile
        '
        Me.cboSourceGroupFile.AddFormDescription = Nothing
        Me.cboSourceGroupFile.AddFormName = Nothing
        Me.cboSourceGroupFile.AllowTextValidating = True
        Me.cboSourceGroupFile.assemblyName = Nothing
        Me.cboSourceGroupFile.BackColor = System.Drawing.Color.Transparent
        Me.cboSourceGroupFile.ConnectionString = Nothing
        Me.cboSourceGroupFile.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSourceGroupFile.DecimalPoint = 0
        Me.cboSourceGroupFile.IncludeField = Nothing
        Me.cboSourceGroupFile.IncludeID = False
        Me.cboSourceGroupFile.Location = New System.Drawing.Point(165, 31)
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
        'Trx_CFTranDescExtend_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 547)
        Me.Name = "Trx_CFTranDescExtend_Batch"
        Me.Text = "Trx_CFTranDescExtend_Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSubCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboTransactionDesc As DrateTix.FMerge_LookUp
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents cboHeader As DrateTix.FMerge_LookUp
    Friend WithEvents lblHeaderCode As System.Windows.Forms.Label
    Friend WithEvents dgvSubCategory As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Public WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents lblSourceGroupFile As System.Windows.Forms.Label
    Friend WithEvents cboSourceGroupFile As DrateTix.FMerge_LookUp
End Class
