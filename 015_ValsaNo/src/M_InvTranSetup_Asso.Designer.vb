<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_InvTranSetup_Asso
    Inherits ValsaNo.M_InterCoDiv_Main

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
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Adv Interco Tranx Setup - PPE/Inven (Associate)"
        Me.dgvSummary.AddFormName = "Adv Interco Tranx Setup - PPE/Inven (Associate)"
        Me.dgvSummary.DGVTitle = "Adv Interco Tranx Setup - PPE/Inven (Associate)"
        '
        'M_InvTranSetup_Asso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(877, 552)
        Me.Name = "M_InvTranSetup_Asso"
        Me.Text = "Adv Interco Tranx Setup - PPE/Inven (Associate)"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
