<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class C_Import_Group
    Inherits DrateTix.bsFormSingle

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
        Me.lblImportLine = New System.Windows.Forms.Label
        Me.lblImport = New System.Windows.Forms.Label
        Me.txtImportPassword = New DrateTix.FMerge_TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.chkSetPassword = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.lblImportLocation = New System.Windows.Forms.Label
        Me.lblSelGrpLine = New System.Windows.Forms.Label
        Me.lblSelGrp = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.txtCurDesc = New DrateTix.FMerge_TextBox
        Me.txtCurCode = New DrateTix.FMerge_TextBox
        Me.lblDefCurrency = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtCurRate = New DrateTix.FMerge_NumberBox
        Me.txtPLCurRate = New DrateTix.FMerge_NumberBox
        Me.txtPLCurDesc = New DrateTix.FMerge_TextBox
        Me.txtPLCurCode = New DrateTix.FMerge_TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.Label5)
        Me.bpnlBsForm.Controls.Add(Me.Label4)
        Me.bpnlBsForm.Controls.Add(Me.Label3)
        Me.bpnlBsForm.Controls.Add(Me.txtPLCurRate)
        Me.bpnlBsForm.Controls.Add(Me.txtPLCurDesc)
        Me.bpnlBsForm.Controls.Add(Me.txtPLCurCode)
        Me.bpnlBsForm.Controls.Add(Me.txtCurRate)
        Me.bpnlBsForm.Controls.Add(Me.txtCurDesc)
        Me.bpnlBsForm.Controls.Add(Me.txtCurCode)
        Me.bpnlBsForm.Controls.Add(Me.lblDefCurrency)
        Me.bpnlBsForm.Controls.Add(Me.Label10)
        Me.bpnlBsForm.Controls.Add(Me.Label11)
        Me.bpnlBsForm.Controls.Add(Me.Label1)
        Me.bpnlBsForm.Controls.Add(Me.Label2)
        Me.bpnlBsForm.Controls.Add(Me.cboPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblStatus)
        Me.bpnlBsForm.Controls.Add(Me.ProgressBar)
        Me.bpnlBsForm.Controls.Add(Me.lblSelGrpLine)
        Me.bpnlBsForm.Controls.Add(Me.lblSelGrp)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblImportLine)
        Me.bpnlBsForm.Controls.Add(Me.lblImport)
        Me.bpnlBsForm.Controls.Add(Me.txtImportPassword)
        Me.bpnlBsForm.Controls.Add(Me.lblPassword)
        Me.bpnlBsForm.Controls.Add(Me.chkSetPassword)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtImportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblImportLocation)
        Me.bpnlBsForm.Size = New System.Drawing.Size(593, 378)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblImportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtImportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSetPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtImportPassword, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblImport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblImportLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelGrp, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelGrpLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ProgressBar, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label11, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label10, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDefCurrency, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCurCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCurDesc, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCurRate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPLCurCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPLCurDesc, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPLCurRate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label5, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.TabIndex = 14
        '
        'lblImportLine
        '
        Me.lblImportLine.AutoSize = True
        Me.lblImportLine.BackColor = System.Drawing.Color.Transparent
        Me.lblImportLine.ForeColor = System.Drawing.Color.Silver
        Me.lblImportLine.Location = New System.Drawing.Point(93, 161)
        Me.lblImportLine.Name = "lblImportLine"
        Me.lblImportLine.Size = New System.Drawing.Size(457, 13)
        Me.lblImportLine.TabIndex = 90
        Me.lblImportLine.Text = "_______________" & "_______________" & "_______________" & _
            "_______________" & "_______________"
        '
        'lblImport
        '
        Me.lblImport.AutoSize = True
        Me.lblImport.BackColor = System.Drawing.Color.Transparent
        Me.lblImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblImport.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblImport.Location = New System.Drawing.Point(11, 165)
        Me.lblImport.Name = "lblImport"
        Me.lblImport.Size = New System.Drawing.Size(48, 15)
        Me.lblImport.TabIndex = 89
        Me.lblImport.Text = "Import"
        '
        'txtImportPassword
        '
        Me.txtImportPassword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportPassword.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportPassword.Enabled = False
        Me.txtImportPassword.Location = New System.Drawing.Point(139, 217)
        Me.txtImportPassword.MaxLength = 23
        Me.txtImportPassword.Name = "txtImportPassword"
        Me.txtImportPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtImportPassword.Size = New System.Drawing.Size(283, 20)
        Me.txtImportPassword.TabIndex = 5
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(11, 218)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(99, 15)
        Me.lblPassword.TabIndex = 88
        Me.lblPassword.Text = "Import Password"
        '
        'chkSetPassword
        '
        Me.chkSetPassword.AutoSize = True
        Me.chkSetPassword.BackColor = System.Drawing.Color.Transparent
        Me.chkSetPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.chkSetPassword.Location = New System.Drawing.Point(442, 222)
        Me.chkSetPassword.Name = "chkSetPassword"
        Me.chkSetPassword.Size = New System.Drawing.Size(101, 19)
        Me.chkSetPassword.TabIndex = 6
        Me.chkSetPassword.TabStop = False
        Me.chkSetPassword.Text = "Set Password"
        Me.chkSetPassword.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(498, 189)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Enabled = False
        Me.txtImportLocation.Location = New System.Drawing.Point(139, 191)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 3
        '
        'lblImportLocation
        '
        Me.lblImportLocation.AutoSize = True
        Me.lblImportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblImportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportLocation.Location = New System.Drawing.Point(11, 192)
        Me.lblImportLocation.Name = "lblImportLocation"
        Me.lblImportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblImportLocation.TabIndex = 87
        Me.lblImportLocation.Text = "Import Location"
        '
        'lblSelGrpLine
        '
        Me.lblSelGrpLine.AutoSize = True
        Me.lblSelGrpLine.BackColor = System.Drawing.Color.Transparent
        Me.lblSelGrpLine.ForeColor = System.Drawing.Color.Silver
        Me.lblSelGrpLine.Location = New System.Drawing.Point(192, 39)
        Me.lblSelGrpLine.Name = "lblSelGrpLine"
        Me.lblSelGrpLine.Size = New System.Drawing.Size(367, 13)
        Me.lblSelGrpLine.TabIndex = 162
        Me.lblSelGrpLine.Text = "_______________" & "_______________" & _
            "_______________" & "_______________"
        '
        'lblSelGrp
        '
        Me.lblSelGrp.AutoSize = True
        Me.lblSelGrp.BackColor = System.Drawing.Color.Transparent
        Me.lblSelGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelGrp.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelGrp.Location = New System.Drawing.Point(12, 39)
        Me.lblSelGrp.Name = "lblSelGrp"
        Me.lblSelGrp.Size = New System.Drawing.Size(161, 15)
        Me.lblSelGrp.TabIndex = 161
        Me.lblSelGrp.Text = "Select a group to import"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = "Entity"
        Me.cboGroup.AddFormName = "M_Entity"
        Me.cboGroup.assemblyName = "ObreRix"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(139, 65)
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(318, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 1
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(11, 65)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 159
        Me.lblGroup.Text = "Group"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(0, 355)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(593, 23)
        Me.ProgressBar.TabIndex = 13
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Location = New System.Drawing.Point(-3, 331)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(593, 23)
        Me.lblStatus.TabIndex = 166
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Silver
        Me.Label1.Location = New System.Drawing.Point(181, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(385, 13)
        Me.Label1.TabIndex = 170
        Me.Label1.Text = "_______________" & "_______________" & _
            "_______________" & "_______________" & "___"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label2.Location = New System.Drawing.Point(10, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(173, 15)
        Me.Label2.TabIndex = 169
        Me.Label2.Text = "Select a period to import  "
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = ""
        Me.cboPeriod.AddFormName = ""
        Me.cboPeriod.assemblyName = ""
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(138, 125)
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(214, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 2
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(11, 125)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 167
        Me.lblFromPeriod.Text = "Period"
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurDesc.Enabled = False
        Me.txtCurDesc.Location = New System.Drawing.Point(216, 277)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtCurDesc.TabIndex = 8
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCurCode.Enabled = False
        Me.txtCurCode.Location = New System.Drawing.Point(149, 277)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtCurCode.TabIndex = 7
        '
        'lblDefCurrency
        '
        Me.lblDefCurrency.AutoSize = True
        Me.lblDefCurrency.BackColor = System.Drawing.Color.Transparent
        Me.lblDefCurrency.Location = New System.Drawing.Point(18, 271)
        Me.lblDefCurrency.Name = "lblDefCurrency"
        Me.lblDefCurrency.Size = New System.Drawing.Size(49, 13)
        Me.lblDefCurrency.TabIndex = 174
        Me.lblDefCurrency.Text = "Currency"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.DarkGray
        Me.Label10.Location = New System.Drawing.Point(66, 250)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(500, 14)
        Me.Label10.TabIndex = 173
        Me.Label10.Text = "_______________" & "_______________" & "_______________" & _
            "_______________" & "_______________"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label11.Location = New System.Drawing.Point(18, 251)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 13)
        Me.Label11.TabIndex = 172
        Me.Label11.Text = "Forex "
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = 7
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(367, 277)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtCurRate.TabIndex = 9
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPLCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPLCurRate.DecimalPoint = 7
        Me.txtPLCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLCurRate.Location = New System.Drawing.Point(367, 307)
        Me.txtPLCurRate.Name = "txtPLCurRate"
        Me.txtPLCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtPLCurRate.TabIndex = 12
        Me.txtPLCurRate.Text = "0"
        Me.txtPLCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPLCurDesc
        '
        Me.txtPLCurDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurDesc.Enabled = False
        Me.txtPLCurDesc.Location = New System.Drawing.Point(216, 307)
        Me.txtPLCurDesc.Name = "txtPLCurDesc"
        Me.txtPLCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtPLCurDesc.TabIndex = 11
        '
        'txtPLCurCode
        '
        Me.txtPLCurCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPLCurCode.Enabled = False
        Me.txtPLCurCode.Location = New System.Drawing.Point(149, 307)
        Me.txtPLCurCode.Name = "txtPLCurCode"
        Me.txtPLCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtPLCurCode.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(18, 284)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 181
        Me.Label3.Text = "(Assets && Liability)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(18, 302)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 182
        Me.Label4.Text = "Currency"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(18, 314)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 183
        Me.Label5.Text = "(Profit && Loss)"
        '
        'C_Import_Group
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(593, 378)
        Me.Name = "C_Import_Group"
        Me.Text = "C_Import_Group"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblImportLine As System.Windows.Forms.Label
    Friend WithEvents lblImport As System.Windows.Forms.Label
    Friend WithEvents txtImportPassword As DrateTix.FMerge_TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents chkSetPassword As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblImportLocation As System.Windows.Forms.Label
    Friend WithEvents lblSelGrpLine As System.Windows.Forms.Label
    Friend WithEvents lblSelGrp As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblDefCurrency As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPLCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtPLCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPLCurRate As DrateTix.FMerge_NumberBox
End Class
