<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Entity_Status
    Inherits bsFormSingle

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
        Dim RadialScale1 As ChartFX.WinForms.Gauge.RadialScale = New ChartFX.WinForms.Gauge.RadialScale
        Dim Needle1 As ChartFX.WinForms.Gauge.Needle = New ChartFX.WinForms.Gauge.Needle
        Dim Section1 As ChartFX.WinForms.Gauge.Section = New ChartFX.WinForms.Gauge.Section
        Dim Section2 As ChartFX.WinForms.Gauge.Section = New ChartFX.WinForms.Gauge.Section
        Dim Section3 As ChartFX.WinForms.Gauge.Section = New ChartFX.WinForms.Gauge.Section
        Dim Section4 As ChartFX.WinForms.Gauge.Section = New ChartFX.WinForms.Gauge.Section
        Dim RadialStrip1 As ChartFX.WinForms.Gauge.RadialStrip = New ChartFX.WinForms.Gauge.RadialStrip
        Dim RadialStrip2 As ChartFX.WinForms.Gauge.RadialStrip = New ChartFX.WinForms.Gauge.RadialStrip
        Dim RadialStrip3 As ChartFX.WinForms.Gauge.RadialStrip = New ChartFX.WinForms.Gauge.RadialStrip
        Dim RadialStrip4 As ChartFX.WinForms.Gauge.RadialStrip = New ChartFX.WinForms.Gauge.RadialStrip
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.lblGroup = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtNotYet = New DrateTix.FMerge_NumberBox
        Me.txtImported = New DrateTix.FMerge_NumberBox
        Me.lblNotYet = New System.Windows.Forms.Label
        Me.lblImported = New System.Windows.Forms.Label
        Me.lblTBImportStatus = New System.Windows.Forms.Label
        Me.RadialGauge1 = New ChartFX.WinForms.Gauge.RadialGauge
        Me.InnerDigitalPanel1 = New ChartFX.WinForms.Gauge.InnerDigitalPanel
        Me.TrvHierachical = New DrateTix.FMerge_TreeListView
        Me.bpnlBsForm.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.RadialGauge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InnerDigitalPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InnerDigitalPanel1.DigitalPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblGroup)
        Me.bpnlBsForm.Controls.Add(Me.GroupBox1)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.TrvHierachical)
        Me.bpnlBsForm.Controls.Add(Me.cboPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboGroup)
        Me.bpnlBsForm.Size = New System.Drawing.Size(728, 512)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.TrvHierachical, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(728, 26)
        Me.tlbBsForm.TabIndex = 5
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
        Me.cboPeriod.Location = New System.Drawing.Point(77, 70)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(150, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 2
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(12, 70)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 149
        Me.lblFromPeriod.Text = "Period"
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = "Group"
        Me.cboGroup.AddFormName = "M_Entity"
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = "ObreRix"
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(77, 43)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(150, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 1
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(12, 43)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 148
        Me.lblGroup.Text = "Group"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.txtNotYet)
        Me.GroupBox1.Controls.Add(Me.txtImported)
        Me.GroupBox1.Controls.Add(Me.lblNotYet)
        Me.GroupBox1.Controls.Add(Me.lblImported)
        Me.GroupBox1.Controls.Add(Me.lblTBImportStatus)
        Me.GroupBox1.Controls.Add(Me.RadialGauge1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(384, 102)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(338, 398)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Reporting Status"
        Me.GroupBox1.UseCompatibleTextRendering = True
        '
        'txtNotYet
        '
        Me.txtNotYet.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtNotYet.BackColor = System.Drawing.Color.White
        Me.txtNotYet.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtNotYet.DecimalPoint = 0
        Me.txtNotYet.Enabled = False
        Me.txtNotYet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotYet.Location = New System.Drawing.Point(185, 78)
        Me.txtNotYet.Name = "txtNotYet"
        Me.txtNotYet.ReadOnly = True
        Me.txtNotYet.Size = New System.Drawing.Size(68, 21)
        Me.txtNotYet.TabIndex = 5
        Me.txtNotYet.TabStop = False
        Me.txtNotYet.Text = "0"
        Me.txtNotYet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtImported
        '
        Me.txtImported.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtImported.BackColor = System.Drawing.Color.White
        Me.txtImported.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtImported.DecimalPoint = 0
        Me.txtImported.Enabled = False
        Me.txtImported.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImported.Location = New System.Drawing.Point(185, 54)
        Me.txtImported.Name = "txtImported"
        Me.txtImported.ReadOnly = True
        Me.txtImported.Size = New System.Drawing.Size(68, 21)
        Me.txtImported.TabIndex = 3
        Me.txtImported.TabStop = False
        Me.txtImported.Text = "0"
        Me.txtImported.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNotYet
        '
        Me.lblNotYet.AutoSize = True
        Me.lblNotYet.BackColor = System.Drawing.Color.Transparent
        Me.lblNotYet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNotYet.Location = New System.Drawing.Point(49, 81)
        Me.lblNotYet.Name = "lblNotYet"
        Me.lblNotYet.Size = New System.Drawing.Size(94, 15)
        Me.lblNotYet.TabIndex = 4
        Me.lblNotYet.Text = "Pending Import:"
        '
        'lblImported
        '
        Me.lblImported.AutoSize = True
        Me.lblImported.BackColor = System.Drawing.Color.Transparent
        Me.lblImported.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImported.Location = New System.Drawing.Point(49, 57)
        Me.lblImported.Name = "lblImported"
        Me.lblImported.Size = New System.Drawing.Size(63, 15)
        Me.lblImported.TabIndex = 2
        Me.lblImported.Text = "Complete:"
        '
        'lblTBImportStatus
        '
        Me.lblTBImportStatus.AutoSize = True
        Me.lblTBImportStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblTBImportStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBImportStatus.Location = New System.Drawing.Point(16, 31)
        Me.lblTBImportStatus.Name = "lblTBImportStatus"
        Me.lblTBImportStatus.Size = New System.Drawing.Size(111, 15)
        Me.lblTBImportStatus.TabIndex = 1
        Me.lblTBImportStatus.Text = "TB Imported Status"
        '
        'RadialGauge1
        '
        Me.RadialGauge1.Border.Color = System.Drawing.Color.LavenderBlush
        Me.RadialGauge1.Border.Style = New ChartFX.WinForms.Gauge.RadialBorderStyle("CircularBorder03")
        Me.RadialGauge1.InnerGauges.AddRange(New ChartFX.WinForms.Gauge.InnerBaseGauge() {Me.InnerDigitalPanel1})
        Me.RadialGauge1.Location = New System.Drawing.Point(36, 110)
        Me.RadialGauge1.Name = "RadialGauge1"
        RadialScale1.AutoScaleInterval = Nothing
        RadialScale1.Bar.Color = System.Drawing.Color.Transparent
        RadialScale1.Cap.Visible = False
        RadialScale1.Color = System.Drawing.Color.Transparent
        RadialScale1.ColorTransparency = CType(0, Byte)
        Needle1.Color = System.Drawing.Color.Red
        RadialScale1.Indicators.AddRange(New ChartFX.WinForms.Gauge.Indicator() {Needle1})
        RadialScale1.Max = 100
        Section1.Bar.Color = System.Drawing.Color.Transparent
        Section1.Color = System.Drawing.Color.Transparent
        Section1.ColorTransparency = CType(0, Byte)
        Section1.Max = 30
        Section2.Bar.Color = System.Drawing.Color.Transparent
        Section2.Color = System.Drawing.Color.Transparent
        Section2.ColorTransparency = CType(0, Byte)
        Section2.Max = 60
        Section2.Min = 30
        Section3.Bar.Color = System.Drawing.Color.Transparent
        Section3.Color = System.Drawing.Color.Transparent
        Section3.ColorTransparency = CType(0, Byte)
        Section3.Max = 80
        Section3.Min = 60
        Section4.Bar.Color = System.Drawing.Color.Transparent
        Section4.Color = System.Drawing.Color.Transparent
        Section4.ColorTransparency = CType(0, Byte)
        Section4.Min = 80
        RadialScale1.Sections.AddRange(New ChartFX.WinForms.Gauge.Section() {Section1, Section2, Section3, Section4})
        RadialStrip1.AlternateColor = System.Drawing.Color.White
        RadialStrip1.Color = System.Drawing.Color.Tomato
        RadialStrip1.FillType = ChartFX.WinForms.Gauge.StripFillType.Linear
        RadialStrip1.Max = 30
        RadialStrip2.AlternateColor = System.Drawing.Color.Yellow
        RadialStrip2.Color = System.Drawing.Color.Orange
        RadialStrip2.FillType = ChartFX.WinForms.Gauge.StripFillType.Linear
        RadialStrip2.Max = 60
        RadialStrip2.Min = 30
        RadialStrip3.AlternateColor = System.Drawing.Color.White
        RadialStrip3.Color = System.Drawing.Color.Yellow
        RadialStrip3.FillType = ChartFX.WinForms.Gauge.StripFillType.Linear
        RadialStrip3.Max = 80
        RadialStrip3.Min = 60
        RadialStrip3.Pattern = System.Drawing.Drawing2D.HatchStyle.DiagonalCross
        RadialStrip4.AlternateColor = System.Drawing.Color.White
        RadialStrip4.Color = System.Drawing.Color.PaleGreen
        RadialStrip4.FillType = ChartFX.WinForms.Gauge.StripFillType.Linear
        RadialStrip4.Min = 80
        RadialScale1.Stripes.AddRange(New ChartFX.WinForms.Gauge.RadialStrip() {RadialStrip1, RadialStrip2, RadialStrip3, RadialStrip4})
        RadialScale1.Tickmarks.Color = System.Drawing.Color.Empty
        RadialScale1.Tickmarks.ColorTransparency = CType(0, Byte)
        Me.RadialGauge1.Scales.AddRange(New ChartFX.WinForms.Gauge.RadialScale() {RadialScale1})
        Me.RadialGauge1.Size = New System.Drawing.Size(266, 282)
        Me.RadialGauge1.TabIndex = 0
        Me.RadialGauge1.Text = "RadialGauge1"
        '
        'InnerDigitalPanel1
        '
        Me.InnerDigitalPanel1.DigitalPanel.Appearance.Size = 0.6!
        Me.InnerDigitalPanel1.DigitalPanel.Appearance.Style = New ChartFX.WinForms.Gauge.DigitalCharacterStyle("FourteenSegments01")
        Me.InnerDigitalPanel1.DigitalPanel.Location = New System.Drawing.Point(0, 0)
        Me.InnerDigitalPanel1.DigitalPanel.Name = ""
        Me.InnerDigitalPanel1.DigitalPanel.Palette = New ChartFX.WinForms.Gauge.Palette("Simple")
        Me.InnerDigitalPanel1.DigitalPanel.TabIndex = 0
        Me.InnerDigitalPanel1.DigitalPanel.Value = 100
        Me.InnerDigitalPanel1.Layout.Alignment = System.Drawing.ContentAlignment.BottomCenter
        Me.InnerDigitalPanel1.VerticalPosition = ChartFX.WinForms.Gauge.AnnotationVerticalPosition.Center
        '
        'TrvHierachical
        '
        Me.TrvHierachical.Indent = 19
        Me.TrvHierachical.Location = New System.Drawing.Point(12, 102)
        Me.TrvHierachical.Name = "TrvHierachical"
        Me.TrvHierachical.Size = New System.Drawing.Size(366, 398)
        Me.TrvHierachical.SortType = DrateTix.SortType.Back
        Me.TrvHierachical.TabIndex = 3
        Me.TrvHierachical.Text = "FMerge_TreeListView1"
        '
        'Trx_Entity_Status
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(728, 512)
        Me.Name = "Trx_Entity_Status"
        Me.Text = "Group Status"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.RadialGauge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InnerDigitalPanel1.DigitalPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InnerDigitalPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TrvHierachical As DrateTix.FMerge_TreeListView
    Friend WithEvents RadialGauge1 As ChartFX.WinForms.Gauge.RadialGauge
    Friend WithEvents InnerDigitalPanel1 As ChartFX.WinForms.Gauge.InnerDigitalPanel
    Friend WithEvents lblNotYet As System.Windows.Forms.Label
    Friend WithEvents lblImported As System.Windows.Forms.Label
    Friend WithEvents lblTBImportStatus As System.Windows.Forms.Label
    Friend WithEvents txtNotYet As DrateTix.FMerge_NumberBox
    Friend WithEvents txtImported As DrateTix.FMerge_NumberBox
End Class
