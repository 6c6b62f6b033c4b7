<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_NotesJournal_ErrorTrackV2
    Inherits bsFormSingle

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
        Me.chkAllEntity = New System.Windows.Forms.CheckBox()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.cboPeriod = New DrateTix.FMerge_LookUp()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.lblFilterLine = New System.Windows.Forms.Label()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.chkAllGroupNEntity = New System.Windows.Forms.CheckBox()
        Me.lblErrorTrackingTypeLine = New System.Windows.Forms.Label()
        Me.rdYearToQuarter = New System.Windows.Forms.RadioButton()
        Me.rdYearToPeriod = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate = New System.Windows.Forms.RadioButton()
        Me.lblErrorTrackingType = New System.Windows.Forms.Label()
        Me.chkSaveUponClose = New FMergeControl.FMerge_CheckBoxThm()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClose)
        Me.bpnlBsForm.Controls.Add(Me.lblErrorTrackingTypeLine)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToQuarter)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToDate)
        Me.bpnlBsForm.Controls.Add(Me.lblErrorTrackingType)
        Me.bpnlBsForm.Controls.Add(Me.chkAllGroupNEntity)
        Me.bpnlBsForm.Controls.Add(Me.chkAllEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterLine)
        Me.bpnlBsForm.Controls.Add(Me.lblFilter)
        Me.bpnlBsForm.Size = New System.Drawing.Size(545, 315)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilter, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAllEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkAllGroupNEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblErrorTrackingType, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToDate, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdYearToQuarter, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblErrorTrackingTypeLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClose, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(545, 25)
        Me.tlbBsForm.TabIndex = 17
        '
        'chkAllEntity
        '
        Me.chkAllEntity.AutoSize = True
        Me.chkAllEntity.BackColor = System.Drawing.Color.Transparent
        Me.chkAllEntity.Location = New System.Drawing.Point(374, 230)
        Me.chkAllEntity.Name = "chkAllEntity"
        Me.chkAllEntity.Size = New System.Drawing.Size(66, 17)
        Me.chkAllEntity.TabIndex = 15
        Me.chkAllEntity.Text = "All Entity"
        Me.chkAllEntity.UseVisualStyleBackColor = False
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
        Me.cboGroup.Location = New System.Drawing.Point(127, 199)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 11
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(21, 202)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 10
        Me.lblGroup.Text = "Group"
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
        Me.cboEntity.Location = New System.Drawing.Point(128, 227)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 14
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(21, 230)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 13
        Me.lblEntity.Text = "Entity"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = Nothing
        Me.cboPeriod.AddFormName = Nothing
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = Nothing
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(128, 172)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 9
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(21, 175)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 8
        Me.lblPeriod.Text = "Period"
        '
        'lblFilterLine
        '
        Me.lblFilterLine.AutoSize = True
        Me.lblFilterLine.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterLine.ForeColor = System.Drawing.Color.Silver
        Me.lblFilterLine.Location = New System.Drawing.Point(116, 141)
        Me.lblFilterLine.Name = "lblFilterLine"
        Me.lblFilterLine.Size = New System.Drawing.Size(391, 13)
        Me.lblFilterLine.TabIndex = 7
        Me.lblFilterLine.Text = "________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFilter.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilter.Location = New System.Drawing.Point(4, 141)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(106, 15)
        Me.lblFilter.TabIndex = 6
        Me.lblFilter.Text = "Filtering Option"
        '
        'chkAllGroupNEntity
        '
        Me.chkAllGroupNEntity.AutoSize = True
        Me.chkAllGroupNEntity.BackColor = System.Drawing.Color.Transparent
        Me.chkAllGroupNEntity.Location = New System.Drawing.Point(374, 193)
        Me.chkAllGroupNEntity.Name = "chkAllGroupNEntity"
        Me.chkAllGroupNEntity.Size = New System.Drawing.Size(139, 30)
        Me.chkAllGroupNEntity.TabIndex = 12
        Me.chkAllGroupNEntity.Text = "Include Sub Group and " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "All Entity"
        Me.chkAllGroupNEntity.UseVisualStyleBackColor = False
        '
        'lblErrorTrackingTypeLine
        '
        Me.lblErrorTrackingTypeLine.AutoSize = True
        Me.lblErrorTrackingTypeLine.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorTrackingTypeLine.ForeColor = System.Drawing.Color.Silver
        Me.lblErrorTrackingTypeLine.Location = New System.Drawing.Point(141, 31)
        Me.lblErrorTrackingTypeLine.Name = "lblErrorTrackingTypeLine"
        Me.lblErrorTrackingTypeLine.Size = New System.Drawing.Size(367, 13)
        Me.lblErrorTrackingTypeLine.TabIndex = 2
        Me.lblErrorTrackingTypeLine.Text = "____________________________________________________________"
        '
        'rdYearToQuarter
        '
        Me.rdYearToQuarter.AutoSize = True
        Me.rdYearToQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter.Location = New System.Drawing.Point(23, 87)
        Me.rdYearToQuarter.Name = "rdYearToQuarter"
        Me.rdYearToQuarter.Size = New System.Drawing.Size(126, 17)
        Me.rdYearToQuarter.TabIndex = 4
        Me.rdYearToQuarter.Text = "Quarterly Transaction"
        Me.rdYearToQuarter.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToQuarter.UseVisualStyleBackColor = False
        '
        'rdYearToPeriod
        '
        Me.rdYearToPeriod.AutoSize = True
        Me.rdYearToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod.Checked = True
        Me.rdYearToPeriod.Location = New System.Drawing.Point(23, 66)
        Me.rdYearToPeriod.Name = "rdYearToPeriod"
        Me.rdYearToPeriod.Size = New System.Drawing.Size(121, 17)
        Me.rdYearToPeriod.TabIndex = 3
        Me.rdYearToPeriod.TabStop = True
        Me.rdYearToPeriod.Text = "Monthly Transaction"
        Me.rdYearToPeriod.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.rdYearToPeriod.UseVisualStyleBackColor = False
        '
        'rdYearToDate
        '
        Me.rdYearToDate.AutoSize = True
        Me.rdYearToDate.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate.Location = New System.Drawing.Point(23, 108)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(142, 17)
        Me.rdYearToDate.TabIndex = 5
        Me.rdYearToDate.Text = "Year to date Transaction"
        Me.rdYearToDate.UseVisualStyleBackColor = False
        '
        'lblErrorTrackingType
        '
        Me.lblErrorTrackingType.AutoSize = True
        Me.lblErrorTrackingType.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorTrackingType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblErrorTrackingType.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblErrorTrackingType.Location = New System.Drawing.Point(4, 34)
        Me.lblErrorTrackingType.Name = "lblErrorTrackingType"
        Me.lblErrorTrackingType.Size = New System.Drawing.Size(132, 15)
        Me.lblErrorTrackingType.TabIndex = 1
        Me.lblErrorTrackingType.Text = "Error Tracking Type"
        '
        'chkSaveUponClose
        '
        Me.chkSaveUponClose.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClose.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClose.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.MiddleRight
        Me.chkSaveUponClose.Checked = False
        Me.chkSaveUponClose.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClose.LabelText = "[Check Box Description]"
        Me.chkSaveUponClose.Location = New System.Drawing.Point(0, 288)
        Me.chkSaveUponClose.Name = "chkSaveUponClose"
        Me.chkSaveUponClose.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClose.TabIndex = 16
        Me.chkSaveUponClose.UseVisualStyleBackColor = False
        '
        'Rpt_NotesJournal_ErrorTrack
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(545, 315)
        Me.Name = "Rpt_NotesJournal_ErrorTrack"
        Me.Text = "Notes to Financial Statement Journal Entry Error Tracking"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkAllEntity As System.Windows.Forms.CheckBox
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents lblFilterLine As System.Windows.Forms.Label
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Friend WithEvents chkAllGroupNEntity As System.Windows.Forms.CheckBox
    Friend WithEvents lblErrorTrackingTypeLine As System.Windows.Forms.Label
    Friend WithEvents rdYearToQuarter As System.Windows.Forms.RadioButton
    Friend WithEvents rdYearToPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents lblErrorTrackingType As System.Windows.Forms.Label
    Friend WithEvents chkSaveUponClose As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents rdYearToDate As System.Windows.Forms.RadioButton
End Class
