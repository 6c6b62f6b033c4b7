<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_COAFormula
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(M_COAFormula))
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CloseToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.lblAccType = New System.Windows.Forms.Label
        Me.lblToAccountCode = New System.Windows.Forms.Label
        Me.lblFromAccountCode = New System.Windows.Forms.Label
        Me.cboCOALevelOne = New DrateTix.FMerge_LookUp
        Me.cboFromAccCode = New DrateTix.FMerge_LookUp
        Me.cboToAccCode = New DrateTix.FMerge_LookUp
        Me.lblEntityMain = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.rbtnGroup = New System.Windows.Forms.RadioButton
        Me.rbtnEntity = New System.Windows.Forms.RadioButton
        Me.lblEntity = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(607, 439)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(599, 413)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(599, 413)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.Label2)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.rbtnEntity)
        Me.bpnlTabPage.Controls.Add(Me.rbtnGroup)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityMain)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.cboToAccCode)
        Me.bpnlTabPage.Controls.Add(Me.cboFromAccCode)
        Me.bpnlTabPage.Controls.Add(Me.cboCOALevelOne)
        Me.bpnlTabPage.Controls.Add(Me.Label5)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.Label13)
        Me.bpnlTabPage.Controls.Add(Me.lblItem)
        Me.bpnlTabPage.Controls.Add(Me.lblAccType)
        Me.bpnlTabPage.Controls.Add(Me.lblToAccountCode)
        Me.bpnlTabPage.Controls.Add(Me.lblFromAccountCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(593, 407)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFromAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblToAccountCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAccType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblItem, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label13, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboCOALevelOne, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboFromAccCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboToAccCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityMain, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label2, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(593, 25)
        Me.tlbBsForm.TabIndex = 8
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(607, 439)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Chart of Accounts Formula"
        Me.dgvSummary.AddFormName = "Chart of Accounts Formula"
        Me.dgvSummary.DGVTitle = "Chart of Accounts Formula"
        Me.dgvSummary.Size = New System.Drawing.Size(593, 407)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(48, 22)
        Me.NewToolStripButton.Text = "New"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(51, 22)
        Me.SaveToolStripButton.Text = "Save"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(58, 22)
        Me.DeleteToolStripButton.Text = "Delete"
        '
        'CloseToolStripButton
        '
        Me.CloseToolStripButton.Image = CType(resources.GetObject("CloseToolStripButton.Image"), System.Drawing.Image)
        Me.CloseToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CloseToolStripButton.Name = "CloseToolStripButton"
        Me.CloseToolStripButton.Size = New System.Drawing.Size(53, 22)
        Me.CloseToolStripButton.Text = "Close"
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(48, 22)
        Me.HelpToolStripButton.Text = "He&lp"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(32, 172)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "*"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(32, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "*"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.DarkGray
        Me.Label13.Location = New System.Drawing.Point(68, 97)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(457, 13)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "___________________________________________________________________________"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(32, 101)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(35, 15)
        Me.lblItem.TabIndex = 47
        Me.lblItem.Text = "Item"
        '
        'lblAccType
        '
        Me.lblAccType.AutoSize = True
        Me.lblAccType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAccType.Location = New System.Drawing.Point(56, 205)
        Me.lblAccType.Name = "lblAccType"
        Me.lblAccType.Size = New System.Drawing.Size(150, 15)
        Me.lblAccType.TabIndex = 45
        Me.lblAccType.Text = "Chart of Accounts - Level 1"
        '
        'lblToAccountCode
        '
        Me.lblToAccountCode.AutoSize = True
        Me.lblToAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblToAccountCode.Location = New System.Drawing.Point(56, 173)
        Me.lblToAccountCode.Name = "lblToAccountCode"
        Me.lblToAccountCode.Size = New System.Drawing.Size(105, 15)
        Me.lblToAccountCode.TabIndex = 44
        Me.lblToAccountCode.Text = "To Accounts Code"
        '
        'lblFromAccountCode
        '
        Me.lblFromAccountCode.AutoSize = True
        Me.lblFromAccountCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFromAccountCode.Location = New System.Drawing.Point(56, 132)
        Me.lblFromAccountCode.Name = "lblFromAccountCode"
        Me.lblFromAccountCode.Size = New System.Drawing.Size(120, 15)
        Me.lblFromAccountCode.TabIndex = 43
        Me.lblFromAccountCode.Text = "From Accounts Code"
        '
        'cboCOALevelOne
        '
        Me.cboCOALevelOne.AddFormDescription = Nothing
        Me.cboCOALevelOne.AddFormName = Nothing
        Me.cboCOALevelOne.AllowTextValidating = True
        Me.cboCOALevelOne.assemblyName = Nothing
        Me.cboCOALevelOne.BackColor = System.Drawing.Color.Transparent
        Me.cboCOALevelOne.ConnectionString = Nothing
        Me.cboCOALevelOne.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCOALevelOne.DecimalPoint = 0
        Me.cboCOALevelOne.IncludeField = Nothing
        Me.cboCOALevelOne.IncludeID = False
        Me.cboCOALevelOne.Location = New System.Drawing.Point(207, 205)
        Me.cboCOALevelOne.MaxLength = Nothing
        Me.cboCOALevelOne.Name = "cboCOALevelOne"
        Me.cboCOALevelOne.OrderBy = Nothing
        Me.cboCOALevelOne.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCOALevelOne.ReturnValue = Nothing
        Me.cboCOALevelOne.RowsPerPage = 0
        Me.cboCOALevelOne.SetQuerry = Nothing
        Me.cboCOALevelOne.Size = New System.Drawing.Size(318, 21)
        Me.cboCOALevelOne.StarRankingField = Nothing
        Me.cboCOALevelOne.TabIndex = 5
        Me.cboCOALevelOne.Tag = ""
        Me.cboCOALevelOne.WhereClause = Nothing
        '
        'cboFromAccCode
        '
        Me.cboFromAccCode.AddFormDescription = Nothing
        Me.cboFromAccCode.AddFormName = Nothing
        Me.cboFromAccCode.AllowTextValidating = True
        Me.cboFromAccCode.assemblyName = Nothing
        Me.cboFromAccCode.BackColor = System.Drawing.Color.Transparent
        Me.cboFromAccCode.ConnectionString = Nothing
        Me.cboFromAccCode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromAccCode.DecimalPoint = 0
        Me.cboFromAccCode.IncludeField = Nothing
        Me.cboFromAccCode.IncludeID = False
        Me.cboFromAccCode.Location = New System.Drawing.Point(207, 132)
        Me.cboFromAccCode.MaxLength = Nothing
        Me.cboFromAccCode.Name = "cboFromAccCode"
        Me.cboFromAccCode.OrderBy = Nothing
        Me.cboFromAccCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromAccCode.ReturnValue = Nothing
        Me.cboFromAccCode.RowsPerPage = 0
        Me.cboFromAccCode.SetQuerry = Nothing
        Me.cboFromAccCode.Size = New System.Drawing.Size(318, 21)
        Me.cboFromAccCode.StarRankingField = Nothing
        Me.cboFromAccCode.TabIndex = 3
        Me.cboFromAccCode.Tag = ""
        Me.cboFromAccCode.WhereClause = Nothing
        '
        'cboToAccCode
        '
        Me.cboToAccCode.AddFormDescription = Nothing
        Me.cboToAccCode.AddFormName = Nothing
        Me.cboToAccCode.AllowTextValidating = True
        Me.cboToAccCode.assemblyName = Nothing
        Me.cboToAccCode.BackColor = System.Drawing.Color.Transparent
        Me.cboToAccCode.ConnectionString = Nothing
        Me.cboToAccCode.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboToAccCode.DecimalPoint = 0
        Me.cboToAccCode.IncludeField = Nothing
        Me.cboToAccCode.IncludeID = False
        Me.cboToAccCode.Location = New System.Drawing.Point(207, 167)
        Me.cboToAccCode.MaxLength = Nothing
        Me.cboToAccCode.Name = "cboToAccCode"
        Me.cboToAccCode.OrderBy = Nothing
        Me.cboToAccCode.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboToAccCode.ReturnValue = Nothing
        Me.cboToAccCode.RowsPerPage = 0
        Me.cboToAccCode.SetQuerry = Nothing
        Me.cboToAccCode.Size = New System.Drawing.Size(318, 21)
        Me.cboToAccCode.StarRankingField = Nothing
        Me.cboToAccCode.TabIndex = 4
        Me.cboToAccCode.Tag = ""
        Me.cboToAccCode.WhereClause = Nothing
        '
        'lblEntityMain
        '
        Me.lblEntityMain.AutoSize = True
        Me.lblEntityMain.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityMain.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityMain.Location = New System.Drawing.Point(32, 38)
        Me.lblEntityMain.Name = "lblEntityMain"
        Me.lblEntityMain.Size = New System.Drawing.Size(146, 15)
        Me.lblEntityMain.TabIndex = 56
        Me.lblEntityMain.Text = "Select Group or Entity"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Silver
        Me.Label1.Location = New System.Drawing.Point(176, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(355, 13)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "__________________________________________________________"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(207, 244)
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(318, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 7
        Me.cboGroup.Visible = False
        Me.cboGroup.WhereClause = Nothing
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(207, 65)
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.Tag = ""
        Me.cboEntity.WhereClause = Nothing
        '
        'rbtnGroup
        '
        Me.rbtnGroup.AutoSize = True
        Me.rbtnGroup.Checked = True
        Me.rbtnGroup.Location = New System.Drawing.Point(59, 248)
        Me.rbtnGroup.Name = "rbtnGroup"
        Me.rbtnGroup.Size = New System.Drawing.Size(54, 17)
        Me.rbtnGroup.TabIndex = 6
        Me.rbtnGroup.TabStop = True
        Me.rbtnGroup.Text = "Group"
        Me.rbtnGroup.UseVisualStyleBackColor = True
        Me.rbtnGroup.Visible = False
        '
        'rbtnEntity
        '
        Me.rbtnEntity.AutoSize = True
        Me.rbtnEntity.Location = New System.Drawing.Point(531, 71)
        Me.rbtnEntity.Name = "rbtnEntity"
        Me.rbtnEntity.Size = New System.Drawing.Size(51, 17)
        Me.rbtnEntity.TabIndex = 2
        Me.rbtnEntity.Text = "Entity"
        Me.rbtnEntity.UseVisualStyleBackColor = True
        Me.rbtnEntity.Visible = False
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(56, 73)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 64
        Me.lblEntity.Text = "Entity"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(32, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 13)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "*"
        '
        'M_COAFormula
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(607, 439)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Name = "M_COAFormula"
        Me.Text = "Chart of Account Formula"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblAccType As System.Windows.Forms.Label
    Friend WithEvents lblToAccountCode As System.Windows.Forms.Label
    Friend WithEvents lblFromAccountCode As System.Windows.Forms.Label
    Friend WithEvents cboCOALevelOne As DrateTix.FMerge_LookUp
    Friend WithEvents cboToAccCode As DrateTix.FMerge_LookUp
    Friend WithEvents cboFromAccCode As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntityMain As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents rbtnEntity As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnGroup As System.Windows.Forms.RadioButton
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
