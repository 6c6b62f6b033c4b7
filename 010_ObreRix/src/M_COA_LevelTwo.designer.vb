<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_COA_LevelTwo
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
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.txtAccountCode = New DrateTix.FMerge_TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblAccountCode = New System.Windows.Forms.Label
        Me.lblLevel1AccCode = New System.Windows.Forms.Label
        Me.cboLevel1AccountCode = New DrateTix.FMerge_LookUp
        Me.txtDisableAccountCode = New DrateTix.FMerge_TextBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(605, 460)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(597, 434)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(597, 434)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtDisableAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.cboLevel1AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblLevel1AccCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.txtAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.Label3)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.Label13)
        Me.bpnlTabPage.Controls.Add(Me.lblItem)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblAccountCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(591, 428)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblItem, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label13, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLevel1AccCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboLevel1AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDisableAccountCode, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(591, 25)
        Me.tlbBsForm.TabIndex = 5
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(605, 460)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Accounts Code Setup - Level 2"
        Me.dgvSummary.AddFormName = "Accounts Code Setup - Level 2"
        Me.dgvSummary.DGVTitle = "Accounts Code Setup - Level 2"
        Me.dgvSummary.Size = New System.Drawing.Size(591, 428)
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(219, 165)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(323, 20)
        Me.txtDescription.TabIndex = 4
        Me.txtDescription.Tag = "Description"
        '
        'txtAccountCode
        '
        Me.txtAccountCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccountCode.Location = New System.Drawing.Point(269, 132)
        Me.txtAccountCode.MaxLength = 4
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.Size = New System.Drawing.Size(273, 20)
        Me.txtAccountCode.TabIndex = 3
        Me.txtAccountCode.Tag = ""
        Me.txtAccountCode.WordWrap = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(37, 132)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 13)
        Me.Label3.TabIndex = 61
        Me.Label3.Text = "*"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(37, 169)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 60
        Me.Label7.Text = "*"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.Location = New System.Drawing.Point(89, 61)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(463, 13)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "________________________________________________________________________" & _
            "____"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(49, 65)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(35, 15)
        Me.lblItem.TabIndex = 58
        Me.lblItem.Text = "Item"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(55, 166)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 57
        Me.lblDescription.Text = "Description"
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAccountCode.Location = New System.Drawing.Point(55, 132)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(82, 15)
        Me.lblAccountCode.TabIndex = 56
        Me.lblAccountCode.Text = "Account Code"
        '
        'lblLevel1AccCode
        '
        Me.lblLevel1AccCode.AutoSize = True
        Me.lblLevel1AccCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel1AccCode.Location = New System.Drawing.Point(55, 96)
        Me.lblLevel1AccCode.Name = "lblLevel1AccCode"
        Me.lblLevel1AccCode.Size = New System.Drawing.Size(163, 15)
        Me.lblLevel1AccCode.TabIndex = 64
        Me.lblLevel1AccCode.Text = "Level 1 Accounts Description"
        '
        'cboLevel1AccountCode
        '
        Me.cboLevel1AccountCode.AddFormDescription = Nothing
        Me.cboLevel1AccountCode.AddFormName = Nothing
        Me.cboLevel1AccountCode.AllowTextValidating = True
        Me.cboLevel1AccountCode.assemblyName = Nothing
        Me.cboLevel1AccountCode.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel1AccountCode.ConnectionString = Nothing
        Me.cboLevel1AccountCode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel1AccountCode.DecimalPoint = 0
        Me.cboLevel1AccountCode.IncludeField = Nothing
        Me.cboLevel1AccountCode.IncludeID = False
        Me.cboLevel1AccountCode.Location = New System.Drawing.Point(219, 96)
        Me.cboLevel1AccountCode.LookupDataBinding = Nothing
        Me.cboLevel1AccountCode.MaxLength = Nothing
        Me.cboLevel1AccountCode.Name = "cboLevel1AccountCode"
        Me.cboLevel1AccountCode.OrderBy = Nothing
        Me.cboLevel1AccountCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel1AccountCode.ReturnValue = Nothing
        Me.cboLevel1AccountCode.RowsPerPage = 0
        Me.cboLevel1AccountCode.SetQuerry = Nothing
        Me.cboLevel1AccountCode.Size = New System.Drawing.Size(323, 21)
        Me.cboLevel1AccountCode.StarRankingField = Nothing
        Me.cboLevel1AccountCode.TabIndex = 1
        Me.cboLevel1AccountCode.Tag = ""
        Me.cboLevel1AccountCode.WhereClause = Nothing
        '
        'txtDisableAccountCode
        '
        Me.txtDisableAccountCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtDisableAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisableAccountCode.Location = New System.Drawing.Point(219, 132)
        Me.txtDisableAccountCode.Name = "txtDisableAccountCode"
        Me.txtDisableAccountCode.ReadOnly = True
        Me.txtDisableAccountCode.Size = New System.Drawing.Size(44, 20)
        Me.txtDisableAccountCode.TabIndex = 2
        Me.txtDisableAccountCode.TabStop = False
        '
        'M_COA_LevelTwo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(605, 460)
        Me.Name = "M_COA_LevelTwo"
        Me.Text = "Account Code Setup - Level 2"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents txtAccountCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents cboLevel1AccountCode As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel1AccCode As System.Windows.Forms.Label
    Friend WithEvents txtDisableAccountCode As DrateTix.FMerge_TextBox
End Class
