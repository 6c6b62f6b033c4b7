<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_CustomReport_Detail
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
        Me.components = New System.ComponentModel.Container
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar
        Me.bpnlBsForm = New VbPowerPack.BlendPanel
        Me.dgCustomDetailExtra = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgCustomDetailExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(294, 25)
        Me.tlbBsForm.TabIndex = 2
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.dgCustomDetailExtra)
        Me.bpnlBsForm.Controls.Add(Me.tlbBsForm)
        Me.bpnlBsForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBsForm.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBsForm.Name = "bpnlBsForm"
        Me.bpnlBsForm.Size = New System.Drawing.Size(294, 294)
        Me.bpnlBsForm.TabIndex = 3
        '
        'dgCustomDetailExtra
        '
        Me.dgCustomDetailExtra.AllowUserToDeleteRows = False
        Me.dgCustomDetailExtra.BackgroundColor = System.Drawing.Color.White
        Me.dgCustomDetailExtra.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgCustomDetailExtra.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCustomDetailExtra.DataGridContextMenu = True
        Me.dgCustomDetailExtra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgCustomDetailExtra.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgCustomDetailExtra.Location = New System.Drawing.Point(0, 25)
        Me.dgCustomDetailExtra.Name = "dgCustomDetailExtra"
        Me.dgCustomDetailExtra.Size = New System.Drawing.Size(294, 269)
        Me.dgCustomDetailExtra.TabIndex = 3
        '
        'Trx_CustomReport_Detail
        '
        Me.ClientSize = New System.Drawing.Size(294, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.bpnlBsForm)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximumSize = New System.Drawing.Size(300, 300)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 300)
        Me.Name = "Trx_CustomReport_Detail"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgCustomDetailExtra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tlbBsForm As Global.DrateTix.FMerge_Toolbar
    Public WithEvents bpnlBsForm As Global.VbPowerPack.BlendPanel
    Friend WithEvents dgCustomDetailExtra As Global.DrateTix.FMerge_DataGridViewEntry
End Class
