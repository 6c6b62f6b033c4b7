<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Automation_XBRLCOA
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
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.rbtnExport = New System.Windows.Forms.RadioButton()
        Me.rbtnImport = New System.Windows.Forms.RadioButton()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtDefaultLoc = New DrateTix.FMerge_TextBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.txtFileName = New DrateTix.FMerge_TextBox()
        Me.chkDefaultName = New System.Windows.Forms.CheckBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.pnlCheckBox = New System.Windows.Forms.Panel()
        Me.chkAllowReimport = New System.Windows.Forms.CheckBox()
        Me.cboXBRLSet = New DrateTix.FMerge_LookUp()
        Me.lblXBRLSet = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlCheckBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(574, 297)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(566, 271)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboXBRLSet)
        Me.bpnlTabPage.Controls.Add(Me.lblXBRLSet)
        Me.bpnlTabPage.Controls.Add(Me.pnlCheckBox)
        Me.bpnlTabPage.Controls.Add(Me.txtFileName)
        Me.bpnlTabPage.Controls.Add(Me.chkDefaultName)
        Me.bpnlTabPage.Controls.Add(Me.lblFileName)
        Me.bpnlTabPage.Controls.Add(Me.ProgressBar)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.txtDefaultLoc)
        Me.bpnlTabPage.Controls.Add(Me.lblLocation)
        Me.bpnlTabPage.Controls.Add(Me.rbtnExport)
        Me.bpnlTabPage.Controls.Add(Me.rbtnImport)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnImport, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnExport, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDefaultLoc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ProgressBar, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDefaultName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlCheckBox, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblXBRLSet, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboXBRLSet, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.TabIndex = 13
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(574, 297)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(560, 265)
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'rbtnExport
        '
        Me.rbtnExport.AutoSize = True
        Me.rbtnExport.Location = New System.Drawing.Point(83, 33)
        Me.rbtnExport.Name = "rbtnExport"
        Me.rbtnExport.Size = New System.Drawing.Size(55, 17)
        Me.rbtnExport.TabIndex = 2
        Me.rbtnExport.Text = "Export"
        Me.rbtnExport.UseVisualStyleBackColor = True
        '
        'rbtnImport
        '
        Me.rbtnImport.AutoSize = True
        Me.rbtnImport.Location = New System.Drawing.Point(14, 33)
        Me.rbtnImport.Name = "rbtnImport"
        Me.rbtnImport.Size = New System.Drawing.Size(54, 17)
        Me.rbtnImport.TabIndex = 1
        Me.rbtnImport.Text = "Import"
        Me.rbtnImport.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(514, 81)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 7
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtDefaultLoc
        '
        Me.txtDefaultLoc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDefaultLoc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDefaultLoc.Enabled = False
        Me.txtDefaultLoc.Location = New System.Drawing.Point(122, 83)
        Me.txtDefaultLoc.Name = "txtDefaultLoc"
        Me.txtDefaultLoc.ReadOnly = True
        Me.txtDefaultLoc.Size = New System.Drawing.Size(385, 20)
        Me.txtDefaultLoc.TabIndex = 6
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(11, 84)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(97, 15)
        Me.lblLocation.TabIndex = 5
        Me.lblLocation.Text = "Default Directory"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(14, 226)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(525, 23)
        Me.ProgressBar.TabIndex = 12
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(122, 111)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(326, 20)
        Me.txtFileName.TabIndex = 9
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultName.Location = New System.Drawing.Point(456, 111)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(65, 19)
        Me.chkDefaultName.TabIndex = 10
        Me.chkDefaultName.TabStop = False
        Me.chkDefaultName.Text = "Default"
        Me.chkDefaultName.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(11, 113)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 8
        Me.lblFileName.Text = "File Name"
        '
        'pnlCheckBox
        '
        Me.pnlCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.pnlCheckBox.Controls.Add(Me.chkAllowReimport)
        Me.pnlCheckBox.Location = New System.Drawing.Point(7, 109)
        Me.pnlCheckBox.Name = "pnlCheckBox"
        Me.pnlCheckBox.Size = New System.Drawing.Size(540, 110)
        Me.pnlCheckBox.TabIndex = 11
        '
        'chkAllowReimport
        '
        Me.chkAllowReimport.AutoSize = True
        Me.chkAllowReimport.Location = New System.Drawing.Point(7, 6)
        Me.chkAllowReimport.Name = "chkAllowReimport"
        Me.chkAllowReimport.Size = New System.Drawing.Size(147, 17)
        Me.chkAllowReimport.TabIndex = 1
        Me.chkAllowReimport.Text = "Overwrite existing records"
        Me.chkAllowReimport.UseVisualStyleBackColor = True
        '
        'cboXBRLSet
        '
        Me.cboXBRLSet.AddFormDescription = "XBRL Set Setup"
        Me.cboXBRLSet.AddFormName = "M_XBRL_Set"
        Me.cboXBRLSet.AllowTextValidating = True
        Me.cboXBRLSet.assemblyName = "ValsaNo"
        Me.cboXBRLSet.BackColor = System.Drawing.Color.Transparent
        Me.cboXBRLSet.ConnectionString = Nothing
        Me.cboXBRLSet.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboXBRLSet.DecimalPoint = 0
        Me.cboXBRLSet.IncludeField = Nothing
        Me.cboXBRLSet.IncludeID = False
        Me.cboXBRLSet.Location = New System.Drawing.Point(122, 56)
        Me.cboXBRLSet.LookupDataBinding = Nothing
        Me.cboXBRLSet.MaxLength = Nothing
        Me.cboXBRLSet.Name = "cboXBRLSet"
        Me.cboXBRLSet.OrderBy = Nothing
        Me.cboXBRLSet.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboXBRLSet.ReturnValue = Nothing
        Me.cboXBRLSet.RowsPerPage = 0
        Me.cboXBRLSet.SetQuerry = Nothing
        Me.cboXBRLSet.Size = New System.Drawing.Size(385, 21)
        Me.cboXBRLSet.StarRankingField = Nothing
        Me.cboXBRLSet.TabIndex = 4
        Me.cboXBRLSet.WhereClause = Nothing
        '
        'lblXBRLSet
        '
        Me.lblXBRLSet.AutoSize = True
        Me.lblXBRLSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblXBRLSet.Location = New System.Drawing.Point(11, 59)
        Me.lblXBRLSet.Name = "lblXBRLSet"
        Me.lblXBRLSet.Size = New System.Drawing.Size(60, 15)
        Me.lblXBRLSet.TabIndex = 3
        Me.lblXBRLSet.Text = "XBRL Set"
        '
        'Trx_Automation_XBRLCOA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(574, 297)
        Me.Name = "Trx_Automation_XBRLCOA"
        Me.Text = "Trx_Automation_XBRLCOA"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.pnlCheckBox.ResumeLayout(False)
        Me.pnlCheckBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents rbtnExport As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnImport As System.Windows.Forms.RadioButton
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDefaultLoc As DrateTix.FMerge_TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents chkDefaultName As System.Windows.Forms.CheckBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents pnlCheckBox As System.Windows.Forms.Panel
    Friend WithEvents chkAllowReimport As System.Windows.Forms.CheckBox
    Friend WithEvents cboXBRLSet As DrateTix.FMerge_LookUp
    Friend WithEvents lblXBRLSet As System.Windows.Forms.Label
End Class
