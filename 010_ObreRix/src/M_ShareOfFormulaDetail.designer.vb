<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_ShareOfFormulaDetail
    Inherits bsFormSingle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblEntityTiltle = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.lblInvestingCompanyTitle = New System.Windows.Forms.Label
        Me.lblInvestingCompany = New System.Windows.Forms.Label
        Me.lblOpengNCICOI = New System.Windows.Forms.Label
        Me.lblTransLine = New System.Windows.Forms.Label
        Me.lblTrxHeader = New System.Windows.Forms.Label
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.txtOpeningNCICOI = New System.Windows.Forms.TextBox
        Me.txtOpeningNCIGoodwill = New System.Windows.Forms.TextBox
        Me.txtOpeningAssociatesGoodwill = New System.Windows.Forms.TextBox
        Me.txtOpeningPostAcqReserve = New System.Windows.Forms.TextBox
        Me.txtOpeningGainRemeasurement = New System.Windows.Forms.TextBox
        Me.lblOpeningNCIGoodwill = New System.Windows.Forms.Label
        Me.lblOpeningAssociatesGoodwill = New System.Windows.Forms.Label
        Me.lblOpeningPostAcqReserve = New System.Windows.Forms.Label
        Me.lblOpeningGainRemeasurement = New System.Windows.Forms.Label
        Me.txtTotalNCICOI = New System.Windows.Forms.TextBox
        Me.txtTotalNCIGoodwill = New System.Windows.Forms.TextBox
        Me.txtTotalAssoicatesGoodwill = New System.Windows.Forms.TextBox
        Me.txtTotalPostAcqReserve = New System.Windows.Forms.TextBox
        Me.txtTotalGainRemeasurement = New System.Windows.Forms.TextBox
        Me.lblTotalNCICOI = New System.Windows.Forms.Label
        Me.lblTotalNCIGoodwill = New System.Windows.Forms.Label
        Me.lblTotalAssociatesGoodwill = New System.Windows.Forms.Label
        Me.lblTotalPostAcqReserve = New System.Windows.Forms.Label
        Me.lblTotalGainRemeasurement = New System.Windows.Forms.Label
        Me.lblOpeningNCIVariance = New System.Windows.Forms.Label
        Me.txtOpeningNCIVariance = New System.Windows.Forms.TextBox
        Me.lblOpeningAssociateVariance = New System.Windows.Forms.Label
        Me.txtOpeningAssociateVariance = New System.Windows.Forms.TextBox
        Me.lblTotalNCIVariance = New System.Windows.Forms.Label
        Me.txtTotalNCIVariance = New System.Windows.Forms.TextBox
        Me.lblTotalAssociateVariance = New System.Windows.Forms.Label
        Me.txtTotalAssociateVariance = New System.Windows.Forms.TextBox
        Me.txtOpenAssoCOI = New System.Windows.Forms.TextBox
        Me.lblOpenAssoCOI = New System.Windows.Forms.Label
        Me.txtTotalAssoCOI = New System.Windows.Forms.TextBox
        Me.lblTotalAssoCOI = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblTotalAssoCOI)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalAssoCOI)
        Me.bpnlBsForm.Controls.Add(Me.lblOpenAssoCOI)
        Me.bpnlBsForm.Controls.Add(Me.txtOpenAssoCOI)
        Me.bpnlBsForm.Controls.Add(Me.lblTotalAssociateVariance)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalAssociateVariance)
        Me.bpnlBsForm.Controls.Add(Me.lblTotalNCIVariance)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalNCIVariance)
        Me.bpnlBsForm.Controls.Add(Me.lblOpeningAssociateVariance)
        Me.bpnlBsForm.Controls.Add(Me.txtOpeningAssociateVariance)
        Me.bpnlBsForm.Controls.Add(Me.lblOpeningNCIVariance)
        Me.bpnlBsForm.Controls.Add(Me.txtOpeningNCIVariance)
        Me.bpnlBsForm.Controls.Add(Me.lblTotalGainRemeasurement)
        Me.bpnlBsForm.Controls.Add(Me.lblTotalPostAcqReserve)
        Me.bpnlBsForm.Controls.Add(Me.lblTotalAssociatesGoodwill)
        Me.bpnlBsForm.Controls.Add(Me.lblTotalNCIGoodwill)
        Me.bpnlBsForm.Controls.Add(Me.lblTotalNCICOI)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalGainRemeasurement)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalPostAcqReserve)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalAssoicatesGoodwill)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalNCIGoodwill)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalNCICOI)
        Me.bpnlBsForm.Controls.Add(Me.lblOpeningGainRemeasurement)
        Me.bpnlBsForm.Controls.Add(Me.lblOpeningPostAcqReserve)
        Me.bpnlBsForm.Controls.Add(Me.lblOpeningAssociatesGoodwill)
        Me.bpnlBsForm.Controls.Add(Me.lblOpeningNCIGoodwill)
        Me.bpnlBsForm.Controls.Add(Me.txtOpeningGainRemeasurement)
        Me.bpnlBsForm.Controls.Add(Me.txtOpeningPostAcqReserve)
        Me.bpnlBsForm.Controls.Add(Me.txtOpeningAssociatesGoodwill)
        Me.bpnlBsForm.Controls.Add(Me.txtOpeningNCIGoodwill)
        Me.bpnlBsForm.Controls.Add(Me.txtOpeningNCICOI)
        Me.bpnlBsForm.Controls.Add(Me.dgvDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblTransLine)
        Me.bpnlBsForm.Controls.Add(Me.lblTrxHeader)
        Me.bpnlBsForm.Controls.Add(Me.lblOpengNCICOI)
        Me.bpnlBsForm.Controls.Add(Me.lblInvestingCompany)
        Me.bpnlBsForm.Controls.Add(Me.lblInvestingCompanyTitle)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblEntityTiltle)
        Me.bpnlBsForm.Size = New System.Drawing.Size(844, 646)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntityTiltle, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblInvestingCompanyTitle, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblInvestingCompany, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOpengNCICOI, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTrxHeader, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTransLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtOpeningNCICOI, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtOpeningNCIGoodwill, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtOpeningAssociatesGoodwill, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtOpeningPostAcqReserve, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtOpeningGainRemeasurement, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOpeningNCIGoodwill, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOpeningAssociatesGoodwill, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOpeningPostAcqReserve, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOpeningGainRemeasurement, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalNCICOI, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalNCIGoodwill, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalAssoicatesGoodwill, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalPostAcqReserve, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalGainRemeasurement, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTotalNCICOI, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTotalNCIGoodwill, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTotalAssociatesGoodwill, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTotalPostAcqReserve, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTotalGainRemeasurement, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtOpeningNCIVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOpeningNCIVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtOpeningAssociateVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOpeningAssociateVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalNCIVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTotalNCIVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalAssociateVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTotalAssociateVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtOpenAssoCOI, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblOpenAssoCOI, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalAssoCOI, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTotalAssoCOI, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(844, 25)
        Me.tlbBsForm.TabIndex = 40
        '
        'lblEntityTiltle
        '
        Me.lblEntityTiltle.AutoSize = True
        Me.lblEntityTiltle.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityTiltle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityTiltle.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblEntityTiltle.Location = New System.Drawing.Point(12, 40)
        Me.lblEntityTiltle.Name = "lblEntityTiltle"
        Me.lblEntityTiltle.Size = New System.Drawing.Size(39, 13)
        Me.lblEntityTiltle.TabIndex = 1
        Me.lblEntityTiltle.Text = "Entity"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblEntity.Location = New System.Drawing.Point(135, 40)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(45, 13)
        Me.lblEntity.TabIndex = 2
        Me.lblEntity.Text = "Label2"
        '
        'lblInvestingCompanyTitle
        '
        Me.lblInvestingCompanyTitle.AutoSize = True
        Me.lblInvestingCompanyTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestingCompanyTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestingCompanyTitle.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblInvestingCompanyTitle.Location = New System.Drawing.Point(12, 60)
        Me.lblInvestingCompanyTitle.Name = "lblInvestingCompanyTitle"
        Me.lblInvestingCompanyTitle.Size = New System.Drawing.Size(114, 13)
        Me.lblInvestingCompanyTitle.TabIndex = 3
        Me.lblInvestingCompanyTitle.Text = "Investing Company"
        '
        'lblInvestingCompany
        '
        Me.lblInvestingCompany.AutoSize = True
        Me.lblInvestingCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestingCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestingCompany.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblInvestingCompany.Location = New System.Drawing.Point(135, 60)
        Me.lblInvestingCompany.Name = "lblInvestingCompany"
        Me.lblInvestingCompany.Size = New System.Drawing.Size(45, 13)
        Me.lblInvestingCompany.TabIndex = 4
        Me.lblInvestingCompany.Text = "Label4"
        '
        'lblOpengNCICOI
        '
        Me.lblOpengNCICOI.AutoSize = True
        Me.lblOpengNCICOI.BackColor = System.Drawing.Color.Transparent
        Me.lblOpengNCICOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpengNCICOI.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblOpengNCICOI.Location = New System.Drawing.Point(83, 98)
        Me.lblOpengNCICOI.Name = "lblOpengNCICOI"
        Me.lblOpengNCICOI.Size = New System.Drawing.Size(78, 39)
        Me.lblOpengNCICOI.TabIndex = 7
        Me.lblOpengNCICOI.Text = "NCI's Share " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of COI " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B/F"
        Me.lblOpengNCICOI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTransLine
        '
        Me.lblTransLine.AutoSize = True
        Me.lblTransLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTransLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTransLine.Location = New System.Drawing.Point(100, 77)
        Me.lblTransLine.Name = "lblTransLine"
        Me.lblTransLine.Size = New System.Drawing.Size(703, 13)
        Me.lblTransLine.TabIndex = 6
        Me.lblTransLine.Text = "____________________________________________________________________________________________________________________"
        '
        'lblTrxHeader
        '
        Me.lblTrxHeader.AutoSize = True
        Me.lblTrxHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblTrxHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTrxHeader.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTrxHeader.Location = New System.Drawing.Point(12, 78)
        Me.lblTrxHeader.Name = "lblTrxHeader"
        Me.lblTrxHeader.Size = New System.Drawing.Size(82, 15)
        Me.lblTrxHeader.TabIndex = 5
        Me.lblTrxHeader.Text = "Transaction"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = True
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(2, 194)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        Me.dgvDetails.RowHeadersWidth = 20
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(835, 340)
        Me.dgvDetails.TabIndex = 23
        '
        'txtOpeningNCICOI
        '
        Me.txtOpeningNCICOI.BackColor = System.Drawing.Color.White
        Me.txtOpeningNCICOI.Enabled = False
        Me.txtOpeningNCICOI.Location = New System.Drawing.Point(75, 169)
        Me.txtOpeningNCICOI.Name = "txtOpeningNCICOI"
        Me.txtOpeningNCICOI.ReadOnly = True
        Me.txtOpeningNCICOI.Size = New System.Drawing.Size(90, 20)
        Me.txtOpeningNCICOI.TabIndex = 15
        '
        'txtOpeningNCIGoodwill
        '
        Me.txtOpeningNCIGoodwill.BackColor = System.Drawing.Color.White
        Me.txtOpeningNCIGoodwill.Enabled = False
        Me.txtOpeningNCIGoodwill.Location = New System.Drawing.Point(170, 169)
        Me.txtOpeningNCIGoodwill.Name = "txtOpeningNCIGoodwill"
        Me.txtOpeningNCIGoodwill.ReadOnly = True
        Me.txtOpeningNCIGoodwill.Size = New System.Drawing.Size(90, 20)
        Me.txtOpeningNCIGoodwill.TabIndex = 16
        '
        'txtOpeningAssociatesGoodwill
        '
        Me.txtOpeningAssociatesGoodwill.BackColor = System.Drawing.Color.White
        Me.txtOpeningAssociatesGoodwill.Enabled = False
        Me.txtOpeningAssociatesGoodwill.Location = New System.Drawing.Point(360, 169)
        Me.txtOpeningAssociatesGoodwill.Name = "txtOpeningAssociatesGoodwill"
        Me.txtOpeningAssociatesGoodwill.ReadOnly = True
        Me.txtOpeningAssociatesGoodwill.Size = New System.Drawing.Size(90, 20)
        Me.txtOpeningAssociatesGoodwill.TabIndex = 18
        '
        'txtOpeningPostAcqReserve
        '
        Me.txtOpeningPostAcqReserve.BackColor = System.Drawing.Color.White
        Me.txtOpeningPostAcqReserve.Enabled = False
        Me.txtOpeningPostAcqReserve.Location = New System.Drawing.Point(550, 169)
        Me.txtOpeningPostAcqReserve.Name = "txtOpeningPostAcqReserve"
        Me.txtOpeningPostAcqReserve.ReadOnly = True
        Me.txtOpeningPostAcqReserve.Size = New System.Drawing.Size(90, 20)
        Me.txtOpeningPostAcqReserve.TabIndex = 20
        '
        'txtOpeningGainRemeasurement
        '
        Me.txtOpeningGainRemeasurement.BackColor = System.Drawing.Color.White
        Me.txtOpeningGainRemeasurement.Enabled = False
        Me.txtOpeningGainRemeasurement.Location = New System.Drawing.Point(455, 169)
        Me.txtOpeningGainRemeasurement.Name = "txtOpeningGainRemeasurement"
        Me.txtOpeningGainRemeasurement.ReadOnly = True
        Me.txtOpeningGainRemeasurement.Size = New System.Drawing.Size(90, 20)
        Me.txtOpeningGainRemeasurement.TabIndex = 19
        '
        'lblOpeningNCIGoodwill
        '
        Me.lblOpeningNCIGoodwill.AutoSize = True
        Me.lblOpeningNCIGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.lblOpeningNCIGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpeningNCIGoodwill.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblOpeningNCIGoodwill.Location = New System.Drawing.Point(179, 98)
        Me.lblOpeningNCIGoodwill.Name = "lblOpeningNCIGoodwill"
        Me.lblOpeningNCIGoodwill.Size = New System.Drawing.Size(59, 39)
        Me.lblOpeningNCIGoodwill.TabIndex = 8
        Me.lblOpeningNCIGoodwill.Text = "NCI's" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Goodwill " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B/F"
        Me.lblOpeningNCIGoodwill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOpeningAssociatesGoodwill
        '
        Me.lblOpeningAssociatesGoodwill.AutoSize = True
        Me.lblOpeningAssociatesGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.lblOpeningAssociatesGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpeningAssociatesGoodwill.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblOpeningAssociatesGoodwill.Location = New System.Drawing.Point(368, 98)
        Me.lblOpeningAssociatesGoodwill.Name = "lblOpeningAssociatesGoodwill"
        Me.lblOpeningAssociatesGoodwill.Size = New System.Drawing.Size(71, 39)
        Me.lblOpeningAssociatesGoodwill.TabIndex = 10
        Me.lblOpeningAssociatesGoodwill.Text = "Associate's" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Goodwill " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B/F"
        Me.lblOpeningAssociatesGoodwill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOpeningPostAcqReserve
        '
        Me.lblOpeningPostAcqReserve.AutoSize = True
        Me.lblOpeningPostAcqReserve.BackColor = System.Drawing.Color.Transparent
        Me.lblOpeningPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpeningPostAcqReserve.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblOpeningPostAcqReserve.Location = New System.Drawing.Point(561, 98)
        Me.lblOpeningPostAcqReserve.Name = "lblOpeningPostAcqReserve"
        Me.lblOpeningPostAcqReserve.Size = New System.Drawing.Size(69, 65)
        Me.lblOpeningPostAcqReserve.TabIndex = 12
        Me.lblOpeningPostAcqReserve.Text = "Post-Acq " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Reserve " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Pre-Subsi " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Status) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B/F"
        Me.lblOpeningPostAcqReserve.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOpeningGainRemeasurement
        '
        Me.lblOpeningGainRemeasurement.AutoSize = True
        Me.lblOpeningGainRemeasurement.BackColor = System.Drawing.Color.Transparent
        Me.lblOpeningGainRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpeningGainRemeasurement.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblOpeningGainRemeasurement.Location = New System.Drawing.Point(451, 98)
        Me.lblOpeningGainRemeasurement.Name = "lblOpeningGainRemeasurement"
        Me.lblOpeningGainRemeasurement.Size = New System.Drawing.Size(97, 39)
        Me.lblOpeningGainRemeasurement.TabIndex = 11
        Me.lblOpeningGainRemeasurement.Text = "Gain on " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Remeasurement" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B/F"
        Me.lblOpeningGainRemeasurement.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTotalNCICOI
        '
        Me.txtTotalNCICOI.BackColor = System.Drawing.Color.White
        Me.txtTotalNCICOI.Enabled = False
        Me.txtTotalNCICOI.Location = New System.Drawing.Point(75, 614)
        Me.txtTotalNCICOI.Name = "txtTotalNCICOI"
        Me.txtTotalNCICOI.ReadOnly = True
        Me.txtTotalNCICOI.Size = New System.Drawing.Size(90, 20)
        Me.txtTotalNCICOI.TabIndex = 32
        '
        'txtTotalNCIGoodwill
        '
        Me.txtTotalNCIGoodwill.BackColor = System.Drawing.Color.White
        Me.txtTotalNCIGoodwill.Enabled = False
        Me.txtTotalNCIGoodwill.Location = New System.Drawing.Point(170, 614)
        Me.txtTotalNCIGoodwill.Name = "txtTotalNCIGoodwill"
        Me.txtTotalNCIGoodwill.ReadOnly = True
        Me.txtTotalNCIGoodwill.Size = New System.Drawing.Size(90, 20)
        Me.txtTotalNCIGoodwill.TabIndex = 33
        '
        'txtTotalAssoicatesGoodwill
        '
        Me.txtTotalAssoicatesGoodwill.BackColor = System.Drawing.Color.White
        Me.txtTotalAssoicatesGoodwill.Enabled = False
        Me.txtTotalAssoicatesGoodwill.Location = New System.Drawing.Point(360, 614)
        Me.txtTotalAssoicatesGoodwill.Name = "txtTotalAssoicatesGoodwill"
        Me.txtTotalAssoicatesGoodwill.ReadOnly = True
        Me.txtTotalAssoicatesGoodwill.Size = New System.Drawing.Size(90, 20)
        Me.txtTotalAssoicatesGoodwill.TabIndex = 35
        '
        'txtTotalPostAcqReserve
        '
        Me.txtTotalPostAcqReserve.BackColor = System.Drawing.Color.White
        Me.txtTotalPostAcqReserve.Enabled = False
        Me.txtTotalPostAcqReserve.Location = New System.Drawing.Point(550, 614)
        Me.txtTotalPostAcqReserve.Name = "txtTotalPostAcqReserve"
        Me.txtTotalPostAcqReserve.ReadOnly = True
        Me.txtTotalPostAcqReserve.Size = New System.Drawing.Size(90, 20)
        Me.txtTotalPostAcqReserve.TabIndex = 37
        '
        'txtTotalGainRemeasurement
        '
        Me.txtTotalGainRemeasurement.BackColor = System.Drawing.Color.White
        Me.txtTotalGainRemeasurement.Enabled = False
        Me.txtTotalGainRemeasurement.Location = New System.Drawing.Point(455, 614)
        Me.txtTotalGainRemeasurement.Name = "txtTotalGainRemeasurement"
        Me.txtTotalGainRemeasurement.ReadOnly = True
        Me.txtTotalGainRemeasurement.Size = New System.Drawing.Size(90, 20)
        Me.txtTotalGainRemeasurement.TabIndex = 36
        '
        'lblTotalNCICOI
        '
        Me.lblTotalNCICOI.AutoSize = True
        Me.lblTotalNCICOI.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalNCICOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalNCICOI.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblTotalNCICOI.Location = New System.Drawing.Point(83, 539)
        Me.lblTotalNCICOI.Name = "lblTotalNCICOI"
        Me.lblTotalNCICOI.Size = New System.Drawing.Size(78, 39)
        Me.lblTotalNCICOI.TabIndex = 24
        Me.lblTotalNCICOI.Text = "NCI's Share " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of COI " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C/F"
        Me.lblTotalNCICOI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalNCIGoodwill
        '
        Me.lblTotalNCIGoodwill.AutoSize = True
        Me.lblTotalNCIGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalNCIGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalNCIGoodwill.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblTotalNCIGoodwill.Location = New System.Drawing.Point(179, 539)
        Me.lblTotalNCIGoodwill.Name = "lblTotalNCIGoodwill"
        Me.lblTotalNCIGoodwill.Size = New System.Drawing.Size(59, 39)
        Me.lblTotalNCIGoodwill.TabIndex = 25
        Me.lblTotalNCIGoodwill.Text = "NCI's" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Goodwill " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C/F"
        Me.lblTotalNCIGoodwill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalAssociatesGoodwill
        '
        Me.lblTotalAssociatesGoodwill.AutoSize = True
        Me.lblTotalAssociatesGoodwill.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalAssociatesGoodwill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalAssociatesGoodwill.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblTotalAssociatesGoodwill.Location = New System.Drawing.Point(368, 539)
        Me.lblTotalAssociatesGoodwill.Name = "lblTotalAssociatesGoodwill"
        Me.lblTotalAssociatesGoodwill.Size = New System.Drawing.Size(71, 39)
        Me.lblTotalAssociatesGoodwill.TabIndex = 27
        Me.lblTotalAssociatesGoodwill.Text = "Associate's" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Goodwill " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C/F"
        Me.lblTotalAssociatesGoodwill.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalPostAcqReserve
        '
        Me.lblTotalPostAcqReserve.AutoSize = True
        Me.lblTotalPostAcqReserve.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalPostAcqReserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPostAcqReserve.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblTotalPostAcqReserve.Location = New System.Drawing.Point(561, 539)
        Me.lblTotalPostAcqReserve.Name = "lblTotalPostAcqReserve"
        Me.lblTotalPostAcqReserve.Size = New System.Drawing.Size(69, 65)
        Me.lblTotalPostAcqReserve.TabIndex = 29
        Me.lblTotalPostAcqReserve.Text = "Post-Acq " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Reserve " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Pre-Subsi " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Status) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C/F"
        Me.lblTotalPostAcqReserve.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalGainRemeasurement
        '
        Me.lblTotalGainRemeasurement.AutoSize = True
        Me.lblTotalGainRemeasurement.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalGainRemeasurement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalGainRemeasurement.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblTotalGainRemeasurement.Location = New System.Drawing.Point(451, 539)
        Me.lblTotalGainRemeasurement.Name = "lblTotalGainRemeasurement"
        Me.lblTotalGainRemeasurement.Size = New System.Drawing.Size(97, 39)
        Me.lblTotalGainRemeasurement.TabIndex = 28
        Me.lblTotalGainRemeasurement.Text = "Gain on " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Remeasurement" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C/F"
        Me.lblTotalGainRemeasurement.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOpeningNCIVariance
        '
        Me.lblOpeningNCIVariance.AutoSize = True
        Me.lblOpeningNCIVariance.BackColor = System.Drawing.Color.Transparent
        Me.lblOpeningNCIVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpeningNCIVariance.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblOpeningNCIVariance.Location = New System.Drawing.Point(280, 98)
        Me.lblOpeningNCIVariance.Name = "lblOpeningNCIVariance"
        Me.lblOpeningNCIVariance.Size = New System.Drawing.Size(61, 39)
        Me.lblOpeningNCIVariance.TabIndex = 9
        Me.lblOpeningNCIVariance.Text = "Variance " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(NCI)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B/F"
        Me.lblOpeningNCIVariance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtOpeningNCIVariance
        '
        Me.txtOpeningNCIVariance.BackColor = System.Drawing.Color.White
        Me.txtOpeningNCIVariance.Enabled = False
        Me.txtOpeningNCIVariance.Location = New System.Drawing.Point(265, 169)
        Me.txtOpeningNCIVariance.Name = "txtOpeningNCIVariance"
        Me.txtOpeningNCIVariance.ReadOnly = True
        Me.txtOpeningNCIVariance.Size = New System.Drawing.Size(90, 20)
        Me.txtOpeningNCIVariance.TabIndex = 17
        '
        'lblOpeningAssociateVariance
        '
        Me.lblOpeningAssociateVariance.AutoSize = True
        Me.lblOpeningAssociateVariance.BackColor = System.Drawing.Color.Transparent
        Me.lblOpeningAssociateVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpeningAssociateVariance.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblOpeningAssociateVariance.Location = New System.Drawing.Point(738, 98)
        Me.lblOpeningAssociateVariance.Name = "lblOpeningAssociateVariance"
        Me.lblOpeningAssociateVariance.Size = New System.Drawing.Size(94, 39)
        Me.lblOpeningAssociateVariance.TabIndex = 14
        Me.lblOpeningAssociateVariance.Text = "Variance " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Associate/JV) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B/F"
        Me.lblOpeningAssociateVariance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtOpeningAssociateVariance
        '
        Me.txtOpeningAssociateVariance.BackColor = System.Drawing.Color.White
        Me.txtOpeningAssociateVariance.Enabled = False
        Me.txtOpeningAssociateVariance.Location = New System.Drawing.Point(740, 169)
        Me.txtOpeningAssociateVariance.Name = "txtOpeningAssociateVariance"
        Me.txtOpeningAssociateVariance.ReadOnly = True
        Me.txtOpeningAssociateVariance.Size = New System.Drawing.Size(90, 20)
        Me.txtOpeningAssociateVariance.TabIndex = 22
        '
        'lblTotalNCIVariance
        '
        Me.lblTotalNCIVariance.AutoSize = True
        Me.lblTotalNCIVariance.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalNCIVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalNCIVariance.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblTotalNCIVariance.Location = New System.Drawing.Point(280, 539)
        Me.lblTotalNCIVariance.Name = "lblTotalNCIVariance"
        Me.lblTotalNCIVariance.Size = New System.Drawing.Size(57, 39)
        Me.lblTotalNCIVariance.TabIndex = 26
        Me.lblTotalNCIVariance.Text = "Variance" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(NCI) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C/F"
        Me.lblTotalNCIVariance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTotalNCIVariance
        '
        Me.txtTotalNCIVariance.BackColor = System.Drawing.Color.White
        Me.txtTotalNCIVariance.Enabled = False
        Me.txtTotalNCIVariance.Location = New System.Drawing.Point(265, 614)
        Me.txtTotalNCIVariance.Name = "txtTotalNCIVariance"
        Me.txtTotalNCIVariance.ReadOnly = True
        Me.txtTotalNCIVariance.Size = New System.Drawing.Size(90, 20)
        Me.txtTotalNCIVariance.TabIndex = 34
        '
        'lblTotalAssociateVariance
        '
        Me.lblTotalAssociateVariance.AutoSize = True
        Me.lblTotalAssociateVariance.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalAssociateVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalAssociateVariance.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblTotalAssociateVariance.Location = New System.Drawing.Point(738, 539)
        Me.lblTotalAssociateVariance.Name = "lblTotalAssociateVariance"
        Me.lblTotalAssociateVariance.Size = New System.Drawing.Size(94, 39)
        Me.lblTotalAssociateVariance.TabIndex = 31
        Me.lblTotalAssociateVariance.Text = "Variance" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Associate/JV) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C/F"
        Me.lblTotalAssociateVariance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTotalAssociateVariance
        '
        Me.txtTotalAssociateVariance.BackColor = System.Drawing.Color.White
        Me.txtTotalAssociateVariance.Enabled = False
        Me.txtTotalAssociateVariance.Location = New System.Drawing.Point(740, 614)
        Me.txtTotalAssociateVariance.Name = "txtTotalAssociateVariance"
        Me.txtTotalAssociateVariance.ReadOnly = True
        Me.txtTotalAssociateVariance.Size = New System.Drawing.Size(90, 20)
        Me.txtTotalAssociateVariance.TabIndex = 39
        '
        'txtOpenAssoCOI
        '
        Me.txtOpenAssoCOI.BackColor = System.Drawing.Color.White
        Me.txtOpenAssoCOI.Enabled = False
        Me.txtOpenAssoCOI.Location = New System.Drawing.Point(645, 169)
        Me.txtOpenAssoCOI.Name = "txtOpenAssoCOI"
        Me.txtOpenAssoCOI.ReadOnly = True
        Me.txtOpenAssoCOI.Size = New System.Drawing.Size(90, 20)
        Me.txtOpenAssoCOI.TabIndex = 21
        '
        'lblOpenAssoCOI
        '
        Me.lblOpenAssoCOI.AutoSize = True
        Me.lblOpenAssoCOI.BackColor = System.Drawing.Color.Transparent
        Me.lblOpenAssoCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpenAssoCOI.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblOpenAssoCOI.Location = New System.Drawing.Point(657, 98)
        Me.lblOpenAssoCOI.Name = "lblOpenAssoCOI"
        Me.lblOpenAssoCOI.Size = New System.Drawing.Size(68, 39)
        Me.lblOpenAssoCOI.TabIndex = 13
        Me.lblOpenAssoCOI.Text = "Associate/" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "JV COI" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "B/F"
        Me.lblOpenAssoCOI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTotalAssoCOI
        '
        Me.txtTotalAssoCOI.BackColor = System.Drawing.Color.White
        Me.txtTotalAssoCOI.Enabled = False
        Me.txtTotalAssoCOI.Location = New System.Drawing.Point(645, 614)
        Me.txtTotalAssoCOI.Name = "txtTotalAssoCOI"
        Me.txtTotalAssoCOI.ReadOnly = True
        Me.txtTotalAssoCOI.Size = New System.Drawing.Size(90, 20)
        Me.txtTotalAssoCOI.TabIndex = 38
        '
        'lblTotalAssoCOI
        '
        Me.lblTotalAssoCOI.AutoSize = True
        Me.lblTotalAssoCOI.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalAssoCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalAssoCOI.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblTotalAssoCOI.Location = New System.Drawing.Point(657, 539)
        Me.lblTotalAssoCOI.Name = "lblTotalAssoCOI"
        Me.lblTotalAssoCOI.Size = New System.Drawing.Size(68, 39)
        Me.lblTotalAssoCOI.TabIndex = 30
        Me.lblTotalAssoCOI.Text = "Associate/" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "JV COI" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "C/F"
        Me.lblTotalAssoCOI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'M_ShareOfFormulaDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(844, 646)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "M_ShareOfFormulaDetail"
        Me.Text = "NCI / Associates / JV Schedule"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents lblEntityTiltle As System.Windows.Forms.Label
    Friend WithEvents lblOpengNCICOI As System.Windows.Forms.Label
    Friend WithEvents lblInvestingCompany As System.Windows.Forms.Label
    Friend WithEvents lblInvestingCompanyTitle As System.Windows.Forms.Label
    Friend WithEvents lblTransLine As System.Windows.Forms.Label
    Friend WithEvents lblTrxHeader As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtOpeningNCICOI As System.Windows.Forms.TextBox
    Friend WithEvents txtOpeningGainRemeasurement As System.Windows.Forms.TextBox
    Friend WithEvents txtOpeningPostAcqReserve As System.Windows.Forms.TextBox
    Friend WithEvents txtOpeningAssociatesGoodwill As System.Windows.Forms.TextBox
    Friend WithEvents txtOpeningNCIGoodwill As System.Windows.Forms.TextBox
    Friend WithEvents lblOpeningNCIGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblOpeningGainRemeasurement As System.Windows.Forms.Label
    Friend WithEvents lblOpeningPostAcqReserve As System.Windows.Forms.Label
    Friend WithEvents lblOpeningAssociatesGoodwill As System.Windows.Forms.Label
    Friend WithEvents txtTotalGainRemeasurement As System.Windows.Forms.TextBox
    Friend WithEvents txtTotalPostAcqReserve As System.Windows.Forms.TextBox
    Friend WithEvents txtTotalAssoicatesGoodwill As System.Windows.Forms.TextBox
    Friend WithEvents txtTotalNCIGoodwill As System.Windows.Forms.TextBox
    Friend WithEvents txtTotalNCICOI As System.Windows.Forms.TextBox
    Friend WithEvents lblTotalGainRemeasurement As System.Windows.Forms.Label
    Friend WithEvents lblTotalPostAcqReserve As System.Windows.Forms.Label
    Friend WithEvents lblTotalAssociatesGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblTotalNCIGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblTotalNCICOI As System.Windows.Forms.Label
    Friend WithEvents lblOpeningNCIVariance As System.Windows.Forms.Label
    Friend WithEvents txtOpeningNCIVariance As System.Windows.Forms.TextBox
    Friend WithEvents lblOpeningAssociateVariance As System.Windows.Forms.Label
    Friend WithEvents txtOpeningAssociateVariance As System.Windows.Forms.TextBox
    Friend WithEvents lblTotalNCIVariance As System.Windows.Forms.Label
    Friend WithEvents txtTotalNCIVariance As System.Windows.Forms.TextBox
    Friend WithEvents lblTotalAssociateVariance As System.Windows.Forms.Label
    Friend WithEvents txtTotalAssociateVariance As System.Windows.Forms.TextBox
    Friend WithEvents txtOpenAssoCOI As System.Windows.Forms.TextBox
    Friend WithEvents lblOpenAssoCOI As System.Windows.Forms.Label
    Friend WithEvents lblTotalAssoCOI As System.Windows.Forms.Label
    Friend WithEvents txtTotalAssoCOI As System.Windows.Forms.TextBox
End Class
