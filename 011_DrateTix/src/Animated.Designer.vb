<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Animated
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
        Me.lblWait = New System.Windows.Forms.Label()
        Me.LoadingCircle1 = New Animated.LoadingCircle()
        Me.SuspendLayout()
        '
        'lblWait
        '
        Me.lblWait.Location = New System.Drawing.Point(12, 12)
        Me.lblWait.Name = "lblWait"
        Me.lblWait.Size = New System.Drawing.Size(256, 20)
        Me.lblWait.Text = "Processing, please wait..."
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LoadingCircle1
        '
        Me.LoadingCircle1.Location = New System.Drawing.Point(12, 40)
        Me.LoadingCircle1.Name = "LoadingCircle1"
        Me.LoadingCircle1.Size = New System.Drawing.Size(256, 18)
        '
        'Animated
        '
        Me.ClientSize = New System.Drawing.Size(280, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblWait)
        Me.Controls.Add(Me.LoadingCircle1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Animated"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please wait"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblWait As System.Windows.Forms.Label
    Public WithEvents LoadingCircle1 As Animated.LoadingCircle
End Class
