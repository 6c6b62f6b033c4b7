<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_ImpExp_AdvInterCo_TELNODOR
    Inherits DrateTix.bsFormSingle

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
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.txtDefaultLoc = New DrateTix.FMerge_TextBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.rbtnExport = New System.Windows.Forms.RadioButton()
        Me.rbtnImport = New System.Windows.Forms.RadioButton()
        Me.txtFileName = New DrateTix.FMerge_TextBox()
        Me.chkDefaultName = New System.Windows.Forms.CheckBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.chkWithRecord = New System.Windows.Forms.CheckBox()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.pnlCheckBox = New System.Windows.Forms.Panel()
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlCheckBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.pnlCheckBox)
        Me.bpnlBsForm.Controls.Add(Me.chkWithRecord)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.txtFileName)
        Me.bpnlBsForm.Controls.Add(Me.chkDefaultName)
        Me.bpnlBsForm.Controls.Add(Me.lblFileName)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.ProgressBar)
        Me.bpnlBsForm.Controls.Add(Me.txtDefaultLoc)
        Me.bpnlBsForm.Controls.Add(Me.lblLocation)
        Me.bpnlBsForm.Controls.Add(Me.rbtnExport)
        Me.bpnlBsForm.Controls.Add(Me.rbtnImport)
        Me.bpnlBsForm.Size = New System.Drawing.Size(569, 242)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnImport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnExport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtDefaultLoc, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.ProgressBar, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkDefaultName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkWithRecord, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.pnlCheckBox, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(569, 25)
        Me.tlbBsForm.TabIndex = 24
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(499, 60)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(23, 207)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(514, 23)
        Me.ProgressBar.TabIndex = 23
        '
        'txtDefaultLoc
        '
        Me.txtDefaultLoc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDefaultLoc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDefaultLoc.Enabled = False
        Me.txtDefaultLoc.Location = New System.Drawing.Point(132, 62)
        Me.txtDefaultLoc.Name = "txtDefaultLoc"
        Me.txtDefaultLoc.ReadOnly = True
        Me.txtDefaultLoc.Size = New System.Drawing.Size(360, 20)
        Me.txtDefaultLoc.TabIndex = 4
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(21, 63)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(97, 15)
        Me.lblLocation.TabIndex = 3
        Me.lblLocation.Text = "Default Directory"
        '
        'rbtnExport
        '
        Me.rbtnExport.AutoSize = True
        Me.rbtnExport.BackColor = System.Drawing.Color.Transparent
        Me.rbtnExport.Location = New System.Drawing.Point(93, 38)
        Me.rbtnExport.Name = "rbtnExport"
        Me.rbtnExport.Size = New System.Drawing.Size(55, 17)
        Me.rbtnExport.TabIndex = 2
        Me.rbtnExport.Text = "Export"
        Me.rbtnExport.UseVisualStyleBackColor = False
        '
        'rbtnImport
        '
        Me.rbtnImport.AutoSize = True
        Me.rbtnImport.BackColor = System.Drawing.Color.Transparent
        Me.rbtnImport.Location = New System.Drawing.Point(24, 38)
        Me.rbtnImport.Name = "rbtnImport"
        Me.rbtnImport.Size = New System.Drawing.Size(54, 17)
        Me.rbtnImport.TabIndex = 1
        Me.rbtnImport.Text = "Import"
        Me.rbtnImport.UseVisualStyleBackColor = False
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(132, 88)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(326, 20)
        Me.txtFileName.TabIndex = 7
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultName.Location = New System.Drawing.Point(464, 88)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(65, 19)
        Me.chkDefaultName.TabIndex = 8
        Me.chkDefaultName.TabStop = False
        Me.chkDefaultName.Text = "Default"
        Me.chkDefaultName.UseVisualStyleBackColor = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(21, 87)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 6
        Me.lblFileName.Text = "File Name"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'chkWithRecord
        '
        Me.chkWithRecord.AutoSize = True
        Me.chkWithRecord.BackColor = System.Drawing.Color.Transparent
        Me.chkWithRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWithRecord.Location = New System.Drawing.Point(24, 143)
        Me.chkWithRecord.Name = "chkWithRecord"
        Me.chkWithRecord.Size = New System.Drawing.Size(149, 19)
        Me.chkWithRecord.TabIndex = 11
        Me.chkWithRecord.Text = "Include existing record"
        Me.chkWithRecord.UseVisualStyleBackColor = False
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(132, 114)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(170, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 10
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(21, 114)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 9
        Me.lblFromPeriod.Text = "Period"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(120, 3)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 2
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(9, 6)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 1
        Me.lblPeriod.Text = "Period"
        '
        'pnlCheckBox
        '
        Me.pnlCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.pnlCheckBox.Controls.Add(Me.lblPeriod)
        Me.pnlCheckBox.Controls.Add(Me.cboPeriod)
        Me.pnlCheckBox.Location = New System.Drawing.Point(12, 85)
        Me.pnlCheckBox.Name = "pnlCheckBox"
        Me.pnlCheckBox.Size = New System.Drawing.Size(535, 109)
        Me.pnlCheckBox.TabIndex = 9
        '
        'Trx_ImpExp_AdvInterCo_TELNODOR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(569, 242)
        Me.Name = "Trx_ImpExp_AdvInterCo_TELNODOR"
        Me.Text = "Trx_ImpExp_AdvInterCo_TELNODOR"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.pnlCheckBox.ResumeLayout(False)
        Me.pnlCheckBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents txtDefaultLoc As DrateTix.FMerge_TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents rbtnExport As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnImport As System.Windows.Forms.RadioButton
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents chkDefaultName As System.Windows.Forms.CheckBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkWithRecord As System.Windows.Forms.CheckBox
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents pnlCheckBox As System.Windows.Forms.Panel
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
End Class
