<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_CF_EffectExRateChanges_Simulation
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
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine = New System.Windows.Forms.Label()
        Me.lblSelectPeriod = New System.Windows.Forms.Label()
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtExportLocation = New DrateTix.FMerge_TextBox()
        Me.lblExportLocation = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.txtFileName = New DrateTix.FMerge_TextBox()
        Me.chkDefaultName = New FMergeControl.FMerge_CheckBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.chkIntercoCF9 = New System.Windows.Forms.CheckBox()
        Me.lblTranxExcludeText = New System.Windows.Forms.Label()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkIntercoCF9)
        Me.bpnlBsForm.Controls.Add(Me.lblTranxExcludeText)
        Me.bpnlBsForm.Controls.Add(Me.txtFileName)
        Me.bpnlBsForm.Controls.Add(Me.chkDefaultName)
        Me.bpnlBsForm.Controls.Add(Me.lblFileName)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterOptionLine)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(564, 281)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterOptionLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkDefaultName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTranxExcludeText, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIntercoCF9, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(564, 27)
        Me.tlbBsForm.TabIndex = 18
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
        Me.cboEntity.Location = New System.Drawing.Point(133, 113)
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
        Me.cboEntity.TabIndex = 8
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
        Me.cboGroup.Location = New System.Drawing.Point(133, 86)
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
        Me.cboGroup.TabIndex = 6
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(26, 89)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 5
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(26, 116)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 7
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
        Me.cboFromPeriod.Location = New System.Drawing.Point(133, 59)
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
        Me.cboFromPeriod.TabIndex = 4
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(26, 63)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 3
        Me.lblFromPeriod.Text = "Period"
        '
        'lblFilterOptionLine
        '
        Me.lblFilterOptionLine.AutoSize = True
        Me.lblFilterOptionLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterOptionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFilterOptionLine.Location = New System.Drawing.Point(124, 37)
        Me.lblFilterOptionLine.Name = "lblFilterOptionLine"
        Me.lblFilterOptionLine.Size = New System.Drawing.Size(433, 13)
        Me.lblFilterOptionLine.TabIndex = 2
        Me.lblFilterOptionLine.Text = "_______________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(12, 37)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 1
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleRight
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(3, 249)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 17
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(512, 138)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 11
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Enabled = False
        Me.txtExportLocation.Location = New System.Drawing.Point(133, 140)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(364, 20)
        Me.txtExportLocation.TabIndex = 10
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(26, 143)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblExportLocation.TabIndex = 9
        Me.lblExportLocation.Text = "Export Location"
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(134, 166)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(315, 20)
        Me.txtFileName.TabIndex = 13
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.BackColor = System.Drawing.Color.Transparent
        Me.chkDefaultName.Location = New System.Drawing.Point(455, 167)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(91, 17)
        Me.chkDefaultName.TabIndex = 14
        Me.chkDefaultName.Text = "Default Name"
        Me.chkDefaultName.UseVisualStyleBackColor = False
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(26, 169)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 12
        Me.lblFileName.Text = "File Name"
        '
        'chkIntercoCF9
        '
        Me.chkIntercoCF9.AutoSize = True
        Me.chkIntercoCF9.BackColor = System.Drawing.Color.Transparent
        Me.chkIntercoCF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF9.Location = New System.Drawing.Point(26, 218)
        Me.chkIntercoCF9.Name = "chkIntercoCF9"
        Me.chkIntercoCF9.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF9.TabIndex = 16
        Me.chkIntercoCF9.Text = "Interco CF9"
        Me.chkIntercoCF9.UseVisualStyleBackColor = False
        '
        'lblTranxExcludeText
        '
        Me.lblTranxExcludeText.AutoSize = True
        Me.lblTranxExcludeText.BackColor = System.Drawing.Color.Transparent
        Me.lblTranxExcludeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTranxExcludeText.Location = New System.Drawing.Point(26, 193)
        Me.lblTranxExcludeText.Name = "lblTranxExcludeText"
        Me.lblTranxExcludeText.Size = New System.Drawing.Size(401, 15)
        Me.lblTranxExcludeText.TabIndex = 15
        Me.lblTranxExcludeText.Text = "Tick to exclude cash flow transaction with the following Interco CF Setting"
        '
        'Rpt_CF_EffectExRateChanges_Simulation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(564, 281)
        Me.Name = "Rpt_CF_EffectExRateChanges_Simulation"
        Me.Text = "Rpt_CF_EffectExRateChanges_Simulation"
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
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents chkDefaultName As FMergeControl.FMerge_CheckBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents chkIntercoCF9 As System.Windows.Forms.CheckBox
    Friend WithEvents lblTranxExcludeText As System.Windows.Forms.Label
End Class
