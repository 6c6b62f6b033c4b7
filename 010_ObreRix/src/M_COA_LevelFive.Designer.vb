<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_COA_LevelFive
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
        Me.txtL4Code = New DrateTix.FMerge_TextBox()
        Me.txtL4Desc = New DrateTix.FMerge_TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblAccountCode = New System.Windows.Forms.Label()
        Me.txtL5Code = New DrateTix.FMerge_TextBox()
        Me.txtL5Desc = New DrateTix.FMerge_TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtEntity = New DrateTix.FMerge_TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboFilterEntity = New DrateTix.FMerge_LookUp()
        Me.lblEntity = New System.Windows.Forms.Label()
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
        Me.tabpSummary.Controls.Add(Me.lblEntity)
        Me.tabpSummary.Controls.Add(Me.cboFilterEntity)
        Me.tabpSummary.Size = New System.Drawing.Size(597, 442)
        Me.tabpSummary.Controls.SetChildIndex(Me.dgvSummary, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.cboFilterEntity, 0)
        Me.tabpSummary.Controls.SetChildIndex(Me.lblEntity, 0)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(597, 442)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.Label4)
        Me.bpnlTabPage.Controls.Add(Me.Label2)
        Me.bpnlTabPage.Controls.Add(Me.TxtEntity)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.txtL5Code)
        Me.bpnlTabPage.Controls.Add(Me.txtL5Desc)
        Me.bpnlTabPage.Controls.Add(Me.Label3)
        Me.bpnlTabPage.Controls.Add(Me.Label5)
        Me.bpnlTabPage.Controls.Add(Me.txtL4Code)
        Me.bpnlTabPage.Controls.Add(Me.txtL4Desc)
        Me.bpnlTabPage.Controls.Add(Me.Label13)
        Me.bpnlTabPage.Controls.Add(Me.lblItem)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblAccountCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(591, 436)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblItem, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label13, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtL4Desc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtL4Code, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtL5Desc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtL5Code, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TxtEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label4, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(591, 25)
        Me.tlbBsForm.TabIndex = 5
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(605, 468)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = " "
        Me.dgvSummary.AddFormName = " "
        Me.dgvSummary.DGVTitle = " "
        Me.dgvSummary.Size = New System.Drawing.Size(591, 436)
        '
        'txtL4Code
        '
        Me.txtL4Code.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtL4Code.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtL4Code.Enabled = False
        Me.txtL4Code.Location = New System.Drawing.Point(222, 207)
        Me.txtL4Code.MaxLength = 5
        Me.txtL4Code.Name = "txtL4Code"
        Me.txtL4Code.ReadOnly = True
        Me.txtL4Code.Size = New System.Drawing.Size(302, 20)
        Me.txtL4Code.TabIndex = 3
        Me.txtL4Code.Tag = ""
        '
        'txtL4Desc
        '
        Me.txtL4Desc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtL4Desc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtL4Desc.Enabled = False
        Me.txtL4Desc.Location = New System.Drawing.Point(223, 235)
        Me.txtL4Desc.MaxLength = 100
        Me.txtL4Desc.Name = "txtL4Desc"
        Me.txtL4Desc.ReadOnly = True
        Me.txtL4Desc.Size = New System.Drawing.Size(301, 20)
        Me.txtL4Desc.TabIndex = 4
        Me.txtL4Desc.Tag = "Description"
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
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(60, 238)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(111, 15)
        Me.lblDescription.TabIndex = 57
        Me.lblDescription.Text = "Level 4 Description"
        '
        'lblAccountCode
        '
        Me.lblAccountCode.AutoSize = True
        Me.lblAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAccountCode.Location = New System.Drawing.Point(60, 210)
        Me.lblAccountCode.Name = "lblAccountCode"
        Me.lblAccountCode.Size = New System.Drawing.Size(133, 15)
        Me.lblAccountCode.TabIndex = 56
        Me.lblAccountCode.Text = "Level 4 Accounts Code "
        '
        'txtL5Code
        '
        Me.txtL5Code.BackColor = System.Drawing.Color.LightYellow
        Me.txtL5Code.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtL5Code.Location = New System.Drawing.Point(222, 78)
        Me.txtL5Code.MaxLength = 20
        Me.txtL5Code.Name = "txtL5Code"
        Me.txtL5Code.Size = New System.Drawing.Size(302, 20)
        Me.txtL5Code.TabIndex = 65
        Me.txtL5Code.Tag = ""
        '
        'txtL5Desc
        '
        Me.txtL5Desc.BackColor = System.Drawing.Color.LightYellow
        Me.txtL5Desc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtL5Desc.Location = New System.Drawing.Point(223, 105)
        Me.txtL5Desc.MaxLength = 100
        Me.txtL5Desc.Name = "txtL5Desc"
        Me.txtL5Desc.Size = New System.Drawing.Size(301, 20)
        Me.txtL5Desc.TabIndex = 66
        Me.txtL5Desc.Tag = "Description"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(60, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 15)
        Me.Label3.TabIndex = 68
        Me.Label3.Text = "Level 5 Description"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(60, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(133, 15)
        Me.Label5.TabIndex = 67
        Me.Label5.Text = "Level 5 Accounts Code "
        '
        'TxtEntity
        '
        Me.TxtEntity.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TxtEntity.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.TxtEntity.Enabled = False
        Me.TxtEntity.Location = New System.Drawing.Point(222, 179)
        Me.TxtEntity.MaxLength = 5
        Me.TxtEntity.Name = "TxtEntity"
        Me.TxtEntity.ReadOnly = True
        Me.TxtEntity.Size = New System.Drawing.Size(302, 20)
        Me.TxtEntity.TabIndex = 69
        Me.TxtEntity.Tag = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(60, 182)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 15)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "Entity"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.LightGray
        Me.Label2.Location = New System.Drawing.Point(85, 149)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(439, 13)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label4.Location = New System.Drawing.Point(45, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 15)
        Me.Label4.TabIndex = 71
        Me.Label4.Text = "Details"
        '
        'cboFilterEntity
        '
        Me.cboFilterEntity.AddFormDescription = Nothing
        Me.cboFilterEntity.AddFormName = Nothing
        Me.cboFilterEntity.AllowTextValidating = True
        Me.cboFilterEntity.assemblyName = Nothing
        Me.cboFilterEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboFilterEntity.ConnectionString = Nothing
        Me.cboFilterEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFilterEntity.DecimalPoint = 0
        Me.cboFilterEntity.IncludeField = Nothing
        Me.cboFilterEntity.IncludeID = False
        Me.cboFilterEntity.Location = New System.Drawing.Point(155, 41)
        Me.cboFilterEntity.LookupDataBinding = Nothing
        Me.cboFilterEntity.MaxLength = Nothing
        Me.cboFilterEntity.Name = "cboFilterEntity"
        Me.cboFilterEntity.OrderBy = Nothing
        Me.cboFilterEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFilterEntity.ReturnValue = Nothing
        Me.cboFilterEntity.RowsPerPage = 0
        Me.cboFilterEntity.SetQuerry = Nothing
        Me.cboFilterEntity.Size = New System.Drawing.Size(238, 21)
        Me.cboFilterEntity.StarRankingField = Nothing
        Me.cboFilterEntity.TabIndex = 4
        Me.cboFilterEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(111, 45)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
        '
        'M_COA_LevelFive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(605, 468)
        Me.Name = "M_COA_LevelFive"
        Me.Text = "Account Code Setup - Level 5"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpSummary.PerformLayout()
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtL4Code As DrateTix.FMerge_TextBox
    Friend WithEvents txtL4Desc As DrateTix.FMerge_TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblAccountCode As System.Windows.Forms.Label
    Friend WithEvents txtL5Code As DrateTix.FMerge_TextBox
    Friend WithEvents txtL5Desc As DrateTix.FMerge_TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtEntity As DrateTix.FMerge_TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboFilterEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label

End Class
