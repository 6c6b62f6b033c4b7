<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Interco_TaxRate_SetupDetail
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
        Me.dgvDetail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.lblDefaultTaxRate = New System.Windows.Forms.Label()
        Me.txtYear = New DrateTix.FMerge_TextBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnSameAsPrevYr = New System.Windows.Forms.Button()
        Me.numDefaultTaxRate = New DrateTix.FMerge_NumberBox()
        Me.chkAllowZero = New System.Windows.Forms.CheckBox()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkAllowZero)
        Me.bpnlBsForm.Controls.Add(Me.numDefaultTaxRate)
        Me.bpnlBsForm.Controls.Add(Me.btnSameAsPrevYr)
        Me.bpnlBsForm.Controls.Add(Me.btnUpdate)
        Me.bpnlBsForm.Controls.Add(Me.txtYear)
        Me.bpnlBsForm.Controls.Add(Me.lblYear)
        Me.bpnlBsForm.Controls.Add(Me.lblDefaultTaxRate)
        Me.bpnlBsForm.Controls.Add(Me.dgvDetail)
        Me.bpnlBsForm.Controls.Add(Me.lblDetailLine)
        Me.bpnlBsForm.Controls.Add(Me.lblDetail)
        Me.bpnlBsForm.Size = New System.Drawing.Size(407, 411)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvDetail, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDefaultTaxRate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnUpdate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnSameAsPrevYr, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.numDefaultTaxRate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAllowZero, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(407, 25)
        Me.tlbBsForm.TabIndex = 11
        '
        'dgvDetail
        '
        Me.dgvDetail.AllowUserToDeleteRows = False
        Me.dgvDetail.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetail.DataGridContextMenu = False
        Me.dgvDetail.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetail.Location = New System.Drawing.Point(10, 130)
        Me.dgvDetail.Name = "dgvDetail"
        Me.dgvDetail.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetail.Size = New System.Drawing.Size(388, 275)
        Me.dgvDetail.TabIndex = 10
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.BackColor = System.Drawing.Color.Transparent
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(73, 110)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(325, 13)
        Me.lblDetailLine.TabIndex = 9
        Me.lblDetailLine.Text = "_____________________________________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.BackColor = System.Drawing.Color.Transparent
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(9, 107)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 8
        Me.lblDetail.Text = "Details"
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.BackColor = System.Drawing.Color.Transparent
        Me.lblYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblYear.Location = New System.Drawing.Point(7, 41)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(85, 15)
        Me.lblYear.TabIndex = 1
        Me.lblYear.Text = "Financial Year"
        '
        'lblDefaultTaxRate
        '
        Me.lblDefaultTaxRate.AutoSize = True
        Me.lblDefaultTaxRate.BackColor = System.Drawing.Color.Transparent
        Me.lblDefaultTaxRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDefaultTaxRate.Location = New System.Drawing.Point(7, 65)
        Me.lblDefaultTaxRate.Name = "lblDefaultTaxRate"
        Me.lblDefaultTaxRate.Size = New System.Drawing.Size(56, 15)
        Me.lblDefaultTaxRate.TabIndex = 3
        Me.lblDefaultTaxRate.Text = "Tax Rate"
        '
        'txtYear
        '
        Me.txtYear.BackColor = System.Drawing.Color.White
        Me.txtYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtYear.Enabled = False
        Me.txtYear.Location = New System.Drawing.Point(114, 38)
        Me.txtYear.MaxLength = 100
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(151, 20)
        Me.txtYear.TabIndex = 2
        Me.txtYear.Tag = ""
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(273, 92)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(129, 23)
        Me.btnUpdate.TabIndex = 7
        Me.btnUpdate.Text = "Update all periods"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnSameAsPrevYr
        '
        Me.btnSameAsPrevYr.Location = New System.Drawing.Point(273, 62)
        Me.btnSameAsPrevYr.Name = "btnSameAsPrevYr"
        Me.btnSameAsPrevYr.Size = New System.Drawing.Size(129, 23)
        Me.btnSameAsPrevYr.TabIndex = 5
        Me.btnSameAsPrevYr.Text = "Same as previous year"
        Me.btnSameAsPrevYr.UseVisualStyleBackColor = True
        '
        'numDefaultTaxRate
        '
        Me.numDefaultTaxRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numDefaultTaxRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numDefaultTaxRate.DecimalPoint = 6
        Me.numDefaultTaxRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDefaultTaxRate.Location = New System.Drawing.Point(114, 63)
        Me.numDefaultTaxRate.Name = "numDefaultTaxRate"
        Me.numDefaultTaxRate.Size = New System.Drawing.Size(151, 21)
        Me.numDefaultTaxRate.TabIndex = 4
        Me.numDefaultTaxRate.Text = "0"
        Me.numDefaultTaxRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkAllowZero
        '
        Me.chkAllowZero.AutoSize = True
        Me.chkAllowZero.BackColor = System.Drawing.Color.Transparent
        Me.chkAllowZero.Location = New System.Drawing.Point(114, 90)
        Me.chkAllowZero.Name = "chkAllowZero"
        Me.chkAllowZero.Size = New System.Drawing.Size(76, 17)
        Me.chkAllowZero.TabIndex = 6
        Me.chkAllowZero.Text = "Allow Zero"
        Me.chkAllowZero.UseVisualStyleBackColor = False
        '
        'M_Interco_TaxRate_SetupDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 411)
        Me.ControlBox = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "M_Interco_TaxRate_SetupDetail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tax Rate Setup Detail"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvDetail As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents lblDefaultTaxRate As System.Windows.Forms.Label
    Friend WithEvents txtYear As DrateTix.FMerge_TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnSameAsPrevYr As System.Windows.Forms.Button
    Friend WithEvents numDefaultTaxRate As DrateTix.FMerge_NumberBox
    Friend WithEvents chkAllowZero As System.Windows.Forms.CheckBox
End Class
