<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Compare_TB
    Inherits bsFormSingle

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
        Me.lblTELNODORDispLine = New System.Windows.Forms.Label
        Me.lblTELNODORDisp = New System.Windows.Forms.Label
        Me.lblCodeSign = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.lblDescriptionSign = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblAmount = New System.Windows.Forms.Label
        Me.txtAmount = New DrateTix.FMerge_NumberBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.txtAmount)
        Me.bpnlBsForm.Controls.Add(Me.lblAmount)
        Me.bpnlBsForm.Controls.Add(Me.txtDescription)
        Me.bpnlBsForm.Controls.Add(Me.lblDescription)
        Me.bpnlBsForm.Controls.Add(Me.lblDescriptionSign)
        Me.bpnlBsForm.Controls.Add(Me.txtCode)
        Me.bpnlBsForm.Controls.Add(Me.lblCode)
        Me.bpnlBsForm.Controls.Add(Me.lblCodeSign)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORDispLine)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORDisp)
        Me.bpnlBsForm.Size = New System.Drawing.Size(534, 182)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORDisp, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORDispLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDescriptionSign, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblAmount, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtAmount, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(534, 25)
        Me.tlbBsForm.TabIndex = 11
        '
        'lblTELNODORDispLine
        '
        Me.lblTELNODORDispLine.AutoSize = True
        Me.lblTELNODORDispLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTELNODORDispLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTELNODORDispLine.Location = New System.Drawing.Point(266, 30)
        Me.lblTELNODORDispLine.Name = "lblTELNODORDispLine"
        Me.lblTELNODORDispLine.Size = New System.Drawing.Size(247, 13)
        Me.lblTELNODORDispLine.TabIndex = 2
        Me.lblTELNODORDispLine.Text = "________________________________________"
        '
        'lblTELNODORDisp
        '
        Me.lblTELNODORDisp.AutoSize = True
        Me.lblTELNODORDisp.BackColor = System.Drawing.Color.Transparent
        Me.lblTELNODORDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTELNODORDisp.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTELNODORDisp.Location = New System.Drawing.Point(13, 28)
        Me.lblTELNODORDisp.Name = "lblTELNODORDisp"
        Me.lblTELNODORDisp.Size = New System.Drawing.Size(243, 15)
        Me.lblTELNODORDisp.TabIndex = 1
        Me.lblTELNODORDisp.Text = "Comparing Tool - Add TB Code"
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.BackColor = System.Drawing.Color.Transparent
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(21, 65)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.Color.Transparent
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(39, 63)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(54, 15)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "TB Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(206, 61)
        Me.txtCode.MaxLength = 20
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(255, 20)
        Me.txtCode.TabIndex = 5
        '
        'lblDescriptionSign
        '
        Me.lblDescriptionSign.AutoSize = True
        Me.lblDescriptionSign.BackColor = System.Drawing.Color.Transparent
        Me.lblDescriptionSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescriptionSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescriptionSign.Location = New System.Drawing.Point(21, 94)
        Me.lblDescriptionSign.Name = "lblDescriptionSign"
        Me.lblDescriptionSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescriptionSign.TabIndex = 6
        Me.lblDescriptionSign.Text = "*"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(39, 92)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(119, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "TB Code Description"
        '
        'txtDescription
        '
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(206, 90)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(255, 20)
        Me.txtDescription.TabIndex = 8
        '
        'lblAmount
        '
        Me.lblAmount.AutoSize = True
        Me.lblAmount.BackColor = System.Drawing.Color.Transparent
        Me.lblAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAmount.Location = New System.Drawing.Point(39, 122)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(50, 15)
        Me.lblAmount.TabIndex = 9
        Me.lblAmount.Text = "Amount"
        '
        'txtAmount
        '
        Me.txtAmount.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtAmount.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAmount.DecimalPoint = 0
        Me.txtAmount.Location = New System.Drawing.Point(206, 120)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(255, 20)
        Me.txtAmount.TabIndex = 10
        Me.txtAmount.Text = "0"
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Trx_Compare_TB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 182)
        Me.Name = "Trx_Compare_TB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Comparing Tool - Add TB Code"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTELNODORDispLine As System.Windows.Forms.Label
    Friend WithEvents lblTELNODORDisp As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescriptionSign As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents txtAmount As DrateTix.FMerge_NumberBox
End Class
