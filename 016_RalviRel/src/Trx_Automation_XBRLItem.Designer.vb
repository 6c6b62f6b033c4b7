<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Automation_XBRLItem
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
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.rbtnExport = New System.Windows.Forms.RadioButton
        Me.rbtnImport = New System.Windows.Forms.RadioButton
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtDefaultLoc = New DrateTix.FMerge_TextBox
        Me.lblLocation = New System.Windows.Forms.Label
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.txtFileName = New DrateTix.FMerge_TextBox
        Me.chkDefaultName = New System.Windows.Forms.CheckBox
        Me.lblFileName = New System.Windows.Forms.Label
        Me.pnlCheckBox = New System.Windows.Forms.Panel
        Me.pnlImport = New System.Windows.Forms.Panel
        Me.lblMethodPL = New System.Windows.Forms.Label
        Me.lblMethodBS = New System.Windows.Forms.Label
        Me.lblMethod = New System.Windows.Forms.Label
        Me.lblWSName = New System.Windows.Forms.Label
        Me.chkNTFS = New System.Windows.Forms.CheckBox
        Me.chkSOCIE = New System.Windows.Forms.CheckBox
        Me.lblSelectLine2 = New System.Windows.Forms.Label
        Me.lblSelectLine = New System.Windows.Forms.Label
        Me.lblSelect = New System.Windows.Forms.Label
        Me.chkBS = New System.Windows.Forms.CheckBox
        Me.chkIS = New System.Windows.Forms.CheckBox
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.chkOCI = New System.Windows.Forms.CheckBox
        Me.chkCF = New System.Windows.Forms.CheckBox
        Me.cboXBRLSet = New DrateTix.FMerge_LookUp
        Me.lblXBRLSet = New System.Windows.Forms.Label
        Me.chkWithRecord = New System.Windows.Forms.CheckBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlCheckBox.SuspendLayout()
        Me.pnlImport.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(594, 452)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(586, 426)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(586, 426)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.pnlCheckBox)
        Me.bpnlTabPage.Controls.Add(Me.cboXBRLSet)
        Me.bpnlTabPage.Controls.Add(Me.lblXBRLSet)
        Me.bpnlTabPage.Controls.Add(Me.txtFileName)
        Me.bpnlTabPage.Controls.Add(Me.chkDefaultName)
        Me.bpnlTabPage.Controls.Add(Me.lblFileName)
        Me.bpnlTabPage.Controls.Add(Me.ProgressBar)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.txtDefaultLoc)
        Me.bpnlTabPage.Controls.Add(Me.lblLocation)
        Me.bpnlTabPage.Controls.Add(Me.rbtnExport)
        Me.bpnlTabPage.Controls.Add(Me.rbtnImport)
        Me.bpnlTabPage.Controls.Add(Me.chkWithRecord)
        Me.bpnlTabPage.Size = New System.Drawing.Size(580, 420)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkWithRecord, 0)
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
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblXBRLSet, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboXBRLSet, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlCheckBox, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(580, 25)
        Me.tlbBsForm.TabIndex = 13
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(594, 452)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(580, 420)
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
        Me.btnBrowse.Location = New System.Drawing.Point(514, 80)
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
        Me.txtDefaultLoc.Location = New System.Drawing.Point(122, 82)
        Me.txtDefaultLoc.Name = "txtDefaultLoc"
        Me.txtDefaultLoc.ReadOnly = True
        Me.txtDefaultLoc.Size = New System.Drawing.Size(385, 20)
        Me.txtDefaultLoc.TabIndex = 6
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(11, 83)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(97, 15)
        Me.lblLocation.TabIndex = 5
        Me.lblLocation.Text = "Default Directory"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(19, 387)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(537, 23)
        Me.ProgressBar.TabIndex = 12
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(124, 110)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(326, 20)
        Me.txtFileName.TabIndex = 9
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultName.Location = New System.Drawing.Point(456, 112)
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
        Me.lblFileName.Location = New System.Drawing.Point(13, 113)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 8
        Me.lblFileName.Text = "File Name"
        '
        'pnlCheckBox
        '
        Me.pnlCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.pnlCheckBox.Controls.Add(Me.pnlImport)
        Me.pnlCheckBox.Location = New System.Drawing.Point(7, 108)
        Me.pnlCheckBox.Name = "pnlCheckBox"
        Me.pnlCheckBox.Size = New System.Drawing.Size(560, 273)
        Me.pnlCheckBox.TabIndex = 8
        '
        'pnlImport
        '
        Me.pnlImport.Controls.Add(Me.lblMethodPL)
        Me.pnlImport.Controls.Add(Me.lblMethodBS)
        Me.pnlImport.Controls.Add(Me.lblMethod)
        Me.pnlImport.Controls.Add(Me.lblWSName)
        Me.pnlImport.Controls.Add(Me.chkNTFS)
        Me.pnlImport.Controls.Add(Me.chkSOCIE)
        Me.pnlImport.Controls.Add(Me.lblSelectLine2)
        Me.pnlImport.Controls.Add(Me.lblSelectLine)
        Me.pnlImport.Controls.Add(Me.lblSelect)
        Me.pnlImport.Controls.Add(Me.chkBS)
        Me.pnlImport.Controls.Add(Me.chkIS)
        Me.pnlImport.Controls.Add(Me.chkAll)
        Me.pnlImport.Controls.Add(Me.chkOCI)
        Me.pnlImport.Controls.Add(Me.chkCF)
        Me.pnlImport.Location = New System.Drawing.Point(5, 5)
        Me.pnlImport.Name = "pnlImport"
        Me.pnlImport.Size = New System.Drawing.Size(539, 252)
        Me.pnlImport.TabIndex = 1
        '
        'lblMethodPL
        '
        Me.lblMethodPL.AutoSize = True
        Me.lblMethodPL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMethodPL.Location = New System.Drawing.Point(341, 122)
        Me.lblMethodPL.Name = "lblMethodPL"
        Me.lblMethodPL.Size = New System.Drawing.Size(119, 15)
        Me.lblMethodPL.TabIndex = 10
        Me.lblMethodPL.Text = "XXXXXXXXXXXXXX"
        '
        'lblMethodBS
        '
        Me.lblMethodBS.AutoSize = True
        Me.lblMethodBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMethodBS.Location = New System.Drawing.Point(341, 97)
        Me.lblMethodBS.Name = "lblMethodBS"
        Me.lblMethodBS.Size = New System.Drawing.Size(127, 15)
        Me.lblMethodBS.TabIndex = 8
        Me.lblMethodBS.Text = "XXXXXXXXXXXXXXX"
        '
        'lblMethod
        '
        Me.lblMethod.AutoSize = True
        Me.lblMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMethod.Location = New System.Drawing.Point(341, 73)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(152, 15)
        Me.lblMethod.TabIndex = 6
        Me.lblMethod.Text = "Method used for preparing"
        '
        'lblWSName
        '
        Me.lblWSName.AutoSize = True
        Me.lblWSName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblWSName.Location = New System.Drawing.Point(25, 73)
        Me.lblWSName.Name = "lblWSName"
        Me.lblWSName.Size = New System.Drawing.Size(277, 15)
        Me.lblWSName.TabIndex = 5
        Me.lblWSName.Text = "Taxonomy Item Data to import (Worksheet Name)"
        '
        'chkNTFS
        '
        Me.chkNTFS.AutoSize = True
        Me.chkNTFS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNTFS.Location = New System.Drawing.Point(25, 222)
        Me.chkNTFS.Name = "chkNTFS"
        Me.chkNTFS.Size = New System.Drawing.Size(226, 19)
        Me.chkNTFS.TabIndex = 14
        Me.chkNTFS.TabStop = False
        Me.chkNTFS.Text = "Notes to Financial Statement (Notes)"
        Me.chkNTFS.UseVisualStyleBackColor = True
        '
        'chkSOCIE
        '
        Me.chkSOCIE.AutoSize = True
        Me.chkSOCIE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSOCIE.Location = New System.Drawing.Point(25, 197)
        Me.chkSOCIE.Name = "chkSOCIE"
        Me.chkSOCIE.Size = New System.Drawing.Size(243, 19)
        Me.chkSOCIE.TabIndex = 13
        Me.chkSOCIE.TabStop = False
        Me.chkSOCIE.Text = "Statement of Changes in Equity (SOCIE)"
        Me.chkSOCIE.UseVisualStyleBackColor = True
        '
        'lblSelectLine2
        '
        Me.lblSelectLine2.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectLine2.Location = New System.Drawing.Point(4, 55)
        Me.lblSelectLine2.Name = "lblSelectLine2"
        Me.lblSelectLine2.Size = New System.Drawing.Size(528, 14)
        Me.lblSelectLine2.TabIndex = 4
        Me.lblSelectLine2.Text = "______________________________________________________________________________________________________"
        '
        'lblSelectLine
        '
        Me.lblSelectLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectLine.Location = New System.Drawing.Point(129, 8)
        Me.lblSelectLine.Name = "lblSelectLine"
        Me.lblSelectLine.Size = New System.Drawing.Size(403, 14)
        Me.lblSelectLine.TabIndex = 2
        Me.lblSelectLine.Text = "_________________________________________________________________________________"
        '
        'lblSelect
        '
        Me.lblSelect.AutoSize = True
        Me.lblSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelect.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelect.Location = New System.Drawing.Point(4, 11)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(119, 13)
        Me.lblSelect.TabIndex = 1
        Me.lblSelect.Text = "Select Import Fields"
        '
        'chkBS
        '
        Me.chkBS.AutoSize = True
        Me.chkBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBS.Location = New System.Drawing.Point(25, 97)
        Me.chkBS.Name = "chkBS"
        Me.chkBS.Size = New System.Drawing.Size(223, 19)
        Me.chkBS.TabIndex = 7
        Me.chkBS.TabStop = False
        Me.chkBS.Text = "Financial Position (SOFP-CuNonCu)"
        Me.chkBS.UseVisualStyleBackColor = True
        '
        'chkIS
        '
        Me.chkIS.AutoSize = True
        Me.chkIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIS.Location = New System.Drawing.Point(25, 122)
        Me.chkIS.Name = "chkIS"
        Me.chkIS.Size = New System.Drawing.Size(191, 19)
        Me.chkIS.TabIndex = 9
        Me.chkIS.TabStop = False
        Me.chkIS.Text = "Profit or Loss (SOPL-Function)"
        Me.chkIS.UseVisualStyleBackColor = True
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAll.Location = New System.Drawing.Point(25, 36)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(76, 19)
        Me.chkAll.TabIndex = 3
        Me.chkAll.TabStop = False
        Me.chkAll.Text = "Select All"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'chkOCI
        '
        Me.chkOCI.AutoSize = True
        Me.chkOCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOCI.Location = New System.Drawing.Point(25, 147)
        Me.chkOCI.Name = "chkOCI"
        Me.chkOCI.Size = New System.Drawing.Size(267, 19)
        Me.chkOCI.TabIndex = 11
        Me.chkOCI.TabStop = False
        Me.chkOCI.Text = "Statement of Comprehensive Income (SOCI)"
        Me.chkOCI.UseVisualStyleBackColor = True
        '
        'chkCF
        '
        Me.chkCF.AutoSize = True
        Me.chkCF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCF.Location = New System.Drawing.Point(25, 172)
        Me.chkCF.Name = "chkCF"
        Me.chkCF.Size = New System.Drawing.Size(204, 19)
        Me.chkCF.TabIndex = 12
        Me.chkCF.TabStop = False
        Me.chkCF.Text = "Statement of Cash Flows (SOCF)"
        Me.chkCF.UseVisualStyleBackColor = True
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
        'chkWithRecord
        '
        Me.chkWithRecord.AutoSize = True
        Me.chkWithRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWithRecord.Location = New System.Drawing.Point(16, 136)
        Me.chkWithRecord.Name = "chkWithRecord"
        Me.chkWithRecord.Size = New System.Drawing.Size(149, 19)
        Me.chkWithRecord.TabIndex = 11
        Me.chkWithRecord.Text = "Include existing record"
        Me.chkWithRecord.UseVisualStyleBackColor = True
        '
        'Trx_Automation_XBRLItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 452)
        Me.Name = "Trx_Automation_XBRLItem"
        Me.Text = "Trx_Automation_XBRLItem"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.pnlCheckBox.ResumeLayout(False)
        Me.pnlImport.ResumeLayout(False)
        Me.pnlImport.PerformLayout()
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
    Friend WithEvents cboXBRLSet As DrateTix.FMerge_LookUp
    Friend WithEvents lblXBRLSet As System.Windows.Forms.Label
    Friend WithEvents chkWithRecord As System.Windows.Forms.CheckBox
    Friend WithEvents pnlImport As System.Windows.Forms.Panel
    Friend WithEvents lblSelectLine2 As System.Windows.Forms.Label
    Friend WithEvents lblSelectLine As System.Windows.Forms.Label
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Public WithEvents chkBS As System.Windows.Forms.CheckBox
    Public WithEvents chkIS As System.Windows.Forms.CheckBox
    Public WithEvents chkAll As System.Windows.Forms.CheckBox
    Public WithEvents chkOCI As System.Windows.Forms.CheckBox
    Public WithEvents chkCF As System.Windows.Forms.CheckBox
    Public WithEvents chkNTFS As System.Windows.Forms.CheckBox
    Public WithEvents chkSOCIE As System.Windows.Forms.CheckBox
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents lblWSName As System.Windows.Forms.Label
    Friend WithEvents lblMethodPL As System.Windows.Forms.Label
    Friend WithEvents lblMethodBS As System.Windows.Forms.Label
End Class
