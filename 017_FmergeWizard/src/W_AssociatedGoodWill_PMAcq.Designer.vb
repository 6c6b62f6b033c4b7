<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_AssociatedGoodwill_PMAcq
    Inherits W_AssociatedGoodwill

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
        Me.Header1.Description = "Goodwill Wizard for Piecemeal Acquisition"
        Me.Header1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'lblIntroMain
        '
        Me.lblIntroMain.Size = New System.Drawing.Size(481, 20)
        Me.lblIntroMain.Text = "Process Computation of Goodwill for Piecemeal Acquisition"
        '
        'W_AssociatedGoodwill_PMAcq
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 584)
        Me.Name = "W_AssociatedGoodwill_PMAcq"
        Me.Text = "W_AssociatedGoodwill_PMAcq"
        Me.ResumeLayout(False)

    End Sub
End Class
