<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_DeleteMonthlyAssociateTB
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
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.grpbPreAcqDateList = New System.Windows.Forms.GroupBox
        Me.btnNextPreAcq = New System.Windows.Forms.Button
        Me.dgvPreAcqList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.BlendPanel9 = New VbPowerPack.BlendPanel
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.btnBackPreAcq = New System.Windows.Forms.Button
        Me.grpImportTB = New System.Windows.Forms.GroupBox
        Me.pnlEntity = New System.Windows.Forms.Panel
        Me.lblGroupEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblGroupEntityLine = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.BlendPanel3 = New VbPowerPack.BlendPanel
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.btnNextImport = New System.Windows.Forms.Button
        Me.btnBackImport = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.grpIntro = New System.Windows.Forms.GroupBox
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.grpFinished = New System.Windows.Forms.GroupBox
        Me.BlendPanel6 = New VbPowerPack.BlendPanel
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.btnFinished = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.Label47 = New System.Windows.Forms.Label
        Me.grpProgress = New System.Windows.Forms.GroupBox
        Me.BlendPanel4 = New VbPowerPack.BlendPanel
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.btnProgress = New System.Windows.Forms.Button
        Me.ProgressBarCOA = New System.Windows.Forms.ProgressBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel2.SuspendLayout()
        Me.grpbPreAcqDateList.SuspendLayout()
        CType(Me.dgvPreAcqList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel9.SuspendLayout()
        Me.grpImportTB.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.grpIntro.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.grpFinished.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel1.SuspendLayout()
        Me.grpProgress.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.grpProgress)
        Me.Panel2.Controls.Add(Me.grpbPreAcqDateList)
        Me.Panel2.Controls.Add(Me.grpImportTB)
        Me.Panel2.Controls.Add(Me.grpIntro)
        Me.Panel2.Controls.Add(Me.grpFinished)
        Me.Panel2.Location = New System.Drawing.Point(2, 88)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(977, 489)
        Me.Panel2.TabIndex = 6
        '
        'grpbPreAcqDateList
        '
        Me.grpbPreAcqDateList.BackColor = System.Drawing.Color.Lavender
        Me.grpbPreAcqDateList.Controls.Add(Me.btnNextPreAcq)
        Me.grpbPreAcqDateList.Controls.Add(Me.dgvPreAcqList)
        Me.grpbPreAcqDateList.Controls.Add(Me.BlendPanel9)
        Me.grpbPreAcqDateList.Controls.Add(Me.btnBackPreAcq)
        Me.grpbPreAcqDateList.Location = New System.Drawing.Point(50, 1)
        Me.grpbPreAcqDateList.Name = "grpbPreAcqDateList"
        Me.grpbPreAcqDateList.Size = New System.Drawing.Size(10, 482)
        Me.grpbPreAcqDateList.TabIndex = 8
        Me.grpbPreAcqDateList.TabStop = False
        '
        'btnNextPreAcq
        '
        Me.btnNextPreAcq.Location = New System.Drawing.Point(887, 451)
        Me.btnNextPreAcq.Name = "btnNextPreAcq"
        Me.btnNextPreAcq.Size = New System.Drawing.Size(75, 23)
        Me.btnNextPreAcq.TabIndex = 3
        Me.btnNextPreAcq.Text = "Next"
        Me.btnNextPreAcq.UseVisualStyleBackColor = True
        '
        'dgvPreAcqList
        '
        Me.dgvPreAcqList.AllowUserToDeleteRows = False
        Me.dgvPreAcqList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPreAcqList.BackgroundColor = System.Drawing.Color.White
        Me.dgvPreAcqList.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvPreAcqList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPreAcqList.DataGridContextMenu = True
        Me.dgvPreAcqList.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvPreAcqList.Location = New System.Drawing.Point(157, 12)
        Me.dgvPreAcqList.MultiSelect = False
        Me.dgvPreAcqList.Name = "dgvPreAcqList"
        Me.dgvPreAcqList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvPreAcqList.Size = New System.Drawing.Size(809, 435)
        Me.dgvPreAcqList.TabIndex = 1
        '
        'BlendPanel9
        '
        Me.BlendPanel9.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel9.Controls.Add(Me.Label72)
        Me.BlendPanel9.Controls.Add(Me.Label67)
        Me.BlendPanel9.Controls.Add(Me.Label68)
        Me.BlendPanel9.Controls.Add(Me.Label70)
        Me.BlendPanel9.Controls.Add(Me.Label71)
        Me.BlendPanel9.Location = New System.Drawing.Point(6, 12)
        Me.BlendPanel9.Name = "BlendPanel9"
        Me.BlendPanel9.Size = New System.Drawing.Size(144, 463)
        Me.BlendPanel9.TabIndex = 126
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.BackColor = System.Drawing.Color.Transparent
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label72.Location = New System.Drawing.Point(12, 78)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(123, 13)
        Me.Label72.TabIndex = 27
        Me.Label72.Text = "Pre Acquisition Exits"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.BackColor = System.Drawing.Color.Transparent
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.Location = New System.Drawing.Point(12, 51)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(55, 13)
        Me.Label67.TabIndex = 25
        Me.Label67.Text = "Import File"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.BackColor = System.Drawing.Color.Transparent
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label68.Location = New System.Drawing.Point(12, 132)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(46, 13)
        Me.Label68.TabIndex = 23
        Me.Label68.Text = "Finished"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Location = New System.Drawing.Point(12, 105)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(48, 13)
        Me.Label70.TabIndex = 22
        Me.Label70.Text = "Progress"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.BackColor = System.Drawing.Color.Transparent
        Me.Label71.Location = New System.Drawing.Point(12, 24)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(63, 13)
        Me.Label71.TabIndex = 21
        Me.Label71.Text = "Introduction"
        '
        'btnBackPreAcq
        '
        Me.btnBackPreAcq.Location = New System.Drawing.Point(810, 451)
        Me.btnBackPreAcq.Name = "btnBackPreAcq"
        Me.btnBackPreAcq.Size = New System.Drawing.Size(75, 23)
        Me.btnBackPreAcq.TabIndex = 2
        Me.btnBackPreAcq.Text = "Back"
        Me.btnBackPreAcq.UseVisualStyleBackColor = True
        '
        'grpImportTB
        '
        Me.grpImportTB.BackColor = System.Drawing.Color.GreenYellow
        Me.grpImportTB.Controls.Add(Me.pnlEntity)
        Me.grpImportTB.Controls.Add(Me.BlendPanel3)
        Me.grpImportTB.Controls.Add(Me.btnNextImport)
        Me.grpImportTB.Controls.Add(Me.btnBackImport)
        Me.grpImportTB.Controls.Add(Me.Label2)
        Me.grpImportTB.Controls.Add(Me.Label3)
        Me.grpImportTB.Location = New System.Drawing.Point(30, 5)
        Me.grpImportTB.Name = "grpImportTB"
        Me.grpImportTB.Size = New System.Drawing.Size(10, 483)
        Me.grpImportTB.TabIndex = 1
        Me.grpImportTB.TabStop = False
        Me.grpImportTB.Visible = False
        '
        'pnlEntity
        '
        Me.pnlEntity.Controls.Add(Me.lblGroupEntity)
        Me.pnlEntity.Controls.Add(Me.cboEntity)
        Me.pnlEntity.Controls.Add(Me.lblGroupEntityLine)
        Me.pnlEntity.Controls.Add(Me.lblEntity)
        Me.pnlEntity.Location = New System.Drawing.Point(158, 68)
        Me.pnlEntity.Name = "pnlEntity"
        Me.pnlEntity.Size = New System.Drawing.Size(590, 63)
        Me.pnlEntity.TabIndex = 3
        Me.pnlEntity.Visible = False
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(3, 10)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(79, 13)
        Me.lblGroupEntity.TabIndex = 110
        Me.lblGroupEntity.Text = "Select Entity"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(149, 35)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(318, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(126, 6)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(333, 14)
        Me.lblGroupEntityLine.TabIndex = 111
        Me.lblGroupEntityLine.Text = "______________________________________________________________"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(18, 40)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 121
        Me.lblEntity.Text = "Entity"
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label20)
        Me.BlendPanel3.Controls.Add(Me.Label24)
        Me.BlendPanel3.Controls.Add(Me.Label25)
        Me.BlendPanel3.Controls.Add(Me.Label26)
        Me.BlendPanel3.Location = New System.Drawing.Point(4, 11)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(144, 466)
        Me.BlendPanel3.TabIndex = 122
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label20.Location = New System.Drawing.Point(12, 105)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 13)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "Finished"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(12, 78)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(48, 13)
        Me.Label24.TabIndex = 22
        Me.Label24.Text = "Progress"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(12, 51)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(66, 13)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = "Import File"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(12, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 13)
        Me.Label26.TabIndex = 21
        Me.Label26.Text = "Introduction"
        '
        'btnNextImport
        '
        Me.btnNextImport.Location = New System.Drawing.Point(871, 452)
        Me.btnNextImport.Name = "btnNextImport"
        Me.btnNextImport.Size = New System.Drawing.Size(75, 23)
        Me.btnNextImport.TabIndex = 22
        Me.btnNextImport.Text = "Next"
        Me.btnNextImport.UseVisualStyleBackColor = True
        '
        'btnBackImport
        '
        Me.btnBackImport.Location = New System.Drawing.Point(794, 452)
        Me.btnBackImport.Name = "btnBackImport"
        Me.btnBackImport.Size = New System.Drawing.Size(75, 23)
        Me.btnBackImport.TabIndex = 21
        Me.btnBackImport.Text = "Back"
        Me.btnBackImport.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(152, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(257, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Fill in the mandatory field, and then click Next Button."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(150, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(564, 20)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Please choose your processing types and fill in all the mandatory field"
        '
        'grpIntro
        '
        Me.grpIntro.BackColor = System.Drawing.Color.Red
        Me.grpIntro.Controls.Add(Me.BlendPanel2)
        Me.grpIntro.Controls.Add(Me.btnNext)
        Me.grpIntro.Controls.Add(Me.btnCancel)
        Me.grpIntro.Controls.Add(Me.Label6)
        Me.grpIntro.Controls.Add(Me.Label1)
        Me.grpIntro.Location = New System.Drawing.Point(10, 5)
        Me.grpIntro.Name = "grpIntro"
        Me.grpIntro.Size = New System.Drawing.Size(10, 481)
        Me.grpIntro.TabIndex = 0
        Me.grpIntro.TabStop = False
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label41)
        Me.BlendPanel2.Controls.Add(Me.Label45)
        Me.BlendPanel2.Controls.Add(Me.Label46)
        Me.BlendPanel2.Controls.Add(Me.Label50)
        Me.BlendPanel2.Location = New System.Drawing.Point(8, 12)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(144, 462)
        Me.BlendPanel2.TabIndex = 15
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label41.Location = New System.Drawing.Point(12, 105)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 13)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Finished"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Location = New System.Drawing.Point(12, 78)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(48, 13)
        Me.Label45.TabIndex = 22
        Me.Label45.Text = "Progress"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Location = New System.Drawing.Point(12, 51)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(55, 13)
        Me.Label46.TabIndex = 20
        Me.Label46.Text = "Import File"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(12, 24)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(75, 13)
        Me.Label50.TabIndex = 21
        Me.Label50.Text = "Introduction"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(886, 451)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(805, 451)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(158, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 32)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "To continue, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the delete process,pl" & _
            "ease click the Cancel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(150, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(332, 20)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Delete Monthly Associated/JV-Equity TB"
        '
        'grpFinished
        '
        Me.grpFinished.BackColor = System.Drawing.Color.Magenta
        Me.grpFinished.Controls.Add(Me.BlendPanel6)
        Me.grpFinished.Controls.Add(Me.btnFinished)
        Me.grpFinished.Controls.Add(Me.Label9)
        Me.grpFinished.Location = New System.Drawing.Point(63, 2)
        Me.grpFinished.Name = "grpFinished"
        Me.grpFinished.Size = New System.Drawing.Size(10, 482)
        Me.grpFinished.TabIndex = 5
        Me.grpFinished.TabStop = False
        '
        'BlendPanel6
        '
        Me.BlendPanel6.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel6.Controls.Add(Me.Label17)
        Me.BlendPanel6.Controls.Add(Me.Label21)
        Me.BlendPanel6.Controls.Add(Me.Label22)
        Me.BlendPanel6.Controls.Add(Me.Label37)
        Me.BlendPanel6.Location = New System.Drawing.Point(6, 9)
        Me.BlendPanel6.Name = "BlendPanel6"
        Me.BlendPanel6.Size = New System.Drawing.Size(144, 465)
        Me.BlendPanel6.TabIndex = 125
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 105)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(54, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "Finished"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(12, 78)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 13)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "Progress"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(12, 51)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(55, 13)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "Import File"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(12, 24)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(63, 13)
        Me.Label37.TabIndex = 21
        Me.Label37.Text = "Introduction"
        '
        'btnFinished
        '
        Me.btnFinished.Location = New System.Drawing.Point(895, 452)
        Me.btnFinished.Name = "btnFinished"
        Me.btnFinished.Size = New System.Drawing.Size(75, 23)
        Me.btnFinished.TabIndex = 1
        Me.btnFinished.Text = "Finished"
        Me.btnFinished.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(150, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(492, 20)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Delete Monthly Associated/JV-Equity Completed. Thank You"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.AlwaysBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label47)
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(980, 87)
        Me.BlendPanel1.TabIndex = 7
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(5, 31)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(649, 29)
        Me.Label47.TabIndex = 1
        Me.Label47.Text = "Delete Monthly Associates/JV - Equity Trial Balance"
        '
        'grpProgress
        '
        Me.grpProgress.BackColor = System.Drawing.Color.DarkCyan
        Me.grpProgress.Controls.Add(Me.BlendPanel4)
        Me.grpProgress.Controls.Add(Me.btnProgress)
        Me.grpProgress.Controls.Add(Me.ProgressBarCOA)
        Me.grpProgress.Controls.Add(Me.Label5)
        Me.grpProgress.Location = New System.Drawing.Point(84, 4)
        Me.grpProgress.Name = "grpProgress"
        Me.grpProgress.Size = New System.Drawing.Size(10, 484)
        Me.grpProgress.TabIndex = 9
        Me.grpProgress.TabStop = False
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel4.Controls.Add(Me.Label27)
        Me.BlendPanel4.Controls.Add(Me.Label28)
        Me.BlendPanel4.Controls.Add(Me.Label31)
        Me.BlendPanel4.Controls.Add(Me.Label32)
        Me.BlendPanel4.Controls.Add(Me.Label35)
        Me.BlendPanel4.Location = New System.Drawing.Point(5, 11)
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(144, 466)
        Me.BlendPanel4.TabIndex = 123
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label27.Location = New System.Drawing.Point(12, 132)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(46, 13)
        Me.Label27.TabIndex = 23
        Me.Label27.Text = "Finished"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label28.Location = New System.Drawing.Point(12, 105)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(101, 13)
        Me.Label28.TabIndex = 24
        Me.Label28.Text = "Import Trial Balance"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(12, 78)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(56, 13)
        Me.Label31.TabIndex = 22
        Me.Label31.Text = "Progress"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(12, 51)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(55, 13)
        Me.Label32.TabIndex = 20
        Me.Label32.Text = "Import File"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(12, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(63, 13)
        Me.Label35.TabIndex = 21
        Me.Label35.Text = "Introduction"
        '
        'btnProgress
        '
        Me.btnProgress.Location = New System.Drawing.Point(889, 424)
        Me.btnProgress.Name = "btnProgress"
        Me.btnProgress.Size = New System.Drawing.Size(75, 23)
        Me.btnProgress.TabIndex = 1
        Me.btnProgress.Text = "Progress"
        Me.btnProgress.UseVisualStyleBackColor = True
        Me.btnProgress.Visible = False
        '
        'ProgressBarCOA
        '
        Me.ProgressBarCOA.Location = New System.Drawing.Point(154, 454)
        Me.ProgressBarCOA.Name = "ProgressBarCOA"
        Me.ProgressBarCOA.Size = New System.Drawing.Size(810, 23)
        Me.ProgressBarCOA.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(150, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(204, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Import Processing.........."
        '
        'W_DeleteMonthlyAssociateTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 578)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.BlendPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_DeleteMonthlyAssociateTB"
        Me.Text = "Delete Monthly Associates/JV - Equity Trial Balance"
        Me.Panel2.ResumeLayout(False)
        Me.grpbPreAcqDateList.ResumeLayout(False)
        CType(Me.dgvPreAcqList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel9.ResumeLayout(False)
        Me.BlendPanel9.PerformLayout()
        Me.grpImportTB.ResumeLayout(False)
        Me.grpImportTB.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.grpIntro.ResumeLayout(False)
        Me.grpIntro.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.grpFinished.ResumeLayout(False)
        Me.grpFinished.PerformLayout()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents grpImportTB As System.Windows.Forms.GroupBox
    Public WithEvents pnlEntity As System.Windows.Forms.Panel
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents btnNextImport As System.Windows.Forms.Button
    Friend WithEvents btnBackImport As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpbPreAcqDateList As System.Windows.Forms.GroupBox
    Friend WithEvents btnNextPreAcq As System.Windows.Forms.Button
    Friend WithEvents dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents btnBackPreAcq As System.Windows.Forms.Button
    Friend WithEvents grpIntro As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpFinished As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents btnFinished As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Public WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents grpProgress As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents btnProgress As System.Windows.Forms.Button
    Friend WithEvents ProgressBarCOA As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
