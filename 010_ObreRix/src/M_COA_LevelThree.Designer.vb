<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_COA_LevelThree
    Inherits bsForm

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
        Me.txtAccountCode = New DrateTix.FMerge_TextBox
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.lblLevel2AccountCode = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblAccountCode = New System.Windows.Forms.Label
        Me.cboLevel2AccountCode = New DrateTix.FMerge_LookUp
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
        Me.tabInfomation.Size = New System.Drawing.Size(605, 468)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(597, 442)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(597, 442)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtDisableAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.cboLevel2AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.txtAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.Label4)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.Label13)
        Me.bpnlTabPage.Controls.Add(Me.lblItem)
        Me.bpnlTabPage.Controls.Add(Me.lblLevel2AccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblAccountCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(591, 436)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLevel2AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblItem, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label13, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboLevel2AccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDisableAccountCode, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(591, 25)
        Me.tlbBsForm.TabIndex = 5
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(605, 468)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Accounts Code Setup - Level 3"
        Me.dgvSummary.AddFormName = "Accounts Code Setup - Level 3"
        Me.dgvSummary.DGVTitle = "Accounts Code Setup - Level 3"
        Me.dgvSummary.Size = New System.Drawing.Size(591, 436)
        '
        'txtAccountCode
        '
        Me.txtAccountCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccountCode.Location = New System.Drawing.Point(276, 115)
        Me.txtAccountCode.MaxLength = 5
        Me.txtAccountCode.Name = "txtAccountCode"
        Me.txtAccountCode.Size = New System.Drawing.Size(248, 20)
        Me.txtAccountCode.TabIndex = 3
        Me.txtAccountCode.Tag = ""
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(223, 150)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(301, 20)
        Me.txtDescription.TabIndex = 4
        Me.txtDescription.Tag = "Description"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(42, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 13)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "*"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(42, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 62
        Me.Label7.Text = "*"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.Location = New System.Drawing.Point(85, 43)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(439, 13)
        Me.Label13.TabIndex = 61
        Me.Label13.Text = "________________________________________________________________________"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(45, 47)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(35, 15)
        Me.lblItem.TabIndex = 60
        Me.lblItem.Text = "Item"
        '
        'lblLevel2AccountCode
        '
        Me.lblLevel2AccountCode.AutoSize = True
        Me.lblLevel2AccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblLevel2AccountCode.Location = New System.Drawing.Point(60, 80)
        Me.lblLevel2AccountCode.Name = "lblLevel2AccountCode"
        Me.lblLevel2AccountCode.Size = New System.Drawing.Size(163, 15)
        Me.lblLevel2AccountCode.TabIndex = 58
        Me.lblLevel2AccountCode.Text = "Level 2 Accounts Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(60, 153)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 57
        Me.lblDescription.Text = "Description"
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAccountCode.Location = New System.Drawing.Point(60, 118)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(91, 15)
        Me.lblAccountCode.TabIndex = 56
        Me.lblAccountCode.Text = "Accounts Code "
        '
        'cboLevel2AccountCode
        '
        Me.cboLevel2AccountCode.AddFormDescription = Nothing
        Me.cboLevel2AccountCode.AddFormName = Nothing
        Me.cboLevel2AccountCode.AllowTextValidating = True
        Me.cboLevel2AccountCode.assemblyName = Nothing
        Me.cboLevel2AccountCode.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel2AccountCode.ConnectionString = Nothing
        Me.cboLevel2AccountCode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel2AccountCode.DecimalPoint = 0
        Me.cboLevel2AccountCode.IncludeField = Nothing
        Me.cboLevel2AccountCode.IncludeID = False
        Me.cboLevel2AccountCode.Location = New System.Drawing.Point(223, 80)
        Me.cboLevel2AccountCode.LookupDataBinding = Nothing
        Me.cboLevel2AccountCode.MaxLength = Nothing
        Me.cboLevel2AccountCode.Name = "cboLevel2AccountCode"
        Me.cboLevel2AccountCode.OrderBy = Nothing
        Me.cboLevel2AccountCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel2AccountCode.ReturnValue = Nothing
        Me.cboLevel2AccountCode.RowsPerPage = 0
        Me.cboLevel2AccountCode.SetQuerry = Nothing
        Me.cboLevel2AccountCode.Size = New System.Drawing.Size(301, 21)
        Me.cboLevel2AccountCode.StarRankingField = Nothing
        Me.cboLevel2AccountCode.TabIndex = 1
        Me.cboLevel2AccountCode.WhereClause = Nothing
        '
        'txtDisableAccountCode
        '
        Me.txtDisableAccountCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtDisableAccountCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisableAccountCode.Location = New System.Drawing.Point(223, 115)
        Me.txtDisableAccountCode.Name = "txtDisableAccountCode"
        Me.txtDisableAccountCode.ReadOnly = True
        Me.txtDisableAccountCode.Size = New System.Drawing.Size(47, 20)
        Me.txtDisableAccountCode.TabIndex = 2
        Me.txtDisableAccountCode.TabStop = False
        '
        'M_COA_LevelThree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(605, 468)
        Me.Name = "M_COA_LevelThree"
        Me.Text = "Account Code Setup - Level 3"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtAccountCode As DrateTix.FMerge_TextBox
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblLevel2AccountCode As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents cboLevel2AccountCode As DrateTix.FMerge_LookUp
    Friend WithEvents txtDisableAccountCode As DrateTix.FMerge_TextBox
End Class
