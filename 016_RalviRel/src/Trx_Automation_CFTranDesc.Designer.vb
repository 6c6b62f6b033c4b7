<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Automation_CFTranDesc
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
        Me.chkAsignSubCat = New System.Windows.Forms.CheckBox
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.chkCFTranDesc = New System.Windows.Forms.CheckBox
        Me.lblSelectLine = New System.Windows.Forms.Label
        Me.lblSelect = New System.Windows.Forms.Label
        Me.chkSubCat = New System.Windows.Forms.CheckBox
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
        Me.tabInfomation.Size = New System.Drawing.Size(574, 312)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(566, 286)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(566, 286)
        '
        'bpnlTabPage
        '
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
        Me.bpnlTabPage.Size = New System.Drawing.Size(560, 280)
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
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(560, 25)
        Me.tlbBsForm.TabIndex = 10
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(574, 312)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(560, 280)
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
        Me.btnBrowse.Location = New System.Drawing.Point(514, 55)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtDefaultLoc
        '
        Me.txtDefaultLoc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDefaultLoc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDefaultLoc.Enabled = False
        Me.txtDefaultLoc.Location = New System.Drawing.Point(122, 57)
        Me.txtDefaultLoc.Name = "txtDefaultLoc"
        Me.txtDefaultLoc.ReadOnly = True
        Me.txtDefaultLoc.Size = New System.Drawing.Size(385, 20)
        Me.txtDefaultLoc.TabIndex = 4
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(11, 58)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(97, 15)
        Me.lblLocation.TabIndex = 3
        Me.lblLocation.Text = "Default Directory"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(14, 249)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(525, 23)
        Me.ProgressBar.TabIndex = 9
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(124, 85)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(326, 20)
        Me.txtFileName.TabIndex = 7
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultName.Location = New System.Drawing.Point(456, 85)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(65, 19)
        Me.chkDefaultName.TabIndex = 8
        Me.chkDefaultName.TabStop = False
        Me.chkDefaultName.Text = "Default"
        Me.chkDefaultName.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(13, 84)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 6
        Me.lblFileName.Text = "File Name"
        '
        'pnlCheckBox
        '
        Me.pnlCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.pnlCheckBox.Controls.Add(Me.chkAsignSubCat)
        Me.pnlCheckBox.Controls.Add(Me.chkAll)
        Me.pnlCheckBox.Controls.Add(Me.chkCFTranDesc)
        Me.pnlCheckBox.Controls.Add(Me.lblSelectLine)
        Me.pnlCheckBox.Controls.Add(Me.lblSelect)
        Me.pnlCheckBox.Controls.Add(Me.chkSubCat)
        Me.pnlCheckBox.Location = New System.Drawing.Point(7, 82)
        Me.pnlCheckBox.Name = "pnlCheckBox"
        Me.pnlCheckBox.Size = New System.Drawing.Size(540, 161)
        Me.pnlCheckBox.TabIndex = 14
        '
        'chkAsignSubCat
        '
        Me.chkAsignSubCat.AutoSize = True
        Me.chkAsignSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAsignSubCat.Location = New System.Drawing.Point(60, 112)
        Me.chkAsignSubCat.Name = "chkAsignSubCat"
        Me.chkAsignSubCat.Size = New System.Drawing.Size(319, 19)
        Me.chkAsignSubCat.TabIndex = 6
        Me.chkAsignSubCat.TabStop = False
        Me.chkAsignSubCat.Text = "Assign CF Transaction Description to CF Sub Category"
        Me.chkAsignSubCat.UseVisualStyleBackColor = True
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAll.Location = New System.Drawing.Point(27, 29)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(76, 19)
        Me.chkAll.TabIndex = 3
        Me.chkAll.TabStop = False
        Me.chkAll.Text = "Select All"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'chkCFTranDesc
        '
        Me.chkCFTranDesc.AutoSize = True
        Me.chkCFTranDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCFTranDesc.Location = New System.Drawing.Point(60, 62)
        Me.chkCFTranDesc.Name = "chkCFTranDesc"
        Me.chkCFTranDesc.Size = New System.Drawing.Size(174, 19)
        Me.chkCFTranDesc.TabIndex = 4
        Me.chkCFTranDesc.TabStop = False
        Me.chkCFTranDesc.Text = "Add Cash Flow Transaction"
        Me.chkCFTranDesc.UseVisualStyleBackColor = True
        '
        'lblSelectLine
        '
        Me.lblSelectLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectLine.Location = New System.Drawing.Point(127, 2)
        Me.lblSelectLine.Name = "lblSelectLine"
        Me.lblSelectLine.Size = New System.Drawing.Size(394, 15)
        Me.lblSelectLine.TabIndex = 2
        Me.lblSelectLine.Text = "_______________________________________________________________________________" & _
            "_________________"
        '
        'lblSelect
        '
        Me.lblSelect.AutoSize = True
        Me.lblSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelect.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelect.Location = New System.Drawing.Point(6, 5)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(115, 13)
        Me.lblSelect.TabIndex = 1
        Me.lblSelect.Text = "Please Import Field"
        '
        'chkSubCat
        '
        Me.chkSubCat.AutoSize = True
        Me.chkSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubCat.Location = New System.Drawing.Point(60, 87)
        Me.chkSubCat.Name = "chkSubCat"
        Me.chkSubCat.Size = New System.Drawing.Size(183, 19)
        Me.chkSubCat.TabIndex = 5
        Me.chkSubCat.TabStop = False
        Me.chkSubCat.Text = "Add Cash Flow Sub Category"
        Me.chkSubCat.UseVisualStyleBackColor = True
        '
        'Trx_Automation_CFTranDesc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(574, 312)
        Me.Name = "Trx_Automation_CFTranDesc"
        Me.Text = "Trx_Automation_CFTranDesc"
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
    Friend WithEvents lblSelectLine As System.Windows.Forms.Label
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Public WithEvents chkSubCat As System.Windows.Forms.CheckBox
    Public WithEvents chkCFTranDesc As System.Windows.Forms.CheckBox
    Public WithEvents chkAll As System.Windows.Forms.CheckBox
    Public WithEvents chkAsignSubCat As System.Windows.Forms.CheckBox
End Class
