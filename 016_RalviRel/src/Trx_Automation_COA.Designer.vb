<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Automation_COA
    Inherits bsForm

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
        Me.rbtnExport = New System.Windows.Forms.RadioButton
        Me.rbtnImport = New System.Windows.Forms.RadioButton
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtDefaultLoc = New DrateTix.FMerge_TextBox
        Me.lblLocation = New System.Windows.Forms.Label
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.chkDefaultName = New System.Windows.Forms.CheckBox
        Me.lblFileName = New System.Windows.Forms.Label
        Me.txtFileName = New DrateTix.FMerge_TextBox
        Me.pnlCheckBox = New System.Windows.Forms.Panel
        Me.lblSelectLine2 = New System.Windows.Forms.Label
        Me.lblSelectLine = New System.Windows.Forms.Label
        Me.lblSelect = New System.Windows.Forms.Label
        Me.chkL2Code = New System.Windows.Forms.CheckBox
        Me.chkL3Code = New System.Windows.Forms.CheckBox
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.chkL4Code = New System.Windows.Forms.CheckBox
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
        Me.tabInfomation.Size = New System.Drawing.Size(557, 352)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(549, 326)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(549, 326)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.pnlCheckBox)
        Me.bpnlTabPage.Controls.Add(Me.txtFileName)
        Me.bpnlTabPage.Controls.Add(Me.chkDefaultName)
        Me.bpnlTabPage.Controls.Add(Me.lblFileName)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.ProgressBar)
        Me.bpnlTabPage.Controls.Add(Me.txtDefaultLoc)
        Me.bpnlTabPage.Controls.Add(Me.lblLocation)
        Me.bpnlTabPage.Controls.Add(Me.rbtnExport)
        Me.bpnlTabPage.Controls.Add(Me.rbtnImport)
        Me.bpnlTabPage.Size = New System.Drawing.Size(543, 320)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnImport, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnExport, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDefaultLoc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ProgressBar, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDefaultName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtFileName, 0)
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
        Me.tlbBsForm.Size = New System.Drawing.Size(543, 25)
        Me.tlbBsForm.TabIndex = 8
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(557, 352)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(543, 320)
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
        Me.btnBrowse.Location = New System.Drawing.Point(489, 55)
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
        Me.txtDefaultLoc.Size = New System.Drawing.Size(360, 20)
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
        Me.ProgressBar.Location = New System.Drawing.Point(13, 286)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(514, 23)
        Me.ProgressBar.TabIndex = 7
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultName.Location = New System.Drawing.Point(454, 85)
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
        Me.lblFileName.Location = New System.Drawing.Point(11, 84)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 6
        Me.lblFileName.Text = "File Name"
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(122, 85)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(326, 20)
        Me.txtFileName.TabIndex = 7
        '
        'pnlCheckBox
        '
        Me.pnlCheckBox.BackColor = System.Drawing.Color.Transparent
        Me.pnlCheckBox.Controls.Add(Me.lblSelectLine2)
        Me.pnlCheckBox.Controls.Add(Me.lblSelectLine)
        Me.pnlCheckBox.Controls.Add(Me.lblSelect)
        Me.pnlCheckBox.Controls.Add(Me.chkL2Code)
        Me.pnlCheckBox.Controls.Add(Me.chkL3Code)
        Me.pnlCheckBox.Controls.Add(Me.chkAll)
        Me.pnlCheckBox.Controls.Add(Me.chkL4Code)
        Me.pnlCheckBox.Controls.Add(Me.chkSubCat)
        Me.pnlCheckBox.Location = New System.Drawing.Point(5, 83)
        Me.pnlCheckBox.Name = "pnlCheckBox"
        Me.pnlCheckBox.Size = New System.Drawing.Size(529, 192)
        Me.pnlCheckBox.TabIndex = 12
        '
        'lblSelectLine2
        '
        Me.lblSelectLine2.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectLine2.Location = New System.Drawing.Point(6, 51)
        Me.lblSelectLine2.Name = "lblSelectLine2"
        Me.lblSelectLine2.Size = New System.Drawing.Size(516, 14)
        Me.lblSelectLine2.TabIndex = 4
        Me.lblSelectLine2.Text = "______________________________________________________________________________________________"
        '
        'lblSelectLine
        '
        Me.lblSelectLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectLine.Location = New System.Drawing.Point(131, 2)
        Me.lblSelectLine.Name = "lblSelectLine"
        Me.lblSelectLine.Size = New System.Drawing.Size(393, 14)
        Me.lblSelectLine.TabIndex = 2
        Me.lblSelectLine.Text = "_________________________________________________________________________________"
        '
        'lblSelect
        '
        Me.lblSelect.AutoSize = True
        Me.lblSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelect.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSelect.Location = New System.Drawing.Point(6, 5)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(119, 13)
        Me.lblSelect.TabIndex = 1
        Me.lblSelect.Text = "Select Import Fields"
        '
        'chkL2Code
        '
        Me.chkL2Code.AutoSize = True
        Me.chkL2Code.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL2Code.Location = New System.Drawing.Point(27, 76)
        Me.chkL2Code.Name = "chkL2Code"
        Me.chkL2Code.Size = New System.Drawing.Size(169, 19)
        Me.chkL2Code.TabIndex = 5
        Me.chkL2Code.TabStop = False
        Me.chkL2Code.Text = "Chart of Accounts - Level 2"
        Me.chkL2Code.UseVisualStyleBackColor = True
        '
        'chkL3Code
        '
        Me.chkL3Code.AutoSize = True
        Me.chkL3Code.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL3Code.Location = New System.Drawing.Point(27, 101)
        Me.chkL3Code.Name = "chkL3Code"
        Me.chkL3Code.Size = New System.Drawing.Size(169, 19)
        Me.chkL3Code.TabIndex = 6
        Me.chkL3Code.TabStop = False
        Me.chkL3Code.Text = "Chart of Accounts - Level 3"
        Me.chkL3Code.UseVisualStyleBackColor = True
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAll.Location = New System.Drawing.Point(27, 30)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(76, 19)
        Me.chkAll.TabIndex = 3
        Me.chkAll.TabStop = False
        Me.chkAll.Text = "Select All"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'chkL4Code
        '
        Me.chkL4Code.AutoSize = True
        Me.chkL4Code.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkL4Code.Location = New System.Drawing.Point(27, 126)
        Me.chkL4Code.Name = "chkL4Code"
        Me.chkL4Code.Size = New System.Drawing.Size(169, 19)
        Me.chkL4Code.TabIndex = 7
        Me.chkL4Code.TabStop = False
        Me.chkL4Code.Text = "Chart of Accounts - Level 4"
        Me.chkL4Code.UseVisualStyleBackColor = True
        '
        'chkSubCat
        '
        Me.chkSubCat.AutoSize = True
        Me.chkSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubCat.Location = New System.Drawing.Point(27, 151)
        Me.chkSubCat.Name = "chkSubCat"
        Me.chkSubCat.Size = New System.Drawing.Size(159, 19)
        Me.chkSubCat.TabIndex = 8
        Me.chkSubCat.TabStop = False
        Me.chkSubCat.Text = "Cash Flow Sub Category"
        Me.chkSubCat.UseVisualStyleBackColor = True
        '
        'Trx_Automation_COA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 352)
        Me.Name = "Trx_Automation_COA"
        Me.Text = "Trx_Automation_COA"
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
    Friend WithEvents rbtnExport As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnImport As System.Windows.Forms.RadioButton
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDefaultLoc As DrateTix.FMerge_TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkDefaultName As System.Windows.Forms.CheckBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents pnlCheckBox As System.Windows.Forms.Panel
    Friend WithEvents lblSelectLine As System.Windows.Forms.Label
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Public WithEvents chkL2Code As System.Windows.Forms.CheckBox
    Public WithEvents chkL3Code As System.Windows.Forms.CheckBox
    Public WithEvents chkAll As System.Windows.Forms.CheckBox
    Public WithEvents chkL4Code As System.Windows.Forms.CheckBox
    Public WithEvents chkSubCat As System.Windows.Forms.CheckBox
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents lblSelectLine2 As System.Windows.Forms.Label
End Class
