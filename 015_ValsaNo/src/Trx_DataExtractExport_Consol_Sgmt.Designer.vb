<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_DataExtractExport_Consol_Sgmt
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
        Me.cboRptGrpEntity2 = New DrateTix.FMerge_LookUp
        Me.cboRptGrpEntity1 = New DrateTix.FMerge_LookUp
        Me.lblRptGrpEntity1 = New System.Windows.Forms.Label
        Me.lblRptGrpEntity2 = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblFilterOptionLine = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtExportLocation = New DrateTix.FMerge_TextBox
        Me.lblExportLocation = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.cboTemplatePack = New DrateTix.FMerge_LookUp
        Me.lblTemplatePack = New System.Windows.Forms.Label
        Me.dgvSetup = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblPercentage = New System.Windows.Forms.Label
        Me.chkIgnoreValidate = New System.Windows.Forms.CheckBox
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.btnSetDefaultDir)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.chkIgnoreValidate)
        Me.bpnlBsForm.Controls.Add(Me.lblPercentage)
        Me.bpnlBsForm.Controls.Add(Me.dgvSetup)
        Me.bpnlBsForm.Controls.Add(Me.cboTemplatePack)
        Me.bpnlBsForm.Controls.Add(Me.lblTemplatePack)
        Me.bpnlBsForm.Controls.Add(Me.ProgressBar)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.cboRptGrpEntity2)
        Me.bpnlBsForm.Controls.Add(Me.cboRptGrpEntity1)
        Me.bpnlBsForm.Controls.Add(Me.lblRptGrpEntity1)
        Me.bpnlBsForm.Controls.Add(Me.lblRptGrpEntity2)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(814, 491)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblRptGrpEntity2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblRptGrpEntity1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboRptGrpEntity1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboRptGrpEntity2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ProgressBar, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTemplatePack, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboTemplatePack, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvSetup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPercentage, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIgnoreValidate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnSetDefaultDir, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(814, 27)
        Me.tlbBsForm.TabIndex = 20
        '
        'cboRptGrpEntity2
        '
        Me.cboRptGrpEntity2.AddFormDescription = Nothing
        Me.cboRptGrpEntity2.AddFormName = Nothing
        Me.cboRptGrpEntity2.AllowTextValidating = True
        Me.cboRptGrpEntity2.assemblyName = Nothing
        Me.cboRptGrpEntity2.BackColor = System.Drawing.Color.Transparent
        Me.cboRptGrpEntity2.ConnectionString = Nothing
        Me.cboRptGrpEntity2.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRptGrpEntity2.DecimalPoint = 0
        Me.cboRptGrpEntity2.IncludeField = Nothing
        Me.cboRptGrpEntity2.IncludeID = False
        Me.cboRptGrpEntity2.Location = New System.Drawing.Point(170, 111)
        Me.cboRptGrpEntity2.LookupDataBinding = Nothing
        Me.cboRptGrpEntity2.MaxLength = Nothing
        Me.cboRptGrpEntity2.Name = "cboRptGrpEntity2"
        Me.cboRptGrpEntity2.OrderBy = Nothing
        Me.cboRptGrpEntity2.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRptGrpEntity2.ReturnValue = Nothing
        Me.cboRptGrpEntity2.RowsPerPage = 0
        Me.cboRptGrpEntity2.SetQuerry = Nothing
        Me.cboRptGrpEntity2.Size = New System.Drawing.Size(250, 21)
        Me.cboRptGrpEntity2.StarRankingField = Nothing
        Me.cboRptGrpEntity2.TabIndex = 8
        Me.cboRptGrpEntity2.WhereClause = Nothing
        '
        'cboRptGrpEntity1
        '
        Me.cboRptGrpEntity1.AddFormDescription = Nothing
        Me.cboRptGrpEntity1.AddFormName = Nothing
        Me.cboRptGrpEntity1.AllowTextValidating = True
        Me.cboRptGrpEntity1.assemblyName = Nothing
        Me.cboRptGrpEntity1.BackColor = System.Drawing.Color.Transparent
        Me.cboRptGrpEntity1.ConnectionString = Nothing
        Me.cboRptGrpEntity1.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRptGrpEntity1.DecimalPoint = 0
        Me.cboRptGrpEntity1.IncludeField = Nothing
        Me.cboRptGrpEntity1.IncludeID = False
        Me.cboRptGrpEntity1.Location = New System.Drawing.Point(170, 85)
        Me.cboRptGrpEntity1.LookupDataBinding = Nothing
        Me.cboRptGrpEntity1.MaxLength = Nothing
        Me.cboRptGrpEntity1.Name = "cboRptGrpEntity1"
        Me.cboRptGrpEntity1.OrderBy = Nothing
        Me.cboRptGrpEntity1.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRptGrpEntity1.ReturnValue = Nothing
        Me.cboRptGrpEntity1.RowsPerPage = 0
        Me.cboRptGrpEntity1.SetQuerry = Nothing
        Me.cboRptGrpEntity1.Size = New System.Drawing.Size(250, 21)
        Me.cboRptGrpEntity1.StarRankingField = Nothing
        Me.cboRptGrpEntity1.TabIndex = 6
        Me.cboRptGrpEntity1.WhereClause = Nothing
        '
        'lblRptGrpEntity1
        '
        Me.lblRptGrpEntity1.AutoSize = True
        Me.lblRptGrpEntity1.BackColor = System.Drawing.Color.Transparent
        Me.lblRptGrpEntity1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRptGrpEntity1.Location = New System.Drawing.Point(18, 89)
        Me.lblRptGrpEntity1.Name = "lblRptGrpEntity1"
        Me.lblRptGrpEntity1.Size = New System.Drawing.Size(146, 15)
        Me.lblRptGrpEntity1.TabIndex = 5
        Me.lblRptGrpEntity1.Text = "Reporting Group / Entity 1"
        '
        'lblRptGrpEntity2
        '
        Me.lblRptGrpEntity2.AutoSize = True
        Me.lblRptGrpEntity2.BackColor = System.Drawing.Color.Transparent
        Me.lblRptGrpEntity2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRptGrpEntity2.Location = New System.Drawing.Point(18, 114)
        Me.lblRptGrpEntity2.Name = "lblRptGrpEntity2"
        Me.lblRptGrpEntity2.Size = New System.Drawing.Size(146, 15)
        Me.lblRptGrpEntity2.TabIndex = 7
        Me.lblRptGrpEntity2.Text = "Reporting Group / Entity 2"
        '
        'cboFromPeriod
        '
        Me.cboFromPeriod.AddFormDescription = Nothing
        Me.cboFromPeriod.AddFormName = Nothing
        Me.cboFromPeriod.AllowTextValidating = True
        Me.cboFromPeriod.assemblyName = Nothing
        Me.cboFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod.ConnectionString = Nothing
        Me.cboFromPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod.DecimalPoint = 0
        Me.cboFromPeriod.IncludeField = Nothing
        Me.cboFromPeriod.IncludeID = False
        Me.cboFromPeriod.Location = New System.Drawing.Point(170, 59)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(250, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 4
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(18, 62)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 3
        Me.lblFromPeriod.Text = "Period"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(124, 36)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(679, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "________________________________________________________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(12, 36)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 1
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(643, 161)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 14
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Enabled = False
        Me.txtExportLocation.Location = New System.Drawing.Point(170, 163)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(460, 20)
        Me.txtExportLocation.TabIndex = 13
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(18, 166)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(87, 15)
        Me.lblExportLocation.TabIndex = 12
        Me.lblExportLocation.Text = "Excel Location"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(12, 430)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(740, 23)
        Me.ProgressBar.TabIndex = 17
        '
        'cboTemplatePack
        '
        Me.cboTemplatePack.AddFormDescription = Nothing
        Me.cboTemplatePack.AddFormName = Nothing
        Me.cboTemplatePack.AllowTextValidating = True
        Me.cboTemplatePack.assemblyName = Nothing
        Me.cboTemplatePack.BackColor = System.Drawing.Color.Transparent
        Me.cboTemplatePack.ConnectionString = Nothing
        Me.cboTemplatePack.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTemplatePack.DecimalPoint = 0
        Me.cboTemplatePack.IncludeField = Nothing
        Me.cboTemplatePack.IncludeID = False
        Me.cboTemplatePack.Location = New System.Drawing.Point(170, 137)
        Me.cboTemplatePack.LookupDataBinding = Nothing
        Me.cboTemplatePack.MaxLength = Nothing
        Me.cboTemplatePack.Name = "cboTemplatePack"
        Me.cboTemplatePack.OrderBy = Nothing
        Me.cboTemplatePack.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTemplatePack.ReturnValue = Nothing
        Me.cboTemplatePack.RowsPerPage = 0
        Me.cboTemplatePack.SetQuerry = Nothing
        Me.cboTemplatePack.Size = New System.Drawing.Size(250, 21)
        Me.cboTemplatePack.StarRankingField = Nothing
        Me.cboTemplatePack.TabIndex = 10
        Me.cboTemplatePack.WhereClause = Nothing
        '
        'lblTemplatePack
        '
        Me.lblTemplatePack.AutoSize = True
        Me.lblTemplatePack.BackColor = System.Drawing.Color.Transparent
        Me.lblTemplatePack.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemplatePack.Location = New System.Drawing.Point(18, 140)
        Me.lblTemplatePack.Name = "lblTemplatePack"
        Me.lblTemplatePack.Size = New System.Drawing.Size(89, 15)
        Me.lblTemplatePack.TabIndex = 9
        Me.lblTemplatePack.Text = "Template Pack"
        '
        'dgvSetup
        '
        Me.dgvSetup.AllowUserToDeleteRows = False
        Me.dgvSetup.AllowUserToResizeColumns = False
        Me.dgvSetup.AllowUserToResizeRows = False
        Me.dgvSetup.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSetup.BackgroundColor = System.Drawing.Color.White
        Me.dgvSetup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSetup.DataGridContextMenu = False
        Me.dgvSetup.Location = New System.Drawing.Point(14, 189)
        Me.dgvSetup.Name = "dgvSetup"
        Me.dgvSetup.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSetup.Size = New System.Drawing.Size(786, 235)
        Me.dgvSetup.TabIndex = 16
        '
        'lblPercentage
        '
        Me.lblPercentage.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPercentage.ForeColor = System.Drawing.Color.Black
        Me.lblPercentage.Location = New System.Drawing.Point(758, 432)
        Me.lblPercentage.Name = "lblPercentage"
        Me.lblPercentage.Size = New System.Drawing.Size(45, 21)
        Me.lblPercentage.TabIndex = 18
        Me.lblPercentage.Text = "100%"
        Me.lblPercentage.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkIgnoreValidate
        '
        Me.chkIgnoreValidate.AutoSize = True
        Me.chkIgnoreValidate.BackColor = System.Drawing.Color.Transparent
        Me.chkIgnoreValidate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreValidate.Location = New System.Drawing.Point(447, 137)
        Me.chkIgnoreValidate.Name = "chkIgnoreValidate"
        Me.chkIgnoreValidate.Size = New System.Drawing.Size(201, 19)
        Me.chkIgnoreValidate.TabIndex = 11
        Me.chkIgnoreValidate.Text = "Do not validate Excel Worksheet"
        Me.chkIgnoreValidate.UseVisualStyleBackColor = False
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = CType(Global.System.Drawing.ContentAlignment.MiddleLeft, FMergeControl.FMerge_CheckBoxThm.Align)
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(4, 460)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 19
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(677, 161)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 15
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Trx_DataExtractExport_Consol_Sgmt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(814, 491)
        Me.Name = "Trx_DataExtractExport_Consol_Sgmt"
        Me.Text = "Trx_DataExtractExport_Consol_Sgmt"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvSetup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboRptGrpEntity2 As DrateTix.FMerge_LookUp
    Friend WithEvents cboRptGrpEntity1 As DrateTix.FMerge_LookUp
    Friend WithEvents lblRptGrpEntity1 As System.Windows.Forms.Label
    Friend WithEvents lblRptGrpEntity2 As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents cboTemplatePack As DrateTix.FMerge_LookUp
    Friend WithEvents lblTemplatePack As System.Windows.Forms.Label
    Friend WithEvents dgvSetup As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents lblPercentage As System.Windows.Forms.Label
    Friend WithEvents chkIgnoreValidate As System.Windows.Forms.CheckBox
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
