<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_ProcessJVEquity
    Inherits FmergeWizard.W_ProcessAssociate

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
        Me.SuspendLayout()
        '
        'Header1
        '
        Me.Header1.Description = "Share results of JV - Equity"
        '
        'Label1
        '
        Me.Label1.Size = New System.Drawing.Size(229, 20)
        Me.Label1.Text = "Process JV - Equity Journal"
        '
        'W_ProcessJVEquity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(983, 580)
        Me.Name = "W_ProcessJVEquity"
        Me.Text = "W_ProcessJVEquity"
        Me.ResumeLayout(False)

    End Sub

End Class
