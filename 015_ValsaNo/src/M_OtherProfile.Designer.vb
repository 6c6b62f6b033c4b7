<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_OtherProfile
    Inherits FMergeControl.bsFormSingle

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
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtGroupName = New DrateTix.FMerge_TextBox
        Me.txtCurrentYear = New DrateTix.FMerge_TextBox
        Me.lblGroupName = New System.Windows.Forms.Label
        Me.lblCurrentYear = New System.Windows.Forms.Label
        Me.tabpTransactionType = New System.Windows.Forms.TabPage
        Me.BlendPanel7 = New VbPowerPack.BlendPanel
        Me.cboForex = New DrateTix.FMerge_LookUp
        Me.lblForex = New System.Windows.Forms.Label
        Me.cboMI = New DrateTix.FMerge_LookUp
        Me.lblMI = New System.Windows.Forms.Label
        Me.TabDetails = New System.Windows.Forms.TabControl
        Me.bpnlBsForm.SuspendLayout()
        Me.tabpTransactionType.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.TabDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.Label11)
        Me.bpnlBsForm.Controls.Add(Me.Label14)
        Me.bpnlBsForm.Controls.Add(Me.TabDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblCompany)
        Me.bpnlBsForm.Controls.Add(Me.Label13)
        Me.bpnlBsForm.Controls.Add(Me.txtGroupName)
        Me.bpnlBsForm.Controls.Add(Me.txtCurrentYear)
        Me.bpnlBsForm.Controls.Add(Me.lblGroupName)
        Me.bpnlBsForm.Controls.Add(Me.lblCurrentYear)
        Me.bpnlBsForm.Size = New System.Drawing.Size(728, 436)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCurrentYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroupName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCurrentYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtGroupName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label13, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCompany, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.TabDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label14, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label11, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCloseButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(728, 25)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.Silver
        Me.Label11.Location = New System.Drawing.Point(65, 124)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(565, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "________________________________________________________________________________" & _
            "_____________"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label14.Location = New System.Drawing.Point(10, 128)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(52, 15)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "Details"
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCompany.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblCompany.Location = New System.Drawing.Point(10, 38)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(66, 15)
        Me.lblCompany.TabIndex = 1
        Me.lblCompany.Text = "Company"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.Location = New System.Drawing.Point(65, 33)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(559, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "________________________________________________________________________________" & _
            "____________"
        '
        'txtGroupName
        '
        Me.txtGroupName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtGroupName.Location = New System.Drawing.Point(199, 92)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(400, 20)
        Me.txtGroupName.TabIndex = 6
        Me.txtGroupName.Tag = "GroupName"
        '
        'txtCurrentYear
        '
        Me.txtCurrentYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurrentYear.Location = New System.Drawing.Point(199, 61)
        Me.txtCurrentYear.Name = "txtCurrentYear"
        Me.txtCurrentYear.Size = New System.Drawing.Size(400, 20)
        Me.txtCurrentYear.TabIndex = 4
        Me.txtCurrentYear.Tag = "CurrentYear"
        '
        'lblGroupName
        '
        Me.lblGroupName.AutoSize = True
        Me.lblGroupName.BackColor = System.Drawing.Color.Transparent
        Me.lblGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupName.Location = New System.Drawing.Point(68, 92)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Size = New System.Drawing.Size(81, 15)
        Me.lblGroupName.TabIndex = 5
        Me.lblGroupName.Text = "Group  Name"
        '
        'lblCurrentYear
        '
        Me.lblCurrentYear.AutoSize = True
        Me.lblCurrentYear.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCurrentYear.Location = New System.Drawing.Point(68, 61)
        Me.lblCurrentYear.Name = "lblCurrentYear"
        Me.lblCurrentYear.Size = New System.Drawing.Size(75, 15)
        Me.lblCurrentYear.TabIndex = 3
        Me.lblCurrentYear.Text = "Current Year"
        '
        'tabpTransactionType
        '
        Me.tabpTransactionType.Controls.Add(Me.BlendPanel7)
        Me.tabpTransactionType.Location = New System.Drawing.Point(4, 22)
        Me.tabpTransactionType.Name = "tabpTransactionType"
        Me.tabpTransactionType.Size = New System.Drawing.Size(702, 254)
        Me.tabpTransactionType.TabIndex = 10
        Me.tabpTransactionType.Text = "Sub Category"
        Me.tabpTransactionType.UseVisualStyleBackColor = True
        '
        'BlendPanel7
        '
        Me.BlendPanel7.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel7.Controls.Add(Me.cboForex)
        Me.BlendPanel7.Controls.Add(Me.lblForex)
        Me.BlendPanel7.Controls.Add(Me.cboMI)
        Me.BlendPanel7.Controls.Add(Me.lblMI)
        Me.BlendPanel7.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel7.Name = "BlendPanel7"
        Me.BlendPanel7.Size = New System.Drawing.Size(696, 248)
        Me.BlendPanel7.TabIndex = 0
        '
        'cboForex
        '
        Me.cboForex.AddFormDescription = Nothing
        Me.cboForex.AddFormName = Nothing
        Me.cboForex.AllowTextValidating = True
        Me.cboForex.assemblyName = Nothing
        Me.cboForex.BackColor = System.Drawing.Color.Transparent
        Me.cboForex.ConnectionString = Nothing
        Me.cboForex.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboForex.DecimalPoint = 0
        Me.cboForex.IncludeField = Nothing
        Me.cboForex.IncludeID = False
        Me.cboForex.Location = New System.Drawing.Point(208, 43)
        Me.cboForex.MaxLength = Nothing
        Me.cboForex.Name = "cboForex"
        Me.cboForex.OrderBy = Nothing
        Me.cboForex.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboForex.ReturnValue = Nothing
        Me.cboForex.RowsPerPage = 0
        Me.cboForex.SetQuerry = Nothing
        Me.cboForex.Size = New System.Drawing.Size(299, 21)
        Me.cboForex.StarRankingField = Nothing
        Me.cboForex.TabIndex = 14
        Me.cboForex.Tag = ""
        Me.cboForex.WhereClause = Nothing
        '
        'lblForex
        '
        Me.lblForex.AutoSize = True
        Me.lblForex.BackColor = System.Drawing.Color.Transparent
        Me.lblForex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblForex.Location = New System.Drawing.Point(29, 45)
        Me.lblForex.Name = "lblForex"
        Me.lblForex.Size = New System.Drawing.Size(38, 15)
        Me.lblForex.TabIndex = 13
        Me.lblForex.Text = "Forex"
        '
        'cboMI
        '
        Me.cboMI.AddFormDescription = Nothing
        Me.cboMI.AddFormName = Nothing
        Me.cboMI.AllowTextValidating = True
        Me.cboMI.assemblyName = Nothing
        Me.cboMI.BackColor = System.Drawing.Color.Transparent
        Me.cboMI.ConnectionString = Nothing
        Me.cboMI.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMI.DecimalPoint = 0
        Me.cboMI.IncludeField = Nothing
        Me.cboMI.IncludeID = False
        Me.cboMI.Location = New System.Drawing.Point(208, 17)
        Me.cboMI.MaxLength = Nothing
        Me.cboMI.Name = "cboMI"
        Me.cboMI.OrderBy = Nothing
        Me.cboMI.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMI.ReturnValue = Nothing
        Me.cboMI.RowsPerPage = 0
        Me.cboMI.SetQuerry = Nothing
        Me.cboMI.Size = New System.Drawing.Size(299, 21)
        Me.cboMI.StarRankingField = Nothing
        Me.cboMI.TabIndex = 12
        Me.cboMI.TabStop = False
        Me.cboMI.Tag = ""
        Me.cboMI.Visible = False
        Me.cboMI.WhereClause = Nothing
        '
        'lblMI
        '
        Me.lblMI.AutoSize = True
        Me.lblMI.BackColor = System.Drawing.Color.Transparent
        Me.lblMI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMI.Location = New System.Drawing.Point(29, 20)
        Me.lblMI.Name = "lblMI"
        Me.lblMI.Size = New System.Drawing.Size(93, 15)
        Me.lblMI.TabIndex = 11
        Me.lblMI.Text = "Minority Interest"
        Me.lblMI.Visible = False
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.tabpTransactionType)
        Me.TabDetails.Location = New System.Drawing.Point(12, 153)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.SelectedIndex = 0
        Me.TabDetails.Size = New System.Drawing.Size(710, 280)
        Me.TabDetails.TabIndex = 9
        Me.TabDetails.TabStop = False
        '
        'M_OtherProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(728, 436)
        Me.Name = "M_OtherProfile"
        Me.Text = "Other Profile"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.tabpTransactionType.ResumeLayout(False)
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.TabDetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName As DrateTix.FMerge_TextBox
    Friend WithEvents txtCurrentYear As DrateTix.FMerge_TextBox
    Friend WithEvents lblGroupName As System.Windows.Forms.Label
    Friend WithEvents lblCurrentYear As System.Windows.Forms.Label
    Friend WithEvents TabDetails As System.Windows.Forms.TabControl
    Friend WithEvents tabpTransactionType As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents cboForex As DrateTix.FMerge_LookUp
    Friend WithEvents lblForex As System.Windows.Forms.Label
    Friend WithEvents cboMI As DrateTix.FMerge_LookUp
    Friend WithEvents lblMI As System.Windows.Forms.Label

End Class
