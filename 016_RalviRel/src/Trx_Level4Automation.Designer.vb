<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Level4Automation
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
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.cboAccCodeInterval = New System.Windows.Forms.ComboBox
        Me.dgExcel = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkShowE = New System.Windows.Forms.CheckBox
        Me.chkOverWrite = New System.Windows.Forms.CheckBox
        Me.txtL4Range = New DrateTix.FMerge_NumberBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.cboFilterEntity = New DrateTix.FMerge_LookUp
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rdnExport = New System.Windows.Forms.RadioButton
        Me.rdnImport = New System.Windows.Forms.RadioButton
        Me.chkImportExsiting = New System.Windows.Forms.CheckBox
        Me.btnBrowseExport = New System.Windows.Forms.Button
        Me.txtExportLocation = New DrateTix.FMerge_TextBox
        Me.BtnLoad = New System.Windows.Forms.Button
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnBrowseImport = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel1.SuspendLayout()
        CType(Me.dgExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.Silver
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 72
        Me.LineShape1.X2 = 832
        Me.LineShape1.Y1 = 91
        Me.LineShape1.Y2 = 91
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Controls.Add(Me.cboAccCodeInterval)
        Me.BlendPanel1.Controls.Add(Me.dgExcel)
        Me.BlendPanel1.Controls.Add(Me.Label1)
        Me.BlendPanel1.Controls.Add(Me.chkShowE)
        Me.BlendPanel1.Controls.Add(Me.chkOverWrite)
        Me.BlendPanel1.Controls.Add(Me.txtL4Range)
        Me.BlendPanel1.Controls.Add(Me.Label2)
        Me.BlendPanel1.Controls.Add(Me.chkShowAll)
        Me.BlendPanel1.Controls.Add(Me.cboFilterEntity)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Panel1)
        Me.BlendPanel1.Controls.Add(Me.ShapeContainer1)
        Me.BlendPanel1.Location = New System.Drawing.Point(-2, -2)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(898, 542)
        Me.BlendPanel1.TabIndex = 1
        '
        'cboAccCodeInterval
        '
        Me.cboAccCodeInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAccCodeInterval.FormattingEnabled = True
        Me.cboAccCodeInterval.Items.AddRange(New Object() {"3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.cboAccCodeInterval.Location = New System.Drawing.Point(843, 100)
        Me.cboAccCodeInterval.Name = "cboAccCodeInterval"
        Me.cboAccCodeInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAccCodeInterval.Size = New System.Drawing.Size(40, 21)
        Me.cboAccCodeInterval.TabIndex = 252
        Me.cboAccCodeInterval.Tag = ""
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
        Me.dgExcel.Location = New System.Drawing.Point(2, 122)
        Me.dgExcel.MultiSelect = False
        Me.dgExcel.Name = "dgExcel"
        Me.dgExcel.Size = New System.Drawing.Size(884, 420)
        Me.dgExcel.TabIndex = 225
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 15)
        Me.Label1.TabIndex = 220
        Me.Label1.Text = "Export Location : "
        '
        'chkShowE
        '
        Me.chkShowE.AutoSize = True
        Me.chkShowE.BackColor = System.Drawing.Color.Transparent
        Me.chkShowE.Location = New System.Drawing.Point(7, 104)
        Me.chkShowE.Name = "chkShowE"
        Me.chkShowE.Size = New System.Drawing.Size(160, 17)
        Me.chkShowE.TabIndex = 251
        Me.chkShowE.Text = "Show Incorrect Record Only"
        Me.chkShowE.UseVisualStyleBackColor = False
        '
        'chkOverWrite
        '
        Me.chkOverWrite.AutoSize = True
        Me.chkOverWrite.BackColor = System.Drawing.Color.Transparent
        Me.chkOverWrite.Location = New System.Drawing.Point(812, 146)
        Me.chkOverWrite.Name = "chkOverWrite"
        Me.chkOverWrite.Size = New System.Drawing.Size(71, 17)
        Me.chkOverWrite.TabIndex = 250
        Me.chkOverWrite.Text = "Overwrite"
        Me.chkOverWrite.UseVisualStyleBackColor = False
        Me.chkOverWrite.Visible = False
        '
        'txtL4Range
        '
        Me.txtL4Range.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtL4Range.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtL4Range.DecimalPoint = 0
        Me.txtL4Range.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtL4Range.Location = New System.Drawing.Point(757, 142)
        Me.txtL4Range.MaxLength = 3
        Me.txtL4Range.Name = "txtL4Range"
        Me.txtL4Range.Size = New System.Drawing.Size(37, 21)
        Me.txtL4Range.TabIndex = 249
        Me.txtL4Range.Text = "3"
        Me.txtL4Range.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtL4Range.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(704, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 15)
        Me.Label2.TabIndex = 248
        Me.Label2.Text = "Account Code Interval : "
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Checked = True
        Me.chkShowAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAll.Location = New System.Drawing.Point(255, 124)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(116, 19)
        Me.chkShowAll.TabIndex = 246
        Me.chkShowAll.TabStop = False
        Me.chkShowAll.Text = "Show All Entities"
        Me.chkShowAll.UseVisualStyleBackColor = False
        Me.chkShowAll.Visible = False
        '
        'cboFilterEntity
        '
        Me.cboFilterEntity.AddFormDescription = "Entity"
        Me.cboFilterEntity.AddFormName = "M_Entity"
        Me.cboFilterEntity.AllowTextValidating = True
        Me.cboFilterEntity.assemblyName = "ObreRix"
        Me.cboFilterEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboFilterEntity.ConnectionString = Nothing
        Me.cboFilterEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFilterEntity.DecimalPoint = 0
        Me.cboFilterEntity.IncludeField = Nothing
        Me.cboFilterEntity.IncludeID = False
        Me.cboFilterEntity.Location = New System.Drawing.Point(54, 122)
        Me.cboFilterEntity.MaxLength = Nothing
        Me.cboFilterEntity.Name = "cboFilterEntity"
        Me.cboFilterEntity.OrderBy = Nothing
        Me.cboFilterEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFilterEntity.ReturnValue = Nothing
        Me.cboFilterEntity.RowsPerPage = 0
        Me.cboFilterEntity.SetQuerry = Nothing
        Me.cboFilterEntity.Size = New System.Drawing.Size(195, 21)
        Me.cboFilterEntity.StarRankingField = Nothing
        Me.cboFilterEntity.TabIndex = 245
        Me.cboFilterEntity.Visible = False
        Me.cboFilterEntity.WhereClause = Nothing
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 15)
        Me.Label4.TabIndex = 247
        Me.Label4.Text = "Entity"
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label5.Location = New System.Drawing.Point(4, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 15)
        Me.Label5.TabIndex = 223
        Me.Label5.Text = "Details"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.chkImportExsiting)
        Me.Panel1.Controls.Add(Me.btnBrowseExport)
        Me.Panel1.Controls.Add(Me.txtExportLocation)
        Me.Panel1.Controls.Add(Me.BtnLoad)
        Me.Panel1.Controls.Add(Me.tlbBsForm)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.btnBrowseImport)
        Me.Panel1.Controls.Add(Me.txtImportLocation)
        Me.Panel1.Location = New System.Drawing.Point(0, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(898, 83)
        Me.Panel1.TabIndex = 220
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rdnExport)
        Me.Panel2.Controls.Add(Me.rdnImport)
        Me.Panel2.Location = New System.Drawing.Point(12, 30)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(182, 21)
        Me.Panel2.TabIndex = 223
        '
        'rdnExport
        '
        Me.rdnExport.AutoSize = True
        Me.rdnExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.rdnExport.Location = New System.Drawing.Point(69, 1)
        Me.rdnExport.Name = "rdnExport"
        Me.rdnExport.Size = New System.Drawing.Size(60, 19)
        Me.rdnExport.TabIndex = 3
        Me.rdnExport.Text = "Export"
        Me.rdnExport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdnExport.UseVisualStyleBackColor = True
        '
        'rdnImport
        '
        Me.rdnImport.AutoSize = True
        Me.rdnImport.Checked = True
        Me.rdnImport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.rdnImport.Location = New System.Drawing.Point(3, 1)
        Me.rdnImport.Name = "rdnImport"
        Me.rdnImport.Size = New System.Drawing.Size(60, 19)
        Me.rdnImport.TabIndex = 2
        Me.rdnImport.TabStop = True
        Me.rdnImport.Text = "Import"
        Me.rdnImport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdnImport.UseVisualStyleBackColor = True
        '
        'chkImportExsiting
        '
        Me.chkImportExsiting.AutoSize = True
        Me.chkImportExsiting.Location = New System.Drawing.Point(771, 59)
        Me.chkImportExsiting.Name = "chkImportExsiting"
        Me.chkImportExsiting.Size = New System.Drawing.Size(115, 17)
        Me.chkImportExsiting.TabIndex = 222
        Me.chkImportExsiting.Text = "Use Imported Data"
        Me.chkImportExsiting.UseVisualStyleBackColor = True
        Me.chkImportExsiting.Visible = False
        '
        'btnBrowseExport
        '
        Me.btnBrowseExport.Location = New System.Drawing.Point(533, 53)
        Me.btnBrowseExport.Name = "btnBrowseExport"
        Me.btnBrowseExport.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseExport.TabIndex = 219
        Me.btnBrowseExport.Text = "..."
        Me.btnBrowseExport.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Location = New System.Drawing.Point(118, 54)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.ReadOnly = True
        Me.txtExportLocation.Size = New System.Drawing.Size(415, 20)
        Me.txtExportLocation.TabIndex = 218
        '
        'BtnLoad
        '
        Me.BtnLoad.Location = New System.Drawing.Point(568, 53)
        Me.BtnLoad.Name = "BtnLoad"
        Me.BtnLoad.Size = New System.Drawing.Size(75, 23)
        Me.BtnLoad.TabIndex = 6
        Me.BtnLoad.Text = "Load"
        Me.BtnLoad.UseVisualStyleBackColor = True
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
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(898, 25)
        Me.tlbBsForm.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 15)
        Me.Label3.TabIndex = 216
        Me.Label3.Text = "Default Directory : "
        '
        'btnBrowseImport
        '
        Me.btnBrowseImport.Location = New System.Drawing.Point(533, 53)
        Me.btnBrowseImport.Name = "btnBrowseImport"
        Me.btnBrowseImport.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseImport.TabIndex = 3
        Me.btnBrowseImport.Text = "..."
        Me.btnBrowseImport.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(118, 54)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(415, 20)
        Me.txtImportLocation.TabIndex = 2
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(898, 542)
        Me.ShapeContainer1.TabIndex = 224
        Me.ShapeContainer1.TabStop = False
        '
        'Trx_Level4Automation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(893, 539)
        Me.Controls.Add(Me.BlendPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Trx_Level4Automation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Level 4 Automation"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        CType(Me.dgExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents txtL4Range As DrateTix.FMerge_NumberBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboFilterEntity As DrateTix.FMerge_LookUp
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgExcel As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkImportExsiting As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseExport As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents BtnLoad As System.Windows.Forms.Button
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseImport As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkOverWrite As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowE As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rdnExport As System.Windows.Forms.RadioButton
    Friend WithEvents rdnImport As System.Windows.Forms.RadioButton
    Friend WithEvents cboAccCodeInterval As System.Windows.Forms.ComboBox
End Class
