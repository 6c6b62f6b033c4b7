<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiMain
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
        Me.components = New System.ComponentModel.Container
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.TSSlblUserGroup = New System.Windows.Forms.ToolStripStatusLabel
        Me.TSSlblGroupName = New System.Windows.Forms.ToolStripStatusLabel
        Me.TSSlblCurrentYear = New System.Windows.Forms.ToolStripStatusLabel
        Me.TSSlblCurrentQuarter = New System.Windows.Forms.ToolStripStatusLabel
        Me.TSSlblPeriod = New System.Windows.Forms.ToolStripStatusLabel
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.StatusStrip.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1024, 24)
        Me.MenuStrip.TabIndex = 0
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSSlblUserGroup, Me.TSSlblGroupName, Me.TSSlblCurrentYear, Me.TSSlblCurrentQuarter, Me.TSSlblPeriod})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 724)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1024, 22)
        Me.StatusStrip.TabIndex = 1
        '
        'TSSlblUserGroup
        '
        Me.TSSlblUserGroup.Name = "TSSlblUserGroup"
        '
        'TSSlblGroupName
        '
        Me.TSSlblGroupName.Name = "TSSlblGroupName"
        '
        'TSSlblCurrentYear
        '
        Me.TSSlblCurrentYear.Name = "TSSlblCurrentYear"
        '
        'TSSlblCurrentQuarter
        '
        Me.TSSlblCurrentQuarter.Name = "TSSlblCurrentQuarter"
        '
        'TSSlblPeriod
        '
        Me.TSSlblPeriod.Name = "TSSlblPeriod"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'mdiMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 746)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "mdiMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ObreRix"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents TSSlblUserGroup As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSlblGroupName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSlblCurrentYear As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSlblCurrentQuarter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSlblPeriod As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
End Class
