<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_SOCIE_Tranx_Desc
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblSubCat = New System.Windows.Forms.Label
        Me.lblSOCIEDescLine = New System.Windows.Forms.Label
        Me.lblSOCIEDesc = New System.Windows.Forms.Label
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetail = New System.Windows.Forms.Label
        Me.btnReset = New System.Windows.Forms.Button
        Me.txtSubCategoryCode = New DrateTix.FMerge_TextBox
        Me.lblCodeSign = New System.Windows.Forms.Label
        Me.lblSubCategoryCode = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(814, 562)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(806, 536)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(806, 536)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtSubCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblSubCategoryCode)
        Me.bpnlTabPage.Controls.Add(Me.btnReset)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblSOCIEDescLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSOCIEDesc)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Size = New System.Drawing.Size(800, 530)
        Me.bpnlTabPage.TabIndex = 0
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSOCIEDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSOCIEDescLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnReset, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubCategoryCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtSubCategoryCode, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(800, 25)
        Me.tlbBsForm.TabIndex = 14
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(814, 562)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "SOCIE System Tranx Desc"
        Me.dgvSummary.AddFormName = "SOCIE System Tranx Desc"
        Me.dgvSummary.DGVTitle = "SOCIE System Tranx Desc"
        Me.dgvSummary.Size = New System.Drawing.Size(800, 530)
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = False
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(7, 196)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(786, 324)
        Me.dgvDetails.TabIndex = 13
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(221, 119)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(227, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 9
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(38, 122)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 8
        Me.lblEntity.Text = "Entity"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = "Group"
        Me.cboGroup.AddFormName = "M_Entity"
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = "ObreRix"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(221, 92)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(227, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 7
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(38, 95)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 6
        Me.lblGroup.Text = "Group"
        '
        'lblSubCat
        '
        Me.lblSubCat.AutoSize = True
        Me.lblSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCat.Location = New System.Drawing.Point(404, 113)
        Me.lblSubCat.Name = "lblSubCat"
        Me.lblSubCat.Size = New System.Drawing.Size(80, 15)
        Me.lblSubCat.TabIndex = 114
        Me.lblSubCat.Text = "Sub Category"
        '
        'lblSOCIEDescLine
        '
        Me.lblSOCIEDescLine.AutoSize = True
        Me.lblSOCIEDescLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSOCIEDescLine.Location = New System.Drawing.Point(270, 38)
        Me.lblSOCIEDescLine.Name = "lblSOCIEDescLine"
        Me.lblSOCIEDescLine.Size = New System.Drawing.Size(505, 13)
        Me.lblSOCIEDescLine.TabIndex = 2
        Me.lblSOCIEDescLine.Text = "___________________________________________________________________________________"
        '
        'lblSOCIEDesc
        '
        Me.lblSOCIEDesc.AutoSize = True
        Me.lblSOCIEDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSOCIEDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSOCIEDesc.Location = New System.Drawing.Point(5, 38)
        Me.lblSOCIEDesc.Name = "lblSOCIEDesc"
        Me.lblSOCIEDesc.Size = New System.Drawing.Size(254, 15)
        Me.lblSOCIEDesc.TabIndex = 1
        Me.lblSOCIEDesc.Text = "SOCIE System Transaction Description"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailLine.Location = New System.Drawing.Point(69, 149)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(715, 13)
        Me.lblDetailLine.TabIndex = 11
        Me.lblDetailLine.Text = "______________________________________________________________________________________________________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(5, 149)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 10
        Me.lblDetail.Text = "Details"
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(717, 167)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 12
        Me.btnReset.Text = "Reset All"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'txtSubCategoryCode
        '
        Me.txtSubCategoryCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtSubCategoryCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtSubCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubCategoryCode.Location = New System.Drawing.Point(221, 65)
        Me.txtSubCategoryCode.MaxLength = 8
        Me.txtSubCategoryCode.Name = "txtSubCategoryCode"
        Me.txtSubCategoryCode.Size = New System.Drawing.Size(370, 21)
        Me.txtSubCategoryCode.TabIndex = 5
        Me.txtSubCategoryCode.Tag = ""
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(20, 71)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        '
        'lblSubCategoryCode
        '
        Me.lblSubCategoryCode.AutoSize = True
        Me.lblSubCategoryCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubCategoryCode.Location = New System.Drawing.Point(38, 68)
        Me.lblSubCategoryCode.Name = "lblSubCategoryCode"
        Me.lblSubCategoryCode.Size = New System.Drawing.Size(168, 15)
        Me.lblSubCategoryCode.TabIndex = 4
        Me.lblSubCategoryCode.Text = "Transaction Description Code"
        '
        'M_SOCIE_Tranx_Desc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(814, 562)
        Me.Name = "M_SOCIE_Tranx_Desc"
        Me.Text = "M_SOCIE_Tranx_Desc"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblSubCat As System.Windows.Forms.Label
    Friend WithEvents lblSOCIEDescLine As System.Windows.Forms.Label
    Friend WithEvents lblSOCIEDesc As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents txtSubCategoryCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblSubCategoryCode As System.Windows.Forms.Label

End Class
