<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_IS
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
        Me.components = New System.ComponentModel.Container
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblLine1 = New System.Windows.Forms.Label
        Me.rdYearToPeriod = New System.Windows.Forms.RadioButton
        Me.rdYearToQuarter = New System.Windows.Forms.RadioButton
        Me.rdYearToDate = New System.Windows.Forms.RadioButton
        Me.rdAnalysisYearly = New System.Windows.Forms.RadioButton
        Me.rdAnalysisQuarterly = New System.Windows.Forms.RadioButton
        Me.rdAnalysisComparison = New System.Windows.Forms.RadioButton
        Me.rdMultipleQuarterly = New System.Windows.Forms.RadioButton
        Me.rdAnalysisComparisonYTD = New System.Windows.Forms.RadioButton
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.lblLine3 = New System.Windows.Forms.Label
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblLevel = New System.Windows.Forms.Label
        Me.cboLevel = New DrateTix.FMerge_LookUp
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboDetails = New DrateTix.FMerge_LookUp
        Me.chkRemoveZero = New System.Windows.Forms.CheckBox
        Me.chkShowDetail = New System.Windows.Forms.CheckBox
        Me.chkCompare = New System.Windows.Forms.CheckBox
        Me.chkCustomDetailTotalOnly = New System.Windows.Forms.CheckBox
        Me.lblFormatType = New System.Windows.Forms.Label
        Me.lblLine2 = New System.Windows.Forms.Label
        Me.dgReportList = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.Label3)
        Me.bpnlBsForm.Controls.Add(Me.lblLine1)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToPeriod)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToQuarter)
        Me.bpnlBsForm.Controls.Add(Me.rdYearToDate)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisYearly)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisQuarterly)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisComparison)
        Me.bpnlBsForm.Controls.Add(Me.rdMultipleQuarterly)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisComparisonYTD)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblLine3)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblLevel)
        Me.bpnlBsForm.Controls.Add(Me.cboLevel)
        Me.bpnlBsForm.Controls.Add(Me.Label2)
        Me.bpnlBsForm.Controls.Add(Me.cboDetails)
        Me.bpnlBsForm.Controls.Add(Me.chkRemoveZero)
        Me.bpnlBsForm.Controls.Add(Me.chkShowDetail)
        Me.bpnlBsForm.Controls.Add(Me.chkCompare)
        Me.bpnlBsForm.Controls.Add(Me.chkCustomDetailTotalOnly)
        Me.bpnlBsForm.Controls.Add(Me.lblFormatType)
        Me.bpnlBsForm.Controls.Add(Me.lblLine2)
        Me.bpnlBsForm.Controls.Add(Me.dgReportList)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Size = New System.Drawing.Size(814, 429)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(814, 27)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Report Type"
        '
        'lblLine1
        '
        Me.lblLine1.AutoSize = True
        Me.lblLine1.Location = New System.Drawing.Point(105, 43)
        Me.lblLine1.Name = "lblLine1"
        Me.lblLine1.Size = New System.Drawing.Size(385, 13)
        Me.lblLine1.TabIndex = 1
        Me.lblLine1.Text = "_______________________________________________________________"
        '
        'rdYearToPeriod
        '
        Me.rdYearToPeriod.AutoSize = True
        Me.rdYearToPeriod.Checked = True
        Me.rdYearToPeriod.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToPeriod.Location = New System.Drawing.Point(31, 78)
        Me.rdYearToPeriod.Name = "rdYearToPeriod"
        Me.rdYearToPeriod.Size = New System.Drawing.Size(100, 17)
        Me.rdYearToPeriod.TabIndex = 2
        Me.rdYearToPeriod.Text = "Monthly Report "
        '
        'rdYearToQuarter
        '
        Me.rdYearToQuarter.AutoSize = True
        Me.rdYearToQuarter.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToQuarter.Location = New System.Drawing.Point(31, 99)
        Me.rdYearToQuarter.Name = "rdYearToQuarter"
        Me.rdYearToQuarter.Size = New System.Drawing.Size(105, 17)
        Me.rdYearToQuarter.TabIndex = 3
        Me.rdYearToQuarter.Text = "Quarterly Report "
        '
        'rdYearToDate
        '
        Me.rdYearToDate.AutoSize = True
        Me.rdYearToDate.BackColor = System.Drawing.Color.Transparent
        Me.rdYearToDate.Location = New System.Drawing.Point(31, 120)
        Me.rdYearToDate.Name = "rdYearToDate"
        Me.rdYearToDate.Size = New System.Drawing.Size(118, 17)
        Me.rdYearToDate.TabIndex = 4
        Me.rdYearToDate.Text = "Year to date Report"
        '
        'rdAnalysisYearly
        '
        Me.rdAnalysisYearly.AutoSize = True
        Me.rdAnalysisYearly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(31, 143)
        Me.rdAnalysisYearly.Name = "rdAnalysisYearly"
        Me.rdAnalysisYearly.Size = New System.Drawing.Size(89, 17)
        Me.rdAnalysisYearly.TabIndex = 5
        Me.rdAnalysisYearly.Text = "Yearly Report"
        '
        'rdAnalysisQuarterly
        '
        Me.rdAnalysisQuarterly.AutoSize = True
        Me.rdAnalysisQuarterly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisQuarterly.Location = New System.Drawing.Point(161, 78)
        Me.rdAnalysisQuarterly.Name = "rdAnalysisQuarterly"
        Me.rdAnalysisQuarterly.Size = New System.Drawing.Size(184, 17)
        Me.rdAnalysisQuarterly.TabIndex = 6
        Me.rdAnalysisQuarterly.Text = "Quarterly and Year to date Report"
        '
        'rdAnalysisComparison
        '
        Me.rdAnalysisComparison.AutoSize = True
        Me.rdAnalysisComparison.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparison.Location = New System.Drawing.Point(161, 99)
        Me.rdAnalysisComparison.Name = "rdAnalysisComparison"
        Me.rdAnalysisComparison.Size = New System.Drawing.Size(175, 17)
        Me.rdAnalysisComparison.TabIndex = 7
        Me.rdAnalysisComparison.Text = "Multiple Period Report (Monthly)"
        '
        'rdMultipleQuarterly
        '
        Me.rdMultipleQuarterly.AutoSize = True
        Me.rdMultipleQuarterly.BackColor = System.Drawing.Color.Transparent
        Me.rdMultipleQuarterly.Location = New System.Drawing.Point(161, 120)
        Me.rdMultipleQuarterly.Name = "rdMultipleQuarterly"
        Me.rdMultipleQuarterly.Size = New System.Drawing.Size(180, 17)
        Me.rdMultipleQuarterly.TabIndex = 8
        Me.rdMultipleQuarterly.Text = "Multiple Period Report (Quarterly)"
        '
        'rdAnalysisComparisonYTD
        '
        Me.rdAnalysisComparisonYTD.AutoSize = True
        Me.rdAnalysisComparisonYTD.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisComparisonYTD.Location = New System.Drawing.Point(161, 143)
        Me.rdAnalysisComparisonYTD.Name = "rdAnalysisComparisonYTD"
        Me.rdAnalysisComparisonYTD.Size = New System.Drawing.Size(196, 17)
        Me.rdAnalysisComparisonYTD.TabIndex = 9
        Me.rdAnalysisComparisonYTD.Text = "Multiple Period Report (Year to date)"
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.Location = New System.Drawing.Point(12, 174)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 10
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'lblLine3
        '
        Me.lblLine3.AutoSize = True
        Me.lblLine3.Location = New System.Drawing.Point(118, 172)
        Me.lblLine3.Name = "lblLine3"
        Me.lblLine3.Size = New System.Drawing.Size(391, 13)
        Me.lblLine3.TabIndex = 11
        Me.lblLine3.Text = "________________________________________________________________"
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.Location = New System.Drawing.Point(28, 203)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 12
        Me.lblFromPeriod.Text = "Period"
        '
        'cboFromPeriod
        '
        Me.cboFromPeriod.Location = New System.Drawing.Point(130, 201)
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod.TabIndex = 13
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(28, 231)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(40, 15)
        Me.lblGroup.TabIndex = 14
        Me.lblGroup.Text = "Group"
        '
        'cboGroup
        '
        Me.cboGroup.Location = New System.Drawing.Point(130, 229)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup.TabIndex = 15
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(28, 258)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 16
        Me.lblEntity.Text = "Entity"
        '
        'cboEntity
        '
        Me.cboEntity.Location = New System.Drawing.Point(130, 256)
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity.TabIndex = 17
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.Location = New System.Drawing.Point(28, 286)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(36, 15)
        Me.lblLevel.TabIndex = 18
        Me.lblLevel.Text = "Level"
        '
        'cboLevel
        '
        Me.cboLevel.Location = New System.Drawing.Point(130, 283)
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 313)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 15)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Detail Level"
        '
        'cboDetails
        '
        Me.cboDetails.Location = New System.Drawing.Point(130, 310)
        Me.cboDetails.Name = "cboDetails"
        Me.cboDetails.Size = New System.Drawing.Size(212, 21)
        Me.cboDetails.TabIndex = 21
        '
        'chkRemoveZero
        '
        Me.chkRemoveZero.AutoSize = True
        Me.chkRemoveZero.Checked = True
        Me.chkRemoveZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero.Location = New System.Drawing.Point(360, 200)
        Me.chkRemoveZero.Name = "chkRemoveZero"
        Me.chkRemoveZero.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero.TabIndex = 22
        Me.chkRemoveZero.Text = "Exclude Zero Amount"
        '
        'chkShowDetail
        '
        Me.chkShowDetail.AutoSize = True
        Me.chkShowDetail.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail.Location = New System.Drawing.Point(360, 225)
        Me.chkShowDetail.Name = "chkShowDetail"
        Me.chkShowDetail.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail.TabIndex = 23
        Me.chkShowDetail.Text = "Include Account Code"
        '
        'chkCompare
        '
        Me.chkCompare.AutoSize = True
        Me.chkCompare.Enabled = False
        Me.chkCompare.BackColor = System.Drawing.Color.Transparent
        Me.chkCompare.Location = New System.Drawing.Point(360, 250)
        Me.chkCompare.Name = "chkCompare"
        Me.chkCompare.Size = New System.Drawing.Size(110, 19)
        Me.chkCompare.TabIndex = 24
        Me.chkCompare.Text = "Preceding Year"
        '
        'chkCustomDetailTotalOnly
        '
        Me.chkCustomDetailTotalOnly.AutoSize = True
        Me.chkCustomDetailTotalOnly.BackColor = System.Drawing.Color.Transparent
        Me.chkCustomDetailTotalOnly.Location = New System.Drawing.Point(360, 275)
        Me.chkCustomDetailTotalOnly.Name = "chkCustomDetailTotalOnly"
        Me.chkCustomDetailTotalOnly.Size = New System.Drawing.Size(140, 19)
        Me.chkCustomDetailTotalOnly.TabIndex = 25
        Me.chkCustomDetailTotalOnly.Text = "Custom Detail Total Only"
        '
        'lblFormatType
        '
        Me.lblFormatType.AutoSize = True
        Me.lblFormatType.Location = New System.Drawing.Point(513, 46)
        Me.lblFormatType.Name = "lblFormatType"
        Me.lblFormatType.Size = New System.Drawing.Size(86, 15)
        Me.lblFormatType.TabIndex = 26
        Me.lblFormatType.Text = "Format Type"
        '
        'lblLine2
        '
        Me.lblLine2.AutoSize = True
        Me.lblLine2.Location = New System.Drawing.Point(599, 43)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(211, 13)
        Me.lblLine2.TabIndex = 27
        Me.lblLine2.Text = "__________________________________"
        '
        'dgReportList
        '
        Me.dgReportList.RowHeadersVisible = False
        Me.dgReportList.Location = New System.Drawing.Point(528, 78)
        Me.dgReportList.Name = "dgReportList"
        Me.dgReportList.Size = New System.Drawing.Size(273, 324)
        Me.dgReportList.TabIndex = 28
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(4, 399)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 29
        '
        'Rpt_Reports_IS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(814, 429)
        Me.Name = "Rpt_Reports_IS"
        Me.Text = "Income Statement"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblLine1 As System.Windows.Forms.Label
    Public WithEvents rdYearToPeriod As System.Windows.Forms.RadioButton
    Public WithEvents rdYearToQuarter As System.Windows.Forms.RadioButton
    Public WithEvents rdYearToDate As System.Windows.Forms.RadioButton
    Public WithEvents rdAnalysisYearly As System.Windows.Forms.RadioButton
    Public WithEvents rdAnalysisQuarterly As System.Windows.Forms.RadioButton
    Public WithEvents rdAnalysisComparison As System.Windows.Forms.RadioButton
    Public WithEvents rdMultipleQuarterly As System.Windows.Forms.RadioButton
    Public WithEvents rdAnalysisComparisonYTD As System.Windows.Forms.RadioButton
    Public WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Public WithEvents lblLine3 As System.Windows.Forms.Label
    Public WithEvents lblFromPeriod As System.Windows.Forms.Label
    Public WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Public WithEvents lblGroup As System.Windows.Forms.Label
    Public WithEvents cboGroup As DrateTix.FMerge_LookUp
    Public WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents lblLevel As System.Windows.Forms.Label
    Public WithEvents cboLevel As DrateTix.FMerge_LookUp
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cboDetails As DrateTix.FMerge_LookUp
    Public WithEvents chkRemoveZero As System.Windows.Forms.CheckBox
    Public WithEvents chkShowDetail As System.Windows.Forms.CheckBox
    Public WithEvents chkCompare As System.Windows.Forms.CheckBox
    Public WithEvents chkCustomDetailTotalOnly As System.Windows.Forms.CheckBox
    Public WithEvents lblFormatType As System.Windows.Forms.Label
    Public WithEvents lblLine2 As System.Windows.Forms.Label
    Public WithEvents dgReportList As DrateTix.FMerge_DataGridViewEntry
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
End Class
