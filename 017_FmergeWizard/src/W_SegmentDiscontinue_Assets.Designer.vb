<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_SegmentDiscontinue_Assets
    Inherits FmergeWizard.W_SegmentDiscontinue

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'W_SegmentDiscontinue_Assets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Name = "W_SegmentDiscontinue_Assets"
        Me.Text = "W_SegmentDiscontinue_Assets"
        Me.ResumeLayout(False)

    End Sub
End Class
