<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_COAImport_TB_Segment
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
        Me.lblItem = New System.Windows.Forms.Label
        Me.lblAccountCode = New System.Windows.Forms.Label
        Me.txtAccountCode = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblBalance = New System.Windows.Forms.Label
        Me.txtDbBalance = New DrateTix.FMerge_NumberBox
        Me.lblDbBal = New System.Windows.Forms.Label
        Me.txtCrBalance = New DrateTix.FMerge_NumberBox
        Me.lblCr = New System.Windows.Forms.Label
        Me.lblDetail = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.tabInfomation.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(609, 461)
        Me.tabInfomation.TabStop = False
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblItem)
        Me.bpnlTabPage.Controls.Add(Me.lblAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.txtAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblBalance)
        Me.bpnlTabPage.Controls.Add(Me.txtDbBalance)
        Me.bpnlTabPage.Controls.Add(Me.lblDbBal)
        Me.bpnlTabPage.Controls.Add(Me.txtCrBalance)
        Me.bpnlTabPage.Controls.Add(Me.lblCr)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = False
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Location = New System.Drawing.Point(20, 41)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Text = "Item"
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Location = New System.Drawing.Point(40, 61)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Text = "Account Code"
        '
        'txtAccountCode
        '
        Me.txtAccountCode.Location = New System.Drawing.Point(150, 58)
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.ReadOnly = True
        Me.txtAccountCode.Size = New System.Drawing.Size(305, 20)
        Me.txtAccountCode.TabIndex = 0
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(40, 89)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(150, 86)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(305, 20)
        Me.txtDescription.TabIndex = 1
        '
        'lblBalance
        '
        Me.lblBalance.AutoSize = True
        Me.lblBalance.Location = New System.Drawing.Point(40, 117)
        Me.lblBalance.Name = "lblBalance"
        Me.lblBalance.Text = "Balance"
        '
        'txtDbBalance
        '
        Me.txtDbBalance.Location = New System.Drawing.Point(150, 114)
        Me.txtDbBalance.Name = "txtDbBalance"
        Me.txtDbBalance.ReadOnly = True
        Me.txtDbBalance.Size = New System.Drawing.Size(100, 21)
        Me.txtDbBalance.TabIndex = 2
        Me.txtDbBalance.Text = "0"
        '
        'lblDbBal
        '
        Me.lblDbBal.AutoSize = True
        Me.lblDbBal.Location = New System.Drawing.Point(252, 117)
        Me.lblDbBal.Name = "lblDbBal"
        Me.lblDbBal.Text = "(Db)"
        '
        'txtCrBalance
        '
        Me.txtCrBalance.Location = New System.Drawing.Point(300, 114)
        Me.txtCrBalance.Name = "txtCrBalance"
        Me.txtCrBalance.ReadOnly = True
        Me.txtCrBalance.Size = New System.Drawing.Size(100, 21)
        Me.txtCrBalance.TabIndex = 3
        Me.txtCrBalance.Text = "0"
        '
        'lblCr
        '
        Me.lblCr.AutoSize = True
        Me.lblCr.Location = New System.Drawing.Point(402, 117)
        Me.lblCr.Name = "lblCr"
        Me.lblCr.Text = "(Cr)"
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Location = New System.Drawing.Point(20, 149)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Text = "Details"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.Location = New System.Drawing.Point(20, 167)
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.Size = New System.Drawing.Size(560, 250)
        Me.dgvDetails.TabIndex = 4
        '
        'Trx_COAImport_TB_Segment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 461)
        Me.Name = "Trx_COAImport_TB_Segment"
        Me.Text = "Select Segment"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents txtAccountCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents txtDbBalance As DrateTix.FMerge_NumberBox
    Friend WithEvents lblDbBal As System.Windows.Forms.Label
    Friend WithEvents txtCrBalance As DrateTix.FMerge_NumberBox
    Friend WithEvents lblCr As System.Windows.Forms.Label
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
End Class
