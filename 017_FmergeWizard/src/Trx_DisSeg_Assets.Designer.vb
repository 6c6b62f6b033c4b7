<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_DisSeg_Assets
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.txtAccountCode = New DrateTix.FMerge_TextBox
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblDetail = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblAccountCode = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.txtDbBalance = New DrateTix.FMerge_NumberBox
        Me.lblBalance = New System.Windows.Forms.Label
        Me.txtCrBalance = New DrateTix.FMerge_NumberBox
        Me.lblDbBal = New System.Windows.Forms.Label
        Me.lblCr = New System.Windows.Forms.Label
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
        Me.tabInfomation.Size = New System.Drawing.Size(609, 461)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(601, 435)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(601, 435)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblCr)
        Me.bpnlTabPage.Controls.Add(Me.lblDbBal)
        Me.bpnlTabPage.Controls.Add(Me.txtCrBalance)
        Me.bpnlTabPage.Controls.Add(Me.txtDbBalance)
        Me.bpnlTabPage.Controls.Add(Me.lblBalance)
        Me.bpnlTabPage.Controls.Add(Me.txtAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.Label11)
        Me.bpnlTabPage.Controls.Add(Me.Label10)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.Label8)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.Label13)
        Me.bpnlTabPage.Controls.Add(Me.lblItem)
        Me.bpnlTabPage.Size = New System.Drawing.Size(595, 429)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblItem, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label13, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label8, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label10, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label11, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBalance, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDbBalance, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCrBalance, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDbBal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCr, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = False
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(595, 25)
        Me.tlbBsForm.TabIndex = 6
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(609, 461)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Country"
        Me.dgvSummary.AddFormName = "Edit Country"
        Me.dgvSummary.DGVTitle = "Edit Region"
        Me.dgvSummary.Size = New System.Drawing.Size(595, 429)
        '
        'txtAccountCode
        '
        Me.txtAccountCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccountCode.Location = New System.Drawing.Point(189, 54)
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.ReadOnly = True
        Me.txtAccountCode.Size = New System.Drawing.Size(305, 20)
        Me.txtAccountCode.TabIndex = 1
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(189, 86)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(305, 20)
        Me.txtDescription.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(71, 93)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 13)
        Me.Label11.TabIndex = 73
        Me.Label11.Text = "*"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(71, 61)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(12, 13)
        Me.Label10.TabIndex = 72
        Me.Label10.Text = "*"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AllowUserToResizeColumns = False
        Me.dgvDetails.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        Me.dgvDetails.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = False
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvDetails.Location = New System.Drawing.Point(74, 167)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.ReadOnly = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvDetails.RowHeadersVisible = False
        Me.dgvDetails.RowHeadersWidth = 20
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDetails.Size = New System.Drawing.Size(461, 239)
        Me.dgvDetails.TabIndex = 5
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Silver
        Me.Label8.Location = New System.Drawing.Point(114, 161)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(421, 13)
        Me.Label8.TabIndex = 69
        Me.Label8.Text = "_____________________________________________________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(61, 149)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 68
        Me.lblDetail.Text = "Details"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(88, 93)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 59
        Me.lblDescription.Text = "Description"
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAccountCode.Location = New System.Drawing.Point(88, 61)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(82, 15)
        Me.lblAccountCode.TabIndex = 58
        Me.lblAccountCode.Text = "Account Code"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.Location = New System.Drawing.Point(107, 35)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(421, 13)
        Me.Label13.TabIndex = 57
        Me.Label13.Text = "_____________________________________________________________________"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(61, 41)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(35, 15)
        Me.lblItem.TabIndex = 56
        Me.lblItem.Text = "Item"
        '
        'txtDbBalance
        '
        Me.txtDbBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtDbBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtDbBalance.DecimalPoint = 0
        Me.txtDbBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDbBalance.Location = New System.Drawing.Point(189, 118)
        Me.txtDbBalance.Name = "txtDbBalance"
        Me.txtDbBalance.ReadOnly = True
        Me.txtDbBalance.Size = New System.Drawing.Size(100, 21)
        Me.txtDbBalance.TabIndex = 3
        Me.txtDbBalance.Text = "0"
        Me.txtDbBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblBalance.Location = New System.Drawing.Point(88, 124)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Size = New System.Drawing.Size(52, 15)
        Me.lblBalance.TabIndex = 76
        Me.lblBalance.Text = "Balance"
        '
        'txtCrBalance
        '
        Me.txtCrBalance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtCrBalance.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtCrBalance.DecimalPoint = 0
        Me.txtCrBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCrBalance.Location = New System.Drawing.Point(347, 119)
        Me.txtCrBalance.Name = "txtCrBalance"
        Me.txtCrBalance.ReadOnly = True
        Me.txtCrBalance.Size = New System.Drawing.Size(100, 21)
        Me.txtCrBalance.TabIndex = 4
        Me.txtCrBalance.Text = "0"
        Me.txtCrBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDbBal
        '
        Me.lblDbBal.AutoSize = True
        Me.lblDbBal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDbBal.Location = New System.Drawing.Point(289, 122)
        Me.lblDbBal.Name = "lblDbBal"
        Me.lblDbBal.Size = New System.Drawing.Size(31, 15)
        Me.lblDbBal.TabIndex = 79
        Me.lblDbBal.Text = "(Db)"
        '
        'lblCr
        '
        Me.lblCr.AutoSize = True
        Me.lblCr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCr.Location = New System.Drawing.Point(448, 124)
        Me.lblCr.Name = "lblCr"
        Me.lblCr.Size = New System.Drawing.Size(27, 15)
        Me.lblCr.TabIndex = 80
        Me.lblCr.Text = "(Cr)"
        '
        'Trx_DisSeg_Assets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(609, 461)
        Me.Name = "Trx_DisSeg_Assets"
        Me.Text = "Select Country by Location Assets"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtAccountCode As DrateTix.FMerge_TextBox
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents txtDbBalance As DrateTix.FMerge_NumberBox
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents lblCr As System.Windows.Forms.Label
    Friend WithEvents lblDbBal As System.Windows.Forms.Label
    Friend WithEvents txtCrBalance As DrateTix.FMerge_NumberBox
End Class
