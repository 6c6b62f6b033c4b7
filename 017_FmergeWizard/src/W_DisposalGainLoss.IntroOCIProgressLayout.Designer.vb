Partial Class W_DisposalGainLoss
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(14, 136)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(123, 13)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Acquisition Trial Balance"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 192)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(75, 13)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Account Code"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(14, 108)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 13)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "Total Shares Issued"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(14, 52)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 13)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Entity Selection"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.BackColor = System.Drawing.Color.Transparent
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label69.Location = New System.Drawing.Point(14, 24)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(63, 13)
        Me.Label69.TabIndex = 21
        Me.Label69.Text = "Introduction"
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
        Me.pnlMain.Controls.Add(Me.Label6)
        Me.pnlMain.Controls.Add(Me.Label1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(200, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(780, 428)
        Me.pnlMain.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(7, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(572, 33)
        Me.Label6.TabIndex = 183
        Me.Label6.Text = "To continue this process, please click the Next button." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To leave the process,please click the C" & _
            "ancel button."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(380, 20)
        Me.Label1.TabIndex = 182
        Me.Label1.Text = "Process computation of Gain/Loss on disposal"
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
        Me.BlendPanel1.Controls.Add(Me.Label145)
        Me.BlendPanel1.Controls.Add(Me.Label166)
        Me.BlendPanel1.Controls.Add(Me.Label63)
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
        'Label145
        '
        Me.Label145.AutoSize = True
        Me.Label145.BackColor = System.Drawing.Color.Transparent
        Me.Label145.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label145.Location = New System.Drawing.Point(14, 220)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(93, 13)
        Me.Label145.TabIndex = 31
        Me.Label145.Text = "Remaining Shares"
        '
        'Label166
        '
        Me.Label166.AutoSize = True
        Me.Label166.BackColor = System.Drawing.Color.Transparent
        Me.Label166.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label166.Location = New System.Drawing.Point(14, 248)
        Me.Label166.Name = "Label166"
        Me.Label166.Size = New System.Drawing.Size(48, 13)
        Me.Label166.TabIndex = 30
        Me.Label166.Text = "OCI Item"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.BackColor = System.Drawing.Color.Transparent
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label63.Location = New System.Drawing.Point(14, 164)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(112, 13)
        Me.Label63.TabIndex = 28
        Me.Label63.Text = "Disposal Trial Balance"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 304)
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
        Me.Label2.Location = New System.Drawing.Point(14, 276)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Proccesing"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Cost of Investment"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Acquisition Trial Balance"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Account Code"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(14, 108)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Total Shares Issued"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(14, 52)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(81, 13)
        Me.Label28.TabIndex = 20
        Me.Label28.Text = "Entity Selection" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(14, 24)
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
        Me.WizardProgress.TabIndex = 11
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.lblRemainRsltGainRemeasurement)
        Me.Panel14.Controls.Add(Me.txtRemainRsltGainRemeasurement)
        Me.Panel14.Controls.Add(Me.dgOCIResult)
        Me.Panel14.Controls.Add(Me.lblOCIItem)
        Me.Panel14.Controls.Add(Me.txtOCIItem)
        Me.Panel14.Controls.Add(Me.lblNote)
        Me.Panel14.Controls.Add(Me.dgJournalEntry)
        Me.Panel14.Controls.Add(Me.Label141)
        Me.Panel14.Controls.Add(Me.Label140)
        Me.Panel14.Controls.Add(Me.txtAcquisition)
        Me.Panel14.Controls.Add(Me.Label132)
        Me.Panel14.Controls.Add(Me.Label131)
        Me.Panel14.Controls.Add(Me.Label130)
        Me.Panel14.Controls.Add(Me.Label129)
        Me.Panel14.Controls.Add(Me.Label128)
        Me.Panel14.Controls.Add(Me.Label125)
        Me.Panel14.Controls.Add(Me.Label124)
        Me.Panel14.Controls.Add(Me.txtDisposalGroup)
        Me.Panel14.Controls.Add(Me.txtPostAcqReserveEquity)
        Me.Panel14.Controls.Add(Me.txtAmortised)
        Me.Panel14.Controls.Add(Me.txtRemeasurement)
        Me.Panel14.Controls.Add(Me.txtDisposalCompany)
        Me.Panel14.Controls.Add(Me.txtCostofInvestment)
        Me.Panel14.Controls.Add(Me.txtDisposalProceed)
        Me.Panel14.Controls.Add(Me.Label123)
        Me.Panel14.Controls.Add(Me.txtTotalCredit)
        Me.Panel14.Controls.Add(Me.txtTotalDebit)
        Me.Panel14.Controls.Add(Me.lblTotal)
        Me.Panel14.Controls.Add(Me.dgResult)
        Me.Panel14.Controls.Add(Me.Label64)
        Me.Panel14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel14.Location = New System.Drawing.Point(200, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(780, 428)
        Me.Panel14.TabIndex = 7
        '
        'lblRemainRsltGainRemeasurement
        '
        Me.lblRemainRsltGainRemeasurement.AutoSize = True
        Me.lblRemainRsltGainRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemainRsltGainRemeasurement.Location = New System.Drawing.Point(7, 184)
        Me.lblRemainRsltGainRemeasurement.Name = "lblRemainRsltGainRemeasurement"
        Me.lblRemainRsltGainRemeasurement.Size = New System.Drawing.Size(321, 15)
        Me.lblRemainRsltGainRemeasurement.TabIndex = 16
        Me.lblRemainRsltGainRemeasurement.Text = "Add: Gain/(Loss) on remeasurement on remaining shares"
        '
        'txtRemainRsltGainRemeasurement
        '
        Me.txtRemainRsltGainRemeasurement.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemainRsltGainRemeasurement.Enabled = False
        Me.txtRemainRsltGainRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemainRsltGainRemeasurement.Location = New System.Drawing.Point(638, 181)
        Me.txtRemainRsltGainRemeasurement.Name = "txtRemainRsltGainRemeasurement"
        Me.txtRemainRsltGainRemeasurement.Size = New System.Drawing.Size(130, 21)
        Me.txtRemainRsltGainRemeasurement.TabIndex = 17
        Me.txtRemainRsltGainRemeasurement.TabStop = False
        Me.txtRemainRsltGainRemeasurement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgOCIResult
        '
        Me.dgOCIResult.AllowUserToAddRows = False
        Me.dgOCIResult.AllowUserToDeleteRows = False
        Me.dgOCIResult.AllowUserToResizeColumns = False
        Me.dgOCIResult.AllowUserToResizeRows = False
        Me.dgOCIResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgOCIResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgOCIResult.BackgroundColor = System.Drawing.Color.White
        Me.dgOCIResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgOCIResult.DataGridContextMenu = False
        Me.dgOCIResult.Location = New System.Drawing.Point(555, 261)
        Me.dgOCIResult.MultiSelect = False
        Me.dgOCIResult.Name = "dgOCIResult"
        Me.dgOCIResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgOCIResult.Size = New System.Drawing.Size(213, 20)
        Me.dgOCIResult.TabIndex = 25
        Me.dgOCIResult.TabStop = False
        Me.dgOCIResult.Visible = False
        '
        'lblOCIItem
        '
        Me.lblOCIItem.AutoSize = True
        Me.lblOCIItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOCIItem.Location = New System.Drawing.Point(7, 206)
        Me.lblOCIItem.Name = "lblOCIItem"
        Me.lblOCIItem.Size = New System.Drawing.Size(228, 15)
        Me.lblOCIItem.TabIndex = 18
        Me.lblOCIItem.Text = "Add: Other comprehensive income/(loss)"
        '
        'txtOCIItem
        '
        Me.txtOCIItem.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtOCIItem.Enabled = False
        Me.txtOCIItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOCIItem.Location = New System.Drawing.Point(638, 203)
        Me.txtOCIItem.Name = "txtOCIItem"
        Me.txtOCIItem.Size = New System.Drawing.Size(130, 21)
        Me.txtOCIItem.TabIndex = 19
        Me.txtOCIItem.TabStop = False
        Me.txtOCIItem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(3, 405)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(455, 13)
        Me.lblNote.TabIndex = 27
        Me.lblNote.Text = "Note: All codes begin with 52 to 57 will be summed up as Retained Earnings in JE"
        '
        'dgJournalEntry
        '
        Me.dgJournalEntry.AllowUserToAddRows = False
        Me.dgJournalEntry.AllowUserToDeleteRows = False
        Me.dgJournalEntry.AllowUserToResizeColumns = False
        Me.dgJournalEntry.AllowUserToResizeRows = False
        Me.dgJournalEntry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgJournalEntry.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgJournalEntry.BackgroundColor = System.Drawing.Color.White
        Me.dgJournalEntry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgJournalEntry.DataGridContextMenu = False
        Me.dgJournalEntry.Location = New System.Drawing.Point(348, 261)
        Me.dgJournalEntry.MultiSelect = False
        Me.dgJournalEntry.Name = "dgJournalEntry"
        Me.dgJournalEntry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgJournalEntry.Size = New System.Drawing.Size(178, 20)
        Me.dgJournalEntry.TabIndex = 24
        Me.dgJournalEntry.TabStop = False
        Me.dgJournalEntry.Visible = False
        '
        'Label141
        '
        Me.Label141.ForeColor = System.Drawing.Color.DarkGray
        Me.Label141.Location = New System.Drawing.Point(7, 246)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(761, 17)
        Me.Label141.TabIndex = 22
        Me.Label141.Text = "___________________________________________________________________________________" & _
            "______________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label140
        '
        Me.Label140.AutoSize = True
        Me.Label140.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label140.Location = New System.Drawing.Point(7, 96)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(168, 15)
        Me.Label140.TabIndex = 8
        Me.Label140.Text = "Less: Post acquisition reserve"
        '
        'txtAcquisition
        '
        Me.txtAcquisition.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAcquisition.Enabled = False
        Me.txtAcquisition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcquisition.Location = New System.Drawing.Point(638, 93)
        Me.txtAcquisition.Name = "txtAcquisition"
        Me.txtAcquisition.Size = New System.Drawing.Size(130, 21)
        Me.txtAcquisition.TabIndex = 9
        Me.txtAcquisition.TabStop = False
        Me.txtAcquisition.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label132.Location = New System.Drawing.Point(7, 229)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(212, 15)
        Me.Label132.TabIndex = 20
        Me.Label132.Text = "Gain/(Loss) on disposal at group level"
        '
        'Label131
        '
        Me.Label131.AutoSize = True
        Me.Label131.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label131.Location = New System.Drawing.Point(7, 163)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(603, 15)
        Me.Label131.TabIndex = 14
        Me.Label131.Text = "Less: Post acquisition income/(loss) for equity held prior to subsidiary status (F" & _
            "or disposed shares portion only)"
        '
        'Label130
        '
        Me.Label130.AutoSize = True
        Me.Label130.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label130.Location = New System.Drawing.Point(7, 118)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(396, 15)
        Me.Label130.TabIndex = 10
        Me.Label130.Text = "Add:  Impairment of goodwill / (Amortisation of reserve on consolidation)"
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label129.Location = New System.Drawing.Point(7, 141)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(625, 15)
        Me.Label129.TabIndex = 12
        Me.Label129.Text = "Less: Gain/(Loss) on remeasurement for equity interest held prior to subsi status" & _
            "(For disposed shares portion only)"
        '
        'Label128
        '
        Me.Label128.AutoSize = True
        Me.Label128.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label128.Location = New System.Drawing.Point(7, 53)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(138, 15)
        Me.Label128.TabIndex = 4
        Me.Label128.Text = "Less: Cost of investment"
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label125.Location = New System.Drawing.Point(7, 74)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(567, 15)
        Me.Label125.TabIndex = 6
        Me.Label125.Text = "Gain/(Loss) on disposal at holding company level (Excluding fair value adjustment" & _
            " of remaining shares)"
        '
        'Label124
        '
        Me.Label124.AutoSize = True
        Me.Label124.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label124.Location = New System.Drawing.Point(7, 30)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(103, 15)
        Me.Label124.TabIndex = 2
        Me.Label124.Text = "Disposal proceed"
        '
        'txtDisposalGroup
        '
        Me.txtDisposalGroup.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisposalGroup.Enabled = False
        Me.txtDisposalGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalGroup.Location = New System.Drawing.Point(638, 225)
        Me.txtDisposalGroup.Name = "txtDisposalGroup"
        Me.txtDisposalGroup.Size = New System.Drawing.Size(130, 21)
        Me.txtDisposalGroup.TabIndex = 21
        Me.txtDisposalGroup.TabStop = False
        Me.txtDisposalGroup.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPostAcqReserveEquity
        '
        Me.txtPostAcqReserveEquity.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPostAcqReserveEquity.Enabled = False
        Me.txtPostAcqReserveEquity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPostAcqReserveEquity.Location = New System.Drawing.Point(638, 159)
        Me.txtPostAcqReserveEquity.Name = "txtPostAcqReserveEquity"
        Me.txtPostAcqReserveEquity.Size = New System.Drawing.Size(130, 21)
        Me.txtPostAcqReserveEquity.TabIndex = 15
        Me.txtPostAcqReserveEquity.TabStop = False
        Me.txtPostAcqReserveEquity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAmortised
        '
        Me.txtAmortised.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAmortised.Enabled = False
        Me.txtAmortised.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmortised.Location = New System.Drawing.Point(638, 115)
        Me.txtAmortised.Name = "txtAmortised"
        Me.txtAmortised.Size = New System.Drawing.Size(130, 21)
        Me.txtAmortised.TabIndex = 11
        Me.txtAmortised.TabStop = False
        Me.txtAmortised.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRemeasurement
        '
        Me.txtRemeasurement.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemeasurement.Enabled = False
        Me.txtRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemeasurement.Location = New System.Drawing.Point(638, 137)
        Me.txtRemeasurement.Name = "txtRemeasurement"
        Me.txtRemeasurement.Size = New System.Drawing.Size(130, 21)
        Me.txtRemeasurement.TabIndex = 13
        Me.txtRemeasurement.TabStop = False
        Me.txtRemeasurement.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDisposalCompany
        '
        Me.txtDisposalCompany.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisposalCompany.Enabled = False
        Me.txtDisposalCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalCompany.Location = New System.Drawing.Point(638, 71)
        Me.txtDisposalCompany.Name = "txtDisposalCompany"
        Me.txtDisposalCompany.Size = New System.Drawing.Size(130, 21)
        Me.txtDisposalCompany.TabIndex = 7
        Me.txtDisposalCompany.TabStop = False
        Me.txtDisposalCompany.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCostofInvestment
        '
        Me.txtCostofInvestment.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCostofInvestment.Enabled = False
        Me.txtCostofInvestment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCostofInvestment.Location = New System.Drawing.Point(638, 49)
        Me.txtCostofInvestment.Name = "txtCostofInvestment"
        Me.txtCostofInvestment.Size = New System.Drawing.Size(130, 21)
        Me.txtCostofInvestment.TabIndex = 5
        Me.txtCostofInvestment.TabStop = False
        Me.txtCostofInvestment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDisposalProceed
        '
        Me.txtDisposalProceed.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDisposalProceed.Enabled = False
        Me.txtDisposalProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisposalProceed.Location = New System.Drawing.Point(638, 27)
        Me.txtDisposalProceed.Name = "txtDisposalProceed"
        Me.txtDisposalProceed.Size = New System.Drawing.Size(130, 21)
        Me.txtDisposalProceed.TabIndex = 3
        Me.txtDisposalProceed.TabStop = False
        Me.txtDisposalProceed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label123.ForeColor = System.Drawing.Color.Black
        Me.Label123.Location = New System.Drawing.Point(6, 259)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(267, 20)
        Me.Label123.TabIndex = 23
        Me.Label123.Text = "Result of Gain/Loss on Disposal"
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(645, 402)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(125, 21)
        Me.txtTotalCredit.TabIndex = 30
        Me.txtTotalCredit.TabStop = False
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(508, 402)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(125, 21)
        Me.txtTotalDebit.TabIndex = 29
        Me.txtTotalDebit.TabStop = False
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(470, 405)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 28
        Me.lblTotal.Text = "Total"
        '
        'dgResult
        '
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgResult.BackgroundColor = System.Drawing.Color.White
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = False
        Me.dgResult.Location = New System.Drawing.Point(10, 282)
        Me.dgResult.MultiSelect = False
        Me.dgResult.Name = "dgResult"
        Me.dgResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgResult.Size = New System.Drawing.Size(758, 116)
        Me.dgResult.TabIndex = 26
        Me.dgResult.TabStop = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label64.ForeColor = System.Drawing.Color.Black
        Me.Label64.Location = New System.Drawing.Point(6, 4)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(156, 20)
        Me.Label64.TabIndex = 1
        Me.Label64.Text = "Result of Disposal"
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.BlendPanel8)
        Me.Panel16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel16.Location = New System.Drawing.Point(0, 0)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel16.Size = New System.Drawing.Size(200, 428)
        Me.Panel16.TabIndex = 6
        '
        'BlendPanel8
        '
        Me.BlendPanel8.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel8.Controls.Add(Me.Label156)
        Me.BlendPanel8.Controls.Add(Me.Label177)
        Me.BlendPanel8.Controls.Add(Me.Label65)
        Me.BlendPanel8.Controls.Add(Me.Label70)
        Me.BlendPanel8.Controls.Add(Me.Label75)
        Me.BlendPanel8.Controls.Add(Me.Label86)
        Me.BlendPanel8.Controls.Add(Me.Label87)
        Me.BlendPanel8.Controls.Add(Me.Label88)
        Me.BlendPanel8.Controls.Add(Me.Label89)
        Me.BlendPanel8.Controls.Add(Me.Label90)
        Me.BlendPanel8.Controls.Add(Me.Label93)
        Me.BlendPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel8.Location = New System.Drawing.Point(10, 10)
        Me.BlendPanel8.Margin = New System.Windows.Forms.Padding(0)
        Me.BlendPanel8.Name = "BlendPanel8"
        Me.BlendPanel8.Size = New System.Drawing.Size(180, 408)
        Me.BlendPanel8.TabIndex = 186
        '
        'Label156
        '
        Me.Label156.AutoSize = True
        Me.Label156.BackColor = System.Drawing.Color.Transparent
        Me.Label156.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label156.Location = New System.Drawing.Point(14, 220)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(93, 13)
        Me.Label156.TabIndex = 31
        Me.Label156.Text = "Remaining Shares"
        '
        'Label177
        '
        Me.Label177.AutoSize = True
        Me.Label177.BackColor = System.Drawing.Color.Transparent
        Me.Label177.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label177.Location = New System.Drawing.Point(14, 248)
        Me.Label177.Name = "Label177"
        Me.Label177.Size = New System.Drawing.Size(48, 13)
        Me.Label177.TabIndex = 30
        Me.Label177.Text = "OCI Item"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.BackColor = System.Drawing.Color.Transparent
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label65.Location = New System.Drawing.Point(14, 164)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(112, 13)
        Me.Label65.TabIndex = 28
        Me.Label65.Text = "Disposal Trial Balance"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.BackColor = System.Drawing.Color.Transparent
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label70.Location = New System.Drawing.Point(14, 304)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(46, 13)
        Me.Label70.TabIndex = 27
        Me.Label70.Text = "Finished"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.BackColor = System.Drawing.Color.Transparent
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label75.Location = New System.Drawing.Point(14, 276)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(70, 13)
        Me.Label75.TabIndex = 26
        Me.Label75.Text = "Proccesing"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.BackColor = System.Drawing.Color.Transparent
        Me.Label86.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(14, 80)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(100, 13)
        Me.Label86.TabIndex = 25
        Me.Label86.Text = "Cost of Investment"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.BackColor = System.Drawing.Color.Transparent
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label87.Location = New System.Drawing.Point(14, 136)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(123, 13)
        Me.Label87.TabIndex = 24
        Me.Label87.Text = "Acquisition Trial Balance"
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.BackColor = System.Drawing.Color.Transparent
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label88.Location = New System.Drawing.Point(14, 192)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(75, 13)
        Me.Label88.TabIndex = 23
        Me.Label88.Text = "Account Code"
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.BackColor = System.Drawing.Color.Transparent
        Me.Label89.Location = New System.Drawing.Point(14, 108)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(102, 13)
        Me.Label89.TabIndex = 22
        Me.Label89.Text = "Total Shares Issued"
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(14, 52)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(81, 13)
        Me.Label90.TabIndex = 20
        Me.Label90.Text = "Entity Selection"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.BackColor = System.Drawing.Color.Transparent
        Me.Label93.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label93.Location = New System.Drawing.Point(14, 24)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(63, 13)
        Me.Label93.TabIndex = 21
        Me.Label93.Text = "Introduction"
        '
        'WizardOCI
        '
        Me.WizardOCI.Controls.Add(Me.Panel23)
        Me.WizardOCI.Controls.Add(Me.Panel22)
        Me.WizardOCI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardOCI.IsFinishPage = False
        Me.WizardOCI.IsValidating = True
        Me.WizardOCI.Location = New System.Drawing.Point(0, 0)
        Me.WizardOCI.Name = "WizardOCI"
        Me.WizardOCI.Size = New System.Drawing.Size(980, 428)
        Me.WizardOCI.TabIndex = 10
        '
        'Panel23
        '
        Me.Panel23.Controls.Add(Me.btnOtherGoodwillOCI)
        Me.Panel23.Controls.Add(Me.btnReserveOCI)
        Me.Panel23.Controls.Add(Me.btnWriteOffOCI)
        Me.Panel23.Controls.Add(Me.cboMI_PL)
        Me.Panel23.Controls.Add(Me.lblMIPL)
        Me.Panel23.Controls.Add(Me.numOCINCITotal)
        Me.Panel23.Controls.Add(Me.numOCITaxTotal)
        Me.Panel23.Controls.Add(Me.numOCIAmountTotal)
        Me.Panel23.Controls.Add(Me.chkOverwrite)
        Me.Panel23.Controls.Add(Me.numOCIPercentage)
        Me.Panel23.Controls.Add(Me.lblPercentageOCI)
        Me.Panel23.Controls.Add(Me.chkOCINCIManualInput)
        Me.Panel23.Controls.Add(Me.btnOtherGoodwill)
        Me.Panel23.Controls.Add(Me.btnReserve)
        Me.Panel23.Controls.Add(Me.btnWriteOff)
        Me.Panel23.Controls.Add(Me.lblNCI)
        Me.Panel23.Controls.Add(Me.numOtherGoodwillNCI)
        Me.Panel23.Controls.Add(Me.numReserveNCI)
        Me.Panel23.Controls.Add(Me.numWriteOffNCI)
        Me.Panel23.Controls.Add(Me.lblTax)
        Me.Panel23.Controls.Add(Me.numOtherGoodwillTax)
        Me.Panel23.Controls.Add(Me.numReserveTax)
        Me.Panel23.Controls.Add(Me.numWriteOffTax)
        Me.Panel23.Controls.Add(Me.lblGainLossNCIPortion)
        Me.Panel23.Controls.Add(Me.lblOCISubCat)
        Me.Panel23.Controls.Add(Me.cboOtherGoodwillOCISub)
        Me.Panel23.Controls.Add(Me.cboReserveOCISub)
        Me.Panel23.Controls.Add(Me.cboWriteOffOCISub)
        Me.Panel23.Controls.Add(Me.cboOtherGoodwill)
        Me.Panel23.Controls.Add(Me.numOtherGoodwill)
        Me.Panel23.Controls.Add(Me.numReserve)
        Me.Panel23.Controls.Add(Me.numWriteOff)
        Me.Panel23.Controls.Add(Me.cboReserve)
        Me.Panel23.Controls.Add(Me.lblAccountCode)
        Me.Panel23.Controls.Add(Me.cboGoodwill)
        Me.Panel23.Controls.Add(Me.lblSelectOCICode)
        Me.Panel23.Controls.Add(Me.lblSelectOCICodeLine)
        Me.Panel23.Controls.Add(Me.lblOCITitle)
        Me.Panel23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel23.Location = New System.Drawing.Point(200, 0)
        Me.Panel23.Name = "Panel23"
        Me.Panel23.Size = New System.Drawing.Size(780, 428)
        Me.Panel23.TabIndex = 18
        '
        'btnOtherGoodwillOCI
        '
        Me.btnOtherGoodwillOCI.Location = New System.Drawing.Point(447, 282)
        Me.btnOtherGoodwillOCI.Name = "btnOtherGoodwillOCI"
        Me.btnOtherGoodwillOCI.Size = New System.Drawing.Size(60, 23)
        Me.btnOtherGoodwillOCI.TabIndex = 32
        Me.btnOtherGoodwillOCI.Text = "Update"
        Me.btnOtherGoodwillOCI.UseVisualStyleBackColor = True
        '
        'btnReserveOCI
        '
        Me.btnReserveOCI.Location = New System.Drawing.Point(447, 256)
        Me.btnReserveOCI.Name = "btnReserveOCI"
        Me.btnReserveOCI.Size = New System.Drawing.Size(60, 23)
        Me.btnReserveOCI.TabIndex = 25
        Me.btnReserveOCI.Text = "Update"
        Me.btnReserveOCI.UseVisualStyleBackColor = True
        '
        'btnWriteOffOCI
        '
        Me.btnWriteOffOCI.Location = New System.Drawing.Point(447, 227)
        Me.btnWriteOffOCI.Name = "btnWriteOffOCI"
        Me.btnWriteOffOCI.Size = New System.Drawing.Size(60, 23)
        Me.btnWriteOffOCI.TabIndex = 18
        Me.btnWriteOffOCI.Text = "Update"
        Me.btnWriteOffOCI.UseVisualStyleBackColor = True
        '
        'cboMI_PL
        '
        Me.cboMI_PL.AddFormDescription = Nothing
        Me.cboMI_PL.AddFormName = Nothing
        Me.cboMI_PL.AllowTextValidating = True
        Me.cboMI_PL.assemblyName = Nothing
        Me.cboMI_PL.BackColor = System.Drawing.Color.Transparent
        Me.cboMI_PL.ConnectionString = Nothing
        Me.cboMI_PL.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMI_PL.DecimalPoint = 0
        Me.cboMI_PL.IncludeField = Nothing
        Me.cboMI_PL.IncludeID = False
        Me.cboMI_PL.Location = New System.Drawing.Point(296, 70)
        Me.cboMI_PL.LookupDataBinding = Nothing
        Me.cboMI_PL.MaxLength = Nothing
        Me.cboMI_PL.Name = "cboMI_PL"
        Me.cboMI_PL.OrderBy = Nothing
        Me.cboMI_PL.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMI_PL.ReturnValue = Nothing
        Me.cboMI_PL.RowsPerPage = 0
        Me.cboMI_PL.SetQuerry = Nothing
    End Sub

End Class
