Partial Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_CashFlow_Working))
        Me.lblHelpCFNCIPL.Text = resources.GetString("lblHelpCFNCIPL.Text")
        Me.lblMIPLSubCat.AutoSize = True
        Me.lblMIPLSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMIPLSubCat.ForeColor = System.Drawing.Color.Red
        Me.lblMIPLSubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblMIPLSubCat.Name = "lblMIPLSubCat"
        Me.lblMIPLSubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblMIPLSubCat.TabIndex = 1
        Me.lblMIPLSubCat.Text = "Sub Category"
        '
        'lblMIPLEntityHedaer
        '
        Me.lblMIPLEntityHedaer.AutoSize = True
        Me.lblMIPLEntityHedaer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMIPLEntityHedaer.ForeColor = System.Drawing.Color.Black
        Me.lblMIPLEntityHedaer.Location = New System.Drawing.Point(6, 234)
        Me.lblMIPLEntityHedaer.Name = "lblMIPLEntityHedaer"
        Me.lblMIPLEntityHedaer.Size = New System.Drawing.Size(531, 20)
        Me.lblMIPLEntityHedaer.TabIndex = 8
        Me.lblMIPLEntityHedaer.Text = "Current Period Profit or Loss/NCI's Share of Results - Entity Data"
        '
        'picBoxCFNCIPL
        '
        Me.picBoxCFNCIPL.Image = My.Resources.Resources.els_help_48
        Me.picBoxCFNCIPL.Location = New System.Drawing.Point(720, 6)
        Me.picBoxCFNCIPL.Name = "picBoxCFNCIPL"
        Me.picBoxCFNCIPL.Size = New System.Drawing.Size(48, 48)
        Me.picBoxCFNCIPL.TabIndex = 21
        Me.picBoxCFNCIPL.TabStop = False
        '
        'txtCFNCIPLBottomTotal
        '
        Me.txtCFNCIPLBottomTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFNCIPLBottomTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtCFNCIPLBottomTotal.DecimalPoint = 0
        Me.txtCFNCIPLBottomTotal.Enabled = False
        Me.txtCFNCIPLBottomTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFNCIPLBottomTotal.Location = New System.Drawing.Point(654, 401)
        Me.txtCFNCIPLBottomTotal.Name = "txtCFNCIPLBottomTotal"
        Me.txtCFNCIPLBottomTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCFNCIPLBottomTotal.TabIndex = 14
        Me.txtCFNCIPLBottomTotal.TabStop = False
        Me.txtCFNCIPLBottomTotal.Text = "0"
        Me.txtCFNCIPLBottomTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFNCIPLBottomTotal
        '
        Me.lblCFNCIPLBottomTotal.AutoSize = True
        Me.lblCFNCIPLBottomTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFNCIPLBottomTotal.Location = New System.Drawing.Point(615, 404)
        Me.lblCFNCIPLBottomTotal.Name = "lblCFNCIPLBottomTotal"
        Me.lblCFNCIPLBottomTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblCFNCIPLBottomTotal.TabIndex = 12
        Me.lblCFNCIPLBottomTotal.Text = "Total"
        '
        'txtCFNCIPLTopTotal
        '
        Me.txtCFNCIPLTopTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFNCIPLTopTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtCFNCIPLTopTotal.DecimalPoint = 0
        Me.txtCFNCIPLTopTotal.Enabled = False
        Me.txtCFNCIPLTopTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFNCIPLTopTotal.Location = New System.Drawing.Point(654, 215)
        Me.txtCFNCIPLTopTotal.Name = "txtCFNCIPLTopTotal"
        Me.txtCFNCIPLTopTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCFNCIPLTopTotal.TabIndex = 7
        Me.txtCFNCIPLTopTotal.TabStop = False
        Me.txtCFNCIPLTopTotal.Text = "0"
        Me.txtCFNCIPLTopTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFNCIPLTopTotal
        '
        Me.lblCFNCIPLTopTotal.AutoSize = True
        Me.lblCFNCIPLTopTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFNCIPLTopTotal.Location = New System.Drawing.Point(615, 218)
        Me.lblCFNCIPLTopTotal.Name = "lblCFNCIPLTopTotal"
        Me.lblCFNCIPLTopTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblCFNCIPLTopTotal.TabIndex = 6
        Me.lblCFNCIPLTopTotal.Text = "Total"
        '
        'btnCFNCIPLRemoveBottom
        '
        Me.btnCFNCIPLRemoveBottom.Location = New System.Drawing.Point(601, 241)
        Me.btnCFNCIPLRemoveBottom.Name = "btnCFNCIPLRemoveBottom"
        Me.btnCFNCIPLRemoveBottom.Size = New System.Drawing.Size(74, 23)
        Me.btnCFNCIPLRemoveBottom.TabIndex = 9
        Me.btnCFNCIPLRemoveBottom.Text = "Remove all"
        Me.btnCFNCIPLRemoveBottom.UseVisualStyleBackColor = True
        '
        'btnCFNCIPLBottom
        '
        Me.btnCFNCIPLBottom.Location = New System.Drawing.Point(693, 241)
        Me.btnCFNCIPLBottom.Name = "btnCFNCIPLBottom"
        Me.btnCFNCIPLBottom.Size = New System.Drawing.Size(75, 23)
        Me.btnCFNCIPLBottom.TabIndex = 10
        Me.btnCFNCIPLBottom.Text = "Retrieve all"
        Me.btnCFNCIPLBottom.UseVisualStyleBackColor = True
        '
        'btnCFNCIPLRemoveTop
        '
        Me.btnCFNCIPLRemoveTop.Location = New System.Drawing.Point(601, 56)
        Me.btnCFNCIPLRemoveTop.Name = "btnCFNCIPLRemoveTop"
        Me.btnCFNCIPLRemoveTop.Size = New System.Drawing.Size(75, 23)
        Me.btnCFNCIPLRemoveTop.TabIndex = 3
        Me.btnCFNCIPLRemoveTop.Text = "Remove all"
        Me.btnCFNCIPLRemoveTop.UseVisualStyleBackColor = True
        '
        'btnCFNCIPLTop
        '
        Me.btnCFNCIPLTop.Location = New System.Drawing.Point(693, 56)
        Me.btnCFNCIPLTop.Name = "btnCFNCIPLTop"
        Me.btnCFNCIPLTop.Size = New System.Drawing.Size(75, 23)
        Me.btnCFNCIPLTop.TabIndex = 4
        Me.btnCFNCIPLTop.Text = "Retrieve all"
        Me.btnCFNCIPLTop.UseVisualStyleBackColor = True
        '
        'dgCFNCIPLBottom
        '
        Me.dgCFNCIPLBottom.AllowUserToAddRows = False
        Me.dgCFNCIPLBottom.AllowUserToDeleteRows = False
        Me.dgCFNCIPLBottom.AllowUserToResizeColumns = False
        Me.dgCFNCIPLBottom.AllowUserToResizeRows = False
        Me.dgCFNCIPLBottom.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFNCIPLBottom.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFNCIPLBottom.BackgroundColor = System.Drawing.Color.White
        Me.dgCFNCIPLBottom.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFNCIPLBottom.DataGridContextMenu = False
        Me.dgCFNCIPLBottom.Location = New System.Drawing.Point(11, 267)
        Me.dgCFNCIPLBottom.MultiSelect = False
        Me.dgCFNCIPLBottom.Name = "dgCFNCIPLBottom"
        Me.dgCFNCIPLBottom.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFNCIPLBottom.Size = New System.Drawing.Size(758, 130)
        Me.dgCFNCIPLBottom.TabIndex = 11
        '
        'dgCFNCIPLTop
        '
        Me.dgCFNCIPLTop.AllowUserToAddRows = False
        Me.dgCFNCIPLTop.AllowUserToDeleteRows = False
        Me.dgCFNCIPLTop.AllowUserToResizeColumns = False
        Me.dgCFNCIPLTop.AllowUserToResizeRows = False
        Me.dgCFNCIPLTop.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFNCIPLTop.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFNCIPLTop.BackgroundColor = System.Drawing.Color.White
        Me.dgCFNCIPLTop.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFNCIPLTop.DataGridContextMenu = False
        Me.dgCFNCIPLTop.Location = New System.Drawing.Point(10, 81)
        Me.dgCFNCIPLTop.MultiSelect = False
        Me.dgCFNCIPLTop.Name = "dgCFNCIPLTop"
        Me.dgCFNCIPLTop.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCFNCIPLTop.Size = New System.Drawing.Size(758, 130)
        Me.dgCFNCIPLTop.TabIndex = 5
        '
        'lblMIPLGrpHedaer
        '
        Me.lblMIPLGrpHedaer.AutoSize = True
        Me.lblMIPLGrpHedaer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMIPLGrpHedaer.ForeColor = System.Drawing.Color.Black
        Me.lblMIPLGrpHedaer.Location = New System.Drawing.Point(6, 34)
        Me.lblMIPLGrpHedaer.Name = "lblMIPLGrpHedaer"
        Me.lblMIPLGrpHedaer.Size = New System.Drawing.Size(535, 20)
        Me.lblMIPLGrpHedaer.TabIndex = 2
        Me.lblMIPLGrpHedaer.Text = "Current Period Profit or Loss/NCI's Share of Results - Group Data"
        '
        'Panel32
        '
        Me.Panel32.Controls.Add(Me.BlendPanel17)
        Me.Panel32.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel32.Location = New System.Drawing.Point(0, 0)
        Me.Panel32.Name = "Panel32"
        Me.Panel32.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel32.Size = New System.Drawing.Size(200, 428)
        Me.Panel32.TabIndex = 6
        '
        'BlendPanel17
        '
        Me.BlendPanel17.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel17.Controls.Add(Me.Label286)
        Me.BlendPanel17.Controls.Add(Me.Label287)
        Me.BlendPanel17.Controls.Add(Me.Label288)
        Me.BlendPanel17.Controls.Add(Me.Label290)
        Me.BlendPanel17.Controls.Add(Me.Label291)
        Me.BlendPanel17.Controls.Add(Me.Label292)
        Me.BlendPanel17.Controls.Add(Me.Label293)
        Me.BlendPanel17.Controls.Add(Me.Label294)
        Me.BlendPanel17.Controls.Add(Me.Label296)
        Me.BlendPanel17.Controls.Add(Me.Label297)
        Me.BlendPanel17.Controls.Add(Me.Label298)
        Me.BlendPanel17.Controls.Add(Me.Label299)
        Me.BlendPanel17.Controls.Add(Me.Label300)
        Me.BlendPanel17.Controls.Add(Me.Label301)
        Me.BlendPanel17.Controls.Add(Me.Label302)
        Me.BlendPanel17.Controls.Add(Me.Label303)
        Me.BlendPanel17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel17.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel17.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel17.Name = "BlendPanel17"
        Me.BlendPanel17.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel17.TabIndex = 186
        '
        'Label286
        '
        Me.Label286.AutoSize = True
        Me.Label286.BackColor = System.Drawing.Color.Transparent
        Me.Label286.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label286.Location = New System.Drawing.Point(14, 248)
        Me.Label286.Name = "Label286"
        Me.Label286.Size = New System.Drawing.Size(104, 13)
        Me.Label286.TabIndex = 38
        Me.Label286.Text = "NCI/Profit/(Loss)"
        '
        'Label287
        '
        Me.Label287.AutoSize = True
        Me.Label287.BackColor = System.Drawing.Color.Transparent
        Me.Label287.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label287.Location = New System.Drawing.Point(14, 270)
        Me.Label287.Name = "Label287"
        Me.Label287.Size = New System.Drawing.Size(103, 13)
        Me.Label287.TabIndex = 37
        Me.Label287.Text = "Data Entry Summary"
        '
        'Label288
        '
        Me.Label288.AutoSize = True
        Me.Label288.BackColor = System.Drawing.Color.Transparent
        Me.Label288.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label288.Location = New System.Drawing.Point(14, 314)
        Me.Label288.Name = "Label288"
        Me.Label288.Size = New System.Drawing.Size(42, 13)
        Me.Label288.TabIndex = 36
        Me.Label288.Text = "Posting"
        '
        'Label290
        '
        Me.Label290.AutoSize = True
        Me.Label290.BackColor = System.Drawing.Color.Transparent
        Me.Label290.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label290.Location = New System.Drawing.Point(14, 226)
        Me.Label290.Name = "Label290"
        Me.Label290.Size = New System.Drawing.Size(99, 13)
        Me.Label290.TabIndex = 34
        Me.Label290.Text = "NCI/Acq/Disp data"
        '
        'Label291
        '
        Me.Label291.AutoSize = True
        Me.Label291.BackColor = System.Drawing.Color.Transparent
        Me.Label291.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label291.Location = New System.Drawing.Point(14, 160)
        Me.Label291.Name = "Label291"
        Me.Label291.Size = New System.Drawing.Size(89, 13)
        Me.Label291.TabIndex = 33
        Me.Label291.Text = "Transfer In/Out 3"
        '
        'Label292
        '
        Me.Label292.AutoSize = True
        Me.Label292.BackColor = System.Drawing.Color.Transparent
        Me.Label292.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label292.Location = New System.Drawing.Point(14, 138)
        Me.Label292.Name = "Label292"
        Me.Label292.Size = New System.Drawing.Size(89, 13)
        Me.Label292.TabIndex = 32
        Me.Label292.Text = "Transfer In/Out 2"
        '
        'Label293
        '
        Me.Label293.AutoSize = True
        Me.Label293.BackColor = System.Drawing.Color.Transparent
        Me.Label293.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label293.Location = New System.Drawing.Point(14, 182)
        Me.Label293.Name = "Label293"
        Me.Label293.Size = New System.Drawing.Size(91, 13)
        Me.Label293.TabIndex = 31
        Me.Label293.Text = "Non Cash Items 1"
        '
        'Label294
        '
        Me.Label294.AutoSize = True
        Me.Label294.BackColor = System.Drawing.Color.Transparent
        Me.Label294.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label294.Location = New System.Drawing.Point(14, 204)
        Me.Label294.Name = "Label294"
        Me.Label294.Size = New System.Drawing.Size(91, 13)
        Me.Label294.TabIndex = 30
        Me.Label294.Text = "Non Cash Items 2"
        '
        'Label296
        '
        Me.Label296.AutoSize = True
        Me.Label296.BackColor = System.Drawing.Color.Transparent
        Me.Label296.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label296.Location = New System.Drawing.Point(14, 336)
        Me.Label296.Name = "Label296"
        Me.Label296.Size = New System.Drawing.Size(46, 13)
        Me.Label296.TabIndex = 27
        Me.Label296.Text = "Finished"
        '
        'Label297
        '
        Me.Label297.AutoSize = True
        Me.Label297.BackColor = System.Drawing.Color.Transparent
        Me.Label297.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label297.Location = New System.Drawing.Point(14, 292)
        Me.Label297.Name = "Label297"
        Me.Label297.Size = New System.Drawing.Size(107, 13)
        Me.Label297.TabIndex = 26
        Me.Label297.Text = "Reconciliation Result"
        '
        'Label298
        '
        Me.Label298.AutoSize = True
        Me.Label298.BackColor = System.Drawing.Color.Transparent
        Me.Label298.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label298.Location = New System.Drawing.Point(14, 50)
        Me.Label298.Name = "Label298"
        Me.Label298.Size = New System.Drawing.Size(136, 13)
        Me.Label298.TabIndex = 25
        Me.Label298.Text = "Cash Flow Category Details"
        '
        'Label299
        '
        Me.Label299.AutoSize = True
        Me.Label299.BackColor = System.Drawing.Color.Transparent
        Me.Label299.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label299.Location = New System.Drawing.Point(14, 94)
        Me.Label299.Name = "Label299"
        Me.Label299.Size = New System.Drawing.Size(118, 13)
        Me.Label299.TabIndex = 24
        Me.Label299.Text = "Cash Flow Movement 2"
        '
        'Label300
        '
        Me.Label300.AutoSize = True
        Me.Label300.BackColor = System.Drawing.Color.Transparent
        Me.Label300.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label300.Location = New System.Drawing.Point(14, 116)
        Me.Label300.Name = "Label300"
        Me.Label300.Size = New System.Drawing.Size(89, 13)
        Me.Label300.TabIndex = 23
        Me.Label300.Text = "Transfer In/Out 1"
        '
        'Label301
        '
        Me.Label301.AutoSize = True
        Me.Label301.BackColor = System.Drawing.Color.Transparent
        Me.Label301.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label301.Location = New System.Drawing.Point(14, 72)
        Me.Label301.Name = "Label301"
        Me.Label301.Size = New System.Drawing.Size(118, 13)
        Me.Label301.TabIndex = 22
        Me.Label301.Text = "Cash Flow Movement 1"
        '
        'Label302
        '
        Me.Label302.AutoSize = True
        Me.Label302.BackColor = System.Drawing.Color.Transparent
        Me.Label302.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label302.Location = New System.Drawing.Point(14, 28)
        Me.Label302.Name = "Label302"
        Me.Label302.Size = New System.Drawing.Size(112, 13)
        Me.Label302.TabIndex = 20
        Me.Label302.Text = "CF Category Selection"
        '
        'Label303
        '
        Me.Label303.AutoSize = True
        Me.Label303.BackColor = System.Drawing.Color.Transparent
        Me.Label303.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label303.Location = New System.Drawing.Point(14, 6)
        Me.Label303.Name = "Label303"
        Me.Label303.Size = New System.Drawing.Size(63, 13)
        Me.Label303.TabIndex = 21
        Me.Label303.Text = "Introduction"
        '
        'WizardNCIAcqDisp
        '
        Me.WizardNCIAcqDisp.Controls.Add(Me.Panel21)
        Me.WizardNCIAcqDisp.Controls.Add(Me.Panel20)
        Me.WizardNCIAcqDisp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardNCIAcqDisp.IsFinishPage = False
        Me.WizardNCIAcqDisp.IsValidating = True
        Me.WizardNCIAcqDisp.Location = New System.Drawing.Point(0, 0)
        Me.WizardNCIAcqDisp.Name = "WizardNCIAcqDisp"
        Me.WizardNCIAcqDisp.Size = New System.Drawing.Size(980, 428)
        Me.WizardNCIAcqDisp.TabIndex = 10
        '
        'Panel21
        '
        Me.Panel21.Controls.Add(Me.lblMIAcqDispSubCat)
        Me.Panel21.Controls.Add(Me.BPanelNCIAcqDisp)
        Me.Panel21.Controls.Add(Me.btnNCIAcqDispRemove)
        Me.Panel21.Controls.Add(Me.btnNCIAcqDisp)
        Me.Panel21.Controls.Add(Me.picBoxNCIAcqDisp)
        Me.Panel21.Controls.Add(Me.llblMIAcqDisp)
        Me.Panel21.Controls.Add(Me.txtMIAcqDispTotal)
        Me.Panel21.Controls.Add(Me.lblMIAcqDispTotal)
        Me.Panel21.Controls.Add(Me.dgMIAcqDisp)
        Me.Panel21.Controls.Add(Me.lblMIAcqDispHedaer)
        Me.Panel21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel21.Location = New System.Drawing.Point(200, 0)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(780, 428)
        Me.Panel21.TabIndex = 12
        '
        'lblMIAcqDispSubCat
        '
        Me.lblMIAcqDispSubCat.AutoSize = True
        Me.lblMIAcqDispSubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMIAcqDispSubCat.ForeColor = System.Drawing.Color.Red
        Me.lblMIAcqDispSubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblMIAcqDispSubCat.Name = "lblMIAcqDispSubCat"
        Me.lblMIAcqDispSubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblMIAcqDispSubCat.TabIndex = 1
        Me.lblMIAcqDispSubCat.Text = "Sub Category"
        '
        'BPanelNCIAcqDisp
        '
        Me.BPanelNCIAcqDisp.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelNCIAcqDisp.Controls.Add(Me.lblHelpCFNCIAcqDisp)
        Me.BPanelNCIAcqDisp.Location = New System.Drawing.Point(78, 174)
        Me.BPanelNCIAcqDisp.Name = "BPanelNCIAcqDisp"
        Me.BPanelNCIAcqDisp.Size = New System.Drawing.Size(527, 223)
        Me.BPanelNCIAcqDisp.TabIndex = 1
        Me.BPanelNCIAcqDisp.Visible = False
        '
        'lblHelpCFNCIAcqDisp
        '
        Me.lblHelpCFNCIAcqDisp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFNCIAcqDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFNCIAcqDisp.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFNCIAcqDisp.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFNCIAcqDisp.Name = "lblHelpCFNCIAcqDisp"
        Me.lblHelpCFNCIAcqDisp.Size = New System.Drawing.Size(506, 196)
        Me.lblHelpCFNCIAcqDisp.TabIndex = 1
        Me.lblHelpCFNCIAcqDisp.Text = resources.GetString("lblHelpCFNCIAcqDisp.Text")
        '
        'btnNCIAcqDispRemove
        '
        Me.btnNCIAcqDispRemove.Location = New System.Drawing.Point(601, 58)
        Me.btnNCIAcqDispRemove.Name = "btnNCIAcqDispRemove"
        Me.btnNCIAcqDispRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnNCIAcqDispRemove.TabIndex = 3
        Me.btnNCIAcqDispRemove.Text = "Remove all"
        Me.btnNCIAcqDispRemove.UseVisualStyleBackColor = True
        '
        'btnNCIAcqDisp
        '
        Me.btnNCIAcqDisp.Location = New System.Drawing.Point(693, 58)
        Me.btnNCIAcqDisp.Name = "btnNCIAcqDisp"
        Me.btnNCIAcqDisp.Size = New System.Drawing.Size(75, 23)
        Me.btnNCIAcqDisp.TabIndex = 4
        Me.btnNCIAcqDisp.Text = "Retrieve all"
        Me.btnNCIAcqDisp.UseVisualStyleBackColor = True
        '
        'picBoxNCIAcqDisp
        '
        Me.picBoxNCIAcqDisp.Image = My.Resources.Resources.els_help_48
        Me.picBoxNCIAcqDisp.Location = New System.Drawing.Point(720, 6)
        Me.picBoxNCIAcqDisp.Name = "picBoxNCIAcqDisp"
        Me.picBoxNCIAcqDisp.Size = New System.Drawing.Size(48, 48)
        Me.picBoxNCIAcqDisp.TabIndex = 25
        Me.picBoxNCIAcqDisp.TabStop = False
        '
        'llblMIAcqDisp
        '
        Me.llblMIAcqDisp.AutoSize = True
        Me.llblMIAcqDisp.Location = New System.Drawing.Point(713, 87)
        Me.llblMIAcqDisp.Name = "llblMIAcqDisp"
        Me.llblMIAcqDisp.Size = New System.Drawing.Size(55, 13)
        Me.llblMIAcqDisp.TabIndex = 5
        Me.llblMIAcqDisp.TabStop = True
        Me.llblMIAcqDisp.Text = "Update all"
        '
        'txtMIAcqDispTotal
        '
        Me.txtMIAcqDispTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtMIAcqDispTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtMIAcqDispTotal.DecimalPoint = 0
        Me.txtMIAcqDispTotal.Enabled = False
        Me.txtMIAcqDispTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMIAcqDispTotal.Location = New System.Drawing.Point(588, 397)
        Me.txtMIAcqDispTotal.Name = "txtMIAcqDispTotal"
        Me.txtMIAcqDispTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtMIAcqDispTotal.TabIndex = 8
        Me.txtMIAcqDispTotal.TabStop = False
        Me.txtMIAcqDispTotal.Text = "0"
        Me.txtMIAcqDispTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMIAcqDispTotal
        '
        Me.lblMIAcqDispTotal.AutoSize = True
        Me.lblMIAcqDispTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMIAcqDispTotal.Location = New System.Drawing.Point(549, 400)
        Me.lblMIAcqDispTotal.Name = "lblMIAcqDispTotal"
        Me.lblMIAcqDispTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblMIAcqDispTotal.TabIndex = 7
        Me.lblMIAcqDispTotal.Text = "Total"
        '
        'dgMIAcqDisp
        '
        Me.dgMIAcqDisp.AllowUserToDeleteRows = False
        Me.dgMIAcqDisp.AllowUserToResizeColumns = False
        Me.dgMIAcqDisp.AllowUserToResizeRows = False
        Me.dgMIAcqDisp.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgMIAcqDisp.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgMIAcqDisp.BackgroundColor = System.Drawing.Color.White
        Me.dgMIAcqDisp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgMIAcqDisp.DataGridContextMenu = True
        Me.dgMIAcqDisp.Location = New System.Drawing.Point(10, 110)
        Me.dgMIAcqDisp.MultiSelect = False
        Me.dgMIAcqDisp.Name = "dgMIAcqDisp"
        Me.dgMIAcqDisp.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgMIAcqDisp.Size = New System.Drawing.Size(758, 279)
        Me.dgMIAcqDisp.TabIndex = 6
        '
        'lblMIAcqDispHedaer
        '
        Me.lblMIAcqDispHedaer.AutoSize = True
        Me.lblMIAcqDispHedaer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblMIAcqDispHedaer.ForeColor = System.Drawing.Color.Black
        Me.lblMIAcqDispHedaer.Location = New System.Drawing.Point(6, 34)
        Me.lblMIAcqDispHedaer.Name = "lblMIAcqDispHedaer"
        Me.lblMIAcqDispHedaer.Size = New System.Drawing.Size(420, 20)
        Me.lblMIAcqDispHedaer.TabIndex = 2
        Me.lblMIAcqDispHedaer.Text = " NCI / Acq / Disp data / Share of associates' results"
        '
        'Panel20
        '
        Me.Panel20.Controls.Add(Me.BlendPanel13)
        Me.Panel20.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel20.Location = New System.Drawing.Point(0, 0)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel20.Size = New System.Drawing.Size(200, 428)
        Me.Panel20.TabIndex = 5
        '
        'BlendPanel13
        '
        Me.BlendPanel13.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel13.Controls.Add(Me.Label209)
        Me.BlendPanel13.Controls.Add(Me.Label210)
        Me.BlendPanel13.Controls.Add(Me.Label211)
        Me.BlendPanel13.Controls.Add(Me.Label213)
        Me.BlendPanel13.Controls.Add(Me.Label214)
        Me.BlendPanel13.Controls.Add(Me.Label215)
        Me.BlendPanel13.Controls.Add(Me.Label216)
        Me.BlendPanel13.Controls.Add(Me.Label217)
        Me.BlendPanel13.Controls.Add(Me.Label221)
        Me.BlendPanel13.Controls.Add(Me.Label222)
        Me.BlendPanel13.Controls.Add(Me.Label223)
        Me.BlendPanel13.Controls.Add(Me.Label224)
        Me.BlendPanel13.Controls.Add(Me.Label225)
        Me.BlendPanel13.Controls.Add(Me.Label226)
        Me.BlendPanel13.Controls.Add(Me.Label227)
        Me.BlendPanel13.Controls.Add(Me.Label285)
        Me.BlendPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel13.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel13.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel13.Name = "BlendPanel13"
        Me.BlendPanel13.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel13.TabIndex = 186
        '
        'Label209
        '
        Me.Label209.AutoSize = True
        Me.Label209.BackColor = System.Drawing.Color.Transparent
        Me.Label209.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label209.Location = New System.Drawing.Point(14, 248)
        Me.Label209.Name = "Label209"
        Me.Label209.Size = New System.Drawing.Size(87, 13)
        Me.Label209.TabIndex = 38
        Me.Label209.Text = "NCI/Profit/(Loss)"
        '
        'Label210
        '
        Me.Label210.AutoSize = True
        Me.Label210.BackColor = System.Drawing.Color.Transparent
        Me.Label210.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label210.Location = New System.Drawing.Point(14, 270)
        Me.Label210.Name = "Label210"
        Me.Label210.Size = New System.Drawing.Size(103, 13)
        Me.Label210.TabIndex = 37
        Me.Label210.Text = "Data Entry Summary"
        '
        'Label211
        '
        Me.Label211.AutoSize = True
        Me.Label211.BackColor = System.Drawing.Color.Transparent
        Me.Label211.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label211.Location = New System.Drawing.Point(14, 314)
        Me.Label211.Name = "Label211"
        Me.Label211.Size = New System.Drawing.Size(42, 13)
        Me.Label211.TabIndex = 36
        Me.Label211.Text = "Posting"
        '
        'Label213
        '
        Me.Label213.AutoSize = True
        Me.Label213.BackColor = System.Drawing.Color.Transparent
        Me.Label213.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label213.Location = New System.Drawing.Point(14, 226)
        Me.Label213.Name = "Label213"
        Me.Label213.Size = New System.Drawing.Size(116, 13)
        Me.Label213.TabIndex = 34
        Me.Label213.Text = "NCI/Acq/Disp data"
        '
        'Label214
        '
        Me.Label214.AutoSize = True
        Me.Label214.BackColor = System.Drawing.Color.Transparent
        Me.Label214.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label214.Location = New System.Drawing.Point(14, 160)
        Me.Label214.Name = "Label214"
        Me.Label214.Size = New System.Drawing.Size(89, 13)
        Me.Label214.TabIndex = 33
        Me.Label214.Text = "Transfer In/Out 3"
        '
        'Label215
        '
        Me.Label215.AutoSize = True
        Me.Label215.BackColor = System.Drawing.Color.Transparent
        Me.Label215.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label215.Location = New System.Drawing.Point(14, 138)
        Me.Label215.Name = "Label215"
        Me.Label215.Size = New System.Drawing.Size(89, 13)
        Me.Label215.TabIndex = 32
        Me.Label215.Text = "Transfer In/Out 2"
        '
        'Label216
        '
        Me.Label216.AutoSize = True
        Me.Label216.BackColor = System.Drawing.Color.Transparent
        Me.Label216.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label216.Location = New System.Drawing.Point(14, 182)
        Me.Label216.Name = "Label216"
        Me.Label216.Size = New System.Drawing.Size(91, 13)
        Me.Label216.TabIndex = 31
        Me.Label216.Text = "Non Cash Items 1"
        '
        'Label217
        '
        Me.Label217.AutoSize = True
        Me.Label217.BackColor = System.Drawing.Color.Transparent
        Me.Label217.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label217.Location = New System.Drawing.Point(14, 204)
        Me.Label217.Name = "Label217"
        Me.Label217.Size = New System.Drawing.Size(91, 13)
        Me.Label217.TabIndex = 30
        Me.Label217.Text = "Non Cash Items 2"
        '
        'Label221
        '
        Me.Label221.AutoSize = True
        Me.Label221.BackColor = System.Drawing.Color.Transparent
        Me.Label221.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label221.Location = New System.Drawing.Point(14, 336)
        Me.Label221.Name = "Label221"
        Me.Label221.Size = New System.Drawing.Size(46, 13)
        Me.Label221.TabIndex = 27
        Me.Label221.Text = "Finished"
        '
        'Label222
        '
        Me.Label222.AutoSize = True
        Me.Label222.BackColor = System.Drawing.Color.Transparent
        Me.Label222.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label222.Location = New System.Drawing.Point(14, 292)
        Me.Label222.Name = "Label222"
        Me.Label222.Size = New System.Drawing.Size(107, 13)
        Me.Label222.TabIndex = 26
        Me.Label222.Text = "Reconciliation Result"
        '
        'Label223
        '
        Me.Label223.AutoSize = True
        Me.Label223.BackColor = System.Drawing.Color.Transparent
        Me.Label223.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label223.Location = New System.Drawing.Point(14, 50)
        Me.Label223.Name = "Label223"
        Me.Label223.Size = New System.Drawing.Size(136, 13)
        Me.Label223.TabIndex = 25
        Me.Label223.Text = "Cash Flow Category Details"
        '
        'Label224
        '
        Me.Label224.AutoSize = True
        Me.Label224.BackColor = System.Drawing.Color.Transparent
        Me.Label224.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label224.Location = New System.Drawing.Point(14, 94)
        Me.Label224.Name = "Label224"
        Me.Label224.Size = New System.Drawing.Size(118, 13)
        Me.Label224.TabIndex = 24
        Me.Label224.Text = "Cash Flow Movement 2"
        '
        'Label225
        '
        Me.Label225.AutoSize = True
        Me.Label225.BackColor = System.Drawing.Color.Transparent
        Me.Label225.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label225.Location = New System.Drawing.Point(14, 116)
        Me.Label225.Name = "Label225"
        Me.Label225.Size = New System.Drawing.Size(89, 13)
        Me.Label225.TabIndex = 23
        Me.Label225.Text = "Transfer In/Out 1"
        '
        'Label226
        '
        Me.Label226.AutoSize = True
        Me.Label226.BackColor = System.Drawing.Color.Transparent
        Me.Label226.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label226.Location = New System.Drawing.Point(14, 72)
        Me.Label226.Name = "Label226"
        Me.Label226.Size = New System.Drawing.Size(118, 13)
        Me.Label226.TabIndex = 22
        Me.Label226.Text = "Cash Flow Movement 1"
        '
        'Label227
        '
        Me.Label227.AutoSize = True
        Me.Label227.BackColor = System.Drawing.Color.Transparent
        Me.Label227.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label227.Location = New System.Drawing.Point(14, 28)
        Me.Label227.Name = "Label227"
        Me.Label227.Size = New System.Drawing.Size(112, 13)
        Me.Label227.TabIndex = 20
        Me.Label227.Text = "CF Category Selection"
        '
        'Label285
        '
        Me.Label285.AutoSize = True
        Me.Label285.BackColor = System.Drawing.Color.Transparent
        Me.Label285.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label285.Location = New System.Drawing.Point(14, 6)
        Me.Label285.Name = "Label285"
        Me.Label285.Size = New System.Drawing.Size(63, 13)
        Me.Label285.TabIndex = 21
        Me.Label285.Text = "Introduction"
        '
        'WizardCFNonCash2
        '
        Me.WizardCFNonCash2.Controls.Add(Me.Panel11)
        Me.WizardCFNonCash2.Controls.Add(Me.Panel13)
        Me.WizardCFNonCash2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardCFNonCash2.IsFinishPage = False
        Me.WizardCFNonCash2.IsValidating = True
        Me.WizardCFNonCash2.Location = New System.Drawing.Point(0, 0)
        Me.WizardCFNonCash2.Name = "WizardCFNonCash2"
        Me.WizardCFNonCash2.Size = New System.Drawing.Size(980, 428)
        Me.WizardCFNonCash2.TabIndex = 9
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.lblCFNonCash2SubCat)
        Me.Panel11.Controls.Add(Me.BPanelCFNonCash2)
        Me.Panel11.Controls.Add(Me.picBoxCFNonCash2)
        Me.Panel11.Controls.Add(Me.txtCFNonCash2ForexTotal)
        Me.Panel11.Controls.Add(Me.txtCFNonCash2Total)
        Me.Panel11.Controls.Add(Me.lblCFNonCash2Total)
        Me.Panel11.Controls.Add(Me.btnCFNonCash2Remove)
        Me.Panel11.Controls.Add(Me.btnCFNonCash2)
        Me.Panel11.Controls.Add(Me.dgCFNonCash2)
        Me.Panel11.Controls.Add(Me.lblCFNonCash2Header)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel11.Location = New System.Drawing.Point(200, 0)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(780, 428)
        Me.Panel11.TabIndex = 5
        '
        'lblCFNonCash2SubCat
        '
        Me.lblCFNonCash2SubCat.AutoSize = True
        Me.lblCFNonCash2SubCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCFNonCash2SubCat.ForeColor = System.Drawing.Color.Red
        Me.lblCFNonCash2SubCat.Location = New System.Drawing.Point(6, 6)
        Me.lblCFNonCash2SubCat.Name = "lblCFNonCash2SubCat"
        Me.lblCFNonCash2SubCat.Size = New System.Drawing.Size(118, 20)
        Me.lblCFNonCash2SubCat.TabIndex = 1
        Me.lblCFNonCash2SubCat.Text = "Sub Category"
        '
        'BPanelCFNonCash2
        '
        Me.BPanelCFNonCash2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BPanelCFNonCash2.Controls.Add(Me.lblHelpCFNonCash2)
        Me.BPanelCFNonCash2.Location = New System.Drawing.Point(69, 214)
        Me.BPanelCFNonCash2.Name = "BPanelCFNonCash2"
        Me.BPanelCFNonCash2.Size = New System.Drawing.Size(433, 186)
        Me.BPanelCFNonCash2.TabIndex = 1
        Me.BPanelCFNonCash2.Visible = False
        '
        'lblHelpCFNonCash2
        '
        Me.lblHelpCFNonCash2.BackColor = System.Drawing.Color.Transparent
        Me.lblHelpCFNonCash2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblHelpCFNonCash2.ForeColor = System.Drawing.Color.Black
        Me.lblHelpCFNonCash2.Location = New System.Drawing.Point(5, 5)
        Me.lblHelpCFNonCash2.Name = "lblHelpCFNonCash2"
        Me.lblHelpCFNonCash2.Size = New System.Drawing.Size(425, 170)
        Me.lblHelpCFNonCash2.TabIndex = 1
        Me.lblHelpCFNonCash2.Text = resources.GetString("lblHelpCFNonCash2.Text")
        '
        'picBoxCFNonCash2
        '
        Me.picBoxCFNonCash2.Image = My.Resources.Resources.els_help_48
        Me.picBoxCFNonCash2.Location = New System.Drawing.Point(720, 6)
        Me.picBoxCFNonCash2.Name = "picBoxCFNonCash2"
        Me.picBoxCFNonCash2.Size = New System.Drawing.Size(48, 48)
        Me.picBoxCFNonCash2.TabIndex = 24
        Me.picBoxCFNonCash2.TabStop = False
        '
        'txtCFNonCash2ForexTotal
        '
        Me.txtCFNonCash2ForexTotal.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFNonCash2ForexTotal.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtCFNonCash2ForexTotal.DecimalPoint = 0
        Me.txtCFNonCash2ForexTotal.Enabled = False
        Me.txtCFNonCash2ForexTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFNonCash2ForexTotal.Location = New System.Drawing.Point(654, 393)
        Me.txtCFNonCash2ForexTotal.Name = "txtCFNonCash2ForexTotal"
        Me.txtCFNonCash2ForexTotal.Size = New System.Drawing.Size(114, 21)
        Me.txtCFNonCash2ForexTotal.TabIndex = 8
        Me.txtCFNonCash2ForexTotal.TabStop = False
        Me.txtCFNonCash2ForexTotal.Text = "0"
        Me.txtCFNonCash2ForexTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCFNonCash2Total
        '
        Me.txtCFNonCash2Total.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtCFNonCash2Total.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtCFNonCash2Total.DecimalPoint = 0
        Me.txtCFNonCash2Total.Enabled = False
        Me.txtCFNonCash2Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFNonCash2Total.Location = New System.Drawing.Point(533, 393)
        Me.txtCFNonCash2Total.Name = "txtCFNonCash2Total"
        Me.txtCFNonCash2Total.Size = New System.Drawing.Size(114, 21)
        Me.txtCFNonCash2Total.TabIndex = 7
        Me.txtCFNonCash2Total.TabStop = False
        Me.txtCFNonCash2Total.Text = "0"
        Me.txtCFNonCash2Total.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCFNonCash2Total
        '
        Me.lblCFNonCash2Total.AutoSize = True
        Me.lblCFNonCash2Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFNonCash2Total.Location = New System.Drawing.Point(494, 396)
        Me.lblCFNonCash2Total.Name = "lblCFNonCash2Total"
        Me.lblCFNonCash2Total.Size = New System.Drawing.Size(34, 15)
        Me.lblCFNonCash2Total.TabIndex = 6
        Me.lblCFNonCash2Total.Text = "Total"
        '
        'btnCFNonCash2Remove
        '
        Me.btnCFNonCash2Remove.Location = New System.Drawing.Point(601, 58)
        Me.btnCFNonCash2Remove.Name = "btnCFNonCash2Remove"
        Me.btnCFNonCash2Remove.Size = New System.Drawing.Size(75, 23)
        Me.btnCFNonCash2Remove.TabIndex = 3
        Me.btnCFNonCash2Remove.Text = "Remove all"
        Me.btnCFNonCash2Remove.UseVisualStyleBackColor = True
        '
        'btnCFNonCash2
        '
        Me.btnCFNonCash2.Location = New System.Drawing.Point(693, 58)
        Me.btnCFNonCash2.Name = "btnCFNonCash2"
        Me.btnCFNonCash2.Size = New System.Drawing.Size(75, 23)
        Me.btnCFNonCash2.TabIndex = 4
        Me.btnCFNonCash2.Text = "Retrieve all"
        Me.btnCFNonCash2.UseVisualStyleBackColor = True
        '
        'dgCFNonCash2
        '
        Me.dgCFNonCash2.AllowUserToAddRows = False
        Me.dgCFNonCash2.AllowUserToDeleteRows = False
        Me.dgCFNonCash2.AllowUserToResizeColumns = False
        Me.dgCFNonCash2.AllowUserToResizeRows = False
        Me.dgCFNonCash2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgCFNonCash2.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgCFNonCash2.BackgroundColor = System.Drawing.Color.White
        Me.dgCFNonCash2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCFNonCash2.DataGridContextMenu = False
        Me.dgCFNonCash2.Location = New System.Drawing.Point(10, 87)
        Me.dgCFNonCash2.MultiSelect = False
        Me.dgCFNonCash2.Name = "dgCFNonCash2"
    End Sub

End Class
