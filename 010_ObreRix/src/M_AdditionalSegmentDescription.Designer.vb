<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_AdditionalSegmentDescription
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
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtDescription = New DrateTix.FMerge_TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblHeaderDescription = New System.Windows.Forms.Label
        Me.cboHeader = New DrateTix.FMerge_LookUp
        Me.txtCode = New DrateTix.FMerge_TextBox
        Me.cboTypeOfAccount = New DrateTix.FMerge_LookUp
        Me.lblTypeOfAccount = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(630, 461)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(622, 435)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboTypeOfAccount)
        Me.bpnlTabPage.Controls.Add(Me.lblTypeOfAccount)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.cboHeader)
        Me.bpnlTabPage.Controls.Add(Me.Label2)
        Me.bpnlTabPage.Controls.Add(Me.lblHeaderDescription)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.lblItem)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.Label8)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label8, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblItem, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblHeaderDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboHeader, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblTypeOfAccount, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboTypeOfAccount, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.TabIndex = 5
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(630, 461)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Segment Disclosure Item Setup"
        Me.dgvSummary.AddFormName = "Segment Disclosure Item Setup"
        Me.dgvSummary.DGVTitle = "Segment Disclosure Item Setup"
        Me.dgvSummary.Size = New System.Drawing.Size(616, 429)
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(43, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 66
        Me.Label7.Text = "*"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(43, 135)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 13)
        Me.Label8.TabIndex = 65
        Me.Label8.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(185, 129)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 2
        Me.txtDescription.Tag = "Description"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(55, 131)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 64
        Me.lblDescription.Text = "Description"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(55, 95)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 62
        Me.lblCode.Text = "Code"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Silver
        Me.Label1.Location = New System.Drawing.Point(139, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(445, 13)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "___________________________________________________________________" & _
            "______"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(31, 52)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(35, 15)
        Me.lblItem.TabIndex = 67
        Me.lblItem.Text = "Item"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(43, 174)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "*"
        '
        'lblHeaderDescription
        '
        Me.lblHeaderDescription.AutoSize = True
        Me.lblHeaderDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHeaderDescription.Location = New System.Drawing.Point(55, 168)
        Me.lblHeaderDescription.Name = "lblHeaderDescription"
        Me.lblHeaderDescription.Size = New System.Drawing.Size(113, 15)
        Me.lblHeaderDescription.TabIndex = 69
        Me.lblHeaderDescription.Text = "Header Description"
        '
        'cboHeader
        '
        Me.cboHeader.AddFormDescription = "Header"
        Me.cboHeader.AddFormName = "M_AdditionalSegmetHeader"
        Me.cboHeader.AllowTextValidating = True
        Me.cboHeader.assemblyName = "ObreRix"
        Me.cboHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboHeader.ConnectionString = Nothing
        Me.cboHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboHeader.DecimalPoint = 0
        Me.cboHeader.IncludeField = Nothing
        Me.cboHeader.IncludeID = False
        Me.cboHeader.Location = New System.Drawing.Point(185, 164)
        Me.cboHeader.LookupDataBinding = Nothing
        Me.cboHeader.MaxLength = Nothing
        Me.cboHeader.Name = "cboHeader"
        Me.cboHeader.OrderBy = Nothing
        Me.cboHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboHeader.ReturnValue = Nothing
        Me.cboHeader.RowsPerPage = 0
        Me.cboHeader.SetQuerry = Nothing
        Me.cboHeader.Size = New System.Drawing.Size(370, 21)
        Me.cboHeader.StarRankingField = Nothing
        Me.cboHeader.TabIndex = 3
        Me.cboHeader.Tag = ""
        Me.cboHeader.WhereClause = Nothing
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(185, 93)
        Me.txtCode.MaxLength = 6
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(370, 21)
        Me.txtCode.TabIndex = 1
        Me.txtCode.Tag = ""
        '
        'cboTypeOfAccount
        '
        Me.cboTypeOfAccount.AddFormDescription = Nothing
        Me.cboTypeOfAccount.AddFormName = Nothing
        Me.cboTypeOfAccount.AllowTextValidating = True
        Me.cboTypeOfAccount.assemblyName = Nothing
        Me.cboTypeOfAccount.BackColor = System.Drawing.Color.Transparent
        Me.cboTypeOfAccount.ConnectionString = Nothing
        Me.cboTypeOfAccount.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTypeOfAccount.DecimalPoint = 0
        Me.cboTypeOfAccount.IncludeField = Nothing
        Me.cboTypeOfAccount.IncludeID = False
        Me.cboTypeOfAccount.Location = New System.Drawing.Point(185, 200)
        Me.cboTypeOfAccount.LookupDataBinding = Nothing
        Me.cboTypeOfAccount.MaxLength = Nothing
        Me.cboTypeOfAccount.Name = "cboTypeOfAccount"
        Me.cboTypeOfAccount.OrderBy = Nothing
        Me.cboTypeOfAccount.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTypeOfAccount.ReturnValue = Nothing
        Me.cboTypeOfAccount.RowsPerPage = 0
        Me.cboTypeOfAccount.SetQuerry = Nothing
        Me.cboTypeOfAccount.Size = New System.Drawing.Size(370, 21)
        Me.cboTypeOfAccount.StarRankingField = Nothing
        Me.cboTypeOfAccount.TabIndex = 4
        Me.cboTypeOfAccount.Tag = ""
        Me.cboTypeOfAccount.Visible = False
        Me.cboTypeOfAccount.WhereClause = Nothing
        '
        'lblTypeOfAccount
        '
        Me.lblTypeOfAccount.AutoSize = True
        Me.lblTypeOfAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeOfAccount.Location = New System.Drawing.Point(55, 203)
        Me.lblTypeOfAccount.Name = "lblTypeOfAccount"
        Me.lblTypeOfAccount.Size = New System.Drawing.Size(92, 15)
        Me.lblTypeOfAccount.TabIndex = 72
        Me.lblTypeOfAccount.Text = "Type of Account"
        Me.lblTypeOfAccount.Visible = False
        '
        'M_AdditionalSegmentDescription
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(630, 461)
        Me.Name = "M_AdditionalSegmentDescription"
        Me.Text = "Additional Segment Disclosure Item Setup"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblHeaderDescription As System.Windows.Forms.Label
    Friend WithEvents cboHeader As DrateTix.FMerge_LookUp
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents cboTypeOfAccount As DrateTix.FMerge_LookUp
    Friend WithEvents lblTypeOfAccount As System.Windows.Forms.Label
End Class
