<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_FormatTB
    Inherits System.Windows.Forms.Form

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
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.dgExcel = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkExcludeZeroAmtNotRE = New System.Windows.Forms.CheckBox
        Me.chkDIsableRoundDiff = New System.Windows.Forms.CheckBox
        Me.chkSelect = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMaxThres = New DrateTix.FMerge_NumberBox
        Me.txtMinThres = New DrateTix.FMerge_NumberBox
        Me.lblMaxThres = New System.Windows.Forms.Label
        Me.lblMinThres = New System.Windows.Forms.Label
        Me.lblDetailSep = New System.Windows.Forms.Label
        Me.LabelDefineTBSep = New System.Windows.Forms.Label
        Me.chkSameAsImport = New System.Windows.Forms.CheckBox
        Me.lblDetails = New System.Windows.Forms.Label
        Me.txtPrefix = New DrateTix.FMerge_TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cboDescription = New DrateTix.FMerge_LookUp
        Me.Label9 = New System.Windows.Forms.Label
        Me.ChkCOA = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnBrowseExport = New System.Windows.Forms.Button
        Me.txtExportLocation = New DrateTix.FMerge_TextBox
        Me.BtnImport = New System.Windows.Forms.Button
        Me.txtStartRow = New DrateTix.FMerge_NumberBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtCr = New DrateTix.FMerge_TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtDr = New DrateTix.FMerge_TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtDesc = New DrateTix.FMerge_TextBox
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtAccCode = New DrateTix.FMerge_TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnBrowseImport = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblRdtSep = New System.Windows.Forms.Label
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.BlendPanel1.SuspendLayout()
        CType(Me.dgExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.dgExcel)
        Me.BlendPanel1.Controls.Add(Me.Panel1)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(865, 547)
        Me.BlendPanel1.TabIndex = 0
        '
        'dgExcel
        '
        Me.dgExcel.AllowUserToAddRows = False
        Me.dgExcel.AllowUserToDeleteRows = False
        Me.dgExcel.AllowUserToResizeColumns = False
        Me.dgExcel.AllowUserToResizeRows = False
        Me.dgExcel.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgExcel.BackgroundColor = System.Drawing.Color.White
        Me.dgExcel.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgExcel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgExcel.DataGridContextMenu = False
        Me.dgExcel.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgExcel.Location = New System.Drawing.Point(3, 243)
        Me.dgExcel.MultiSelect = False
        Me.dgExcel.Name = "dgExcel"
        Me.dgExcel.ReadOnly = True
        Me.dgExcel.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgExcel.Size = New System.Drawing.Size(860, 300)
        Me.dgExcel.TabIndex = 37
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.btnSetDefaultDir)
        Me.Panel1.Controls.Add(Me.chkExcludeZeroAmtNotRE)
        Me.Panel1.Controls.Add(Me.chkDIsableRoundDiff)
        Me.Panel1.Controls.Add(Me.chkSelect)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtMaxThres)
        Me.Panel1.Controls.Add(Me.txtMinThres)
        Me.Panel1.Controls.Add(Me.lblMaxThres)
        Me.Panel1.Controls.Add(Me.lblMinThres)
        Me.Panel1.Controls.Add(Me.lblDetailSep)
        Me.Panel1.Controls.Add(Me.LabelDefineTBSep)
        Me.Panel1.Controls.Add(Me.chkSameAsImport)
        Me.Panel1.Controls.Add(Me.lblDetails)
        Me.Panel1.Controls.Add(Me.txtPrefix)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.cboDescription)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.ChkCOA)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.btnBrowseExport)
        Me.Panel1.Controls.Add(Me.txtExportLocation)
        Me.Panel1.Controls.Add(Me.BtnImport)
        Me.Panel1.Controls.Add(Me.txtStartRow)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtCr)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtDr)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtDesc)
        Me.Panel1.Controls.Add(Me.tlbBsForm)
        Me.Panel1.Controls.Add(Me.dgResult)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txtAccCode)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.btnBrowseImport)
        Me.Panel1.Controls.Add(Me.txtImportLocation)
        Me.Panel1.Location = New System.Drawing.Point(0, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(864, 243)
        Me.Panel1.TabIndex = 219
        '
        'chkExcludeZeroAmtNotRE
        '
        Me.chkExcludeZeroAmtNotRE.AutoSize = True
        Me.chkExcludeZeroAmtNotRE.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeZeroAmtNotRE.Location = New System.Drawing.Point(441, 193)
        Me.chkExcludeZeroAmtNotRE.Name = "chkExcludeZeroAmtNotRE"
        Me.chkExcludeZeroAmtNotRE.Size = New System.Drawing.Size(405, 17)
        Me.chkExcludeZeroAmtNotRE.TabIndex = 32
        Me.chkExcludeZeroAmtNotRE.Text = "Remove account codes with zero balance (N/A to Retained Earnings acc code)"
        Me.chkExcludeZeroAmtNotRE.UseVisualStyleBackColor = False
        '
        'chkDIsableRoundDiff
        '
        Me.chkDIsableRoundDiff.AutoSize = True
        Me.chkDIsableRoundDiff.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer))
        Me.chkDIsableRoundDiff.Location = New System.Drawing.Point(612, 215)
        Me.chkDIsableRoundDiff.Name = "chkDIsableRoundDiff"
        Me.chkDIsableRoundDiff.Size = New System.Drawing.Size(162, 17)
        Me.chkDIsableRoundDiff.TabIndex = 35
        Me.chkDIsableRoundDiff.Text = "Disable Rounding Difference"
        Me.chkDIsableRoundDiff.UseVisualStyleBackColor = False
        '
        'chkSelect
        '
        Me.chkSelect.AutoSize = True
        Me.chkSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(1, Byte), Integer))
        Me.chkSelect.Location = New System.Drawing.Point(782, 215)
        Me.chkSelect.Name = "chkSelect"
        Me.chkSelect.Size = New System.Drawing.Size(70, 17)
        Me.chkSelect.TabIndex = 36
        Me.chkSelect.Text = "Select All"
        Me.chkSelect.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label5.Location = New System.Drawing.Point(620, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(207, 15)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Rounding Difference Threshold"
        '
        'txtMaxThres
        '
        Me.txtMaxThres.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMaxThres.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMaxThres.DecimalPoint = 2
        Me.txtMaxThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxThres.Location = New System.Drawing.Point(726, 151)
        Me.txtMaxThres.Name = "txtMaxThres"
        Me.txtMaxThres.Size = New System.Drawing.Size(75, 21)
        Me.txtMaxThres.TabIndex = 31
        Me.txtMaxThres.Text = "0"
        Me.txtMaxThres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMinThres
        '
        Me.txtMinThres.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtMinThres.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtMinThres.DecimalPoint = 2
        Me.txtMinThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinThres.Location = New System.Drawing.Point(726, 127)
        Me.txtMinThres.Name = "txtMinThres"
        Me.txtMinThres.Size = New System.Drawing.Size(75, 21)
        Me.txtMinThres.TabIndex = 29
        Me.txtMinThres.Text = "0"
        Me.txtMinThres.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMaxThres
        '
        Me.lblMaxThres.AutoSize = True
        Me.lblMaxThres.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxThres.Location = New System.Drawing.Point(623, 151)
        Me.lblMaxThres.Name = "lblMaxThres"
        Me.lblMaxThres.Size = New System.Drawing.Size(89, 15)
        Me.lblMaxThres.TabIndex = 30
        Me.lblMaxThres.Text = "Max Threshold"
        '
        'lblMinThres
        '
        Me.lblMinThres.AutoSize = True
        Me.lblMinThres.BackColor = System.Drawing.Color.Transparent
        Me.lblMinThres.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinThres.Location = New System.Drawing.Point(623, 127)
        Me.lblMinThres.Name = "lblMinThres"
        Me.lblMinThres.Size = New System.Drawing.Size(86, 15)
        Me.lblMinThres.TabIndex = 28
        Me.lblMinThres.Text = "Min Threshold"
        '
        'lblDetailSep
        '
        Me.lblDetailSep.AutoSize = True
        Me.lblDetailSep.BackColor = System.Drawing.Color.Transparent
        Me.lblDetailSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailSep.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailSep.Location = New System.Drawing.Point(69, 216)
        Me.lblDetailSep.Name = "lblDetailSep"
        Me.lblDetailSep.Size = New System.Drawing.Size(665, 15)
        Me.lblDetailSep.TabIndex = 34
        Me.lblDetailSep.Text = "______________________________________________________________________________________" & _
            "________"
        '
        'LabelDefineTBSep
        '
        Me.LabelDefineTBSep.AutoSize = True
        Me.LabelDefineTBSep.BackColor = System.Drawing.Color.Transparent
        Me.LabelDefineTBSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDefineTBSep.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.LabelDefineTBSep.Location = New System.Drawing.Point(232, 103)
        Me.LabelDefineTBSep.Name = "LabelDefineTBSep"
        Me.LabelDefineTBSep.Size = New System.Drawing.Size(357, 15)
        Me.LabelDefineTBSep.TabIndex = 13
        Me.LabelDefineTBSep.Text = "__________________________________________________"
        '
        'chkSameAsImport
        '
        Me.chkSameAsImport.AutoSize = True
        Me.chkSameAsImport.Location = New System.Drawing.Point(584, 85)
        Me.chkSameAsImport.Name = "chkSameAsImport"
        Me.chkSameAsImport.Size = New System.Drawing.Size(143, 17)
        Me.chkSameAsImport.TabIndex = 11
        Me.chkSameAsImport.Text = "Same as Import Location"
        Me.chkSameAsImport.UseVisualStyleBackColor = True
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(12, 217)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 33
        Me.lblDetails.Text = "Details"
        '
        'txtPrefix
        '
        Me.txtPrefix.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPrefix.Location = New System.Drawing.Point(125, 173)
        Me.txtPrefix.MaxLength = 20
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(164, 20)
        Me.txtPrefix.TabIndex = 25
        Me.txtPrefix.Text = "TB"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(20, 174)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 15)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Prefix"
        '
        'cboDescription
        '
        Me.cboDescription.AddFormDescription = Nothing
        Me.cboDescription.AddFormName = Nothing
        Me.cboDescription.AllowTextValidating = False
        Me.cboDescription.assemblyName = Nothing
        Me.cboDescription.BackColor = System.Drawing.Color.Transparent
        Me.cboDescription.ConnectionString = Nothing
        Me.cboDescription.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboDescription.DecimalPoint = CType(0, Byte)
        Me.cboDescription.IncludeField = Nothing
        Me.cboDescription.IncludeID = False
        Me.cboDescription.Location = New System.Drawing.Point(124, 30)
        Me.cboDescription.LookupDataBinding = Nothing
        Me.cboDescription.MaxLength = Nothing
        Me.cboDescription.Name = "cboDescription"
        Me.cboDescription.OrderBy = Nothing
        Me.cboDescription.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboDescription.ReturnValue = Nothing
        Me.cboDescription.RowsPerPage = CType(0, Short)
        Me.cboDescription.SetQuerry = Nothing
        Me.cboDescription.Size = New System.Drawing.Size(444, 21)
        Me.cboDescription.StarRankingField = Nothing
        Me.cboDescription.TabIndex = 2
        Me.cboDescription.WhereClause = Nothing
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(20, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 15)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Description : "
        '
        'ChkCOA
        '
        Me.ChkCOA.AutoSize = True
        Me.ChkCOA.Location = New System.Drawing.Point(309, 175)
        Me.ChkCOA.Name = "ChkCOA"
        Me.ChkCOA.Size = New System.Drawing.Size(169, 17)
        Me.ChkCOA.TabIndex = 26
        Me.ChkCOA.Text = "To Generate Chart of Account"
        Me.ChkCOA.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(19, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(101, 15)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Export Location : "
        '
        'btnBrowseExport
        '
        Me.btnBrowseExport.Location = New System.Drawing.Point(538, 79)
        Me.btnBrowseExport.Name = "btnBrowseExport"
        Me.btnBrowseExport.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseExport.TabIndex = 10
        Me.btnBrowseExport.Text = "..."
        Me.btnBrowseExport.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Location = New System.Drawing.Point(124, 80)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.ReadOnly = True
        Me.txtExportLocation.Size = New System.Drawing.Size(416, 20)
        Me.txtExportLocation.TabIndex = 9
        '
        'BtnImport
        '
        Me.BtnImport.Location = New System.Drawing.Point(662, 53)
        Me.BtnImport.Name = "BtnImport"
        Me.BtnImport.Size = New System.Drawing.Size(75, 23)
        Me.BtnImport.TabIndex = 7
        Me.BtnImport.Text = "Load"
        Me.BtnImport.UseVisualStyleBackColor = True
        '
        'txtStartRow
        '
        Me.txtStartRow.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtStartRow.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtStartRow.DecimalPoint = 0
        Me.txtStartRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartRow.Location = New System.Drawing.Point(125, 125)
        Me.txtStartRow.MaxLength = 2
        Me.txtStartRow.Name = "txtStartRow"
        Me.txtStartRow.Size = New System.Drawing.Size(37, 21)
        Me.txtStartRow.TabIndex = 15
        Me.txtStartRow.Text = "0"
        Me.txtStartRow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label6.Location = New System.Drawing.Point(12, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(214, 15)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Define TB Column (E.g. A,B,C,D)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(408, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 15)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Credit : "
        '
        'txtCr
        '
        Me.txtCr.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCr.Location = New System.Drawing.Point(462, 150)
        Me.txtCr.MaxLength = 1
        Me.txtCr.Name = "txtCr"
        Me.txtCr.Size = New System.Drawing.Size(37, 20)
        Me.txtCr.TabIndex = 23
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(306, 152)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 15)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Debit : "
        '
        'txtDr
        '
        Me.txtDr.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDr.Location = New System.Drawing.Point(355, 150)
        Me.txtDr.MaxLength = 1
        Me.txtDr.Name = "txtDr"
        Me.txtDr.Size = New System.Drawing.Size(37, 20)
        Me.txtDr.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(174, 151)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Description : "
        '
        'txtDesc
        '
        Me.txtDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDesc.Location = New System.Drawing.Point(252, 149)
        Me.txtDesc.MaxLength = 1
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(37, 20)
        Me.txtDesc.TabIndex = 19
        '
        'tlbBsForm
        '
        Me.tlbBsForm.BackColor = System.Drawing.Color.Transparent
        Me.tlbBsForm.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlbBsForm.EnabledCloseButton = True
        Me.tlbBsForm.EnabledCopyButton = True
        Me.tlbBsForm.EnabledDeleteButton = True
        Me.tlbBsForm.EnabledDownButton = True
        Me.tlbBsForm.EnabledExportButton = True
        Me.tlbBsForm.EnabledGenerateButton = True
        Me.tlbBsForm.EnabledImportButton = True
        Me.tlbBsForm.EnabledPrintButton = True
        Me.tlbBsForm.EnabledProcessButton = True
        Me.tlbBsForm.EnabledRecurringButton = True
        Me.tlbBsForm.EnabledSaveNCloseButton = True
        Me.tlbBsForm.EnabledSaveNNewButton = True
        Me.tlbBsForm.EnabledUpButton = True
        Me.tlbBsForm.Location = New System.Drawing.Point(0, 0)
        Me.tlbBsForm.Name = "tlbBsForm"
        Me.tlbBsForm.ShowCloseButton = True
        Me.tlbBsForm.ShowCopyButton = False
        Me.tlbBsForm.ShowDeleteButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.ShowSaveNNewButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(864, 25)
        Me.tlbBsForm.TabIndex = 38
        '
        'dgResult
        '
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.BackgroundColor = System.Drawing.Color.White
        Me.dgResult.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = False
        Me.dgResult.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgResult.Location = New System.Drawing.Point(788, 30)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.ReadOnly = True
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(75, 23)
        Me.dgResult.TabIndex = 0
        Me.dgResult.TabStop = False
        Me.dgResult.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(20, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 15)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Account Code : "
        '
        'txtAccCode
        '
        Me.txtAccCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAccCode.Location = New System.Drawing.Point(125, 149)
        Me.txtAccCode.MaxLength = 1
        Me.txtAccCode.Name = "txtAccCode"
        Me.txtAccCode.Size = New System.Drawing.Size(37, 20)
        Me.txtAccCode.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(18, 127)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 15)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Start Row : "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(18, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Import Location : "
        '
        'btnBrowseImport
        '
        Me.btnBrowseImport.Location = New System.Drawing.Point(538, 53)
        Me.btnBrowseImport.Name = "btnBrowseImport"
        Me.btnBrowseImport.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseImport.TabIndex = 5
        Me.btnBrowseImport.Text = "..."
        Me.btnBrowseImport.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(124, 55)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(415, 20)
        Me.txtImportLocation.TabIndex = 4
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'lblRdtSep
        '
        Me.lblRdtSep.AutoSize = True
        Me.lblRdtSep.BackColor = System.Drawing.Color.Transparent
        Me.lblRdtSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRdtSep.ForeColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblRdtSep.Location = New System.Drawing.Point(748, 103)
        Me.lblRdtSep.Name = "lblRdtSep"
        Me.lblRdtSep.Size = New System.Drawing.Size(112, 15)
        Me.lblRdtSep.TabIndex = 25
        Me.lblRdtSep.Text = "_______________"
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(572, 53)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 6
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Trx_FormatTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(865, 547)
        Me.Controls.Add(Me.BlendPanel1)
        Me.Name = "Trx_FormatTB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Format Excel TB"
        Me.BlendPanel1.ResumeLayout(False)
        CType(Me.dgExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseImport As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dgExcel As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtAccCode As DrateTix.FMerge_TextBox
    Friend WithEvents BtnImport As System.Windows.Forms.Button
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCr As DrateTix.FMerge_TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDr As DrateTix.FMerge_TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As DrateTix.FMerge_TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtStartRow As DrateTix.FMerge_NumberBox
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseExport As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents ChkCOA As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkSelect As System.Windows.Forms.CheckBox
    Friend WithEvents cboDescription As DrateTix.FMerge_LookUp
    Friend WithEvents txtPrefix As DrateTix.FMerge_TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkSameAsImport As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailSep As System.Windows.Forms.Label
    Friend WithEvents LabelDefineTBSep As System.Windows.Forms.Label
    Friend WithEvents txtMaxThres As DrateTix.FMerge_NumberBox
    Friend WithEvents txtMinThres As DrateTix.FMerge_NumberBox
    Friend WithEvents lblMaxThres As System.Windows.Forms.Label
    Friend WithEvents lblMinThres As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblRdtSep As System.Windows.Forms.Label
    Friend WithEvents chkDIsableRoundDiff As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeZeroAmtNotRE As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
