<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class m_RegisterApplication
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProductID = New System.Windows.Forms.Label()
        Me.lblProductIDText = New System.Windows.Forms.Label()
        Me.lblRegisterUnique = New System.Windows.Forms.Label()
        Me.lblRegisterUniqueText = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblProductID
        '
        Me.lblProductID.AutoSize = True
        Me.lblProductID.Location = New System.Drawing.Point(12, 15)
        Me.lblProductID.Name = "lblProductID"
        Me.lblProductID.Text = "Product ID :"
        '
        'lblProductIDText
        '
        Me.lblProductIDText.AutoSize = True
        Me.lblProductIDText.Location = New System.Drawing.Point(130, 15)
        Me.lblProductIDText.Name = "lblProductIDText"
        '
        'lblRegisterUnique
        '
        Me.lblRegisterUnique.AutoSize = True
        Me.lblRegisterUnique.Location = New System.Drawing.Point(12, 40)
        Me.lblRegisterUnique.Name = "lblRegisterUnique"
        Me.lblRegisterUnique.Text = "Registration Key :"
        '
        'lblRegisterUniqueText
        '
        Me.lblRegisterUniqueText.AutoSize = True
        Me.lblRegisterUniqueText.Location = New System.Drawing.Point(130, 40)
        Me.lblRegisterUniqueText.Name = "lblRegisterUniqueText"
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(297, 72)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&OK"
        '
        'm_RegisterApplication
        '
        Me.AcceptButton = Me.OKButton
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(384, 107)
        Me.Controls.Add(Me.lblProductID)
        Me.Controls.Add(Me.lblProductIDText)
        Me.Controls.Add(Me.lblRegisterUnique)
        Me.Controls.Add(Me.lblRegisterUniqueText)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "m_RegisterApplication"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Activate Product"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProductID As System.Windows.Forms.Label
    Friend WithEvents lblProductIDText As System.Windows.Forms.Label
    Friend WithEvents lblRegisterUnique As System.Windows.Forms.Label
    Friend WithEvents lblRegisterUniqueText As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
End Class
