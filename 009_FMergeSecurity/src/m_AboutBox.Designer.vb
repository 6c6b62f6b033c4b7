<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class m_AboutBox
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
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel()
        Me.LabelProductName = New System.Windows.Forms.Label()
        Me.BlendPanel2 = New VbPowerPack.BlendPanel()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlRightCenter = New System.Windows.Forms.Panel()
        Me.lblDemo = New System.Windows.Forms.Label()
        Me.lblExpiryDateText = New System.Windows.Forms.Label()
        Me.lblLicenseTypeText = New System.Windows.Forms.Label()
        Me.lblEntityAllowText = New System.Windows.Forms.Label()
        Me.lblActivateKeyText = New System.Windows.Forms.Label()
        Me.lblProductIDText = New System.Windows.Forms.Label()
        Me.lblLicenseToText = New System.Windows.Forms.Label()
        Me.lblCompanyNameText = New System.Windows.Forms.Label()
        Me.lblExpiryDate = New System.Windows.Forms.Label()
        Me.lblLicenseType = New System.Windows.Forms.Label()
        Me.lblEntityAllow = New System.Windows.Forms.Label()
        Me.lblActivateKey = New System.Windows.Forms.Label()
        Me.lblProductID = New System.Windows.Forms.Label()
        Me.lblLicenseTo = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.tabLibrary = New System.Windows.Forms.TabControl()
        Me.tabSystem = New System.Windows.Forms.TabPage()
        Me.lstSystemLibrary = New System.Windows.Forms.ListView()
        Me.columnFile = New System.Windows.Forms.ColumnHeader()
        Me.columnDesc = New System.Windows.Forms.ColumnHeader()
        Me.columnVersion = New System.Windows.Forms.ColumnHeader()
        Me.columnDate = New System.Windows.Forms.ColumnHeader()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.pnlRightBottom = New System.Windows.Forms.Panel()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlLeftBottom = New System.Windows.Forms.Panel()
        Me.lblProdEditionText = New System.Windows.Forms.Label()
        Me.lblProdEdition = New System.Windows.Forms.Label()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BlendPanel2.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlRightCenter.SuspendLayout()
        Me.tabLibrary.SuspendLayout()
        Me.tabSystem.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlRightBottom.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.LogoPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogoPictureBox.Image = My.Resources.Resources.License
        Me.LogoPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(42, 114)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Location = New System.Drawing.Point(51, 3)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(146, 14)
        Me.BlendPanel1.TabIndex = 1
        '
        'LabelProductName
        '
        Me.LabelProductName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelProductName.Location = New System.Drawing.Point(54, 0)
        Me.LabelProductName.Margin = New System.Windows.Forms.Padding(6, 0, 3, 0)
        Me.LabelProductName.MaximumSize = New System.Drawing.Size(0, 17)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.Size = New System.Drawing.Size(523, 17)
        Me.LabelProductName.TabIndex = 0
        Me.LabelProductName.Text = "Product Name"
        Me.LabelProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.pnlMain)
        Me.BlendPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel2.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(771, 561)
        Me.BlendPanel2.TabIndex = 1
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.Transparent
        Me.pnlMain.Controls.Add(Me.pnlRightCenter)
        Me.pnlMain.Controls.Add(Me.Panel1)
        Me.pnlMain.Controls.Add(Me.pnlRightBottom)
        Me.pnlMain.Controls.Add(Me.pnlLeft)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(771, 561)
        Me.pnlMain.TabIndex = 1
        '
        'pnlRightCenter
        '
        Me.pnlRightCenter.Controls.Add(Me.lblProdEditionText)
        Me.pnlRightCenter.Controls.Add(Me.lblProdEdition)
        Me.pnlRightCenter.Controls.Add(Me.lblDemo)
        Me.pnlRightCenter.Controls.Add(Me.lblExpiryDateText)
        Me.pnlRightCenter.Controls.Add(Me.lblLicenseTypeText)
        Me.pnlRightCenter.Controls.Add(Me.lblEntityAllowText)
        Me.pnlRightCenter.Controls.Add(Me.lblActivateKeyText)
        Me.pnlRightCenter.Controls.Add(Me.lblProductIDText)
        Me.pnlRightCenter.Controls.Add(Me.lblLicenseToText)
        Me.pnlRightCenter.Controls.Add(Me.lblCompanyNameText)
        Me.pnlRightCenter.Controls.Add(Me.lblExpiryDate)
        Me.pnlRightCenter.Controls.Add(Me.lblLicenseType)
        Me.pnlRightCenter.Controls.Add(Me.lblEntityAllow)
        Me.pnlRightCenter.Controls.Add(Me.lblActivateKey)
        Me.pnlRightCenter.Controls.Add(Me.lblProductID)
        Me.pnlRightCenter.Controls.Add(Me.lblLicenseTo)
        Me.pnlRightCenter.Controls.Add(Me.lblCompanyName)
        Me.pnlRightCenter.Controls.Add(Me.tabLibrary)
        Me.pnlRightCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRightCenter.Location = New System.Drawing.Point(212, 76)
        Me.pnlRightCenter.Name = "pnlRightCenter"
        Me.pnlRightCenter.Size = New System.Drawing.Size(559, 413)
        Me.pnlRightCenter.TabIndex = 5
        '
        'lblDemo
        '
        Me.lblDemo.AutoSize = True
        Me.lblDemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDemo.Location = New System.Drawing.Point(23, 8)
        Me.lblDemo.Name = "lblDemo"
        Me.lblDemo.Size = New System.Drawing.Size(41, 15)
        Me.lblDemo.TabIndex = 1
        Me.lblDemo.Text = "Demo"
        '
        'lblExpiryDateText
        '
        Me.lblExpiryDateText.AutoSize = True
        Me.lblExpiryDateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpiryDateText.Location = New System.Drawing.Point(138, 162)
        Me.lblExpiryDateText.Name = "lblExpiryDateText"
        Me.lblExpiryDateText.Size = New System.Drawing.Size(102, 15)
        Me.lblExpiryDateText.TabIndex = 16
        Me.lblExpiryDateText.Text = "lblExpiryDateText"
        '
        'lblLicenseTypeText
        '
        Me.lblLicenseTypeText.AutoSize = True
        Me.lblLicenseTypeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenseTypeText.Location = New System.Drawing.Point(138, 140)
        Me.lblLicenseTypeText.Name = "lblLicenseTypeText"
        Me.lblLicenseTypeText.Size = New System.Drawing.Size(112, 15)
        Me.lblLicenseTypeText.TabIndex = 14
        Me.lblLicenseTypeText.Text = "lblLicenseTypeText"
        '
        'lblEntityAllowText
        '
        Me.lblEntityAllowText.AutoSize = True
        Me.lblEntityAllowText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityAllowText.Location = New System.Drawing.Point(138, 96)
        Me.lblEntityAllowText.Name = "lblEntityAllowText"
        Me.lblEntityAllowText.Size = New System.Drawing.Size(101, 15)
        Me.lblEntityAllowText.TabIndex = 10
        Me.lblEntityAllowText.Text = "lblEntityAllowText"
        '
        'lblActivateKeyText
        '
        Me.lblActivateKeyText.AutoSize = True
        Me.lblActivateKeyText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivateKeyText.Location = New System.Drawing.Point(138, 74)
        Me.lblActivateKeyText.Name = "lblActivateKeyText"
        Me.lblActivateKeyText.Size = New System.Drawing.Size(104, 15)
        Me.lblActivateKeyText.TabIndex = 8
        Me.lblActivateKeyText.Text = "lblActivateKeyText"
        '
        'lblProductIDText
        '
        Me.lblProductIDText.AutoSize = True
        Me.lblProductIDText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductIDText.Location = New System.Drawing.Point(138, 52)
        Me.lblProductIDText.Name = "lblProductIDText"
        Me.lblProductIDText.Size = New System.Drawing.Size(97, 15)
        Me.lblProductIDText.TabIndex = 6
        Me.lblProductIDText.Text = "lblProductIDText"
        '
        'lblLicenseToText
        '
        Me.lblLicenseToText.AutoSize = True
        Me.lblLicenseToText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenseToText.Location = New System.Drawing.Point(138, 30)
        Me.lblLicenseToText.Name = "lblLicenseToText"
        Me.lblLicenseToText.Size = New System.Drawing.Size(100, 15)
        Me.lblLicenseToText.TabIndex = 4
        Me.lblLicenseToText.Text = "lblLicenseToText"
        '
        'lblCompanyNameText
        '
        Me.lblCompanyNameText.AutoSize = True
        Me.lblCompanyNameText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyNameText.Location = New System.Drawing.Point(138, 8)
        Me.lblCompanyNameText.Name = "lblCompanyNameText"
        Me.lblCompanyNameText.Size = New System.Drawing.Size(129, 15)
        Me.lblCompanyNameText.TabIndex = 2
        Me.lblCompanyNameText.Text = "lblCompanyNameText"
        '
        'lblExpiryDate
        '
        Me.lblExpiryDate.AutoSize = True
        Me.lblExpiryDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpiryDate.Location = New System.Drawing.Point(23, 162)
        Me.lblExpiryDate.Name = "lblExpiryDate"
        Me.lblExpiryDate.Size = New System.Drawing.Size(69, 15)
        Me.lblExpiryDate.TabIndex = 15
        Me.lblExpiryDate.Text = "Expiry Date"
        '
        'lblLicenseType
        '
        Me.lblLicenseType.AutoSize = True
        Me.lblLicenseType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenseType.Location = New System.Drawing.Point(23, 140)
        Me.lblLicenseType.Name = "lblLicenseType"
        Me.lblLicenseType.Size = New System.Drawing.Size(79, 15)
        Me.lblLicenseType.TabIndex = 13
        Me.lblLicenseType.Text = "License Type"
        '
        'lblEntityAllow
        '
        Me.lblEntityAllow.AutoSize = True
        Me.lblEntityAllow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityAllow.Location = New System.Drawing.Point(23, 96)
        Me.lblEntityAllow.Name = "lblEntityAllow"
        Me.lblEntityAllow.Size = New System.Drawing.Size(68, 15)
        Me.lblEntityAllow.TabIndex = 9
        Me.lblEntityAllow.Text = "Entity Allow"
        '
        'lblActivateKey
        '
        Me.lblActivateKey.AutoSize = True
        Me.lblActivateKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivateKey.Location = New System.Drawing.Point(23, 74)
        Me.lblActivateKey.Name = "lblActivateKey"
        Me.lblActivateKey.Size = New System.Drawing.Size(81, 15)
        Me.lblActivateKey.TabIndex = 7
        Me.lblActivateKey.Text = "Activation Key"
        '
        'lblProductID
        '
        Me.lblProductID.AutoSize = True
        Me.lblProductID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductID.Location = New System.Drawing.Point(23, 52)
        Me.lblProductID.Name = "lblProductID"
        Me.lblProductID.Size = New System.Drawing.Size(64, 15)
        Me.lblProductID.TabIndex = 5
        Me.lblProductID.Text = "Product ID"
        '
        'lblLicenseTo
        '
        Me.lblLicenseTo.AutoSize = True
        Me.lblLicenseTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicenseTo.Location = New System.Drawing.Point(23, 30)
        Me.lblLicenseTo.Name = "lblLicenseTo"
        Me.lblLicenseTo.Size = New System.Drawing.Size(63, 15)
        Me.lblLicenseTo.TabIndex = 3
        Me.lblLicenseTo.Text = "License to"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyName.Location = New System.Drawing.Point(23, 8)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(96, 15)
        Me.lblCompanyName.TabIndex = 1
        Me.lblCompanyName.Text = "Company Name"
        '
        'tabLibrary
        '
        Me.tabLibrary.Controls.Add(Me.tabSystem)
        Me.tabLibrary.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tabLibrary.Location = New System.Drawing.Point(0, 189)
        Me.tabLibrary.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.tabLibrary.Name = "tabLibrary"
        Me.tabLibrary.SelectedIndex = 0
        Me.tabLibrary.Size = New System.Drawing.Size(559, 224)
        Me.tabLibrary.TabIndex = 3
        '
        'tabSystem
        '
        Me.tabSystem.Controls.Add(Me.lstSystemLibrary)
        Me.tabSystem.Location = New System.Drawing.Point(4, 22)
        Me.tabSystem.Name = "tabSystem"
        Me.tabSystem.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSystem.Size = New System.Drawing.Size(551, 198)
        Me.tabSystem.TabIndex = 0
        Me.tabSystem.Text = "System Library"
        Me.tabSystem.UseVisualStyleBackColor = True
        '
        'lstSystemLibrary
        '
        Me.lstSystemLibrary.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnFile, Me.columnDesc, Me.columnVersion, Me.columnDate})
        Me.lstSystemLibrary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstSystemLibrary.FullRowSelect = True
        Me.lstSystemLibrary.GridLines = True
        Me.lstSystemLibrary.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstSystemLibrary.Location = New System.Drawing.Point(3, 3)
        Me.lstSystemLibrary.MultiSelect = False
        Me.lstSystemLibrary.Name = "lstSystemLibrary"
        Me.lstSystemLibrary.Size = New System.Drawing.Size(545, 192)
        Me.lstSystemLibrary.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstSystemLibrary.TabIndex = 0
        Me.lstSystemLibrary.UseCompatibleStateImageBehavior = False
        Me.lstSystemLibrary.View = System.Windows.Forms.View.Details
        '
        'columnFile
        '
        Me.columnFile.Text = "File Name"
        Me.columnFile.Width = 120
        '
        'columnDesc
        '
        Me.columnDesc.Text = "Description"
        Me.columnDesc.Width = 180
        '
        'columnVersion
        '
        Me.columnVersion.Text = "Version"
        '
        'columnDate
        '
        Me.columnDate.Text = "Date"
        Me.columnDate.Width = 70
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblCopyright)
        Me.Panel1.Controls.Add(Me.lblVersion)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(212, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(559, 76)
        Me.Panel1.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Product Name"
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.Location = New System.Drawing.Point(23, 50)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(58, 15)
        Me.lblCopyright.TabIndex = 3
        Me.lblCopyright.Text = "Copyright"
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(23, 29)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(48, 15)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "Version"
        '
        'pnlRightBottom
        '
        Me.pnlRightBottom.Controls.Add(Me.OKButton)
        Me.pnlRightBottom.Controls.Add(Me.LinkLabel1)
        Me.pnlRightBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlRightBottom.Location = New System.Drawing.Point(212, 489)
        Me.pnlRightBottom.Name = "pnlRightBottom"
        Me.pnlRightBottom.Size = New System.Drawing.Size(559, 72)
        Me.pnlRightBottom.TabIndex = 1
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(472, 37)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 22)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&Close"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Location = New System.Drawing.Point(462, 10)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(85, 13)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Activate product"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.PictureBox1)
        Me.pnlLeft.Controls.Add(Me.pnlLeftBottom)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(212, 561)
        Me.pnlLeft.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Resources.fotolia_2560617
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(212, 489)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'pnlLeftBottom
        '
        Me.pnlLeftBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlLeftBottom.Location = New System.Drawing.Point(0, 489)
        Me.pnlLeftBottom.Name = "pnlLeftBottom"
        Me.pnlLeftBottom.Size = New System.Drawing.Size(212, 72)
        Me.pnlLeftBottom.TabIndex = 1
        '
        'lblProdEditionText
        '
        Me.lblProdEditionText.AutoSize = True
        Me.lblProdEditionText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdEditionText.Location = New System.Drawing.Point(138, 118)
        Me.lblProdEditionText.Name = "lblProdEditionText"
        Me.lblProdEditionText.Size = New System.Drawing.Size(107, 15)
        Me.lblProdEditionText.TabIndex = 12
        Me.lblProdEditionText.Text = "lblProdEditionText"
        '
        'lblProdEdition
        '
        Me.lblProdEdition.AutoSize = True
        Me.lblProdEdition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdEdition.Location = New System.Drawing.Point(23, 118)
        Me.lblProdEdition.Name = "lblProdEdition"
        Me.lblProdEdition.Size = New System.Drawing.Size(74, 15)
        Me.lblProdEdition.TabIndex = 11
        Me.lblProdEdition.Text = "Edition Type"
        '
        'm_AboutBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(771, 561)
        Me.Controls.Add(Me.BlendPanel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "m_AboutBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About ObreRix"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BlendPanel2.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlRightCenter.ResumeLayout(False)
        Me.pnlRightCenter.PerformLayout()
        Me.tabLibrary.ResumeLayout(False)
        Me.tabSystem.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlRightBottom.ResumeLayout(False)
        Me.pnlRightBottom.PerformLayout()
        Me.pnlLeft.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents LabelProductName As System.Windows.Forms.Label
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents tabLibrary As System.Windows.Forms.TabControl
    Friend WithEvents tabSystem As System.Windows.Forms.TabPage
    Friend WithEvents lstSystemLibrary As System.Windows.Forms.ListView
    Friend WithEvents columnFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlRightBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlLeftBottom As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlRightCenter As System.Windows.Forms.Panel
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblExpiryDate As System.Windows.Forms.Label
    Friend WithEvents lblLicenseType As System.Windows.Forms.Label
    Friend WithEvents lblEntityAllow As System.Windows.Forms.Label
    Friend WithEvents lblActivateKey As System.Windows.Forms.Label
    Friend WithEvents lblProductID As System.Windows.Forms.Label
    Friend WithEvents lblLicenseTo As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblExpiryDateText As System.Windows.Forms.Label
    Friend WithEvents lblLicenseTypeText As System.Windows.Forms.Label
    Friend WithEvents lblEntityAllowText As System.Windows.Forms.Label
    Friend WithEvents lblActivateKeyText As System.Windows.Forms.Label
    Friend WithEvents lblProductIDText As System.Windows.Forms.Label
    Friend WithEvents lblLicenseToText As System.Windows.Forms.Label
    Friend WithEvents lblCompanyNameText As System.Windows.Forms.Label
    Friend WithEvents lblDemo As System.Windows.Forms.Label
    Friend WithEvents lblProdEditionText As System.Windows.Forms.Label
    Friend WithEvents lblProdEdition As System.Windows.Forms.Label

End Class
