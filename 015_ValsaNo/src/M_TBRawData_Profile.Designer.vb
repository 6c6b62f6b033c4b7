<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_TBRawData_Profile
    Inherits DrateTix.bsFormSingle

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
        Me.txtStartRow = New DrateTix.FMerge_NumberBox()
        Me.lblCredit = New System.Windows.Forms.Label()
        Me.txtCredit = New DrateTix.FMerge_TextBox()
        Me.lblDebit = New System.Windows.Forms.Label()
        Me.txtDebit = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblAccountCode = New System.Windows.Forms.Label()
        Me.txtAccountCode = New DrateTix.FMerge_TextBox()
        Me.lblStartRow = New System.Windows.Forms.Label()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblMainHeaderLine = New System.Windows.Forms.Label()
        Me.lblMainHeader = New System.Windows.Forms.Label()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblMainHeaderLine)
        Me.bpnlBsForm.Controls.Add(Me.lblMainHeader)
        Me.bpnlBsForm.Controls.Add(Me.dgvDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblDetailLine)
        Me.bpnlBsForm.Controls.Add(Me.lblDetail)
        Me.bpnlBsForm.Controls.Add(Me.txtStartRow)
        Me.bpnlBsForm.Controls.Add(Me.lblCredit)
        Me.bpnlBsForm.Controls.Add(Me.txtCredit)
        Me.bpnlBsForm.Controls.Add(Me.lblDebit)
        Me.bpnlBsForm.Controls.Add(Me.txtDebit)
        Me.bpnlBsForm.Controls.Add(Me.lblDescription)
        Me.bpnlBsForm.Controls.Add(Me.txtDescription)
        Me.bpnlBsForm.Controls.Add(Me.lblAccountCode)
        Me.bpnlBsForm.Controls.Add(Me.txtAccountCode)
        Me.bpnlBsForm.Controls.Add(Me.lblStartRow)
        Me.bpnlBsForm.Size = New System.Drawing.Size(834, 461)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblStartRow, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtAccountCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblAccountCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtDebit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDebit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCredit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCredit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtStartRow, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblMainHeader, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblMainHeaderLine, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(834, 25)
        Me.tlbBsForm.TabIndex = 16
        '
        'txtStartRow
        '
        Me.txtStartRow.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtStartRow.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtStartRow.DecimalPoint = 0
        Me.txtStartRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartRow.Location = New System.Drawing.Point(134, 62)
        Me.txtStartRow.MaxLength = 2
        Me.txtStartRow.Name = "txtStartRow"
        Me.txtStartRow.Size = New System.Drawing.Size(37, 21)
        Me.txtStartRow.TabIndex = 4
        Me.txtStartRow.Text = "0"
        Me.txtStartRow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCredit
        '
        Me.lblCredit.AutoSize = True
        Me.lblCredit.BackColor = System.Drawing.Color.Transparent
        Me.lblCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredit.Location = New System.Drawing.Point(417, 89)
        Me.lblCredit.Name = "lblCredit"
        Me.lblCredit.Size = New System.Drawing.Size(39, 15)
        Me.lblCredit.TabIndex = 11
        Me.lblCredit.Text = "Credit"
        '
        'txtCredit
        '
        Me.txtCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCredit.Location = New System.Drawing.Point(471, 87)
        Me.txtCredit.MaxLength = 1
        Me.txtCredit.Name = "txtCredit"
        Me.txtCredit.Size = New System.Drawing.Size(37, 20)
        Me.txtCredit.TabIndex = 12
        '
        'lblDebit
        '
        Me.lblDebit.AutoSize = True
        Me.lblDebit.BackColor = System.Drawing.Color.Transparent
        Me.lblDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebit.Location = New System.Drawing.Point(315, 89)
        Me.lblDebit.Name = "lblDebit"
        Me.lblDebit.Size = New System.Drawing.Size(36, 15)
        Me.lblDebit.TabIndex = 9
        Me.lblDebit.Text = "Debit"
        '
        'txtDebit
        '
        Me.txtDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDebit.Location = New System.Drawing.Point(364, 87)
        Me.txtDebit.MaxLength = 1
        Me.txtDebit.Name = "txtDebit"
        Me.txtDebit.Size = New System.Drawing.Size(37, 20)
        Me.txtDebit.TabIndex = 10
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(183, 88)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(261, 86)
        Me.txtDescription.MaxLength = 1
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(37, 20)
        Me.txtDescription.TabIndex = 8
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.BackColor = System.Drawing.Color.Transparent
        Me.lblAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountCode.Location = New System.Drawing.Point(27, 87)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(82, 15)
        Me.lblAccountCode.TabIndex = 5
        Me.lblAccountCode.Text = "Account Code"
        '
        'txtAccountCode
        '
        Me.txtAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccountCode.Location = New System.Drawing.Point(134, 86)
        Me.txtAccountCode.MaxLength = 1
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.Size = New System.Drawing.Size(37, 20)
        Me.txtAccountCode.TabIndex = 6
        '
        'lblStartRow
        '
        Me.lblStartRow.AutoSize = True
        Me.lblStartRow.BackColor = System.Drawing.Color.Transparent
        Me.lblStartRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartRow.Location = New System.Drawing.Point(27, 64)
        Me.lblStartRow.Name = "lblStartRow"
        Me.lblStartRow.Size = New System.Drawing.Size(60, 15)
        Me.lblStartRow.TabIndex = 3
        Me.lblStartRow.Text = "Start Row"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.BackColor = System.Drawing.Color.Transparent
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(68, 114)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(763, 15)
        Me.lblDetailLine.TabIndex = 14
        Me.lblDetailLine.Text = "________________________________________________________________________________" & _
            "____________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.BackColor = System.Drawing.Color.Transparent
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(10, 117)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 13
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
        Me.dgvDetails.Location = New System.Drawing.Point(4, 137)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(818, 314)
        Me.dgvDetails.TabIndex = 15
        '
        'lblMainHeaderLine
        '
        Me.lblMainHeaderLine.AutoSize = True
        Me.lblMainHeaderLine.BackColor = System.Drawing.Color.Transparent
        Me.lblMainHeaderLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainHeaderLine.ForeColor = System.Drawing.Color.Gray
        Me.lblMainHeaderLine.Location = New System.Drawing.Point(230, 33)
        Me.lblMainHeaderLine.Name = "lblMainHeaderLine"
        Me.lblMainHeaderLine.Size = New System.Drawing.Size(595, 15)
        Me.lblMainHeaderLine.TabIndex = 2
        Me.lblMainHeaderLine.Text = "________________________________________________________________________________" & _
            "____"
        '
        'lblMainHeader
        '
        Me.lblMainHeader.AutoSize = True
        Me.lblMainHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblMainHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainHeader.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblMainHeader.Location = New System.Drawing.Point(10, 33)
        Me.lblMainHeader.Name = "lblMainHeader"
        Me.lblMainHeader.Size = New System.Drawing.Size(214, 15)
        Me.lblMainHeader.TabIndex = 1
        Me.lblMainHeader.Text = "Define TB Column (E.g. A,B,C,D)"
        '
        'M_TBRawData_Profile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 461)
        Me.Name = "M_TBRawData_Profile"
        Me.Text = "M_TBRawData_Profile"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtStartRow As DrateTix.FMerge_NumberBox
    Friend WithEvents lblCredit As System.Windows.Forms.Label
    Friend WithEvents txtCredit As DrateTix.FMerge_TextBox
    Friend WithEvents lblDebit As System.Windows.Forms.Label
    Friend WithEvents txtDebit As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents txtAccountCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblStartRow As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblMainHeaderLine As System.Windows.Forms.Label
    Friend WithEvents lblMainHeader As System.Windows.Forms.Label
End Class
