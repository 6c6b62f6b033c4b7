Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CashFlow_Working))
        Me.BlendPanel2.Controls.Add(Me.Label11)
        Me.BlendPanel2.Controls.Add(Me.Label13)
        Me.BlendPanel2.Controls.Add(Me.Label14)
        Me.BlendPanel2.Controls.Add(Me.Label15)
        Me.BlendPanel2.Controls.Add(Me.Label16)
        Me.BlendPanel2.Controls.Add(Me.Label17)
        Me.BlendPanel2.Controls.Add(Me.Label20)
        Me.BlendPanel2.Controls.Add(Me.Label21)
        Me.BlendPanel2.Controls.Add(Me.Label22)
        Me.BlendPanel2.Controls.Add(Me.Label23)
        Me.BlendPanel2.Controls.Add(Me.Label24)
        Me.BlendPanel2.Controls.Add(Me.Label25)
        Me.BlendPanel2.Controls.Add(Me.Label64)
        Me.BlendPanel2.Controls.Add(Me.Label76)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel2.TabIndex = 186
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label9.Location = New System.Drawing.Point(14, 248)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 13)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "NCI/Profit/(Loss)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label10.Location = New System.Drawing.Point(14, 270)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 13)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "Data Entry Summary"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 314)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 13)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "Posting"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label13.Location = New System.Drawing.Point(14, 226)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 13)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "NCI/Acq/Disp data"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label14.Location = New System.Drawing.Point(14, 160)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(89, 13)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "Transfer In/Out 3"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label15.Location = New System.Drawing.Point(14, 138)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(89, 13)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "Transfer In/Out 2"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 182)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(91, 13)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Non Cash Items 1"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label17.Location = New System.Drawing.Point(14, 204)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(91, 13)
        Me.Label17.TabIndex = 30
        Me.Label17.Text = "Non Cash Items 2"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label20.Location = New System.Drawing.Point(14, 336)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 13)
        Me.Label20.TabIndex = 27
        Me.Label20.Text = "Finished"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label21.Location = New System.Drawing.Point(14, 292)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(107, 13)
        Me.Label21.TabIndex = 26
        Me.Label21.Text = "Reconciliation Result"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(14, 50)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(136, 13)
        Me.Label22.TabIndex = 25
        Me.Label22.Text = "Cash Flow Category Details"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label23.Location = New System.Drawing.Point(14, 94)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(118, 13)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "Cash Flow Movement 2"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 116)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(89, 13)
        Me.Label24.TabIndex = 23
        Me.Label24.Text = "Transfer In/Out 1"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 72)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(118, 13)
        Me.Label25.TabIndex = 22
        Me.Label25.Text = "Cash Flow Movement 1"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.BackColor = System.Drawing.Color.Transparent
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.Location = New System.Drawing.Point(14, 28)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(133, 13)
        Me.Label64.TabIndex = 20
        Me.Label64.Text = "CF Category Selection"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.BackColor = System.Drawing.Color.Transparent
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(14, 6)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(63, 13)
        Me.Label76.TabIndex = 21
        Me.Label76.Text = "Introduction"
        '
        'WizardIntro
        '
        Me.WizardIntro.Controls.Add(Me.pnlMain)
        Me.WizardIntro.Controls.Add(Me.pnlSide)
        Me.WizardIntro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardIntro.IsFinishPage = False
        Me.WizardIntro.IsValidating = True
        Me.WizardIntro.Location = New System.Drawing.Point(0, 0)
        Me.WizardIntro.Name = "WizardIntro"
        Me.WizardIntro.Size = New System.Drawing.Size(980, 428)
        Me.WizardIntro.TabIndex = 0
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.Panel31)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(780, 428)
        Me.pnlMain.TabIndex = 1
        '
        'Panel31
        '
        Me.Panel31.Controls.Add(Me.lblIntroInfo)
        Me.Panel31.Controls.Add(Me.lblIntroHelp)
        Me.Panel31.Controls.Add(Me.picBoxIntroInfo)
        Me.Panel31.Controls.Add(Me.picBoxIntroHelp)
        Me.Panel31.Controls.Add(Me.lblIntroText2)
        Me.Panel31.Controls.Add(Me.lblIntroText1)
        Me.Panel31.Controls.Add(Me.lblIntroMain)
        Me.Panel31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel31.Location = New System.Drawing.Point(0, 0)
        Me.Panel31.Name = "Panel31"
        Me.Panel31.Size = New System.Drawing.Size(780, 428)
        Me.Panel31.TabIndex = 187
        '
        'lblIntroInfo
        '
        Me.lblIntroInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroInfo.ForeColor = System.Drawing.Color.Black
        Me.lblIntroInfo.Location = New System.Drawing.Point(64, 203)
        Me.lblIntroInfo.Name = "lblIntroInfo"
        Me.lblIntroInfo.Size = New System.Drawing.Size(572, 28)
        Me.lblIntroInfo.TabIndex = 4
        Me.lblIntroInfo.Text = "Move mouse cursor over the Info Assistant to view additional information"
        '
        'lblIntroHelp
        '
        Me.lblIntroHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroHelp.ForeColor = System.Drawing.Color.Black
        Me.lblIntroHelp.Location = New System.Drawing.Point(64, 151)
        Me.lblIntroHelp.Name = "lblIntroHelp"
        Me.lblIntroHelp.Size = New System.Drawing.Size(572, 28)
        Me.lblIntroHelp.TabIndex = 3
        Me.lblIntroHelp.Text = "Move mouse cursor over the Help Assistant to view help content"
        '
        'picBoxIntroInfo
        '
        Me.picBoxIntroInfo.Image = My.Resources.Resources.els_info_48
        Me.picBoxIntroInfo.Location = New System.Drawing.Point(10, 191)
        Me.picBoxIntroInfo.Name = "picBoxIntroInfo"
        Me.picBoxIntroInfo.Size = New System.Drawing.Size(48, 48)
        Me.picBoxIntroInfo.TabIndex = 186
        Me.picBoxIntroInfo.TabStop = False
        '
        'picBoxIntroHelp
        '
        Me.picBoxIntroHelp.Image = My.Resources.Resources.els_help_48
        Me.picBoxIntroHelp.Location = New System.Drawing.Point(10, 137)
        Me.picBoxIntroHelp.Name = "picBoxIntroHelp"
        Me.picBoxIntroHelp.Size = New System.Drawing.Size(48, 48)
        Me.picBoxIntroHelp.TabIndex = 185
        Me.picBoxIntroHelp.TabStop = False
        '
        'lblIntroText2
        '
        Me.lblIntroText2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroText2.ForeColor = System.Drawing.Color.Black
        Me.lblIntroText2.Location = New System.Drawing.Point(7, 252)
        Me.lblIntroText2.Name = "lblIntroText2"
        Me.lblIntroText2.Size = New System.Drawing.Size(610, 124)
        Me.lblIntroText2.TabIndex = 5
        Me.lblIntroText2.Text = resources.GetString("lblIntroText2.Text")
        '
        'lblIntroText1
        '
        Me.lblIntroText1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroText1.ForeColor = System.Drawing.Color.Black
        Me.lblIntroText1.Location = New System.Drawing.Point(7, 30)
        Me.lblIntroText1.Name = "lblIntroText1"
        Me.lblIntroText1.Size = New System.Drawing.Size(572, 104)
        Me.lblIntroText1.TabIndex = 2
        Me.lblIntroText1.Text = resources.GetString("lblIntroText1.Text")
        '
        'lblIntroMain
        '
        Me.lblIntroMain.AutoSize = True
        Me.lblIntroMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblIntroMain.ForeColor = System.Drawing.Color.Black
        Me.lblIntroMain.Location = New System.Drawing.Point(6, 10)
        Me.lblIntroMain.Name = "lblIntroMain"
        Me.lblIntroMain.Size = New System.Drawing.Size(342, 20)
        Me.lblIntroMain.TabIndex = 1
        Me.lblIntroMain.Text = "Welcome to Cash Flow Data Entry Wizard"
        '
        'pnlSide
        '
        Me.pnlSide.Controls.Add(Me.BlendPanel1)
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSide.Location = New System.Drawing.Point(0, 0)
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlSide.Size = New System.Drawing.Size(200, 428)
        Me.pnlSide.TabIndex = 0
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.Label6)
        Me.BlendPanel1.Controls.Add(Me.Label267)
        Me.BlendPanel1.Controls.Add(Me.Label220)
        Me.BlendPanel1.Controls.Add(Me.Label32)
        Me.BlendPanel1.Controls.Add(Me.Label19)
        Me.BlendPanel1.Controls.Add(Me.Label1)
        Me.BlendPanel1.Controls.Add(Me.Label145)
        Me.BlendPanel1.Controls.Add(Me.Label166)
        Me.BlendPanel1.Controls.Add(Me.Label3)
        Me.BlendPanel1.Controls.Add(Me.Label2)
        Me.BlendPanel1.Controls.Add(Me.Label4)
        Me.BlendPanel1.Controls.Add(Me.Label5)
        Me.BlendPanel1.Controls.Add(Me.Label7)
        Me.BlendPanel1.Controls.Add(Me.Label8)
        Me.BlendPanel1.Controls.Add(Me.Label28)
        Me.BlendPanel1.Controls.Add(Me.Label38)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel1.TabIndex = 185
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.Location = New System.Drawing.Point(14, 248)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 13)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "NCI/Profit/(Loss)"
        '
        'Label267
        '
        Me.Label267.AutoSize = True
        Me.Label267.BackColor = System.Drawing.Color.Transparent
        Me.Label267.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label267.Location = New System.Drawing.Point(14, 270)
        Me.Label267.Name = "Label267"
        Me.Label267.Size = New System.Drawing.Size(103, 13)
        Me.Label267.TabIndex = 37
        Me.Label267.Text = "Data Entry Summary"
        '
        'Label220
        '
        Me.Label220.AutoSize = True
        Me.Label220.BackColor = System.Drawing.Color.Transparent
        Me.Label220.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label220.Location = New System.Drawing.Point(14, 314)
        Me.Label220.Name = "Label220"
        Me.Label220.Size = New System.Drawing.Size(42, 13)
        Me.Label220.TabIndex = 36
        Me.Label220.Text = "Posting"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label32.Location = New System.Drawing.Point(14, 226)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(99, 13)
        Me.Label32.TabIndex = 34
        Me.Label32.Text = "NCI/Acq/Disp data"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label19.Location = New System.Drawing.Point(14, 160)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(89, 13)
        Me.Label19.TabIndex = 33
        Me.Label19.Text = "Transfer In/Out 3"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 138)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Transfer In/Out 2"
        '
        'Label145
        '
        Me.Label145.AutoSize = True
        Me.Label145.BackColor = System.Drawing.Color.Transparent
        Me.Label145.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label145.Location = New System.Drawing.Point(14, 182)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(91, 13)
        Me.Label145.TabIndex = 31
        Me.Label145.Text = "Non Cash Items 1"
        '
        'Label166
        '
        Me.Label166.AutoSize = True
        Me.Label166.BackColor = System.Drawing.Color.Transparent
        Me.Label166.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label166.Location = New System.Drawing.Point(14, 204)
        Me.Label166.Name = "Label166"
        Me.Label166.Size = New System.Drawing.Size(91, 13)
        Me.Label166.TabIndex = 30
        Me.Label166.Text = "Non Cash Items 2"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 336)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Finished"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 292)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Reconciliation Result"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Cash Flow Category Details"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Cash Flow Movement 2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Transfer In/Out 1"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(14, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(118, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Cash Flow Movement 1"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(14, 28)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(112, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "CF Category Selection"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(14, 6)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(75, 13)
        Me.Label38.TabIndex = 21
        Me.Label38.Text = "Introduction"
        '
        'WizardProgress
        '
        Me.WizardProgress.Controls.Add(Me.Panel14)
        Me.WizardProgress.Controls.Add(Me.Panel16)
        Me.WizardProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardProgress.IsFinishPage = False
        Me.WizardProgress.IsValidating = True
        Me.WizardProgress.Location = New System.Drawing.Point(0, 0)
        Me.WizardProgress.Name = "WizardProgress"
        Me.WizardProgress.Size = New System.Drawing.Size(980, 428)
        Me.WizardProgress.TabIndex = 14
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.lblPostingSubCat)
        Me.Panel14.Controls.Add(Me.chkPost)
        Me.Panel14.Controls.Add(Me.lblPostingText)
        Me.Panel14.Controls.Add(Me.txtAmount)
        Me.Panel14.Controls.Add(Me.lblAmount)
        Me.Panel14.Controls.Add(Me.cboCashFlowHeader)
        Me.Panel14.Controls.Add(Me.lblCashFlowHeader)
        Me.Panel14.Controls.Add(Me.cboTransactionDesc)
        Me.Panel14.Controls.Add(Me.lblDescription)
        Me.Panel14.Controls.Add(Me.lblPostingHeader)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Location = New System.Drawing.Point(200, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(780, 428)
        Me.Panel14.TabIndex = 7
        '
        'lblPostingSubCat
        '
        Me.lblPostingSubCat.AutoSize = True
        Me.lblPostingSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPostingSubCat.ForeColor = System.Drawing.Color.Red
        Me.lblPostingSubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblPostingSubCat.Name = "lblPostingSubCat"
        Me.lblPostingSubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblPostingSubCat.TabIndex = 1
        Me.lblPostingSubCat.Text = "Sub Category"
        '
        'chkPost
        '
        Me.chkPost.AutoSize = True
        Me.chkPost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPost.Location = New System.Drawing.Point(61, 96)
        Me.chkPost.Name = "chkPost"
        Me.chkPost.Size = New System.Drawing.Size(293, 19)
        Me.chkPost.TabIndex = 4
        Me.chkPost.Text = "Tick to enable posting changes in working capital"
        Me.chkPost.UseVisualStyleBackColor = True
        '
        'lblPostingText
        '
        Me.lblPostingText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPostingText.ForeColor = System.Drawing.Color.Black
        Me.lblPostingText.Location = New System.Drawing.Point(7, 68)
        Me.lblPostingText.Name = "lblPostingText"
        Me.lblPostingText.Size = New System.Drawing.Size(761, 23)
        Me.lblPostingText.TabIndex = 3
        Me.lblPostingText.Text = "Only applicable to cash flow sub-categories which are types of working capital"
        '
        'txtAmount
        '
        Me.txtAmount.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtAmount.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtAmount.DecimalPoint = 0
        Me.txtAmount.Enabled = False
        Me.txtAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmount.Location = New System.Drawing.Point(307, 179)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(128, 21)
        Me.txtAmount.TabIndex = 10
        Me.txtAmount.Text = "0"
        Me.txtAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAmount
        '
        Me.lblAmount.AutoSize = True
        Me.lblAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmount.Location = New System.Drawing.Point(58, 182)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(49, 15)
        Me.lblAmount.TabIndex = 9
        Me.lblAmount.Text = "Amount"
        '
        'cboCashFlowHeader
        '
        Me.cboCashFlowHeader.AddFormDescription = Nothing
        Me.cboCashFlowHeader.AddFormName = Nothing
        Me.cboCashFlowHeader.AllowTextValidating = True
        Me.cboCashFlowHeader.assemblyName = Nothing
        Me.cboCashFlowHeader.BackColor = System.Drawing.Color.Transparent
        Me.cboCashFlowHeader.ConnectionString = Nothing
        Me.cboCashFlowHeader.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCashFlowHeader.DecimalPoint = 0
        Me.cboCashFlowHeader.IncludeField = Nothing
        Me.cboCashFlowHeader.IncludeID = False
        Me.cboCashFlowHeader.Location = New System.Drawing.Point(307, 125)
        Me.cboCashFlowHeader.LookupDataBinding = Nothing
        Me.cboCashFlowHeader.MaxLength = Nothing
        Me.cboCashFlowHeader.Name = "cboCashFlowHeader"
        Me.cboCashFlowHeader.OrderBy = Nothing
        Me.cboCashFlowHeader.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCashFlowHeader.ReturnValue = Nothing
        Me.cboCashFlowHeader.RowsPerPage = 0
        Me.cboCashFlowHeader.SetQuerry = Nothing
        Me.cboCashFlowHeader.Size = New System.Drawing.Size(332, 21)
        Me.cboCashFlowHeader.StarRankingField = Nothing
        Me.cboCashFlowHeader.TabIndex = 6
        Me.cboCashFlowHeader.Tag = ""
        Me.cboCashFlowHeader.WhereClause = Nothing
        '
        'lblCashFlowHeader
        '
        Me.lblCashFlowHeader.AutoSize = True
        Me.lblCashFlowHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashFlowHeader.Location = New System.Drawing.Point(58, 128)
        Me.lblCashFlowHeader.Name = "lblCashFlowHeader"
        Me.lblCashFlowHeader.Size = New System.Drawing.Size(173, 15)
        Me.lblCashFlowHeader.TabIndex = 5
        Me.lblCashFlowHeader.Text = "Cash Flow Statements Header"
        '
        'cboTransactionDesc
        '
        Me.cboTransactionDesc.AddFormDescription = "Transaction Header"
        Me.cboTransactionDesc.AddFormName = "M_TransactionHeader"
        Me.cboTransactionDesc.AllowTextValidating = True
        Me.cboTransactionDesc.assemblyName = "ObreRix"
        Me.cboTransactionDesc.BackColor = System.Drawing.Color.Transparent
        Me.cboTransactionDesc.ConnectionString = Nothing
        Me.cboTransactionDesc.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTransactionDesc.DecimalPoint = 0
        Me.cboTransactionDesc.IncludeField = Nothing
        Me.cboTransactionDesc.IncludeID = False
        Me.cboTransactionDesc.Location = New System.Drawing.Point(307, 152)
        Me.cboTransactionDesc.LookupDataBinding = Nothing
        Me.cboTransactionDesc.MaxLength = Nothing
        Me.cboTransactionDesc.Name = "cboTransactionDesc"
        Me.cboTransactionDesc.OrderBy = Nothing
        Me.cboTransactionDesc.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTransactionDesc.ReturnValue = Nothing
        Me.cboTransactionDesc.RowsPerPage = 0
        Me.cboTransactionDesc.SetQuerry = Nothing
        Me.cboTransactionDesc.Size = New System.Drawing.Size(332, 21)
        Me.cboTransactionDesc.StarRankingField = Nothing
        Me.cboTransactionDesc.TabIndex = 8
        Me.cboTransactionDesc.Tag = ""
        Me.cboTransactionDesc.WhereClause = Nothing
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(58, 155)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(136, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Transaction Description"
        '
        'lblPostingHeader
        '
        Me.lblPostingHeader.AutoSize = True
        Me.lblPostingHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPostingHeader.ForeColor = System.Drawing.Color.Black
        Me.lblPostingHeader.Location = New System.Drawing.Point(6, 34)
        Me.lblPostingHeader.Name = "lblPostingHeader"
        Me.lblPostingHeader.Size = New System.Drawing.Size(344, 20)
        Me.lblPostingHeader.TabIndex = 2
        Me.lblPostingHeader.Text = "Net Increase/Decrease in Working Capital"
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.BlendPanel16)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel16.Size = New System.Drawing.Size(200, 428)
        Me.Panel16.TabIndex = 6
        '
        'BlendPanel16
        '
        Me.BlendPanel16.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel16.Controls.Add(Me.Label262)
        Me.BlendPanel16.Controls.Add(Me.Label263)
        Me.BlendPanel16.Controls.Add(Me.Label264)
        Me.BlendPanel16.Controls.Add(Me.Label266)
        Me.BlendPanel16.Controls.Add(Me.Label271)
        Me.BlendPanel16.Controls.Add(Me.Label272)
        Me.BlendPanel16.Controls.Add(Me.Label273)
        Me.BlendPanel16.Controls.Add(Me.Label274)
        Me.BlendPanel16.Controls.Add(Me.Label276)
        Me.BlendPanel16.Controls.Add(Me.Label277)
        Me.BlendPanel16.Controls.Add(Me.Label278)
        Me.BlendPanel16.Controls.Add(Me.Label279)
        Me.BlendPanel16.Controls.Add(Me.Label280)
        Me.BlendPanel16.Controls.Add(Me.Label281)
        Me.BlendPanel16.Controls.Add(Me.Label282)
        Me.BlendPanel16.Controls.Add(Me.Label306)
        Me.BlendPanel16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel16.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel16.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel16.Name = "BlendPanel16"
        Me.BlendPanel16.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel16.TabIndex = 187
        '
        'Label262
        '
        Me.Label262.AutoSize = True
        Me.Label262.BackColor = System.Drawing.Color.Transparent
        Me.Label262.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label262.Location = New System.Drawing.Point(14, 248)
        Me.Label262.Name = "Label262"
        Me.Label262.Size = New System.Drawing.Size(87, 13)
        Me.Label262.TabIndex = 38
        Me.Label262.Text = "NCI/Profit/(Loss)"
        '
        'Label263
        '
        Me.Label263.AutoSize = True
        Me.Label263.BackColor = System.Drawing.Color.Transparent
        Me.Label263.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label263.Location = New System.Drawing.Point(14, 270)
        Me.Label263.Name = "Label263"
        Me.Label263.Size = New System.Drawing.Size(103, 13)
        Me.Label263.TabIndex = 37
        Me.Label263.Text = "Data Entry Summary"
        '
        'Label264
        '
        Me.Label264.AutoSize = True
        Me.Label264.BackColor = System.Drawing.Color.Transparent
        Me.Label264.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label264.Location = New System.Drawing.Point(14, 314)
        Me.Label264.Name = "Label264"
        Me.Label264.Size = New System.Drawing.Size(49, 13)
        Me.Label264.TabIndex = 36
        Me.Label264.Text = "Posting"
        '
        'Label266
        '
        Me.Label266.AutoSize = True
        Me.Label266.BackColor = System.Drawing.Color.Transparent
        Me.Label266.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label266.Location = New System.Drawing.Point(14, 226)
        Me.Label266.Name = "Label266"
        Me.Label266.Size = New System.Drawing.Size(99, 13)
        Me.Label266.TabIndex = 34
        Me.Label266.Text = "NCI/Acq/Disp data"
        '
        'Label271
        '
        Me.Label271.AutoSize = True
        Me.Label271.BackColor = System.Drawing.Color.Transparent
        Me.Label271.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label271.Location = New System.Drawing.Point(14, 160)
        Me.Label271.Name = "Label271"
        Me.Label271.Size = New System.Drawing.Size(89, 13)
        Me.Label271.TabIndex = 33
        Me.Label271.Text = "Transfer In/Out 3"
        '
        'Label272
        '
        Me.Label272.AutoSize = True
        Me.Label272.BackColor = System.Drawing.Color.Transparent
        Me.Label272.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label272.Location = New System.Drawing.Point(14, 138)
        Me.Label272.Name = "Label272"
        Me.Label272.Size = New System.Drawing.Size(89, 13)
        Me.Label272.TabIndex = 32
        Me.Label272.Text = "Transfer In/Out 2"
        '
        'Label273
        '
        Me.Label273.AutoSize = True
        Me.Label273.BackColor = System.Drawing.Color.Transparent
        Me.Label273.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label273.Location = New System.Drawing.Point(14, 182)
        Me.Label273.Name = "Label273"
        Me.Label273.Size = New System.Drawing.Size(91, 13)
        Me.Label273.TabIndex = 31
        Me.Label273.Text = "Non Cash Items 1"
        '
        'Label274
        '
        Me.Label274.AutoSize = True
        Me.Label274.BackColor = System.Drawing.Color.Transparent
        Me.Label274.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label274.Location = New System.Drawing.Point(14, 204)
        Me.Label274.Name = "Label274"
        Me.Label274.Size = New System.Drawing.Size(91, 13)
        Me.Label274.TabIndex = 30
        Me.Label274.Text = "Non Cash Items 2"
        '
        'Label276
        '
        Me.Label276.AutoSize = True
        Me.Label276.BackColor = System.Drawing.Color.Transparent
        Me.Label276.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label276.Location = New System.Drawing.Point(14, 336)
        Me.Label276.Name = "Label276"
        Me.Label276.Size = New System.Drawing.Size(46, 13)
        Me.Label276.TabIndex = 27
        Me.Label276.Text = "Finished"
        '
        'Label277
        '
        Me.Label277.AutoSize = True
        Me.Label277.BackColor = System.Drawing.Color.Transparent
        Me.Label277.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label277.Location = New System.Drawing.Point(14, 292)
        Me.Label277.Name = "Label277"
        Me.Label277.Size = New System.Drawing.Size(107, 13)
        Me.Label277.TabIndex = 26
        Me.Label277.Text = "Reconciliation Result"
        '
        'Label278
        '
        Me.Label278.AutoSize = True
        Me.Label278.BackColor = System.Drawing.Color.Transparent
        Me.Label278.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label278.Location = New System.Drawing.Point(14, 50)
        Me.Label278.Name = "Label278"
        Me.Label278.Size = New System.Drawing.Size(136, 13)
        Me.Label278.TabIndex = 25
        Me.Label278.Text = "Cash Flow Category Details"
        '
        'Label279
        '
        Me.Label279.AutoSize = True
        Me.Label279.BackColor = System.Drawing.Color.Transparent
        Me.Label279.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label279.Location = New System.Drawing.Point(14, 94)
        Me.Label279.Name = "Label279"
        Me.Label279.Size = New System.Drawing.Size(118, 13)
        Me.Label279.TabIndex = 24
        Me.Label279.Text = "Cash Flow Movement 2"
        '
        'Label280
        '
        Me.Label280.AutoSize = True
        Me.Label280.BackColor = System.Drawing.Color.Transparent
        Me.Label280.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label280.Location = New System.Drawing.Point(14, 116)
        Me.Label280.Name = "Label280"
        Me.Label280.Size = New System.Drawing.Size(89, 13)
        Me.Label280.TabIndex = 23
        Me.Label280.Text = "Transfer In/Out 1"
        '
        'Label281
        '
        Me.Label281.AutoSize = True
        Me.Label281.BackColor = System.Drawing.Color.Transparent
        Me.Label281.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label281.Location = New System.Drawing.Point(14, 72)
        Me.Label281.Name = "Label281"
        Me.Label281.Size = New System.Drawing.Size(118, 13)
        Me.Label281.TabIndex = 22
        Me.Label281.Text = "Cash Flow Movement 1"
        '
        'Label282
        '
        Me.Label282.AutoSize = True
        Me.Label282.BackColor = System.Drawing.Color.Transparent
        Me.Label282.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label282.Location = New System.Drawing.Point(14, 28)
        Me.Label282.Name = "Label282"
        Me.Label282.Size = New System.Drawing.Size(112, 13)
        Me.Label282.TabIndex = 20
        Me.Label282.Text = "CF Category Selection"
        '
        'Label306
        '
        Me.Label306.AutoSize = True
        Me.Label306.BackColor = System.Drawing.Color.Transparent
        Me.Label306.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label306.Location = New System.Drawing.Point(14, 6)
        Me.Label306.Name = "Label306"
        Me.Label306.Size = New System.Drawing.Size(63, 13)
        Me.Label306.TabIndex = 21
        Me.Label306.Text = "Introduction"
        '
        'WizardReconciliation
        '
        Me.WizardReconciliation.Controls.Add(Me.Panel23)
        Me.WizardReconciliation.Controls.Add(Me.Panel22)
        Me.WizardReconciliation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardReconciliation.IsFinishPage = False
        Me.WizardReconciliation.IsValidating = True
        Me.WizardReconciliation.Location = New System.Drawing.Point(0, 0)
        Me.WizardReconciliation.Name = "WizardReconciliation"
        Me.WizardReconciliation.Size = New System.Drawing.Size(980, 428)
        Me.WizardReconciliation.TabIndex = 13
        '
        'Panel23
        '
        Me.Panel23.Controls.Add(Me.BPanelReconciliationHelp)
        Me.Panel23.Controls.Add(Me.BPanelReconciliationInfo)
        Me.Panel23.Controls.Add(Me.btnAdjustedForexManual)
        Me.Panel23.Controls.Add(Me.btnAdjForexEquityReport)
        Me.Panel23.Controls.Add(Me.txtAdjustedEquityForex)
        Me.Panel23.Controls.Add(Me.lblAdjustedEquityForex)
        Me.Panel23.Controls.Add(Me.btnCFSubGroupForexReport)
        Me.Panel23.Controls.Add(Me.lblSignCashFlowSubGroupForex)
        Me.Panel23.Controls.Add(Me.txtCashFlowSubGroupForex)
        Me.Panel23.Controls.Add(Me.lblCashFlowSubGroupForex)
        Me.Panel23.Controls.Add(Me.btnAdjForexReport)
        Me.Panel23.Controls.Add(Me.btnWAvgForexReport)
        Me.Panel23.Controls.Add(Me.btnCFForexReport)
        Me.Panel23.Controls.Add(Me.btnTBForexReport)
        Me.Panel23.Controls.Add(Me.btnReconciliationReport)
        Me.Panel23.Controls.Add(Me.lblReconciliationSubCat)
        Me.Panel23.Controls.Add(Me.lblEndSign)
        Me.Panel23.Controls.Add(Me.lblCFEntryTotalSign)
        Me.Panel23.Controls.Add(Me.lblCFForexSign)
        Me.Panel23.Controls.Add(Me.lblTBForexSign)
        Me.Panel23.Controls.Add(Me.txtAdjustedForexManual)
        Me.Panel23.Controls.Add(Me.lblAdjustedForexManual)
        Me.Panel23.Controls.Add(Me.picBoxReconciliationHelp)
        Me.Panel23.Controls.Add(Me.picBoxReconciliationInfo)
        Me.Panel23.Controls.Add(Me.lblCFEntryTotal)
        Me.Panel23.Controls.Add(Me.txtNonCashWeightedAverage)
        Me.Panel23.Controls.Add(Me.lblNonCashWeightedForex)
        Me.Panel23.Controls.Add(Me.txtAdjustedForex)
        Me.Panel23.Controls.Add(Me.lblAdjustedForex)
        Me.Panel23.Controls.Add(Me.txtCashFlowForex)
        Me.Panel23.Controls.Add(Me.txtForexTotal)
        Me.Panel23.Controls.Add(Me.lblForexToTal)
        Me.Panel23.Controls.Add(Me.lblCashFlowForex)
    End Sub

End Class
