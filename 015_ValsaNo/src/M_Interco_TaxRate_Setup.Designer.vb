<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_Interco_TaxRate_Setup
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
        Me.components = New System.ComponentModel.Container()
        Me.lblNoteDesc = New System.Windows.Forms.Label()
        Me.lblNoteCode = New System.Windows.Forms.Label()
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.dgvDetail = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout
        Me.bpnlBsForm.SuspendLayout
        CType(Me.dgvDetail,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(491, 464)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(483, 438)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(483, 438)
        '
        'BPnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.dgvDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblNoteDesc)
        Me.bpnlTabPage.Controls.Add(Me.lblNoteCode)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDesc)
        Me.bpnlTabPage.Size = New System.Drawing.Size(477, 432)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoteCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoteDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetail, 0)
        '
        'TlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(477, 25)
        Me.tlbBsForm.TabIndex = 10
        '
        'BPnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(491, 464)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Tax Rate"
        Me.dgvSummary.AddFormName = "Tax Rate"
        Me.dgvSummary.DGVTitle = "Tax Rate"
        Me.dgvSummary.Size = New System.Drawing.Size(477, 432)
        '
        'lblNoteDesc
        '
        Me.lblNoteDesc.AutoSize = true
        Me.lblNoteDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblNoteDesc.ForeColor = System.Drawing.Color.Red
        Me.lblNoteDesc.Location = New System.Drawing.Point(36, 94)
        Me.lblNoteDesc.Name = "lblNoteDesc"
        Me.lblNoteDesc.Size = New System.Drawing.Size(12, 13)
        Me.lblNoteDesc.TabIndex = 4
        Me.lblNoteDesc.Text = "*"
        '
        'lblNoteCode
        '
        Me.lblNoteCode.AutoSize = true
        Me.lblNoteCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblNoteCode.ForeColor = System.Drawing.Color.Red
        Me.lblNoteCode.Location = New System.Drawing.Point(36, 61)
        Me.lblNoteCode.Name = "lblNoteCode"
        Me.lblNoteCode.Size = New System.Drawing.Size(12, 13)
        Me.lblNoteCode.TabIndex = 1
        Me.lblNoteCode.Text = "*"
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Location = New System.Drawing.Point(154, 58)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(288, 20)
        Me.txtCode.TabIndex = 3
        Me.txtCode.Tag = "Code"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = true
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblCode.Location = New System.Drawing.Point(50, 61)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 2
        Me.lblCode.Text = "Code"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(154, 92)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(288, 20)
        Me.txtDescription.TabIndex = 6
        Me.txtDescription.Tag = "Description"
        '
        'lblDesc
        '
        Me.lblDesc.AutoSize = true
        Me.lblDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblDesc.Location = New System.Drawing.Point(50, 94)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(69, 15)
        Me.lblDesc.TabIndex = 5
        Me.lblDesc.Text = "Description"
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = true
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Silver
        Me.lblDetailLine.Location = New System.Drawing.Point(60, 132)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(415, 13)
        Me.lblDetailLine.TabIndex = 8
        Me.lblDetailLine.Text = "____________________________________________________________________"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = true
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134,Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(5, 135)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 7
        Me.lblDetail.Text = "Details"
        '
        'dgvDetail
        '
        Me.dgvDetail.AllowUserToDeleteRows = false
        Me.dgvDetail.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetail.DataGridContextMenu = false
        Me.dgvDetail.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetail.Location = New System.Drawing.Point(5, 153)
        Me.dgvDetail.Name = "dgvDetail"
        Me.dgvDetail.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetail.Size = New System.Drawing.Size(465, 274)
        Me.dgvDetail.TabIndex = 9
        '
        'M_Interco_TaxRate_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(491, 464)
        Me.Name = "M_Interco_TaxRate_Setup"
        Me.Text = "M_Interco_TaxRate_Setup"
        Me.tabInfomation.ResumeLayout(false)
        Me.tabpSummary.ResumeLayout(false)
        Me.tabpDetails.ResumeLayout(false)
        Me.bpnlTabPage.ResumeLayout(false)
        Me.bpnlTabPage.PerformLayout
        Me.bpnlBsForm.ResumeLayout(false)
        CType(Me.dgvDetail,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents lblNoteDesc As System.Windows.Forms.Label
    Friend WithEvents lblNoteCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetail As DrateTix.FMerge_DataGridViewEntry
End Class
