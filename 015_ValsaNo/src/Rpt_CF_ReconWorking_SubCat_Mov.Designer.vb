<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_CF_ReconWorking_SubCat_Mov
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
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblFilterOptionLine = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.cboOptionType = New DrateTix.FMerge_LookUp
        Me.lblOptionType = New System.Windows.Forms.Label
        Me.chkIntercoCF6 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF3 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF9 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF8 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF7 = New System.Windows.Forms.CheckBox
        Me.chkExcludeAll = New System.Windows.Forms.CheckBox
        Me.lblTranxExcludeText = New System.Windows.Forms.Label
        Me.chkIntercoCF5 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF4 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF2 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF1 = New System.Windows.Forms.CheckBox
        Me.lblReportTitle = New System.Windows.Forms.Label
        Me.txtReportTitle = New System.Windows.Forms.TextBox
        Me.cboSubCategory = New DrateTix.FMerge_LookUp
        Me.lblSubCategory = New System.Windows.Forms.Label
        Me.chkHideSubEntityNoData = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkHideSubEntityNoData)
        Me.bpnlBsForm.Controls.Add(Me.cboSubCategory)
        Me.bpnlBsForm.Controls.Add(Me.lblSubCategory)
        Me.bpnlBsForm.Controls.Add(Me.txtReportTitle)
        Me.bpnlBsForm.Controls.Add(Me.lblReportTitle)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF6)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF3)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF9)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF8)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF7)
        Me.bpnlBsForm.Controls.Add(Me.chkExcludeAll)
        Me.bpnlBsForm.Controls.Add(Me.lblTranxExcludeText)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF5)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF4)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF2)
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF1)
        Me.bpnlBsForm.Controls.Add(Me.cboOptionType)
        Me.bpnlBsForm.Controls.Add(Me.lblOptionType)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(561, 380)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOptionType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboOptionType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF4, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF5, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTranxExcludeText, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkExcludeAll, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF7, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF8, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF9, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF3, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF6, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblReportTitle, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtReportTitle, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSubCategory, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboSubCategory, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkHideSubEntityNoData, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(561, 27)
        Me.tlbBsForm.TabIndex = 24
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
        Me.cboEntity.Location = New System.Drawing.Point(194, 200)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 12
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
        Me.cboGroup.Location = New System.Drawing.Point(194, 173)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(280, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 10
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(30, 176)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 9
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(30, 204)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 11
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(194, 146)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 8
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(30, 150)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 7
        Me.lblFromPeriod.Text = "Period"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(124, 43)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(391, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(12, 43)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 1
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'cboOptionType
        '
        Me.cboOptionType.AddFormDescription = ""
        Me.cboOptionType.AddFormName = ""
        Me.cboOptionType.AllowTextValidating = True
        Me.cboOptionType.assemblyName = ""
        Me.cboOptionType.BackColor = System.Drawing.Color.Transparent
        Me.cboOptionType.ConnectionString = Nothing
        Me.cboOptionType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOptionType.DecimalPoint = 0
        Me.cboOptionType.IncludeField = Nothing
        Me.cboOptionType.IncludeID = False
        Me.cboOptionType.Location = New System.Drawing.Point(194, 119)
        Me.cboOptionType.LookupDataBinding = Nothing
        Me.cboOptionType.MaxLength = Nothing
        Me.cboOptionType.Name = "cboOptionType"
        Me.cboOptionType.OrderBy = Nothing
        Me.cboOptionType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOptionType.ReturnValue = Nothing
        Me.cboOptionType.RowsPerPage = 0
        Me.cboOptionType.SetQuerry = Nothing
        Me.cboOptionType.Size = New System.Drawing.Size(280, 21)
        Me.cboOptionType.StarRankingField = Nothing
        Me.cboOptionType.TabIndex = 6
        Me.cboOptionType.WhereClause = Nothing
        '
        'lblOptionType
        '
        Me.lblOptionType.AutoSize = True
        Me.lblOptionType.BackColor = System.Drawing.Color.Transparent
        Me.lblOptionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptionType.Location = New System.Drawing.Point(30, 122)
        Me.lblOptionType.Name = "lblOptionType"
        Me.lblOptionType.Size = New System.Drawing.Size(62, 15)
        Me.lblOptionType.TabIndex = 5
        Me.lblOptionType.Text = "Data Type"
        '
        'chkIntercoCF6
        '
        Me.chkIntercoCF6.AutoSize = True
        Me.chkIntercoCF6.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF6.Location = New System.Drawing.Point(230, 306)
        Me.chkIntercoCF6.Name = "chkIntercoCF6"
        Me.chkIntercoCF6.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF6.TabIndex = 20
        Me.chkIntercoCF6.Text = "Interco CF6"
        Me.chkIntercoCF6.UseVisualStyleBackColor = False
        '
        'chkIntercoCF3
        '
        Me.chkIntercoCF3.AutoSize = True
        Me.chkIntercoCF3.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF3.Location = New System.Drawing.Point(134, 306)
        Me.chkIntercoCF3.Name = "chkIntercoCF3"
        Me.chkIntercoCF3.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF3.TabIndex = 17
        Me.chkIntercoCF3.Text = "Interco CF3"
        Me.chkIntercoCF3.UseVisualStyleBackColor = False
        '
        'chkIntercoCF9
        '
        Me.chkIntercoCF9.AutoSize = True
        Me.chkIntercoCF9.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF9.Location = New System.Drawing.Point(342, 306)
        Me.chkIntercoCF9.Name = "chkIntercoCF9"
        Me.chkIntercoCF9.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF9.TabIndex = 23
        Me.chkIntercoCF9.Text = "Interco CF9"
        Me.chkIntercoCF9.UseVisualStyleBackColor = False
        '
        'chkIntercoCF8
        '
        Me.chkIntercoCF8.AutoSize = True
        Me.chkIntercoCF8.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF8.Location = New System.Drawing.Point(342, 285)
        Me.chkIntercoCF8.Name = "chkIntercoCF8"
        Me.chkIntercoCF8.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF8.TabIndex = 22
        Me.chkIntercoCF8.Text = "Interco CF8"
        Me.chkIntercoCF8.UseVisualStyleBackColor = False
        '
        'chkIntercoCF7
        '
        Me.chkIntercoCF7.AutoSize = True
        Me.chkIntercoCF7.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF7.Location = New System.Drawing.Point(342, 264)
        Me.chkIntercoCF7.Name = "chkIntercoCF7"
        Me.chkIntercoCF7.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF7.TabIndex = 21
        Me.chkIntercoCF7.Text = "Interco CF7"
        Me.chkIntercoCF7.UseVisualStyleBackColor = False
        '
        'chkExcludeAll
        '
        Me.chkExcludeAll.AutoSize = True
        Me.chkExcludeAll.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeAll.Location = New System.Drawing.Point(33, 264)
        Me.chkExcludeAll.Name = "chkExcludeAll"
        Me.chkExcludeAll.Size = New System.Drawing.Size(78, 17)
        Me.chkExcludeAll.TabIndex = 14
        Me.chkExcludeAll.Text = "Exclude All"
        Me.chkExcludeAll.UseVisualStyleBackColor = False
        '
        'lblTranxExcludeText
        '
        Me.lblTranxExcludeText.AutoSize = True
        Me.lblTranxExcludeText.BackColor = System.Drawing.Color.Transparent
        Me.lblTranxExcludeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTranxExcludeText.Location = New System.Drawing.Point(30, 241)
        Me.lblTranxExcludeText.Name = "lblTranxExcludeText"
        Me.lblTranxExcludeText.Size = New System.Drawing.Size(401, 15)
        Me.lblTranxExcludeText.TabIndex = 13
        Me.lblTranxExcludeText.Text = "Tick to exclude cash flow transaction with the following Interco CF Setting"
        '
        'chkIntercoCF5
        '
        Me.chkIntercoCF5.AutoSize = True
        Me.chkIntercoCF5.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF5.Location = New System.Drawing.Point(230, 285)
        Me.chkIntercoCF5.Name = "chkIntercoCF5"
        Me.chkIntercoCF5.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF5.TabIndex = 19
        Me.chkIntercoCF5.Text = "Interco CF5"
        Me.chkIntercoCF5.UseVisualStyleBackColor = False
        '
        'chkIntercoCF4
        '
        Me.chkIntercoCF4.AutoSize = True
        Me.chkIntercoCF4.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF4.Location = New System.Drawing.Point(230, 264)
        Me.chkIntercoCF4.Name = "chkIntercoCF4"
        Me.chkIntercoCF4.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF4.TabIndex = 18
        Me.chkIntercoCF4.Text = "Interco CF4"
        Me.chkIntercoCF4.UseVisualStyleBackColor = False
        '
        'chkIntercoCF2
        '
        Me.chkIntercoCF2.AutoSize = True
        Me.chkIntercoCF2.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF2.Location = New System.Drawing.Point(134, 285)
        Me.chkIntercoCF2.Name = "chkIntercoCF2"
        Me.chkIntercoCF2.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF2.TabIndex = 16
        Me.chkIntercoCF2.Text = "Interco CF2"
        Me.chkIntercoCF2.UseVisualStyleBackColor = False
        '
        'chkIntercoCF1
        '
        Me.chkIntercoCF1.AutoSize = True
        Me.chkIntercoCF1.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF1.Location = New System.Drawing.Point(134, 264)
        Me.chkIntercoCF1.Name = "chkIntercoCF1"
        Me.chkIntercoCF1.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF1.TabIndex = 15
        Me.chkIntercoCF1.Text = "Interco CF1"
        Me.chkIntercoCF1.UseVisualStyleBackColor = False
        '
        'lblReportTitle
        '
        Me.lblReportTitle.AutoSize = True
        Me.lblReportTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblReportTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportTitle.Location = New System.Drawing.Point(30, 96)
        Me.lblReportTitle.Name = "lblReportTitle"
        Me.lblReportTitle.Size = New System.Drawing.Size(70, 15)
        Me.lblReportTitle.TabIndex = 3
        Me.lblReportTitle.Text = "Report Title"
        '
        'txtReportTitle
        '
        Me.txtReportTitle.Location = New System.Drawing.Point(194, 93)
        Me.txtReportTitle.Name = "txtReportTitle"
        Me.txtReportTitle.Size = New System.Drawing.Size(280, 20)
        Me.txtReportTitle.TabIndex = 4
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
        Me.cboSubCategory.Location = New System.Drawing.Point(194, 66)
        Me.cboSubCategory.LookupDataBinding = Nothing
        Me.cboSubCategory.MaxLength = Nothing
        Me.cboSubCategory.Name = "cboSubCategory"
        Me.cboSubCategory.OrderBy = Nothing
        Me.cboSubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCategory.ReturnValue = Nothing
        Me.cboSubCategory.RowsPerPage = 0
        Me.cboSubCategory.SetQuerry = Nothing
        Me.cboSubCategory.Size = New System.Drawing.Size(280, 21)
        Me.cboSubCategory.StarRankingField = Nothing
        Me.cboSubCategory.TabIndex = 26
        Me.cboSubCategory.WhereClause = Nothing
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.lblSubCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubCategory.Location = New System.Drawing.Point(30, 69)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(140, 15)
        Me.lblSubCategory.TabIndex = 25
        Me.lblSubCategory.Text = "Cash Flow Sub Category"
        '
        'chkHideSubEntityNoData
        '
        Me.chkHideSubEntityNoData.AutoSize = True
        Me.chkHideSubEntityNoData.BackColor = System.Drawing.Color.Transparent
        Me.chkHideSubEntityNoData.Location = New System.Drawing.Point(33, 342)
        Me.chkHideSubEntityNoData.Name = "chkHideSubEntityNoData"
        Me.chkHideSubEntityNoData.Size = New System.Drawing.Size(300, 17)
        Me.chkHideSubEntityNoData.TabIndex = 27
        Me.chkHideSubEntityNoData.Text = "Hide Entity/Group columns (in CF Sub Category) if no data"
        Me.chkHideSubEntityNoData.UseVisualStyleBackColor = False
        '
        'Rpt_CF_ReconWorking_SubCat_Mov
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(561, 380)
        Me.Name = "Rpt_CF_ReconWorking_SubCat_Mov"
        Me.Text = "Rpt_CF_ReconWorking_SubCat_Mov"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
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
    Friend WithEvents cboOptionType As DrateTix.FMerge_LookUp
    Friend WithEvents lblOptionType As System.Windows.Forms.Label
    Friend WithEvents chkIntercoCF6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF9 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblTranxExcludeText As System.Windows.Forms.Label
    Friend WithEvents chkIntercoCF5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtReportTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblReportTitle As System.Windows.Forms.Label
    Friend WithEvents cboSubCategory As DrateTix.FMerge_LookUp
    Friend WithEvents lblSubCategory As System.Windows.Forms.Label
    Friend WithEvents chkHideSubEntityNoData As System.Windows.Forms.CheckBox
End Class
