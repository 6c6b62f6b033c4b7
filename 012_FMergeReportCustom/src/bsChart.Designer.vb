<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class bsChart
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
        Dim ImageBorder2 As ChartFX.WinForms.Adornments.ImageBorder = New ChartFX.WinForms.Adornments.ImageBorder(ChartFX.WinForms.Adornments.ImageBorderType.CutCorners)
        Me.bpnlBsForm = New VbPowerPack.BlendPanel()
        Me.Chart1 = New ChartFX.WinForms.Chart()
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.VerticalCenter, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlBsForm.Controls.Add(Me.Chart1)
        Me.bpnlBsForm.Controls.Add(Me.tlbBsForm)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(704, 442)
        Me.bpnlBsForm.TabIndex = 4
        '
        'Chart1
        '
        Me.Chart1.AllSeries.BarShape = ChartFX.WinForms.BarShape.Cone
        Me.Chart1.AllSeries.Gallery = ChartFX.WinForms.Gallery.Bar
        Me.Chart1.AllSeries.PointLabelOrganizer.AutoArrange = True
        Me.Chart1.AllSeries.PointLabelOrganizer.Enabled = True
        Me.Chart1.AllSeries.PointLabels.Visible = True
        Me.Chart1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chart1.AxisX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Chart1.AxisX.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.Chart1.AxisX.Title.Text = "X-Axis"
        Me.Chart1.AxisY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Chart1.AxisY.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.Chart1.AxisY.Title.Text = "Y Axis"
        ImageBorder2.Color = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Chart1.Border = ImageBorder2
        Me.Chart1.Location = New System.Drawing.Point(0, 25)
        Me.Chart1.Name = "Chart1"
        Me.Chart1.Size = New System.Drawing.Size(704, 417)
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
        Me.tlbBsForm.Size = New System.Drawing.Size(704, 25)
        Me.tlbBsForm.TabIndex = 2
        '
        'bsChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 442)
        Me.Controls.Add(Me.bpnlBsForm)
        Me.Name = "bsChart"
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
End Class
