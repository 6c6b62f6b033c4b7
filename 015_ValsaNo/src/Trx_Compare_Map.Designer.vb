<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Compare_Map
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
        Me.lblTBCode = New System.Windows.Forms.Label
        Me.cboLevel4 = New DrateTix.FMerge_LookUp
        Me.lblLevel4 = New System.Windows.Forms.Label
        Me.cboTBCode = New System.Windows.Forms.ComboBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.txtCode)
        Me.bpnlBsForm.Controls.Add(Me.lblCode)
        Me.bpnlBsForm.Controls.Add(Me.cboLevel4)
        Me.bpnlBsForm.Controls.Add(Me.cboTBCode)
        Me.bpnlBsForm.Controls.Add(Me.lblCodeSign)
        Me.bpnlBsForm.Controls.Add(Me.lblLevel4)
        Me.bpnlBsForm.Controls.Add(Me.lblTBCode)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORDispLine)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORDisp)
        Me.bpnlBsForm.Size = New System.Drawing.Size(534, 182)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORDisp, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORDispLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTBCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLevel4, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboTBCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboLevel4, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCode, 0)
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
        Me.tlbBsForm.TabIndex = 10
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
        Me.lblTELNODORDisp.Text = "Comparing Tool - Add Mapping Code"
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.BackColor = System.Drawing.Color.Transparent
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(21, 94)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 5
        Me.lblCodeSign.Text = "*"
        '
        'lblTBCode
        '
        Me.lblTBCode.AutoSize = True
        Me.lblTBCode.BackColor = System.Drawing.Color.Transparent
        Me.lblTBCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTBCode.Location = New System.Drawing.Point(39, 92)
        Me.lblTBCode.Name = "lblTBCode"
        Me.lblTBCode.Size = New System.Drawing.Size(119, 15)
        Me.lblTBCode.TabIndex = 6
        Me.lblTBCode.Text = "TB Code Description"
        '
        'cboLevel4
        '
        Me.cboLevel4.AddFormDescription = ""
        Me.cboLevel4.AddFormName = ""
        Me.cboLevel4.AllowTextValidating = True
        Me.cboLevel4.assemblyName = ""
        Me.cboLevel4.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel4.ConnectionString = Nothing
        Me.cboLevel4.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel4.DecimalPoint = 0
        Me.cboLevel4.IncludeField = Nothing
        Me.cboLevel4.IncludeID = False
        Me.cboLevel4.Location = New System.Drawing.Point(206, 120)
        Me.cboLevel4.LookupDataBinding = Nothing
        Me.cboLevel4.MaxLength = Nothing
        Me.cboLevel4.Name = "cboLevel4"
        Me.cboLevel4.OrderBy = Nothing
        Me.cboLevel4.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel4.ReturnValue = Nothing
        Me.cboLevel4.RowsPerPage = 0
        Me.cboLevel4.SetQuerry = Nothing
        Me.cboLevel4.Size = New System.Drawing.Size(255, 21)
        Me.cboLevel4.StarRankingField = Nothing
        Me.cboLevel4.TabIndex = 9
        Me.cboLevel4.WhereClause = Nothing
        '
        'lblLevel4
        '
        Me.lblLevel4.AutoSize = True
        Me.lblLevel4.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblLevel4.Location = New System.Drawing.Point(39, 122)
        Me.lblLevel4.Name = "lblLevel4"
        Me.lblLevel4.Size = New System.Drawing.Size(150, 15)
        Me.lblLevel4.TabIndex = 8
        Me.lblLevel4.Text = "Chart of Accounts - Level 4"
        '
        'cboTBCode
        '
        Me.cboTBCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTBCode.FormattingEnabled = True
        Me.cboTBCode.Location = New System.Drawing.Point(206, 90)
        Me.cboTBCode.Name = "cboTBCode"
        Me.cboTBCode.Size = New System.Drawing.Size(255, 21)
        Me.cboTBCode.TabIndex = 7
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.Color.Transparent
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(39, 63)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(54, 15)
        Me.lblCode.TabIndex = 3
        Me.lblCode.Text = "TB Code"
        '
        'txtCode
        '
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Enabled = False
        Me.txtCode.Location = New System.Drawing.Point(206, 61)
        Me.txtCode.MaxLength = 20
        Me.txtCode.Name = "txtCode"
        Me.txtCode.ReadOnly = True
        Me.txtCode.Size = New System.Drawing.Size(255, 20)
        Me.txtCode.TabIndex = 4
        '
        'Trx_Compare_Map
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 182)
        Me.Name = "Trx_Compare_Map"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Comparing Tool - Add Mapping Code"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTELNODORDispLine As System.Windows.Forms.Label
    Friend WithEvents lblTELNODORDisp As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblTBCode As System.Windows.Forms.Label
    Friend WithEvents cboLevel4 As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel4 As System.Windows.Forms.Label
    Friend WithEvents cboTBCode As System.Windows.Forms.ComboBox
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
End Class
