<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_COAMap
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvMapResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.rbtnEntity = New System.Windows.Forms.RadioButton
        Me.rbtnGroup = New System.Windows.Forms.RadioButton
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblEntiy = New System.Windows.Forms.Label
        Me.pnlRecalculating = New FMergeControl.FMerge_Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.FMerge_CircularProgress1 = New FMergeControl.FMerge_CircularProgress
        Me.rbtnLow = New System.Windows.Forms.RadioButton
        Me.rbtnMedium = New System.Windows.Forms.RadioButton
        Me.rbtnHigh = New System.Windows.Forms.RadioButton
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtCurDesc = New DrateTix.FMerge_TextBox
        Me.txtCurCode = New DrateTix.FMerge_TextBox
        Me.lblDefCurrency = New System.Windows.Forms.Label
        Me.txtCurRate = New DrateTix.FMerge_NumberBox
        Me.txtPLCurRate = New DrateTix.FMerge_NumberBox
        Me.txtPLCurDesc = New DrateTix.FMerge_TextBox
        Me.txtPLCurCode = New DrateTix.FMerge_TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvMapResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRecalculating.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblEntiy)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.dgvMapResult)
        Me.bpnlBsForm.Controls.Add(Me.Label4)
        Me.bpnlBsForm.Controls.Add(Me.Label3)
        Me.bpnlBsForm.Controls.Add(Me.txtPLCurRate)
        Me.bpnlBsForm.Controls.Add(Me.txtPLCurDesc)
        Me.bpnlBsForm.Controls.Add(Me.txtPLCurCode)
        Me.bpnlBsForm.Controls.Add(Me.Label2)
        Me.bpnlBsForm.Controls.Add(Me.txtCurRate)
        Me.bpnlBsForm.Controls.Add(Me.txtCurDesc)
        Me.bpnlBsForm.Controls.Add(Me.txtCurCode)
        Me.bpnlBsForm.Controls.Add(Me.lblDefCurrency)
        Me.bpnlBsForm.Controls.Add(Me.Label22)
        Me.bpnlBsForm.Controls.Add(Me.rbtnLow)
        Me.bpnlBsForm.Controls.Add(Me.rbtnMedium)
        Me.bpnlBsForm.Controls.Add(Me.rbtnHigh)
        Me.bpnlBsForm.Controls.Add(Me.rbtnEntity)
        Me.bpnlBsForm.Controls.Add(Me.rbtnGroup)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.pnlRecalculating)
        Me.bpnlBsForm.Size = New System.Drawing.Size(863, 507)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.pnlRecalculating, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnHigh, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnMedium, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnLow, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label22, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDefCurrency, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCurCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCurDesc, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtCurRate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPLCurCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPLCurDesc, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPLCurRate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label4, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvMapResult, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntiy, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(863, 25)
        Me.tlbBsForm.TabIndex = 6
        '
        'dgvMapResult
        '
        Me.dgvMapResult.AllowUserToDeleteRows = False
        Me.dgvMapResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMapResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMapResult.DataGridContextMenu = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMapResult.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvMapResult.Location = New System.Drawing.Point(0, 60)
        Me.dgvMapResult.MultiSelect = False
        Me.dgvMapResult.Name = "dgvMapResult"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvMapResult.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvMapResult.Size = New System.Drawing.Size(863, 447)
        Me.dgvMapResult.TabIndex = 5
        '
        'rbtnEntity
        '
        Me.rbtnEntity.AutoSize = True
        Me.rbtnEntity.BackColor = System.Drawing.Color.Transparent
        Me.rbtnEntity.Location = New System.Drawing.Point(8, 100)
        Me.rbtnEntity.Name = "rbtnEntity"
        Me.rbtnEntity.Size = New System.Drawing.Size(51, 17)
        Me.rbtnEntity.TabIndex = 69
        Me.rbtnEntity.Text = "Entity"
        Me.rbtnEntity.UseVisualStyleBackColor = False
        Me.rbtnEntity.Visible = False
        '
        'rbtnGroup
        '
        Me.rbtnGroup.AutoSize = True
        Me.rbtnGroup.BackColor = System.Drawing.Color.Transparent
        Me.rbtnGroup.Checked = True
        Me.rbtnGroup.Location = New System.Drawing.Point(8, 110)
        Me.rbtnGroup.Name = "rbtnGroup"
        Me.rbtnGroup.Size = New System.Drawing.Size(54, 17)
        Me.rbtnGroup.TabIndex = 68
        Me.rbtnGroup.TabStop = True
        Me.rbtnGroup.Text = "Group"
        Me.rbtnGroup.UseVisualStyleBackColor = False
        Me.rbtnGroup.Visible = False
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = CType(0, Short)
        Me.cboEntity.DecimalPoint = CType(0, Byte)
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(113, 33)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = CType(0, Short)
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = CType(0, Short)
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 1
        Me.cboEntity.WhereClause = Nothing
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = CType(0, Short)
        Me.cboGroup.DecimalPoint = CType(0, Byte)
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(156, 106)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = CType(0, Short)
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = CType(0, Short)
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(318, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 66
        Me.cboGroup.Visible = False
        Me.cboGroup.WhereClause = Nothing
        '
        'lblEntiy
        '
        Me.lblEntiy.AutoSize = True
        Me.lblEntiy.BackColor = System.Drawing.Color.Transparent
        Me.lblEntiy.Location = New System.Drawing.Point(38, 37)
        Me.lblEntiy.Name = "lblEntiy"
        Me.lblEntiy.Size = New System.Drawing.Size(33, 13)
        Me.lblEntiy.TabIndex = 76
        Me.lblEntiy.Text = "Entity"
        '
        'pnlRecalculating
        '
        Me.pnlRecalculating.BackColor = System.Drawing.Color.Empty
        Me.pnlRecalculating.BackColor2 = System.Drawing.Color.Empty
        Me.pnlRecalculating.BorderColor = System.Drawing.Color.DimGray
        Me.pnlRecalculating.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRecalculating.Controls.Add(Me.Label1)
        Me.pnlRecalculating.Controls.Add(Me.FMerge_CircularProgress1)
        Me.pnlRecalculating.Curvature = 20
        Me.pnlRecalculating.GradientMode = FMergeControl.LinearGradientMode.Vertical
        Me.pnlRecalculating.Location = New System.Drawing.Point(242, 232)
        Me.pnlRecalculating.Name = "pnlRecalculating"
        Me.pnlRecalculating.Size = New System.Drawing.Size(304, 42)
        Me.pnlRecalculating.TabIndex = 77
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(245, 19)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Recalculating in Progress......"
        '
        'FMerge_CircularProgress1
        '
        Me.FMerge_CircularProgress1.BackColor = System.Drawing.Color.Transparent
        Me.FMerge_CircularProgress1.Location = New System.Drawing.Point(257, 4)
        Me.FMerge_CircularProgress1.Name = "FMerge_CircularProgress1"
        Me.FMerge_CircularProgress1.Size = New System.Drawing.Size(36, 35)
        Me.FMerge_CircularProgress1.TabIndex = 2
        Me.FMerge_CircularProgress1.TransistionSegment = 9
        '
        'rbtnLow
        '
        Me.rbtnLow.AutoSize = True
        Me.rbtnLow.BackColor = System.Drawing.Color.Transparent
        Me.rbtnLow.Checked = True
        Me.rbtnLow.Location = New System.Drawing.Point(811, 44)
        Me.rbtnLow.Name = "rbtnLow"
        Me.rbtnLow.Size = New System.Drawing.Size(45, 17)
        Me.rbtnLow.TabIndex = 4
        Me.rbtnLow.TabStop = True
        Me.rbtnLow.Text = "Low"
        Me.rbtnLow.UseVisualStyleBackColor = False
        Me.rbtnLow.Visible = False
        '
        'rbtnMedium
        '
        Me.rbtnMedium.AutoSize = True
        Me.rbtnMedium.BackColor = System.Drawing.Color.Transparent
        Me.rbtnMedium.Location = New System.Drawing.Point(741, 45)
        Me.rbtnMedium.Name = "rbtnMedium"
        Me.rbtnMedium.Size = New System.Drawing.Size(62, 17)
        Me.rbtnMedium.TabIndex = 3
        Me.rbtnMedium.Text = "Medium"
        Me.rbtnMedium.UseVisualStyleBackColor = False
        Me.rbtnMedium.Visible = False
        '
        'rbtnHigh
        '
        Me.rbtnHigh.AutoSize = True
        Me.rbtnHigh.BackColor = System.Drawing.Color.Transparent
        Me.rbtnHigh.Location = New System.Drawing.Point(688, 44)
        Me.rbtnHigh.Name = "rbtnHigh"
        Me.rbtnHigh.Size = New System.Drawing.Size(47, 17)
        Me.rbtnHigh.TabIndex = 2
        Me.rbtnHigh.Text = "High"
        Me.rbtnHigh.UseVisualStyleBackColor = False
        Me.rbtnHigh.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(685, 28)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(166, 13)
        Me.Label22.TabIndex = 129
        Me.Label22.Text = "Chart of Account Map Level"
        Me.Label22.Visible = False
        '
        'txtCurDesc
        '
        Me.txtCurDesc.DataType = CType(0, Short)
        Me.txtCurDesc.Enabled = False
        Me.txtCurDesc.Location = New System.Drawing.Point(180, 64)
        Me.txtCurDesc.Name = "txtCurDesc"
        Me.txtCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtCurDesc.TabIndex = 3
        Me.txtCurDesc.Visible = False
        '
        'txtCurCode
        '
        Me.txtCurCode.DataType = CType(0, Short)
        Me.txtCurCode.Enabled = False
        Me.txtCurCode.Location = New System.Drawing.Point(113, 64)
        Me.txtCurCode.Name = "txtCurCode"
        Me.txtCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtCurCode.TabIndex = 2
        Me.txtCurCode.Visible = False
        '
        'lblDefCurrency
        '
        Me.lblDefCurrency.AutoSize = True
        Me.lblDefCurrency.BackColor = System.Drawing.Color.Transparent
        Me.lblDefCurrency.Location = New System.Drawing.Point(13, 59)
        Me.lblDefCurrency.Name = "lblDefCurrency"
        Me.lblDefCurrency.Size = New System.Drawing.Size(49, 13)
        Me.lblDefCurrency.TabIndex = 136
        Me.lblDefCurrency.Text = "Currency"
        Me.lblDefCurrency.Visible = False
        '
        'txtCurRate
        '
        Me.txtCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtCurRate.DecimalPoint = CType(7, Byte)
        Me.txtCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurRate.Location = New System.Drawing.Point(331, 64)
        Me.txtCurRate.Name = "txtCurRate"
        Me.txtCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtCurRate.TabIndex = 4
        Me.txtCurRate.Text = "0"
        Me.txtCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCurRate.Visible = False
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPLCurRate.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtPLCurRate.DecimalPoint = CType(7, Byte)
        Me.txtPLCurRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPLCurRate.Location = New System.Drawing.Point(760, 66)
        Me.txtPLCurRate.Name = "txtPLCurRate"
        Me.txtPLCurRate.Size = New System.Drawing.Size(100, 21)
        Me.txtPLCurRate.TabIndex = 10
        Me.txtPLCurRate.Text = "0"
        Me.txtPLCurRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPLCurRate.Visible = False
        '
        'txtPLCurDesc
        '
        Me.txtPLCurDesc.DataType = CType(0, Short)
        Me.txtPLCurDesc.Enabled = False
        Me.txtPLCurDesc.Location = New System.Drawing.Point(609, 66)
        Me.txtPLCurDesc.Name = "txtPLCurDesc"
        Me.txtPLCurDesc.Size = New System.Drawing.Size(145, 20)
        Me.txtPLCurDesc.TabIndex = 9
        Me.txtPLCurDesc.Visible = False
        '
        'txtPLCurCode
        '
        Me.txtPLCurCode.DataType = CType(0, Short)
        Me.txtPLCurCode.Enabled = False
        Me.txtPLCurCode.Location = New System.Drawing.Point(542, 66)
        Me.txtPLCurCode.Name = "txtPLCurCode"
        Me.txtPLCurCode.Size = New System.Drawing.Size(61, 20)
        Me.txtPLCurCode.TabIndex = 8
        Me.txtPLCurCode.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(464, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 140
        Me.Label2.Text = "Currency"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(13, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 144
        Me.Label3.Text = "(Assets && Liability)"
        Me.Label3.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(464, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 145
        Me.Label4.Text = "(Profit && Loss)"
        Me.Label4.Visible = False
        '
        'Trx_COAMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(863, 507)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Trx_COAMap"
        Me.Text = "Import Trial Balance/Journals - Step 1 Account Code Mapping"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvMapResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRecalculating.ResumeLayout(False)
        Me.pnlRecalculating.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rbtnEntity As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnGroup As System.Windows.Forms.RadioButton
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntiy As System.Windows.Forms.Label
    Friend WithEvents pnlRecalculating As FMergeControl.FMerge_Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FMerge_CircularProgress1 As FMergeControl.FMerge_CircularProgress
    Friend WithEvents dgvMapResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents rbtnLow As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnMedium As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnHigh As System.Windows.Forms.RadioButton
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblDefCurrency As System.Windows.Forms.Label
    Friend WithEvents txtCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPLCurRate As DrateTix.FMerge_NumberBox
    Friend WithEvents txtPLCurDesc As DrateTix.FMerge_TextBox
    Friend WithEvents txtPLCurCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
