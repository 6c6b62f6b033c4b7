<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_CF_W_Recon_ErrorTrack_Tool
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
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblFilterOptionLine = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.cboSubCategory = New DrateTix.FMerge_LookUp
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.cboMainCategory = New DrateTix.FMerge_LookUp
        Me.lblMainCategory = New System.Windows.Forms.Label
        Me.chkSubCatWithVariance = New System.Windows.Forms.CheckBox
        Me.chkEntityVariance = New System.Windows.Forms.CheckBox
        Me.chkAllSubCat = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtExportLocation = New DrateTix.FMerge_TextBox
        Me.lblExportLocation = New System.Windows.Forms.Label
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.GrpType = New System.Windows.Forms.GroupBox
        Me.rdYTD = New System.Windows.Forms.RadioButton
        Me.rdMonthly = New System.Windows.Forms.RadioButton
        Me.lblFilterType = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        Me.GrpType.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.GrpType)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterType)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.chkAllSubCat)
        Me.bpnlBsForm.Controls.Add(Me.chkEntityVariance)
        Me.bpnlBsForm.Controls.Add(Me.chkSubCatWithVariance)
        Me.bpnlBsForm.Controls.Add(Me.cboMainCategory)
        Me.bpnlBsForm.Controls.Add(Me.lblMainCategory)
        Me.bpnlBsForm.Controls.Add(Me.cboSubCategory)
        Me.bpnlBsForm.Controls.Add(Me.lblSubCategory)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(644, 382)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboSubCategory, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblMainCategory, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboMainCategory, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSubCatWithVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkEntityVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAllSubCat, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.GrpType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(644, 27)
        Me.tlbBsForm.TabIndex = 22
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
        Me.cboEntity.Location = New System.Drawing.Point(210, 164)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 10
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
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(210, 137)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 8
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(51, 139)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 7
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(51, 167)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 9
        Me.lblEntity.Text = "Entity"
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(210, 110)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 6
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(51, 113)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 5
        Me.lblFromPeriod.Text = "Period"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Silver
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(124, 78)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(325, 13)
        Me.lblFilterOptionLine.TabIndex = 4
        Me.lblFilterOptionLine.Text = "_____________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(12, 78)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 3
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(3, 350)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 21
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'cboSubCategory
        '
        Me.cboSubCategory.AddFormDescription = Nothing
        Me.cboSubCategory.AddFormName = Nothing
        Me.cboSubCategory.AllowTextValidating = True
        Me.cboSubCategory.assemblyName = Nothing
        Me.cboSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboSubCategory.ConnectionString = Nothing
        Me.cboSubCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSubCategory.DecimalPoint = 0
        Me.cboSubCategory.IncludeField = Nothing
        Me.cboSubCategory.IncludeID = False
        Me.cboSubCategory.Location = New System.Drawing.Point(210, 218)
        Me.cboSubCategory.LookupDataBinding = Nothing
        Me.cboSubCategory.MaxLength = Nothing
        Me.cboSubCategory.Name = "cboSubCategory"
        Me.cboSubCategory.OrderBy = Nothing
        Me.cboSubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCategory.ReturnValue = Nothing
        Me.cboSubCategory.RowsPerPage = 0
        Me.cboSubCategory.SetQuerry = Nothing
        Me.cboSubCategory.Size = New System.Drawing.Size(212, 21)
        Me.cboSubCategory.StarRankingField = Nothing
        Me.cboSubCategory.TabIndex = 14
        Me.cboSubCategory.WhereClause = Nothing
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCategory.Location = New System.Drawing.Point(51, 220)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(80, 15)
        Me.lblSubCategory.TabIndex = 13
        Me.lblSubCategory.Text = "Sub Category"
        '
        'cboMainCategory
        '
        Me.cboMainCategory.AddFormDescription = Nothing
        Me.cboMainCategory.AddFormName = Nothing
        Me.cboMainCategory.AllowTextValidating = True
        Me.cboMainCategory.assemblyName = Nothing
        Me.cboMainCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboMainCategory.ConnectionString = Nothing
        Me.cboMainCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMainCategory.DecimalPoint = 0
        Me.cboMainCategory.IncludeField = Nothing
        Me.cboMainCategory.IncludeID = False
        Me.cboMainCategory.Location = New System.Drawing.Point(210, 191)
        Me.cboMainCategory.LookupDataBinding = Nothing
        Me.cboMainCategory.MaxLength = Nothing
        Me.cboMainCategory.Name = "cboMainCategory"
        Me.cboMainCategory.OrderBy = Nothing
        Me.cboMainCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMainCategory.ReturnValue = Nothing
        Me.cboMainCategory.RowsPerPage = 0
        Me.cboMainCategory.SetQuerry = Nothing
        Me.cboMainCategory.Size = New System.Drawing.Size(212, 21)
        Me.cboMainCategory.StarRankingField = Nothing
        Me.cboMainCategory.TabIndex = 12
        Me.cboMainCategory.WhereClause = Nothing
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.BackColor = System.Drawing.Color.Transparent
        Me.lblMainCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainCategory.Location = New System.Drawing.Point(51, 194)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(86, 15)
        Me.lblMainCategory.TabIndex = 11
        Me.lblMainCategory.Text = "Main Category"
        '
        'chkSubCatWithVariance
        '
        Me.chkSubCatWithVariance.AutoSize = True
        Me.chkSubCatWithVariance.BackColor = System.Drawing.Color.Transparent
        Me.chkSubCatWithVariance.Location = New System.Drawing.Point(210, 297)
        Me.chkSubCatWithVariance.Name = "chkSubCatWithVariance"
        Me.chkSubCatWithVariance.Size = New System.Drawing.Size(204, 17)
        Me.chkSubCatWithVariance.TabIndex = 19
        Me.chkSubCatWithVariance.Text = "Show all sub-categories with variance"
        Me.chkSubCatWithVariance.UseVisualStyleBackColor = False
        '
        'chkEntityVariance
        '
        Me.chkEntityVariance.AutoSize = True
        Me.chkEntityVariance.BackColor = System.Drawing.Color.Transparent
        Me.chkEntityVariance.Location = New System.Drawing.Point(210, 320)
        Me.chkEntityVariance.Name = "chkEntityVariance"
        Me.chkEntityVariance.Size = New System.Drawing.Size(172, 17)
        Me.chkEntityVariance.TabIndex = 20
        Me.chkEntityVariance.Text = "Show entity with variance only "
        Me.chkEntityVariance.UseVisualStyleBackColor = False
        '
        'chkAllSubCat
        '
        Me.chkAllSubCat.AutoSize = True
        Me.chkAllSubCat.BackColor = System.Drawing.Color.Transparent
        Me.chkAllSubCat.Location = New System.Drawing.Point(210, 274)
        Me.chkAllSubCat.Name = "chkAllSubCat"
        Me.chkAllSubCat.Size = New System.Drawing.Size(184, 17)
        Me.chkAllSubCat.TabIndex = 18
        Me.chkAllSubCat.Text = "Show all sub-categories with data"
        Me.chkAllSubCat.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(589, 243)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 17
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Enabled = False
        Me.txtExportLocation.Location = New System.Drawing.Point(210, 245)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(364, 20)
        Me.txtExportLocation.TabIndex = 16
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(51, 247)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblExportLocation.TabIndex = 15
        Me.lblExportLocation.Text = "Export Location"
        '
        'GrpType
        '
        Me.GrpType.BackColor = System.Drawing.Color.Transparent
        Me.GrpType.Controls.Add(Me.rdYTD)
        Me.GrpType.Controls.Add(Me.rdMonthly)
        Me.GrpType.ForeColor = System.Drawing.Color.Black
        Me.GrpType.Location = New System.Drawing.Point(210, 35)
        Me.GrpType.Name = "GrpType"
        Me.GrpType.Size = New System.Drawing.Size(301, 36)
        Me.GrpType.TabIndex = 2
        Me.GrpType.TabStop = False
        '
        'rdYTD
        '
        Me.rdYTD.AutoSize = True
        Me.rdYTD.BackColor = System.Drawing.Color.Transparent
        Me.rdYTD.Location = New System.Drawing.Point(151, 10)
        Me.rdYTD.Name = "rdYTD"
        Me.rdYTD.Size = New System.Drawing.Size(104, 17)
        Me.rdYTD.TabIndex = 2
        Me.rdYTD.Text = "By Year To Date"
        Me.rdYTD.UseVisualStyleBackColor = False
        '
        'rdMonthly
        '
        Me.rdMonthly.AutoSize = True
        Me.rdMonthly.BackColor = System.Drawing.Color.Transparent
        Me.rdMonthly.Checked = True
        Me.rdMonthly.Location = New System.Drawing.Point(6, 10)
        Me.rdMonthly.Name = "rdMonthly"
        Me.rdMonthly.Size = New System.Drawing.Size(130, 17)
        Me.rdMonthly.TabIndex = 1
        Me.rdMonthly.TabStop = True
        Me.rdMonthly.Text = "By Monthly Movement"
        Me.rdMonthly.UseVisualStyleBackColor = False
        '
        'lblFilterType
        '
        Me.lblFilterType.AutoSize = True
        Me.lblFilterType.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilterType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterType.Location = New System.Drawing.Point(12, 45)
        Me.lblFilterType.Name = "lblFilterType"
        Me.lblFilterType.Size = New System.Drawing.Size(94, 15)
        Me.lblFilterType.TabIndex = 1
        Me.lblFilterType.Text = "Filtering Type"
        '
        'Rpt_CF_W_Recon_ErrorTrack_Tool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(644, 382)
        Me.Name = "Rpt_CF_W_Recon_ErrorTrack_Tool"
        Me.Text = "Cash Flow Wizard Sub Category Reconciliation Error Tracking Tool"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.GrpType.ResumeLayout(False)
        Me.GrpType.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblFilterOptionLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents cboSubCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents cboMainCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblMainCategory As System.Windows.Forms.Label
    Friend WithEvents chkAllSubCat As System.Windows.Forms.CheckBox
    Friend WithEvents chkEntityVariance As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubCatWithVariance As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GrpType As System.Windows.Forms.GroupBox
    Friend WithEvents rdYTD As System.Windows.Forms.RadioButton
    Friend WithEvents rdMonthly As System.Windows.Forms.RadioButton
    Friend WithEvents lblFilterType As System.Windows.Forms.Label
End Class
