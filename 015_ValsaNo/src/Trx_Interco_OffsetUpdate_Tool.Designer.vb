<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Interco_OffsetUpdate_Tool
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetail = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox
        Me.lblPLExchangeRate = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.numClosingRate = New DrateTix.FMerge_NumberBox
        Me.numClosingDesc = New DrateTix.FMerge_TextBox
        Me.numClosingCode = New DrateTix.FMerge_TextBox
        Me.lblBSExchangeRate = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(978, 546)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(970, 520)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(970, 520)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.numClosingRate)
        Me.bpnlTabPage.Controls.Add(Me.numClosingDesc)
        Me.bpnlTabPage.Controls.Add(Me.numClosingCode)
        Me.bpnlTabPage.Controls.Add(Me.lblBSExchangeRate)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrCode)
        Me.bpnlTabPage.Controls.Add(Me.lblPLExchangeRate)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Size = New System.Drawing.Size(964, 514)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPLExchangeRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBSExchangeRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(964, 25)
        Me.tlbBsForm.TabIndex = 17
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(978, 546)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(964, 514)
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(22, 41)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 1
        Me.lblPeriod.Text = "Period"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(117, 41)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(255, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 2
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblDetailLine.Location = New System.Drawing.Point(58, 72)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(896, 15)
        Me.lblDetailLine.TabIndex = 5
        Me.lblDetailLine.Text = "_______________________________________________________________________________________________________________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(10, 76)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 4
        Me.lblDetail.Text = "Details"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(61, 186)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(112, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 8
        Me.cboEntity.TabStop = False
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(22, 190)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 7
        Me.lblEntity.Text = "Entity"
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
        Me.dgvDetails.Location = New System.Drawing.Point(3, 93)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(956, 415)
        Me.dgvDetails.TabIndex = 6
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = 13
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(664, 166)
        Me.numAddAvrRate.Name = "numAddAvrRate"
        Me.numAddAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numAddAvrRate.TabIndex = 12
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAddAvrRate.Visible = False
        '
        'numAddAvrDesc
        '
        Me.numAddAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrDesc.Enabled = False
        Me.numAddAvrDesc.Location = New System.Drawing.Point(513, 166)
        Me.numAddAvrDesc.Name = "numAddAvrDesc"
        Me.numAddAvrDesc.Size = New System.Drawing.Size(145, 20)
        Me.numAddAvrDesc.TabIndex = 11
        Me.numAddAvrDesc.TabStop = False
        Me.numAddAvrDesc.Visible = False
        '
        'numAddAvrCode
        '
        Me.numAddAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrCode.Enabled = False
        Me.numAddAvrCode.Location = New System.Drawing.Point(446, 166)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddAvrCode.TabIndex = 10
        Me.numAddAvrCode.TabStop = False
        Me.numAddAvrCode.Visible = False
        '
        'lblPLExchangeRate
        '
        Me.lblPLExchangeRate.AutoSize = True
        Me.lblPLExchangeRate.Location = New System.Drawing.Point(274, 171)
        Me.lblPLExchangeRate.Name = "lblPLExchangeRate"
        Me.lblPLExchangeRate.Size = New System.Drawing.Size(148, 13)
        Me.lblPLExchangeRate.TabIndex = 9
        Me.lblPLExchangeRate.Text = "Exchange Rate (Profit && Loss)"
        Me.lblPLExchangeRate.Visible = False
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(882, 57)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 3
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'numClosingRate
        '
        Me.numClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numClosingRate.DecimalPoint = 13
        Me.numClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numClosingRate.Location = New System.Drawing.Point(664, 192)
        Me.numClosingRate.Name = "numClosingRate"
        Me.numClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numClosingRate.TabIndex = 16
        Me.numClosingRate.Text = "0"
        Me.numClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numClosingRate.Visible = False
        '
        'numClosingDesc
        '
        Me.numClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numClosingDesc.Enabled = False
        Me.numClosingDesc.Location = New System.Drawing.Point(513, 192)
        Me.numClosingDesc.Name = "numClosingDesc"
        Me.numClosingDesc.Size = New System.Drawing.Size(145, 20)
        Me.numClosingDesc.TabIndex = 15
        Me.numClosingDesc.TabStop = False
        Me.numClosingDesc.Visible = False
        '
        'numClosingCode
        '
        Me.numClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numClosingCode.Enabled = False
        Me.numClosingCode.Location = New System.Drawing.Point(446, 192)
        Me.numClosingCode.Name = "numClosingCode"
        Me.numClosingCode.Size = New System.Drawing.Size(61, 20)
        Me.numClosingCode.TabIndex = 14
        Me.numClosingCode.TabStop = False
        Me.numClosingCode.Visible = False
        '
        'lblBSExchangeRate
        '
        Me.lblBSExchangeRate.AutoSize = True
        Me.lblBSExchangeRate.Location = New System.Drawing.Point(274, 197)
        Me.lblBSExchangeRate.Name = "lblBSExchangeRate"
        Me.lblBSExchangeRate.Size = New System.Drawing.Size(148, 13)
        Me.lblBSExchangeRate.TabIndex = 13
        Me.lblBSExchangeRate.Text = "Exchange Rate (Profit && Loss)"
        Me.lblBSExchangeRate.Visible = False
        '
        'Trx_Interco_OffsetUpdate_Tool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(978, 546)
        Me.Name = "Trx_Interco_OffsetUpdate_Tool"
        Me.Text = "Trx_AdvInterco_Stock_Update_Tool"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblPLExchangeRate As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents numClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblBSExchangeRate As System.Windows.Forms.Label
End Class
