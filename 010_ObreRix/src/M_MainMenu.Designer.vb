<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_MainMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(M_MainMenu))
        Me.BlendPnlBg = New VbPowerPack.BlendPanel
        Me.pnlItem = New System.Windows.Forms.Panel
        Me.lblProdEdition = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnExit = New VbPowerPack.ImageButton
        Me.lblVersion = New System.Windows.Forms.Label
        Me.btnWeb = New VbPowerPack.ImageButton
        Me.lblStandalone = New System.Windows.Forms.Label
        Me.lblVisit = New System.Windows.Forms.Label
        Me.btnStandAlone = New VbPowerPack.ImageButton
        Me.lblNetwork = New System.Windows.Forms.Label
        Me.btnNetwork = New VbPowerPack.ImageButton
        Me.BlendPnlBg.SuspendLayout()
        Me.pnlItem.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BlendPnlBg
        '
        Me.BlendPnlBg.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.Control, System.Drawing.SystemColors.Window)
        Me.BlendPnlBg.Controls.Add(Me.pnlItem)
        Me.BlendPnlBg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPnlBg.Location = New System.Drawing.Point(0, 0)
        Me.BlendPnlBg.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPnlBg.Name = "BlendPnlBg"
        Me.BlendPnlBg.Size = New System.Drawing.Size(635, 400)
        Me.BlendPnlBg.TabIndex = 0
        '
        'pnlItem
        '
        Me.pnlItem.BackColor = System.Drawing.Color.Transparent
        Me.pnlItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlItem.Controls.Add(Me.lblProdEdition)
        Me.pnlItem.Controls.Add(Me.PictureBox1)
        Me.pnlItem.Controls.Add(Me.btnExit)
        Me.pnlItem.Controls.Add(Me.lblVersion)
        Me.pnlItem.Controls.Add(Me.btnWeb)
        Me.pnlItem.Controls.Add(Me.lblStandalone)
        Me.pnlItem.Controls.Add(Me.lblVisit)
        Me.pnlItem.Controls.Add(Me.btnStandAlone)
        Me.pnlItem.Controls.Add(Me.lblNetwork)
        Me.pnlItem.Controls.Add(Me.btnNetwork)
        Me.pnlItem.Location = New System.Drawing.Point(5, 5)
        Me.pnlItem.Name = "pnlItem"
        Me.pnlItem.Size = New System.Drawing.Size(625, 390)
        Me.pnlItem.TabIndex = 12
        '
        'lblProdEdition
        '
        Me.lblProdEdition.AutoSize = True
        Me.lblProdEdition.BackColor = System.Drawing.Color.Transparent
        Me.lblProdEdition.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdEdition.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblProdEdition.Location = New System.Drawing.Point(287, 26)
        Me.lblProdEdition.Name = "lblProdEdition"
        Me.lblProdEdition.Size = New System.Drawing.Size(155, 29)
        Me.lblProdEdition.TabIndex = 14
        Me.lblProdEdition.Text = "Premium Edition"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.ObreRixTransLogo
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(6, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(275, 57)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnExit.Location = New System.Drawing.Point(543, 309)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.NormalImage = My.Resources.Resources.ArreterSZ
        Me.btnExit.ShowFocusRect = False
        Me.btnExit.Size = New System.Drawing.Size(64, 64)
        Me.btnExit.SizeMode = VbPowerPack.ImageButtonSizeMode.CenterImage
        Me.btnExit.TabIndex = 13
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Arial Narrow", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblVersion.Location = New System.Drawing.Point(18, 71)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(128, 29)
        Me.lblVersion.TabIndex = 3
        Me.lblVersion.Text = "Version 1.0.0"
        '
        'btnWeb
        '
        Me.btnWeb.BackColor = System.Drawing.Color.Transparent
        Me.btnWeb.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnWeb.Location = New System.Drawing.Point(446, 125)
        Me.btnWeb.Name = "btnWeb"
        Me.btnWeb.NormalImage = CType(resources.GetObject("btnWeb.NormalImage"), System.Drawing.Image)
        Me.btnWeb.ShowFocusRect = False
        Me.btnWeb.Size = New System.Drawing.Size(128, 128)
        Me.btnWeb.SizeMode = VbPowerPack.ImageButtonSizeMode.Stretch
        Me.btnWeb.TabIndex = 7
        Me.btnWeb.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblStandalone
        '
        Me.lblStandalone.AutoSize = True
        Me.lblStandalone.BackColor = System.Drawing.Color.Transparent
        Me.lblStandalone.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblStandalone.ForeColor = System.Drawing.Color.Gray
        Me.lblStandalone.Location = New System.Drawing.Point(66, 274)
        Me.lblStandalone.Name = "lblStandalone"
        Me.lblStandalone.Size = New System.Drawing.Size(102, 20)
        Me.lblStandalone.TabIndex = 8
        Me.lblStandalone.Text = "Standalone"
        '
        'lblVisit
        '
        Me.lblVisit.AutoSize = True
        Me.lblVisit.BackColor = System.Drawing.Color.Transparent
        Me.lblVisit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblVisit.ForeColor = System.Drawing.Color.Gray
        Me.lblVisit.Location = New System.Drawing.Point(442, 274)
        Me.lblVisit.Name = "lblVisit"
        Me.lblVisit.Size = New System.Drawing.Size(131, 20)
        Me.lblVisit.TabIndex = 10
        Me.lblVisit.Text = "Visit Mimetia"
        '
        'btnStandAlone
        '
        Me.btnStandAlone.BackColor = System.Drawing.Color.Transparent
        Me.btnStandAlone.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnStandAlone.Location = New System.Drawing.Point(54, 125)
        Me.btnStandAlone.Name = "btnStandAlone"
        Me.btnStandAlone.NormalImage = CType(resources.GetObject("btnStandAlone.NormalImage"), System.Drawing.Image)
        Me.btnStandAlone.ShowFocusRect = False
        Me.btnStandAlone.Size = New System.Drawing.Size(128, 128)
        Me.btnStandAlone.SizeMode = VbPowerPack.ImageButtonSizeMode.Stretch
        Me.btnStandAlone.TabIndex = 5
        Me.btnStandAlone.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblNetwork
        '
        Me.lblNetwork.AutoSize = True
        Me.lblNetwork.BackColor = System.Drawing.Color.Transparent
        Me.lblNetwork.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblNetwork.ForeColor = System.Drawing.Color.Gray
        Me.lblNetwork.Location = New System.Drawing.Point(271, 274)
        Me.lblNetwork.Name = "lblNetwork"
        Me.lblNetwork.Size = New System.Drawing.Size(77, 20)
        Me.lblNetwork.TabIndex = 9
        Me.lblNetwork.Text = "Network"
        '
        'btnNetwork
        '
        Me.btnNetwork.BackColor = System.Drawing.Color.Transparent
        Me.btnNetwork.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnNetwork.Location = New System.Drawing.Point(250, 125)
        Me.btnNetwork.Name = "btnNetwork"
        Me.btnNetwork.NormalImage = CType(resources.GetObject("btnNetwork.NormalImage"), System.Drawing.Image)
        Me.btnNetwork.ShowFocusRect = False
        Me.btnNetwork.Size = New System.Drawing.Size(128, 128)
        Me.btnNetwork.SizeMode = VbPowerPack.ImageButtonSizeMode.Stretch
        Me.btnNetwork.TabIndex = 6
        Me.btnNetwork.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'M_MainMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(635, 400)
        Me.Controls.Add(Me.BlendPnlBg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "M_MainMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "M_MainMenu"
        Me.BlendPnlBg.ResumeLayout(False)
        Me.pnlItem.ResumeLayout(False)
        Me.pnlItem.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblStandalone As System.Windows.Forms.Label
    Friend WithEvents lblNetwork As System.Windows.Forms.Label
    Friend WithEvents lblVisit As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnStandAlone As VbPowerPack.ImageButton
    Friend WithEvents btnNetwork As VbPowerPack.ImageButton
    Friend WithEvents btnWeb As VbPowerPack.ImageButton
    Friend WithEvents btnExit As VbPowerPack.ImageButton
    Friend WithEvents BlendPnlBg As VbPowerPack.BlendPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlItem As System.Windows.Forms.Panel
    Friend WithEvents lblProdEdition As System.Windows.Forms.Label
End Class
