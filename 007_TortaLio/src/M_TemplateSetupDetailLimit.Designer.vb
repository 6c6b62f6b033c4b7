<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_TemplateSetupDetailLimit
    Inherits M_TemplateSetupDetail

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

    Friend WithEvents LookupColumn1 As DrateTix.FMerge_DataGridViewEntry.LookupColumn
    Friend WithEvents LookupColumn2 As DrateTix.FMerge_DataGridViewEntry.LookupColumn
    Friend WithEvents FMerge_TextBox1 As DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox
    Friend WithEvents LookupColumn3 As DrateTix.FMerge_DataGridViewEntry.LookupColumn
    Friend WithEvents LookupColumn4 As DrateTix.FMerge_DataGridViewEntry.LookupColumn
    Friend WithEvents FMerge_TextBox2 As DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LookupColumn3 = New DrateTix.FMerge_DataGridViewEntry.LookupColumn
        Me.LookupColumn4 = New DrateTix.FMerge_DataGridViewEntry.LookupColumn
        Me.FMerge_TextBox2 = New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox
        Me.LookupColumn1 = New DrateTix.FMerge_DataGridViewEntry.LookupColumn
        Me.LookupColumn2 = New DrateTix.FMerge_DataGridViewEntry.LookupColumn
        Me.FMerge_TextBox1 = New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(294, 314)
        '
        'LookupColumn3
        '
        Me.LookupColumn3.HeaderText = "From Range"
        Me.LookupColumn3.Name = "LookupColumn3"
        Me.LookupColumn3.Width = 150
        '
        'LookupColumn4
        '
        Me.LookupColumn4.HeaderText = "To Range"
        Me.LookupColumn4.Name = "LookupColumn4"
        Me.LookupColumn4.Width = 120
        '
        'FMerge_TextBox2
        '
        Me.FMerge_TextBox2.HeaderText = "No "
        Me.FMerge_TextBox2.Name = "FMerge_TextBox2"
        Me.FMerge_TextBox2.ReadOnly = True
        Me.FMerge_TextBox2.Width = 30
        '
        'LookupColumn1
        '
        Me.LookupColumn1.HeaderText = "From Range"
        Me.LookupColumn1.Name = "LookupColumn1"
        Me.LookupColumn1.Width = 150
        '
        'LookupColumn2
        '
        Me.LookupColumn2.HeaderText = "To Range"
        Me.LookupColumn2.Name = "LookupColumn2"
        Me.LookupColumn2.Width = 120
        '
        'FMerge_TextBox1
        '
        Me.FMerge_TextBox1.HeaderText = "No "
        Me.FMerge_TextBox1.Name = "FMerge_TextBox1"
        Me.FMerge_TextBox1.ReadOnly = True
        Me.FMerge_TextBox1.Width = 30
        '
        'M_TemplateSetupDetailLimit
        '
        Me.ClientSize = New System.Drawing.Size(294, 314)
        Me.MaximumSize = New System.Drawing.Size(300, 320)
        Me.MinimumSize = New System.Drawing.Size(300, 320)
        Me.Name = "M_TemplateSetupDetailLimit"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
