<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Interco_Offset_Entry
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
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.dgvOffset = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.btnRate = New System.Windows.Forms.Button
        Me.numAddAvrRate = New DrateTix.FMerge_NumberBox
        Me.numAddAvrDesc = New DrateTix.FMerge_TextBox
        Me.numAddAvrCode = New DrateTix.FMerge_TextBox
        Me.lblImmediateHolding = New System.Windows.Forms.Label
        Me.cboImmediateHolding = New DrateTix.FMerge_LookUp
        Me.numClosingRate = New DrateTix.FMerge_NumberBox
        Me.numClosingDesc = New DrateTix.FMerge_TextBox
        Me.numClosingCode = New DrateTix.FMerge_TextBox
        Me.lblRemark = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(979, 582)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(971, 556)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblRemark)
        Me.bpnlTabPage.Controls.Add(Me.numClosingRate)
        Me.bpnlTabPage.Controls.Add(Me.numClosingDesc)
        Me.bpnlTabPage.Controls.Add(Me.numClosingCode)
        Me.bpnlTabPage.Controls.Add(Me.lblImmediateHolding)
        Me.bpnlTabPage.Controls.Add(Me.cboImmediateHolding)
        Me.bpnlTabPage.Controls.Add(Me.dgvOffset)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrRate)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrDesc)
        Me.bpnlTabPage.Controls.Add(Me.numAddAvrCode)
        Me.bpnlTabPage.Controls.Add(Me.btnRate)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblPeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numAddAvrRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvOffset, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboImmediateHolding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblImmediateHolding, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numClosingRate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemark, 0)
        Me.tlbBsForm.TabIndex = 18
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(979, 582)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Interco Balance/Transaction Data"
        Me.dgvSummary.AddFormName = "Interco Balance/Transaction Data"
        Me.dgvSummary.DGVTitle = "Interco Balance/Transaction Data"
        '
        'dgvSummary.dgvData
        '
        Me.dgvSummary.Size = New System.Drawing.Size(965, 550)
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(17, 38)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(134, 15)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity / Reference Entity"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = ""
        Me.cboEntity.AddFormName = ""
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = ""
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(214, 34)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(255, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(494, 38)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 5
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
        Me.cboPeriod.Location = New System.Drawing.Point(554, 34)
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
        Me.cboPeriod.TabIndex = 6
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(64, 103)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(889, 15)
        Me.lblDetailLine.TabIndex = 15
        Me.lblDetailLine.Text = "______________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(6, 103)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 14
        Me.lblDetails.Text = "Details"
        '
        'dgvOffset
        '
        Me.dgvOffset.AllowUserToDeleteRows = False
        Me.dgvOffset.AllowUserToResizeColumns = False
        Me.dgvOffset.AllowUserToResizeRows = False
        Me.dgvOffset.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvOffset.BackgroundColor = System.Drawing.Color.White
        Me.dgvOffset.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOffset.DataGridContextMenu = True
        Me.dgvOffset.Location = New System.Drawing.Point(9, 165)
        Me.dgvOffset.Name = "dgvOffset"
        Me.dgvOffset.RowHeadersWidth = 20
        Me.dgvOffset.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvOffset.Size = New System.Drawing.Size(937, 373)
        Me.dgvOffset.TabIndex = 17
        '
        'btnRate
        '
        Me.btnRate.Location = New System.Drawing.Point(835, 82)
        Me.btnRate.Name = "btnRate"
        Me.btnRate.Size = New System.Drawing.Size(116, 23)
        Me.btnRate.TabIndex = 13
        Me.btnRate.Text = "Refresh Rate"
        Me.btnRate.UseVisualStyleBackColor = True
        '
        'numAddAvrRate
        '
        Me.numAddAvrRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numAddAvrRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numAddAvrRate.DecimalPoint = 13
        Me.numAddAvrRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numAddAvrRate.Location = New System.Drawing.Point(717, 59)
        Me.numAddAvrRate.Name = "numAddAvrRate"
        Me.numAddAvrRate.Size = New System.Drawing.Size(100, 21)
        Me.numAddAvrRate.TabIndex = 9
        Me.numAddAvrRate.Text = "0"
        Me.numAddAvrRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAddAvrRate.Visible = False
        '
        'numAddAvrDesc
        '
        Me.numAddAvrDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrDesc.Enabled = False
        Me.numAddAvrDesc.Location = New System.Drawing.Point(566, 59)
        Me.numAddAvrDesc.Name = "numAddAvrDesc"
        Me.numAddAvrDesc.Size = New System.Drawing.Size(145, 20)
        Me.numAddAvrDesc.TabIndex = 8
        Me.numAddAvrDesc.TabStop = False
        Me.numAddAvrDesc.Visible = False
        '
        'numAddAvrCode
        '
        Me.numAddAvrCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numAddAvrCode.Enabled = False
        Me.numAddAvrCode.Location = New System.Drawing.Point(499, 59)
        Me.numAddAvrCode.Name = "numAddAvrCode"
        Me.numAddAvrCode.Size = New System.Drawing.Size(61, 20)
        Me.numAddAvrCode.TabIndex = 7
        Me.numAddAvrCode.TabStop = False
        Me.numAddAvrCode.Visible = False
        '
        'lblImmediateHolding
        '
        Me.lblImmediateHolding.AutoSize = True
        Me.lblImmediateHolding.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImmediateHolding.Location = New System.Drawing.Point(17, 64)
        Me.lblImmediateHolding.Name = "lblImmediateHolding"
        Me.lblImmediateHolding.Size = New System.Drawing.Size(191, 30)
        Me.lblImmediateHolding.TabIndex = 3
        Me.lblImmediateHolding.Text = "Contra Entity" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Applicable Reference Entity Only)"
        Me.lblImmediateHolding.Visible = False
        '
        'cboImmediateHolding
        '
        Me.cboImmediateHolding.AddFormDescription = "Entity"
        Me.cboImmediateHolding.AddFormName = "M_Entity"
        Me.cboImmediateHolding.AllowTextValidating = True
        Me.cboImmediateHolding.assemblyName = "ObreRix"
        Me.cboImmediateHolding.BackColor = System.Drawing.Color.Transparent
        Me.cboImmediateHolding.ConnectionString = Nothing
        Me.cboImmediateHolding.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboImmediateHolding.DecimalPoint = 0
        Me.cboImmediateHolding.IncludeField = Nothing
        Me.cboImmediateHolding.IncludeID = False
        Me.cboImmediateHolding.Location = New System.Drawing.Point(214, 61)
        Me.cboImmediateHolding.LookupDataBinding = Nothing
        Me.cboImmediateHolding.MaxLength = Nothing
        Me.cboImmediateHolding.Name = "cboImmediateHolding"
        Me.cboImmediateHolding.OrderBy = Nothing
        Me.cboImmediateHolding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboImmediateHolding.ReturnValue = Nothing
        Me.cboImmediateHolding.RowsPerPage = 0
        Me.cboImmediateHolding.SetQuerry = Nothing
        Me.cboImmediateHolding.Size = New System.Drawing.Size(255, 21)
        Me.cboImmediateHolding.StarRankingField = Nothing
        Me.cboImmediateHolding.TabIndex = 4
        Me.cboImmediateHolding.Visible = False
        Me.cboImmediateHolding.WhereClause = Nothing
        '
        'numClosingRate
        '
        Me.numClosingRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numClosingRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numClosingRate.DecimalPoint = 13
        Me.numClosingRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numClosingRate.Location = New System.Drawing.Point(717, 82)
        Me.numClosingRate.Name = "numClosingRate"
        Me.numClosingRate.Size = New System.Drawing.Size(100, 21)
        Me.numClosingRate.TabIndex = 12
        Me.numClosingRate.Text = "0"
        Me.numClosingRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numClosingRate.Visible = False
        '
        'numClosingDesc
        '
        Me.numClosingDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numClosingDesc.Enabled = False
        Me.numClosingDesc.Location = New System.Drawing.Point(566, 82)
        Me.numClosingDesc.Name = "numClosingDesc"
        Me.numClosingDesc.Size = New System.Drawing.Size(145, 20)
        Me.numClosingDesc.TabIndex = 11
        Me.numClosingDesc.TabStop = False
        Me.numClosingDesc.Visible = False
        '
        'numClosingCode
        '
        Me.numClosingCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.numClosingCode.Enabled = False
        Me.numClosingCode.Location = New System.Drawing.Point(499, 82)
        Me.numClosingCode.Name = "numClosingCode"
        Me.numClosingCode.Size = New System.Drawing.Size(61, 20)
        Me.numClosingCode.TabIndex = 10
        Me.numClosingCode.TabStop = False
        Me.numClosingCode.Visible = False
        '
        'lblRemark
        '
        Me.lblRemark.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRemark.ForeColor = System.Drawing.Color.Red
        Me.lblRemark.Location = New System.Drawing.Point(6, 123)
        Me.lblRemark.Name = "lblRemark"
        Me.lblRemark.Size = New System.Drawing.Size(455, 33)
        Me.lblRemark.TabIndex = 16
        Me.lblRemark.Text = "For asset and liability account code, enter current balance" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "For income and" & _
            " expenditure account code, enter current period movement"
        '
        'Trx_Interco_Offset_Entry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 582)
        Me.Name = "Trx_Interco_Offset_Entry"
        Me.Text = "Interco Balance/Transaction Data Entry"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents dgvOffset As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents btnRate As System.Windows.Forms.Button
    Friend WithEvents lblImmediateHolding As System.Windows.Forms.Label
    Friend WithEvents cboImmediateHolding As DrateTix.FMerge_LookUp
    Friend WithEvents numClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numClosingCode As DrateTix.FMerge_TextBox
    Public WithEvents lblRemark As System.Windows.Forms.Label
End Class
