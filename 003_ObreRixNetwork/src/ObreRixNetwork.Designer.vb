<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObreRixNetwork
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
        Me.components = New System.ComponentModel.Container
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.lblVersion = New System.Windows.Forms.Label
        Me.pnlBase = New System.Windows.Forms.Panel
        Me.pnlStep3 = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtServerLogin = New System.Windows.Forms.TextBox
        Me.btnStep3Clear = New System.Windows.Forms.Button
        Me.btnStep3Confirm = New System.Windows.Forms.Button
        Me.pnlStep1 = New System.Windows.Forms.Panel
        Me.pbSideImange = New System.Windows.Forms.PictureBox
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.chkDefault = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblLocation = New System.Windows.Forms.Label
        Me.lblDesc = New System.Windows.Forms.Label
        Me.btnStep1Cancel = New System.Windows.Forms.Button
        Me.btnStep1Confirm = New System.Windows.Forms.Button
        Me.pnlStep2 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.FMerge_CircularProgress1 = New FMergeControl.FMerge_CircularProgress
        Me.chkOnline = New System.Windows.Forms.CheckBox
        Me.chkPhone = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtSecureCode = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.BtnSimulateKey = New System.Windows.Forms.Button
        Me.numUserCount = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtProductKey = New System.Windows.Forms.TextBox
        Me.txtKey2 = New System.Windows.Forms.TextBox
        Me.txtKey1 = New System.Windows.Forms.TextBox
        Me.txtKey4 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtKey3 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.btnStep2Cancel = New System.Windows.Forms.Button
        Me.btnStep2Confirm = New System.Windows.Forms.Button
        Me.pnlImage = New System.Windows.Forms.Panel
        Me.pbDeferLogo = New System.Windows.Forms.PictureBox
        Me.pbImage = New System.Windows.Forms.PictureBox
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlBase.SuspendLayout()
        Me.pnlStep3.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep1.SuspendLayout()
        CType(Me.pbSideImange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStep2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numUserCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlImage.SuspendLayout()
        CType(Me.pbDeferLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblVersion.Location = New System.Drawing.Point(288, 7)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(334, 33)
        Me.lblVersion.TabIndex = 10
        Me.lblVersion.Text = "Network Upgrade 6.0.0"
        '
        'pnlBase
        '
        Me.pnlBase.BackColor = System.Drawing.Color.White
        Me.pnlBase.Controls.Add(Me.pnlStep3)
        Me.pnlBase.Controls.Add(Me.pnlStep1)
        Me.pnlBase.Controls.Add(Me.pnlStep2)
        Me.pnlBase.Controls.Add(Me.pnlImage)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(633, 492)
        Me.pnlBase.TabIndex = 3
        '
        'pnlStep3
        '
        Me.pnlStep3.BackColor = System.Drawing.Color.LightGray
        Me.pnlStep3.Controls.Add(Me.PictureBox3)
        Me.pnlStep3.Controls.Add(Me.Label7)
        Me.pnlStep3.Controls.Add(Me.Label8)
        Me.pnlStep3.Controls.Add(Me.Label12)
        Me.pnlStep3.Controls.Add(Me.Label13)
        Me.pnlStep3.Controls.Add(Me.txtServerName)
        Me.pnlStep3.Controls.Add(Me.txtPassword)
        Me.pnlStep3.Controls.Add(Me.txtServerLogin)
        Me.pnlStep3.Controls.Add(Me.btnStep3Clear)
        Me.pnlStep3.Controls.Add(Me.btnStep3Confirm)
        Me.pnlStep3.Location = New System.Drawing.Point(192, 182)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(420, 208)
        Me.pnlStep3.TabIndex = 13
        Me.pnlStep3.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.fotolia_2268687
        Me.PictureBox3.Location = New System.Drawing.Point(4, 6)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(199, 389)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 47
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.WaitOnLoad = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label7.Location = New System.Drawing.Point(213, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 14)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Login Name"
        Me.Label7.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label8.Location = New System.Drawing.Point(213, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 14)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "Server Name"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label12.Location = New System.Drawing.Point(213, 93)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 14)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Password"
        Me.Label12.Visible = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label13.Location = New System.Drawing.Point(213, 12)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(395, 25)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "Enter your database connection information below" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtServerName
        '
        Me.txtServerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtServerName.Location = New System.Drawing.Point(307, 40)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(282, 20)
        Me.txtServerName.TabIndex = 44
        Me.txtServerName.TabStop = False
        Me.txtServerName.Text = "(local)\SQLExpress"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(307, 91)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(181, 20)
        Me.txtPassword.TabIndex = 39
        Me.txtPassword.Visible = False
        '
        'txtServerLogin
        '
        Me.txtServerLogin.Location = New System.Drawing.Point(307, 66)
        Me.txtServerLogin.Name = "txtServerLogin"
        Me.txtServerLogin.Size = New System.Drawing.Size(181, 20)
        Me.txtServerLogin.TabIndex = 37
        Me.txtServerLogin.Text = "sa"
        Me.txtServerLogin.Visible = False
        '
        'btnStep3Clear
        '
        Me.btnStep3Clear.Location = New System.Drawing.Point(468, 363)
        Me.btnStep3Clear.Name = "btnStep3Clear"
        Me.btnStep3Clear.Size = New System.Drawing.Size(75, 23)
        Me.btnStep3Clear.TabIndex = 18
        Me.btnStep3Clear.Tag = "5"
        Me.btnStep3Clear.Text = "Back"
        Me.btnStep3Clear.UseVisualStyleBackColor = True
        '
        'btnStep3Confirm
        '
        Me.btnStep3Confirm.Location = New System.Drawing.Point(549, 363)
        Me.btnStep3Confirm.Name = "btnStep3Confirm"
        Me.btnStep3Confirm.Size = New System.Drawing.Size(75, 23)
        Me.btnStep3Confirm.TabIndex = 17
        Me.btnStep3Confirm.Tag = "6"
        Me.btnStep3Confirm.Text = "Confirm"
        Me.btnStep3Confirm.UseVisualStyleBackColor = True
        '
        'pnlStep1
        '
        Me.pnlStep1.BackColor = System.Drawing.Color.LightGray
        Me.pnlStep1.Controls.Add(Me.pbSideImange)
        Me.pnlStep1.Controls.Add(Me.txtLocation)
        Me.pnlStep1.Controls.Add(Me.chkDefault)
        Me.pnlStep1.Controls.Add(Me.btnBrowse)
        Me.pnlStep1.Controls.Add(Me.lblLocation)
        Me.pnlStep1.Controls.Add(Me.lblDesc)
        Me.pnlStep1.Controls.Add(Me.btnStep1Cancel)
        Me.pnlStep1.Controls.Add(Me.btnStep1Confirm)
        Me.pnlStep1.Location = New System.Drawing.Point(109, 93)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(393, 156)
        Me.pnlStep1.TabIndex = 11
        Me.pnlStep1.Visible = False
        '
        'pbSideImange
        '
        Me.pbSideImange.Image = My.Resources.Resources.fotolia_2268687
        Me.pbSideImange.Location = New System.Drawing.Point(4, 6)
        Me.pbSideImange.Name = "pbSideImange"
        Me.pbSideImange.Size = New System.Drawing.Size(199, 389)
        Me.pbSideImange.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbSideImange.TabIndex = 19
        Me.pbSideImange.TabStop = False
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(230, 89)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(329, 20)
        Me.txtLocation.TabIndex = 24
        '
        'chkDefault
        '
        Me.chkDefault.AutoSize = True
        Me.chkDefault.Location = New System.Drawing.Point(484, 116)
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.Size = New System.Drawing.Size(104, 17)
        Me.chkDefault.TabIndex = 23
        Me.chkDefault.Text = "Default Location"
        Me.chkDefault.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(558, 87)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 22
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(227, 71)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(89, 15)
        Me.lblLocation.TabIndex = 21
        Me.lblLocation.Text = "Install Location"
        '
        'lblDesc
        '
        Me.lblDesc.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(222, 12)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(374, 47)
        Me.lblDesc.TabIndex = 20
        Me.lblDesc.Text = "ObreRix Network upgrade the local install version to network with multi-user" & _
            " version"
        '
        'btnStep1Cancel
        '
        Me.btnStep1Cancel.Location = New System.Drawing.Point(468, 363)
        Me.btnStep1Cancel.Name = "btnStep1Cancel"
        Me.btnStep1Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btnStep1Cancel.TabIndex = 18
        Me.btnStep1Cancel.Tag = "1"
        Me.btnStep1Cancel.Text = "Cancel"
        Me.btnStep1Cancel.UseVisualStyleBackColor = True
        '
        'btnStep1Confirm
        '
        Me.btnStep1Confirm.Location = New System.Drawing.Point(549, 363)
        Me.btnStep1Confirm.Name = "btnStep1Confirm"
        Me.btnStep1Confirm.Size = New System.Drawing.Size(75, 23)
        Me.btnStep1Confirm.TabIndex = 17
        Me.btnStep1Confirm.Tag = "2"
        Me.btnStep1Confirm.Text = "Next"
        Me.btnStep1Confirm.UseVisualStyleBackColor = True
        '
        'pnlStep2
        '
        Me.pnlStep2.BackColor = System.Drawing.Color.LightGray
        Me.pnlStep2.Controls.Add(Me.PictureBox1)
        Me.pnlStep2.Controls.Add(Me.FMerge_CircularProgress1)
        Me.pnlStep2.Controls.Add(Me.chkOnline)
        Me.pnlStep2.Controls.Add(Me.chkPhone)
        Me.pnlStep2.Controls.Add(Me.Label11)
        Me.pnlStep2.Controls.Add(Me.txtSecureCode)
        Me.pnlStep2.Controls.Add(Me.Label9)
        Me.pnlStep2.Controls.Add(Me.BtnSimulateKey)
        Me.pnlStep2.Controls.Add(Me.numUserCount)
        Me.pnlStep2.Controls.Add(Me.Label6)
        Me.pnlStep2.Controls.Add(Me.Label10)
        Me.pnlStep2.Controls.Add(Me.txtProductKey)
        Me.pnlStep2.Controls.Add(Me.txtKey2)
        Me.pnlStep2.Controls.Add(Me.txtKey1)
        Me.pnlStep2.Controls.Add(Me.txtKey4)
        Me.pnlStep2.Controls.Add(Me.Label5)
        Me.pnlStep2.Controls.Add(Me.Label4)
        Me.pnlStep2.Controls.Add(Me.txtKey3)
        Me.pnlStep2.Controls.Add(Me.Label3)
        Me.pnlStep2.Controls.Add(Me.Label2)
        Me.pnlStep2.Controls.Add(Me.PictureBox2)
        Me.pnlStep2.Controls.Add(Me.btnStep2Cancel)
        Me.pnlStep2.Controls.Add(Me.btnStep2Confirm)
        Me.pnlStep2.Location = New System.Drawing.Point(0, 92)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(531, 398)
        Me.pnlStep2.TabIndex = 12
        Me.pnlStep2.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.fotolia_2268687
        Me.PictureBox1.Location = New System.Drawing.Point(4, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(199, 389)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 35
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.WaitOnLoad = True
        '
        'FMerge_CircularProgress1
        '
        Me.FMerge_CircularProgress1.AutoIncrementFrequency = 50.0R
        Me.FMerge_CircularProgress1.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.FMerge_CircularProgress1.BehindTransistionSegmentIsActive = False
        Me.FMerge_CircularProgress1.Location = New System.Drawing.Point(1, 352)
        Me.FMerge_CircularProgress1.Name = "FMerge_CircularProgress1"
        Me.FMerge_CircularProgress1.Size = New System.Drawing.Size(47, 43)
        Me.FMerge_CircularProgress1.TabIndex = 14
        Me.FMerge_CircularProgress1.TransistionSegment = 7
        '
        'chkOnline
        '
        Me.chkOnline.AutoSize = True
        Me.chkOnline.Location = New System.Drawing.Point(209, 215)
        Me.chkOnline.Name = "chkOnline"
        Me.chkOnline.Size = New System.Drawing.Size(292, 17)
        Me.chkOnline.TabIndex = 53
        Me.chkOnline.Text = "Online Activation (Internet connection must be available)"
        Me.chkOnline.UseVisualStyleBackColor = True
        '
        'chkPhone
        '
        Me.chkPhone.AutoSize = True
        Me.chkPhone.Location = New System.Drawing.Point(209, 240)
        Me.chkPhone.Name = "chkPhone"
        Me.chkPhone.Size = New System.Drawing.Size(293, 17)
        Me.chkPhone.TabIndex = 52
        Me.chkPhone.Text = "I want to telephone a customer service  (555-0100 0199)"
        Me.chkPhone.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.Label11.Location = New System.Drawing.Point(473, 303)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(15, 19)
        Me.Label11.TabIndex = 51
        Me.Label11.Text = "-"
        '
        'txtSecureCode
        '
        Me.txtSecureCode.Enabled = False
        Me.txtSecureCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtSecureCode.Location = New System.Drawing.Point(209, 187)
        Me.txtSecureCode.Name = "txtSecureCode"
        Me.txtSecureCode.Size = New System.Drawing.Size(357, 20)
        Me.txtSecureCode.TabIndex = 50
        Me.txtSecureCode.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label9.Location = New System.Drawing.Point(208, 170)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(83, 14)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "Security Code"
        '
        'BtnSimulateKey
        '
        Me.BtnSimulateKey.Location = New System.Drawing.Point(547, 327)
        Me.BtnSimulateKey.Name = "BtnSimulateKey"
        Me.BtnSimulateKey.Size = New System.Drawing.Size(76, 23)
        Me.BtnSimulateKey.TabIndex = 48
        Me.BtnSimulateKey.Text = "Get Key"
        Me.BtnSimulateKey.UseVisualStyleBackColor = True
        Me.BtnSimulateKey.Visible = False
        '
        'numUserCount
        '
        Me.numUserCount.Location = New System.Drawing.Point(209, 128)
        Me.numUserCount.Name = "numUserCount"
        Me.numUserCount.Size = New System.Drawing.Size(105, 20)
        Me.numUserCount.TabIndex = 47
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label6.Location = New System.Drawing.Point(207, 111)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 14)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Multi-User License"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label10.Location = New System.Drawing.Point(210, 59)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 14)
        Me.Label10.TabIndex = 45
        Me.Label10.Text = "Your Product Key"
        '
        'txtProductKey
        '
        Me.txtProductKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtProductKey.Location = New System.Drawing.Point(208, 76)
        Me.txtProductKey.Name = "txtProductKey"
        Me.txtProductKey.Size = New System.Drawing.Size(357, 20)
        Me.txtProductKey.TabIndex = 44
        Me.txtProductKey.TabStop = False
        '
        'txtKey2
        '
        Me.txtKey2.Location = New System.Drawing.Point(303, 301)
        Me.txtKey2.Name = "txtKey2"
        Me.txtKey2.Size = New System.Drawing.Size(76, 20)
        Me.txtKey2.TabIndex = 39
        '
        'txtKey1
        '
        Me.txtKey1.Location = New System.Drawing.Point(208, 301)
        Me.txtKey1.Name = "txtKey1"
        Me.txtKey1.Size = New System.Drawing.Size(76, 20)
        Me.txtKey1.TabIndex = 37
        '
        'txtKey4
        '
        Me.txtKey4.Location = New System.Drawing.Point(489, 301)
        Me.txtKey4.Name = "txtKey4"
        Me.txtKey4.Size = New System.Drawing.Size(76, 20)
        Me.txtKey4.TabIndex = 41
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.Label5.Location = New System.Drawing.Point(381, 303)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 19)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "-"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.Label4.Location = New System.Drawing.Point(286, 303)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 19)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "-"
        '
        'txtKey3
        '
        Me.txtKey3.Location = New System.Drawing.Point(396, 301)
        Me.txtKey3.Name = "txtKey3"
        Me.txtKey3.Size = New System.Drawing.Size(76, 20)
        Me.txtKey3.TabIndex = 40
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.Label3.Location = New System.Drawing.Point(207, 284)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 14)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "Your Serial Number"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(208, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(418, 47)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Please key in the 20 character into the registration key box , You can obtain to " & _
            "complete the product activation process ..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.fotolia_2268687
        Me.PictureBox2.InitialImage = Nothing
        Me.PictureBox2.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(191, 374)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 35
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.WaitOnLoad = True
        '
        'btnStep2Cancel
        '
        Me.btnStep2Cancel.Location = New System.Drawing.Point(468, 363)
        Me.btnStep2Cancel.Name = "btnStep2Cancel"
        Me.btnStep2Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btnStep2Cancel.TabIndex = 18
        Me.btnStep2Cancel.Tag = "3"
        Me.btnStep2Cancel.Text = "Back"
        Me.btnStep2Cancel.UseVisualStyleBackColor = True
        '
        'btnStep2Confirm
        '
        Me.btnStep2Confirm.Location = New System.Drawing.Point(549, 363)
        Me.btnStep2Confirm.Name = "btnStep2Confirm"
        Me.btnStep2Confirm.Size = New System.Drawing.Size(75, 23)
        Me.btnStep2Confirm.TabIndex = 17
        Me.btnStep2Confirm.Tag = "4"
        Me.btnStep2Confirm.Text = "Next"
        Me.btnStep2Confirm.UseVisualStyleBackColor = True
        '
        'pnlImage
        '
        Me.pnlImage.BackColor = System.Drawing.Color.White
        Me.pnlImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlImage.Controls.Add(Me.pbDeferLogo)
        Me.pnlImage.Controls.Add(Me.lblVersion)
        Me.pnlImage.Controls.Add(Me.pbImage)
        Me.pnlImage.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlImage.Location = New System.Drawing.Point(0, 0)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(633, 92)
        Me.pnlImage.TabIndex = 10
        '
        'pbDeferLogo
        '
        Me.pbDeferLogo.ErrorImage = Nothing
        Me.pbDeferLogo.Image = My.Resources.Resources.ObreRixLogo
        Me.pbDeferLogo.Location = New System.Drawing.Point(-1, 0)
        Me.pbDeferLogo.Name = "pbDeferLogo"
        Me.pbDeferLogo.Size = New System.Drawing.Size(264, 55)
        Me.pbDeferLogo.TabIndex = 8
        Me.pbDeferLogo.TabStop = False
        '
        'pbImage
        '
        Me.pbImage.BackgroundImage = My.Resources.Resources.FinLogo
        Me.pbImage.Location = New System.Drawing.Point(452, 55)
        Me.pbImage.Name = "pbImage"
        Me.pbImage.Size = New System.Drawing.Size(179, 35)
        Me.pbImage.TabIndex = 9
        Me.pbImage.TabStop = False
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'ObreRixNetwork
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 492)
        Me.Controls.Add(Me.pnlBase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "ObreRixNetwork"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ObreRix Network Upgrade"
        Me.pnlBase.ResumeLayout(False)
        Me.pnlStep3.ResumeLayout(False)
        Me.pnlStep3.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlStep1.PerformLayout()
        CType(Me.pbSideImange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStep2.ResumeLayout(False)
        Me.pnlStep2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numUserCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlImage.ResumeLayout(False)
        Me.pnlImage.PerformLayout()
        CType(Me.pbDeferLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbDeferLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pbImage As System.Windows.Forms.PictureBox
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents pnlBase As System.Windows.Forms.Panel
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents pnlStep1 As System.Windows.Forms.Panel
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents pbSideImange As System.Windows.Forms.PictureBox
    Friend WithEvents btnStep1Cancel As System.Windows.Forms.Button
    Friend WithEvents btnStep1Confirm As System.Windows.Forms.Button
    Friend WithEvents pnlStep2 As System.Windows.Forms.Panel
    Friend WithEvents btnStep2Cancel As System.Windows.Forms.Button
    Friend WithEvents btnStep2Confirm As System.Windows.Forms.Button
    Friend WithEvents txtProductKey As System.Windows.Forms.TextBox
    Friend WithEvents txtKey2 As System.Windows.Forms.TextBox
    Friend WithEvents txtKey1 As System.Windows.Forms.TextBox
    Friend WithEvents txtKey4 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtKey3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents numUserCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pnlStep3 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtServerLogin As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnStep3Clear As System.Windows.Forms.Button
    Friend WithEvents btnStep3Confirm As System.Windows.Forms.Button
    Friend WithEvents BtnSimulateKey As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSecureCode As System.Windows.Forms.TextBox
    Friend WithEvents FMerge_CircularProgress1 As FMergeControl.FMerge_CircularProgress
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkPhone As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnline As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox

End Class
