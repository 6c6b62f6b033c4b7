Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CashFlow_Working))
        '
        'BlendPanel4
        '
        Me.BlendPanel4.Name = "BlendPanel4"
        Me.BlendPanel4.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel4.TabIndex = 186
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label45.Location = New System.Drawing.Point(14, 248)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(87, 13)
        Me.Label45.TabIndex = 38
        Me.Label45.Text = "NCI/Profit/(Loss)"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label46.Location = New System.Drawing.Point(14, 270)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(103, 13)
        Me.Label46.TabIndex = 37
        Me.Label46.Text = "Data Entry Summary"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label47.Location = New System.Drawing.Point(14, 314)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(42, 13)
        Me.Label47.TabIndex = 36
        Me.Label47.Text = "Posting"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label49.Location = New System.Drawing.Point(14, 226)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(99, 13)
        Me.Label49.TabIndex = 34
        Me.Label49.Text = "NCI/Acq/Disp data"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label50.Location = New System.Drawing.Point(14, 160)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(89, 13)
        Me.Label50.TabIndex = 33
        Me.Label50.Text = "Transfer In/Out 3"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label51.Location = New System.Drawing.Point(14, 138)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(89, 13)
        Me.Label51.TabIndex = 32
        Me.Label51.Text = "Transfer In/Out 2"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label52.Location = New System.Drawing.Point(14, 182)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(91, 13)
        Me.Label52.TabIndex = 31
        Me.Label52.Text = "Non Cash Items 1"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.BackColor = System.Drawing.Color.Transparent
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label53.Location = New System.Drawing.Point(14, 204)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(91, 13)
        Me.Label53.TabIndex = 30
        Me.Label53.Text = "Non Cash Items 2"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.BackColor = System.Drawing.Color.Transparent
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label55.Location = New System.Drawing.Point(14, 336)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(46, 13)
        Me.Label55.TabIndex = 27
        Me.Label55.Text = "Finished"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label56.Location = New System.Drawing.Point(14, 292)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(107, 13)
        Me.Label56.TabIndex = 26
        Me.Label56.Text = "Reconciliation Result"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(14, 50)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(136, 13)
        Me.Label57.TabIndex = 25
        Me.Label57.Text = "Cash Flow Category Details"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.BackColor = System.Drawing.Color.Transparent
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label58.Location = New System.Drawing.Point(14, 94)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(118, 13)
        Me.Label58.TabIndex = 24
        Me.Label58.Text = "Cash Flow Movement 2"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.BackColor = System.Drawing.Color.Transparent
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label59.Location = New System.Drawing.Point(14, 116)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(89, 13)
        Me.Label59.TabIndex = 23
        Me.Label59.Text = "Transfer In/Out 1"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.BackColor = System.Drawing.Color.Transparent
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(14, 72)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(138, 13)
        Me.Label60.TabIndex = 22
        Me.Label60.Text = "Cash Flow Movement 1"
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.BackColor = System.Drawing.Color.Transparent
        Me.Label125.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label125.Location = New System.Drawing.Point(14, 28)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(112, 13)
        Me.Label125.TabIndex = 20
        Me.Label125.Text = "CF Category Selection"
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.BackColor = System.Drawing.Color.Transparent
        Me.Label128.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label128.Location = New System.Drawing.Point(14, 6)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(63, 13)
        Me.Label128.TabIndex = 21
        Me.Label128.Text = "Introduction"
        '
        'WizardCFCatDetails
        '
        Me.WizardCFCatDetails.Controls.Add(Me.Panel3)
        Me.WizardCFCatDetails.Controls.Add(Me.Panel5)
        Me.WizardCFCatDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCFCatDetails.IsFinishPage = False
        Me.WizardCFCatDetails.IsValidating = True
        Me.WizardCFCatDetails.Location = New System.Drawing.Point(0, 0)
        Me.WizardCFCatDetails.Name = "WizardCFCatDetails"
        Me.WizardCFCatDetails.Size = New System.Drawing.Size(980, 428)
        Me.WizardCFCatDetails.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnSubCatDetailBF)
        Me.Panel3.Controls.Add(Me.lblInvSubsiSubCat)
        Me.Panel3.Controls.Add(Me.BPanelCFCatDetails)
        Me.Panel3.Controls.Add(Me.picBoxCFCatDetails)
        Me.Panel3.Controls.Add(Me.btnSubCatDetail)
        Me.Panel3.Controls.Add(Me.dgSubCatDetails)
        Me.Panel3.Controls.Add(Me.lblInvSubsiHeader)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(200, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(780, 428)
        Me.Panel3.TabIndex = 5
        '
        'btnSubCatDetailBF
        '
        Me.btnSubCatDetailBF.BackColor = System.Drawing.Color.Transparent
        Me.btnSubCatDetailBF.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSubCatDetailBF.Location = New System.Drawing.Point(367, 358)
        Me.btnSubCatDetailBF.Name = "btnSubCatDetailBF"
        Me.btnSubCatDetailBF.NormalImage = CType(resources.GetObject("btnSubCatDetailBF.NormalImage"), System.Drawing.Image)
        Me.btnSubCatDetailBF.Size = New System.Drawing.Size(189, 53)
        Me.btnSubCatDetailBF.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSubCatDetailBF.TabIndex = 4
        Me.btnSubCatDetailBF.TabStop = False
        Me.btnSubCatDetailBF.Text = "Account Balance b/f Report"
        Me.btnSubCatDetailBF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInvSubsiSubCat
        '
        Me.lblInvSubsiSubCat.AutoSize = True
        Me.lblInvSubsiSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInvSubsiSubCat.ForeColor = System.Drawing.Color.Red
        Me.lblInvSubsiSubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblInvSubsiSubCat.Name = "lblInvSubsiSubCat"
        Me.lblInvSubsiSubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblInvSubsiSubCat.TabIndex = 1
        Me.lblInvSubsiSubCat.Text = "Sub Category"
        '
        'BPanelCFCatDetails
        '
        Me.BPanelCFCatDetails.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Fade, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelCFCatDetails.Controls.Add(Me.lblHelpCFCatDetails)
        Me.BPanelCFCatDetails.Location = New System.Drawing.Point(10, 327)
        Me.BPanelCFCatDetails.Name = "BPanelCFCatDetails"
        Me.BPanelCFCatDetails.Size = New System.Drawing.Size(321, 76)
        Me.BPanelCFCatDetails.TabIndex = 1
        Me.BPanelCFCatDetails.Visible = False
        '
        'lblHelpCFCatDetails
        '
        Me.lblHelpCFCatDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFCatDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFCatDetails.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFCatDetails.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFCatDetails.Name = "lblHelpCFCatDetails"
        Me.lblHelpCFCatDetails.Size = New System.Drawing.Size(312, 59)
        Me.lblHelpCFCatDetails.TabIndex = 1
        Me.lblHelpCFCatDetails.Text = "You may click ""Account Balance Report"" to view each account balance."
        '
        'picBoxCFCatDetails
        '
        Me.picBoxCFCatDetails.Image = My.Resources.Resources.els_help_48
        Me.picBoxCFCatDetails.Location = New System.Drawing.Point(720, 6)
        Me.picBoxCFCatDetails.Name = "picBoxCFCatDetails"
        Me.picBoxCFCatDetails.Size = New System.Drawing.Size(48, 48)
        Me.picBoxCFCatDetails.TabIndex = 16
        Me.picBoxCFCatDetails.TabStop = False
        '
        'btnSubCatDetail
        '
        Me.btnSubCatDetail.BackColor = System.Drawing.Color.Transparent
        Me.btnSubCatDetail.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSubCatDetail.Location = New System.Drawing.Point(575, 358)
        Me.btnSubCatDetail.Name = "btnSubCatDetail"
        Me.btnSubCatDetail.NormalImage = CType(resources.GetObject("btnSubCatDetail.NormalImage"), System.Drawing.Image)
        Me.btnSubCatDetail.Size = New System.Drawing.Size(188, 53)
        Me.btnSubCatDetail.SizeMode = VbPowerPack.ImageButtonSizeMode.AutoSize
        Me.btnSubCatDetail.TabIndex = 5
        Me.btnSubCatDetail.TabStop = False
        Me.btnSubCatDetail.Text = "Account Balance c/f Report"
        Me.btnSubCatDetail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgSubCatDetails
        '
        Me.dgSubCatDetails.AllowUserToAddRows = False
        Me.dgSubCatDetails.AllowUserToDeleteRows = False
        Me.dgSubCatDetails.AllowUserToResizeColumns = False
        Me.dgSubCatDetails.AllowUserToResizeRows = False
        Me.dgSubCatDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgSubCatDetails.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgSubCatDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgSubCatDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSubCatDetails.DataGridContextMenu = False
        Me.dgSubCatDetails.Location = New System.Drawing.Point(10, 60)
        Me.dgSubCatDetails.MultiSelect = False
        Me.dgSubCatDetails.Name = "dgSubCatDetails"
        Me.dgSubCatDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgSubCatDetails.Size = New System.Drawing.Size(758, 289)
        Me.dgSubCatDetails.TabIndex = 3
        '
        'lblInvSubsiHeader
        '
        Me.lblInvSubsiHeader.AutoSize = True
        Me.lblInvSubsiHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblInvSubsiHeader.ForeColor = System.Drawing.Color.Black
        Me.lblInvSubsiHeader.Location = New System.Drawing.Point(6, 34)
        Me.lblInvSubsiHeader.Name = "lblInvSubsiHeader"
        Me.lblInvSubsiHeader.Size = New System.Drawing.Size(137, 20)
        Me.lblInvSubsiHeader.TabIndex = 2
        Me.lblInvSubsiHeader.Text = "List of accounts"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BlendPanel3)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel5.Size = New System.Drawing.Size(200, 428)
        Me.Panel5.TabIndex = 4
        '
        'BlendPanel3
        '
        Me.BlendPanel3.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Fade, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel3.Controls.Add(Me.Label26)
        Me.BlendPanel3.Controls.Add(Me.Label27)
        Me.BlendPanel3.Controls.Add(Me.Label29)
        Me.BlendPanel3.Controls.Add(Me.Label31)
        Me.BlendPanel3.Controls.Add(Me.Label33)
        Me.BlendPanel3.Controls.Add(Me.Label34)
        Me.BlendPanel3.Controls.Add(Me.Label35)
        Me.BlendPanel3.Controls.Add(Me.Label36)
        Me.BlendPanel3.Controls.Add(Me.Label39)
        Me.BlendPanel3.Controls.Add(Me.Label40)
        Me.BlendPanel3.Controls.Add(Me.Label41)
        Me.BlendPanel3.Controls.Add(Me.Label42)
        Me.BlendPanel3.Controls.Add(Me.Label43)
        Me.BlendPanel3.Controls.Add(Me.Label44)
        Me.BlendPanel3.Controls.Add(Me.Label123)
        Me.BlendPanel3.Controls.Add(Me.Label124)
        Me.BlendPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel3.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel3.Name = "BlendPanel3"
        Me.BlendPanel3.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel3.TabIndex = 186
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label26.Location = New System.Drawing.Point(14, 248)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(87, 13)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "NCI/Profit/(Loss)"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label27.Location = New System.Drawing.Point(14, 270)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(103, 13)
        Me.Label27.TabIndex = 37
        Me.Label27.Text = "Data Entry Summary"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label29.Location = New System.Drawing.Point(14, 314)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(42, 13)
        Me.Label29.TabIndex = 36
        Me.Label29.Text = "Posting"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label31.Location = New System.Drawing.Point(14, 226)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(99, 13)
        Me.Label31.TabIndex = 34
        Me.Label31.Text = "NCI/Acq/Disp data"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label33.Location = New System.Drawing.Point(14, 160)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(89, 13)
        Me.Label33.TabIndex = 33
        Me.Label33.Text = "Transfer In/Out 3"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label34.Location = New System.Drawing.Point(14, 138)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(89, 13)
        Me.Label34.TabIndex = 32
        Me.Label34.Text = "Transfer In/Out 2"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label35.Location = New System.Drawing.Point(14, 182)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(91, 13)
        Me.Label35.TabIndex = 31
        Me.Label35.Text = "Non Cash Items 1"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label36.Location = New System.Drawing.Point(14, 204)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(91, 13)
        Me.Label36.TabIndex = 30
        Me.Label36.Text = "Non Cash Items 2"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label39.Location = New System.Drawing.Point(14, 336)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(46, 13)
        Me.Label39.TabIndex = 27
        Me.Label39.Text = "Finished"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label40.Location = New System.Drawing.Point(14, 292)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(107, 13)
        Me.Label40.TabIndex = 26
        Me.Label40.Text = "Reconciliation Result"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(14, 50)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(162, 13)
        Me.Label41.TabIndex = 25
        Me.Label41.Text = "Cash Flow Category Details"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label42.Location = New System.Drawing.Point(14, 94)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(118, 13)
        Me.Label42.TabIndex = 24
        Me.Label42.Text = "Cash Flow Movement 2"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label43.Location = New System.Drawing.Point(14, 116)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(89, 13)
        Me.Label43.TabIndex = 23
        Me.Label43.Text = "Transfer In/Out 1"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(14, 72)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(118, 13)
        Me.Label44.TabIndex = 22
        Me.Label44.Text = "Cash Flow Movement 1"
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.BackColor = System.Drawing.Color.Transparent
        Me.Label123.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label123.Location = New System.Drawing.Point(14, 28)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(112, 13)
        Me.Label123.TabIndex = 20
        Me.Label123.Text = "CF Category Selection"
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.BackColor = System.Drawing.Color.Transparent
        Me.Label124.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label124.Location = New System.Drawing.Point(14, 6)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(63, 13)
        Me.Label124.TabIndex = 21
        Me.Label124.Text = "Introduction"
        '
        'WizardSubsi
        '
        Me.WizardSubsi.Controls.Add(Me.Panel1)
        Me.WizardSubsi.Controls.Add(Me.Panel2)
        Me.WizardSubsi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardSubsi.IsFinishPage = False
        Me.WizardSubsi.IsValidating = True
        Me.WizardSubsi.Location = New System.Drawing.Point(0, 0)
        Me.WizardSubsi.Name = "WizardSubsi"
        Me.WizardSubsi.Size = New System.Drawing.Size(980, 428)
        Me.WizardSubsi.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BPanelSubsi)
        Me.Panel1.Controls.Add(Me.lblSelectLine2)
        Me.Panel1.Controls.Add(Me.chkAll)
        Me.Panel1.Controls.Add(Me.chkIntercoCF9)
        Me.Panel1.Controls.Add(Me.chkIntercoCF8)
        Me.Panel1.Controls.Add(Me.chkIntercoCF7)
        Me.Panel1.Controls.Add(Me.chkIntercoCF6)
        Me.Panel1.Controls.Add(Me.chkIntercoCF5)
        Me.Panel1.Controls.Add(Me.chkIntercoCF4)
        Me.Panel1.Controls.Add(Me.chkIntercoCF3)
        Me.Panel1.Controls.Add(Me.chkIntercoCF2)
        Me.Panel1.Controls.Add(Me.chkIntercoCF1)
        Me.Panel1.Controls.Add(Me.lblTranxExcludeText)
        Me.Panel1.Controls.Add(Me.lblTranxExclude)
        Me.Panel1.Controls.Add(Me.lblTranxExcludeLine)
        Me.Panel1.Controls.Add(Me.picBoxSubsi)
        Me.Panel1.Controls.Add(Me.cboSubCategory)
        Me.Panel1.Controls.Add(Me.lblSubCategory)
        Me.Panel1.Controls.Add(Me.cboMainCategory)
        Me.Panel1.Controls.Add(Me.lblMainCategory)
        Me.Panel1.Controls.Add(Me.cboEntity)
        Me.Panel1.Controls.Add(Me.lblPeriod)
        Me.Panel1.Controls.Add(Me.lblSubsiMain)
        Me.Panel1.Controls.Add(Me.lblGroupEntity)
        Me.Panel1.Controls.Add(Me.lblEntity)
        Me.Panel1.Controls.Add(Me.lblGroup)
        Me.Panel1.Controls.Add(Me.lblGroupEntityLine)
        Me.Panel1.Controls.Add(Me.cboPeriod)
        Me.Panel1.Controls.Add(Me.cboGroup)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(200, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 428)
        Me.Panel1.TabIndex = 3
        '
        'BPanelSubsi
        '
        Me.BPanelSubsi.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Fade, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelSubsi.Controls.Add(Me.lblHelpSubsi)
        Me.BPanelSubsi.Location = New System.Drawing.Point(500, 126)
        Me.BPanelSubsi.Name = "BPanelSubsi"
        Me.BPanelSubsi.Size = New System.Drawing.Size(550, 264)
        Me.BPanelSubsi.TabIndex = 1
        Me.BPanelSubsi.Visible = False
        '
        'lblHelpSubsi
        '
        Me.lblHelpSubsi.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpSubsi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpSubsi.ForeColor = System.Drawing.Color.Black
        Me.lblHelpSubsi.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpSubsi.Name = "lblHelpSubsi"
        Me.lblHelpSubsi.Size = New System.Drawing.Size(536, 252)
        Me.lblHelpSubsi.TabIndex = 1
        Me.lblHelpSubsi.Text = resources.GetString("lblHelpSubsi.Text")
        '
        'lblSelectLine2
        '
        Me.lblSelectLine2.ForeColor = System.Drawing.Color.DarkGray
        Me.lblSelectLine2.Location = New System.Drawing.Point(45, 273)
        Me.lblSelectLine2.Name = "lblSelectLine2"
        Me.lblSelectLine2.Size = New System.Drawing.Size(528, 14)
        Me.lblSelectLine2.TabIndex = 19
        Me.lblSelectLine2.Text = "________________________________________________________________________" & _
            "______________________________"
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAll.Location = New System.Drawing.Point(53, 255)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(76, 19)
        Me.chkAll.TabIndex = 18
        Me.chkAll.Text = "Select All"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'chkIntercoCF9
        '
        Me.chkIntercoCF9.AutoSize = True
        Me.chkIntercoCF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF9.Location = New System.Drawing.Point(329, 345)
        Me.chkIntercoCF9.Name = "chkIntercoCF9"
        Me.chkIntercoCF9.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF9.TabIndex = 28
        Me.chkIntercoCF9.Text = "Interco CF9"
        Me.chkIntercoCF9.UseVisualStyleBackColor = True
        '
        'chkIntercoCF8
        '
        Me.chkIntercoCF8.AutoSize = True
        Me.chkIntercoCF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF8.Location = New System.Drawing.Point(329, 321)
        Me.chkIntercoCF8.Name = "chkIntercoCF8"
        Me.chkIntercoCF8.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF8.TabIndex = 27
        Me.chkIntercoCF8.Text = "Interco CF8"
        Me.chkIntercoCF8.UseVisualStyleBackColor = True
        '
        'chkIntercoCF7
        '
        Me.chkIntercoCF7.AutoSize = True
        Me.chkIntercoCF7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF7.Location = New System.Drawing.Point(329, 297)
        Me.chkIntercoCF7.Name = "chkIntercoCF7"
        Me.chkIntercoCF7.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF7.TabIndex = 26
        Me.chkIntercoCF7.Text = "Interco CF7"
        Me.chkIntercoCF7.UseVisualStyleBackColor = True
        '
        'chkIntercoCF6
        '
        Me.chkIntercoCF6.AutoSize = True
        Me.chkIntercoCF6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF6.Location = New System.Drawing.Point(191, 345)
        Me.chkIntercoCF6.Name = "chkIntercoCF6"
        Me.chkIntercoCF6.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF6.TabIndex = 25
        Me.chkIntercoCF6.Text = "Interco CF6"
        Me.chkIntercoCF6.UseVisualStyleBackColor = True
        '
        'chkIntercoCF5
        '
        Me.chkIntercoCF5.AutoSize = True
        Me.chkIntercoCF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF5.Location = New System.Drawing.Point(191, 321)
        Me.chkIntercoCF5.Name = "chkIntercoCF5"
        Me.chkIntercoCF5.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF5.TabIndex = 24
        Me.chkIntercoCF5.Text = "Interco CF5"
        Me.chkIntercoCF5.UseVisualStyleBackColor = True
        '
        'chkIntercoCF4
        '
        Me.chkIntercoCF4.AutoSize = True
        Me.chkIntercoCF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF4.Location = New System.Drawing.Point(191, 297)
        Me.chkIntercoCF4.Name = "chkIntercoCF4"
        Me.chkIntercoCF4.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF4.TabIndex = 23
        Me.chkIntercoCF4.Text = "Interco CF4"
        Me.chkIntercoCF4.UseVisualStyleBackColor = True
        '
        'chkIntercoCF3
        '
        Me.chkIntercoCF3.AutoSize = True
        Me.chkIntercoCF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF3.Location = New System.Drawing.Point(53, 345)
        Me.chkIntercoCF3.Name = "chkIntercoCF3"
        Me.chkIntercoCF3.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF3.TabIndex = 22
        Me.chkIntercoCF3.Text = "Interco CF3"
        Me.chkIntercoCF3.UseVisualStyleBackColor = True
        '
        'chkIntercoCF2
        '
        Me.chkIntercoCF2.AutoSize = True
        Me.chkIntercoCF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF2.Location = New System.Drawing.Point(53, 321)
        Me.chkIntercoCF2.Name = "chkIntercoCF2"
        Me.chkIntercoCF2.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF2.TabIndex = 21
        Me.chkIntercoCF2.Text = "Interco CF2"
        Me.chkIntercoCF2.UseVisualStyleBackColor = True
        '
        'chkIntercoCF1
        '
        Me.chkIntercoCF1.AutoSize = True
        Me.chkIntercoCF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF1.Location = New System.Drawing.Point(53, 297)
        Me.chkIntercoCF1.Name = "chkIntercoCF1"
        Me.chkIntercoCF1.Size = New System.Drawing.Size(88, 19)
        Me.chkIntercoCF1.TabIndex = 20
        Me.chkIntercoCF1.Text = "Interco CF1"
        Me.chkIntercoCF1.UseVisualStyleBackColor = True
        '
        'lblTranxExcludeText
        '
        Me.lblTranxExcludeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTranxExcludeText.ForeColor = System.Drawing.Color.Black
        Me.lblTranxExcludeText.Location = New System.Drawing.Point(50, 234)
        Me.lblTranxExcludeText.Name = "lblTranxExcludeText"
        Me.lblTranxExcludeText.Size = New System.Drawing.Size(610, 27)
        Me.lblTranxExcludeText.TabIndex = 17
        Me.lblTranxExcludeText.Text = "Tick to exclude cash flow transaction with the following Interco CF Setting"
        '
        'lblTranxExclude
        '
        Me.lblTranxExclude.AutoSize = True
        Me.lblTranxExclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTranxExclude.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblTranxExclude.Location = New System.Drawing.Point(7, 212)
        Me.lblTranxExclude.Name = "lblTranxExclude"
        Me.lblTranxExclude.Size = New System.Drawing.Size(132, 13)
        Me.lblTranxExclude.TabIndex = 15
        Me.lblTranxExclude.Text = "Transaction Exclusion"
        '
        'lblTranxExcludeLine
        '
        Me.lblTranxExcludeLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblTranxExcludeLine.Location = New System.Drawing.Point(150, 211)
        Me.lblTranxExcludeLine.Name = "lblTranxExcludeLine"
        Me.lblTranxExcludeLine.Size = New System.Drawing.Size(423, 14)
        Me.lblTranxExcludeLine.TabIndex = 16
        Me.lblTranxExcludeLine.Text = "_______________________________________________________________________________________"
        '
        'picBoxSubsi
        '
        Me.picBoxSubsi.Image = My.Resources.Resources.els_help_48
        Me.picBoxSubsi.Location = New System.Drawing.Point(720, 6)
        Me.picBoxSubsi.Name = "picBoxSubsi"
        Me.picBoxSubsi.Size = New System.Drawing.Size(48, 48)
        Me.picBoxSubsi.TabIndex = 15
        Me.picBoxSubsi.TabStop = False
        '
        'cboSubCategory
        '
        Me.cboSubCategory.AddFormDescription = "Sub Category"
        Me.cboSubCategory.AddFormName = "M_SubCategory"
        Me.cboSubCategory.AllowTextValidating = True
        Me.cboSubCategory.assemblyName = "ObreRix"
        Me.cboSubCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboSubCategory.ConnectionString = Nothing
        Me.cboSubCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboSubCategory.DecimalPoint = 0
        Me.cboSubCategory.IncludeField = Nothing
        Me.cboSubCategory.IncludeID = False
        Me.cboSubCategory.Location = New System.Drawing.Point(191, 182)
        Me.cboSubCategory.LookupDataBinding = Nothing
        Me.cboSubCategory.MaxLength = Nothing
        Me.cboSubCategory.Name = "cboSubCategory"
        Me.cboSubCategory.OrderBy = Nothing
        Me.cboSubCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboSubCategory.ReturnValue = Nothing
        Me.cboSubCategory.RowsPerPage = CType(0, Short)
        Me.cboSubCategory.SetQuerry = Nothing
        Me.cboSubCategory.Size = New System.Drawing.Size(222, 21)
        Me.cboSubCategory.StarRankingField = Nothing
        Me.cboSubCategory.TabIndex = 14
        Me.cboSubCategory.WhereClause = Nothing
        '
        'lblSubCategory
        '
        Me.lblSubCategory.AutoSize = True
        Me.lblSubCategory.Location = New System.Drawing.Point(50, 185)
        Me.lblSubCategory.Name = "lblSubCategory"
        Me.lblSubCategory.Size = New System.Drawing.Size(73, 13)
        Me.lblSubCategory.TabIndex = 13
        Me.lblSubCategory.Text = "Sub Category"
        '
        'cboMainCategory
        '
        Me.cboMainCategory.AddFormDescription = "Main Category"
        Me.cboMainCategory.AddFormName = "M_MainCategory"
        Me.cboMainCategory.AllowTextValidating = True
        Me.cboMainCategory.assemblyName = "ObreRix"
        Me.cboMainCategory.BackColor = System.Drawing.Color.Transparent
        Me.cboMainCategory.ConnectionString = Nothing
        Me.cboMainCategory.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMainCategory.DecimalPoint = 0
        Me.cboMainCategory.IncludeField = Nothing
        Me.cboMainCategory.IncludeID = False
        Me.cboMainCategory.Location = New System.Drawing.Point(191, 154)
        Me.cboMainCategory.LookupDataBinding = Nothing
        Me.cboMainCategory.MaxLength = Nothing
        Me.cboMainCategory.Name = "cboMainCategory"
        Me.cboMainCategory.OrderBy = Nothing
        Me.cboMainCategory.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMainCategory.ReturnValue = Nothing
        Me.cboMainCategory.RowsPerPage = CType(0, Short)
        Me.cboMainCategory.SetQuerry = Nothing
        Me.cboMainCategory.Size = New System.Drawing.Size(222, 21)
        Me.cboMainCategory.StarRankingField = Nothing
        Me.cboMainCategory.TabIndex = 12
        Me.cboMainCategory.WhereClause = Nothing
        '
        'lblMainCategory
        '
        Me.lblMainCategory.AutoSize = True
        Me.lblMainCategory.Location = New System.Drawing.Point(50, 158)
        Me.lblMainCategory.Name = "lblMainCategory"
        Me.lblMainCategory.Size = New System.Drawing.Size(77, 13)
        Me.lblMainCategory.TabIndex = 10
        Me.lblMainCategory.Text = "Main Category"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(191, 98)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = CType(0, Short)
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 7
        Me.cboEntity.WhereClause = Nothing
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(50, 129)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 8
        Me.lblPeriod.Text = "Period"
        '
        'lblSubsiMain
        '
        Me.lblSubsiMain.AutoSize = True
        Me.lblSubsiMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubsiMain.ForeColor = System.Drawing.Color.Black
        Me.lblSubsiMain.Location = New System.Drawing.Point(6, 10)
        Me.lblSubsiMain.Name = "lblSubsiMain"
        Me.lblSubsiMain.Size = New System.Drawing.Size(333, 20)
        Me.lblSubsiMain.TabIndex = 1
        Me.lblSubsiMain.Text = "Please select or fill in the following fields"
        '
        'lblGroupEntity
        '
        Me.lblGroupEntity.AutoSize = True
        Me.lblGroupEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupEntity.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblGroupEntity.Location = New System.Drawing.Point(7, 48)
        Me.lblGroupEntity.Name = "lblGroupEntity"
        Me.lblGroupEntity.Size = New System.Drawing.Size(119, 13)
        Me.lblGroupEntity.TabIndex = 2
        Me.lblGroupEntity.Text = "Select Group/Entity"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(50, 102)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(35, 13)
        Me.lblEntity.TabIndex = 6
        Me.lblEntity.Text = "Entity"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(50, 74)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(36, 13)
        Me.lblGroup.TabIndex = 4
        Me.lblGroup.Text = "Group"
        Me.lblGroup.UseWaitCursor = True
        '
        'lblGroupEntityLine
        '
        Me.lblGroupEntityLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGroupEntityLine.Location = New System.Drawing.Point(150, 47)
        Me.lblGroupEntityLine.Name = "lblGroupEntityLine"
        Me.lblGroupEntityLine.Size = New System.Drawing.Size(423, 14)
        Me.lblGroupEntityLine.TabIndex = 3
        Me.lblGroupEntityLine.Text = "_______________________________________________________________________________________"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(191, 126)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = CType(0, Short)
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(222, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 9
        Me.cboPeriod.WhereClause = Nothing
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(191, 70)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = CType(0, Short)
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(222, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 5
        Me.cboGroup.WhereClause = Nothing
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BlendPanel2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel2.Size = New System.Drawing.Size(200, 428)
        Me.Panel2.TabIndex = 2
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Fade, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.Label9)
        Me.BlendPanel2.Controls.Add(Me.Label10)
    End Sub

End Class
