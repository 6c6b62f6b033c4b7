<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Chart_KeyFinancialData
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
        Me.bpnlBsForm = New VbPowerPack.BlendPanel
        Me.rdQuarterly = New System.Windows.Forms.RadioButton
        Me.rdAnalysisYearly = New System.Windows.Forms.RadioButton
        Me.rdMonthly = New System.Windows.Forms.RadioButton
        Me.btnBack = New System.Windows.Forms.Button
        Me.Chart1 = New ChartFX.WinForms.Chart
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.rdQuarterly)
        Me.bpnlBsForm.Controls.Add(Me.rdAnalysisYearly)
        Me.bpnlBsForm.Controls.Add(Me.rdMonthly)
        Me.bpnlBsForm.Controls.Add(Me.btnBack)
        Me.bpnlBsForm.Controls.Add(Me.Chart1)
        Me.bpnlBsForm.Controls.Add(Me.tlbBsForm)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(709, 452)
        Me.bpnlBsForm.TabIndex = 4
        '
        'rdQuarterly
        '
        Me.rdQuarterly.AutoSize = True
        Me.rdQuarterly.BackColor = System.Drawing.Color.Transparent
        Me.rdQuarterly.Location = New System.Drawing.Point(176, 39)
        Me.rdQuarterly.Name = "rdQuarterly"
        Me.rdQuarterly.Size = New System.Drawing.Size(121, 17)
        Me.rdQuarterly.TabIndex = 2
        Me.rdQuarterly.Text = "Drill down by quarter"
        Me.rdQuarterly.UseVisualStyleBackColor = False
        '
        'rdAnalysisYearly
        '
        Me.rdAnalysisYearly.AutoSize = True
        Me.rdAnalysisYearly.BackColor = System.Drawing.Color.Transparent
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(12, 39)
        Me.rdAnalysisYearly.Name = "rdAnalysisYearly"
        Me.rdAnalysisYearly.Size = New System.Drawing.Size(115, 17)
        Me.rdAnalysisYearly.TabIndex = 1
        Me.rdAnalysisYearly.Text = "Drill down by yearly"
        Me.rdAnalysisYearly.UseVisualStyleBackColor = False
        '
        'rdMonthly
        '
        Me.rdMonthly.AutoSize = True
        Me.rdMonthly.BackColor = System.Drawing.Color.Transparent
        Me.rdMonthly.Location = New System.Drawing.Point(346, 39)
        Me.rdMonthly.Name = "rdMonthly"
        Me.rdMonthly.Size = New System.Drawing.Size(117, 17)
        Me.rdMonthly.TabIndex = 3
        Me.rdMonthly.Text = "Drill down by period"
        Me.rdMonthly.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(628, 424)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(73, 21)
        Me.btnBack.TabIndex = 5
        Me.btnBack.Text = "<< Back"
        Me.btnBack.Visible = False
        '
        'Chart1
        '
        Me.Chart1.AllSeries.PointLabels.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Chart1.AllSeries.PointLabels.Visible = True
        Me.Chart1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chart1.AxisX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Chart1.AxisX.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Chart1.AxisX.Title.Text = "X-Axis"
        Me.Chart1.AxisY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Chart1.AxisY.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Chart1.AxisY.Title.Text = "Y Axis"
        Me.Chart1.Location = New System.Drawing.Point(0, 68)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Size = New System.Drawing.Size(709, 347)
        Me.Chart1.TabIndex = 4
        Me.Chart1.ToolBar.Visible = True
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
        Me.tlbBsForm.ShowExportButton = True
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = True
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(709, 25)
        Me.tlbBsForm.TabIndex = 6
        '
        'Chart_KeyFinancialData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(709, 452)
        Me.Controls.Add(Me.bpnlBsForm)
        Me.Name = "Chart_KeyFinancialData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "bsChart"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents bpnlBsForm As VbPowerPack.BlendPanel
    Public WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Friend WithEvents Chart1 As ChartFX.WinForms.Chart
    Private WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents rdQuarterly As System.Windows.Forms.RadioButton
    Friend WithEvents rdAnalysisYearly As System.Windows.Forms.RadioButton
    Friend WithEvents rdMonthly As System.Windows.Forms.RadioButton
End Class
