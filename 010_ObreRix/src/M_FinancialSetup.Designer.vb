<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_FinancialSetup
    Inherits bsForm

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.TabPeriodSetup = New System.Windows.Forms.TabControl
        Me.TabpPeriod = New System.Windows.Forms.TabPage
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.dgvPeriod = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.Fin_Period_Code = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStartDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colEndDate = New DrateTix.FMerge_DataGridViewEntry.CalendarColumn
        Me.TabpQuater = New System.Windows.Forms.TabPage
        Me.BlendPanel2 = New VbPowerPack.BlendPanel
        Me.dgvQuater = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.colQuater = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colStartPeriod = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colEndPeriod = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.lblFY = New System.Windows.Forms.Label
        Me.lblFiscalYear = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtFiscalYear = New DrateTix.FMerge_TextBox
        Me.dtpEDate = New System.Windows.Forms.DateTimePicker
        Me.dtpSDate = New System.Windows.Forms.DateTimePicker
        Me.lblNoofQuater = New System.Windows.Forms.Label
        Me.cboNoofQuater = New System.Windows.Forms.ComboBox
        Me.chkCrossMonth = New System.Windows.Forms.CheckBox
        Me.chkYearLock = New System.Windows.Forms.CheckBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.TabPeriodSetup.SuspendLayout()
        Me.TabpPeriod.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        CType(Me.dgvPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpQuater.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        CType(Me.dgvQuater, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(606, 547)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(598, 521)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(598, 521)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkYearLock)
        Me.bpnlTabPage.Controls.Add(Me.chkCrossMonth)
        Me.bpnlTabPage.Controls.Add(Me.cboNoofQuater)
        Me.bpnlTabPage.Controls.Add(Me.lblNoofQuater)
        Me.bpnlTabPage.Controls.Add(Me.lblFY)
        Me.bpnlTabPage.Controls.Add(Me.lblFiscalYear)
        Me.bpnlTabPage.Controls.Add(Me.lblEndDate)
        Me.bpnlTabPage.Controls.Add(Me.lblStartDate)
        Me.bpnlTabPage.Controls.Add(Me.Label13)
        Me.bpnlTabPage.Controls.Add(Me.txtFiscalYear)
        Me.bpnlTabPage.Controls.Add(Me.dtpEDate)
        Me.bpnlTabPage.Controls.Add(Me.dtpSDate)
        Me.bpnlTabPage.Controls.Add(Me.TabPeriodSetup)
        Me.bpnlTabPage.Size = New System.Drawing.Size(592, 515)
        Me.bpnlTabPage.TabIndex = 8
        Me.bpnlTabPage.Controls.SetChildIndex(Me.TabPeriodSetup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpSDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpEDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtFiscalYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label13, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblStartDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEndDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFiscalYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFY, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoofQuater, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboNoofQuater, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkCrossMonth, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkYearLock, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(592, 25)
        Me.tlbBsForm.TabIndex = 7
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(606, 547)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Financial Year"
        Me.dgvSummary.AddFormName = "Financial Year"
        Me.dgvSummary.DGVTitle = "Financial Year"
        Me.dgvSummary.Size = New System.Drawing.Size(592, 515)
        '
        'TabPeriodSetup
        '
        Me.TabPeriodSetup.Controls.Add(Me.TabpPeriod)
        Me.TabPeriodSetup.Controls.Add(Me.TabpQuater)
        Me.TabPeriodSetup.Location = New System.Drawing.Point(5, 150)
        Me.TabPeriodSetup.Name = "TabPeriodSetup"
        Me.TabPeriodSetup.SelectedIndex = 0
        Me.TabPeriodSetup.Size = New System.Drawing.Size(584, 360)
        Me.TabPeriodSetup.TabIndex = 6
        Me.TabPeriodSetup.TabStop = False
        '
        'TabpPeriod
        '
        Me.TabpPeriod.Controls.Add(Me.BlendPanel1)
        Me.TabpPeriod.Location = New System.Drawing.Point(4, 22)
        Me.TabpPeriod.Name = "TabpPeriod"
        Me.TabpPeriod.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpPeriod.Size = New System.Drawing.Size(576, 334)
        Me.TabpPeriod.TabIndex = 0
        Me.TabpPeriod.Text = "Period"
        Me.TabpPeriod.UseVisualStyleBackColor = True
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel1.Controls.Add(Me.dgvPeriod)
        Me.BlendPanel1.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(570, 328)
        Me.BlendPanel1.TabIndex = 0
        '
        'dgvPeriod
        '
        Me.dgvPeriod.AllowUserToAddRows = False
        Me.dgvPeriod.AllowUserToDeleteRows = False
        Me.dgvPeriod.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvPeriod.BackgroundColor = System.Drawing.Color.White
        Me.dgvPeriod.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPeriod.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Fin_Period_Code, Me.colNumber, Me.colStartDate, Me.colEndDate})
        Me.dgvPeriod.DataGridContextMenu = True
        Me.dgvPeriod.Location = New System.Drawing.Point(7, 13)
        Me.dgvPeriod.Name = "dgvPeriod"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPeriod.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvPeriod.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvPeriod.Size = New System.Drawing.Size(541, 299)
        Me.dgvPeriod.TabIndex = 9
        '
        'Fin_Period_Code
        '
        Me.Fin_Period_Code.HeaderText = "Fin_Period_Code"
        Me.Fin_Period_Code.Name = "Fin_Period_Code"
        Me.Fin_Period_Code.Visible = False
        '
        'colNumber
        '
        Me.colNumber.HeaderText = "Period"
        Me.colNumber.Name = "colNumber"
        Me.colNumber.ReadOnly = True
        '
        'colStartDate
        '
        Me.colStartDate.HeaderText = "Start Date"
        Me.colStartDate.Name = "colStartDate"
        Me.colStartDate.ReadOnly = True
        Me.colStartDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colEndDate
        '
        Me.colEndDate.HeaderText = "End Date"
        Me.colEndDate.Name = "colEndDate"
        Me.colEndDate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colEndDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'TabpQuater
        '
        Me.TabpQuater.Controls.Add(Me.BlendPanel2)
        Me.TabpQuater.Location = New System.Drawing.Point(4, 22)
        Me.TabpQuater.Name = "TabpQuater"
        Me.TabpQuater.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpQuater.Size = New System.Drawing.Size(576, 334)
        Me.TabpQuater.TabIndex = 1
        Me.TabpQuater.Text = "Quarter"
        Me.TabpQuater.UseVisualStyleBackColor = True
        '
        'BlendPanel2
        '
        Me.BlendPanel2.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.BlendPanel2.Controls.Add(Me.dgvQuater)
        Me.BlendPanel2.Location = New System.Drawing.Point(3, 3)
        Me.BlendPanel2.Name = "BlendPanel2"
        Me.BlendPanel2.Size = New System.Drawing.Size(570, 328)
        Me.BlendPanel2.TabIndex = 0
        '
        'dgvQuater
        '
        Me.dgvQuater.AllowUserToAddRows = False
        Me.dgvQuater.AllowUserToDeleteRows = False
        Me.dgvQuater.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvQuater.BackgroundColor = System.Drawing.Color.White
        Me.dgvQuater.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvQuater.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colQuater, Me.colStartPeriod, Me.colEndPeriod})
        Me.dgvQuater.DataGridContextMenu = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.NullValue = Nothing
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvQuater.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvQuater.Location = New System.Drawing.Point(7, 13)
        Me.dgvQuater.Name = "dgvQuater"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvQuater.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvQuater.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvQuater.Size = New System.Drawing.Size(541, 299)
        Me.dgvQuater.TabIndex = 10
        '
        'colQuater
        '
        Me.colQuater.HeaderText = "Quarter"
        Me.colQuater.Name = "colQuater"
        Me.colQuater.ReadOnly = True
        '
        'colStartPeriod
        '
        Me.colStartPeriod.HeaderText = "Start Period"
        Me.colStartPeriod.Name = "colStartPeriod"
        Me.colStartPeriod.ReadOnly = True
        '
        'colEndPeriod
        '
        Me.colEndPeriod.HeaderText = "End Period"
        Me.colEndPeriod.Name = "colEndPeriod"
        '
        'lblFY
        '
        Me.lblFY.AutoSize = True
        Me.lblFY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFY.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFY.Location = New System.Drawing.Point(27, 39)
        Me.lblFY.Name = "lblFY"
        Me.lblFY.Size = New System.Drawing.Size(99, 15)
        Me.lblFY.TabIndex = 53
        Me.lblFY.Text = "Financial Year"
        '
        'lblFiscalYear
        '
        Me.lblFiscalYear.AutoSize = True
        Me.lblFiscalYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFiscalYear.Location = New System.Drawing.Point(34, 67)
        Me.lblFiscalYear.Name = "lblFiscalYear"
        Me.lblFiscalYear.Size = New System.Drawing.Size(85, 15)
        Me.lblFiscalYear.TabIndex = 49
        Me.lblFiscalYear.Text = "Financial Year"
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.Location = New System.Drawing.Point(327, 96)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(58, 15)
        Me.lblEndDate.TabIndex = 51
        Me.lblEndDate.Text = "End Date"
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.Location = New System.Drawing.Point(34, 94)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(61, 15)
        Me.lblStartDate.TabIndex = 50
        Me.lblStartDate.Text = "Start Date"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.Location = New System.Drawing.Point(105, 34)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(457, 13)
        Me.Label13.TabIndex = 57
        Me.Label13.Text = "___________________________________________________________________________"
        '
        'txtFiscalYear
        '
        Me.txtFiscalYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFiscalYear.Location = New System.Drawing.Point(139, 66)
        Me.txtFiscalYear.MaxLength = 8
        Me.txtFiscalYear.Name = "txtFiscalYear"
        Me.txtFiscalYear.Size = New System.Drawing.Size(157, 20)
        Me.txtFiscalYear.TabIndex = 0
        Me.txtFiscalYear.Tag = "FiscalYear"
        '
        'dtpEDate
        '
        Me.dtpEDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpEDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEDate.Location = New System.Drawing.Point(414, 94)
        Me.dtpEDate.Name = "dtpEDate"
        Me.dtpEDate.Size = New System.Drawing.Size(157, 20)
        Me.dtpEDate.TabIndex = 2
        Me.dtpEDate.Tag = " "
        '
        'dtpSDate
        '
        Me.dtpSDate.CustomFormat = "dd/MMM/yyyy"
        Me.dtpSDate.Enabled = False
        Me.dtpSDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSDate.Location = New System.Drawing.Point(139, 92)
        Me.dtpSDate.Name = "dtpSDate"
        Me.dtpSDate.Size = New System.Drawing.Size(157, 20)
        Me.dtpSDate.TabIndex = 1
        Me.dtpSDate.Tag = " "
        '
        'lblNoofQuater
        '
        Me.lblNoofQuater.AutoSize = True
        Me.lblNoofQuater.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblNoofQuater.Location = New System.Drawing.Point(34, 123)
        Me.lblNoofQuater.Name = "lblNoofQuater"
        Me.lblNoofQuater.Size = New System.Drawing.Size(80, 15)
        Me.lblNoofQuater.TabIndex = 58
        Me.lblNoofQuater.Text = "No of Quarter"
        '
        'cboNoofQuater
        '
        Me.cboNoofQuater.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNoofQuater.FormattingEnabled = True
        Me.cboNoofQuater.Location = New System.Drawing.Point(139, 123)
        Me.cboNoofQuater.Name = "cboNoofQuater"
        Me.cboNoofQuater.Size = New System.Drawing.Size(157, 21)
        Me.cboNoofQuater.TabIndex = 3
        '
        'chkCrossMonth
        '
        Me.chkCrossMonth.AutoSize = True
        Me.chkCrossMonth.Location = New System.Drawing.Point(330, 128)
        Me.chkCrossMonth.Name = "chkCrossMonth"
        Me.chkCrossMonth.Size = New System.Drawing.Size(85, 17)
        Me.chkCrossMonth.TabIndex = 4
        Me.chkCrossMonth.TabStop = False
        Me.chkCrossMonth.Text = "Cross Month"
        Me.chkCrossMonth.UseVisualStyleBackColor = True
        '
        'chkYearLock
        '
        Me.chkYearLock.AutoSize = True
        Me.chkYearLock.Location = New System.Drawing.Point(459, 128)
        Me.chkYearLock.Name = "chkYearLock"
        Me.chkYearLock.Size = New System.Drawing.Size(75, 17)
        Me.chkYearLock.TabIndex = 5
        Me.chkYearLock.TabStop = False
        Me.chkYearLock.Text = "Year Lock"
        Me.chkYearLock.UseVisualStyleBackColor = True
        '
        'M_FinancialSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 547)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Name = "M_FinancialSetup"
        Me.Text = "Financial Year"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.TabPeriodSetup.ResumeLayout(False)
        Me.TabpPeriod.ResumeLayout(False)
        Me.BlendPanel1.ResumeLayout(False)
        CType(Me.dgvPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpQuater.ResumeLayout(False)
        Me.BlendPanel2.ResumeLayout(False)
        CType(Me.dgvQuater, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabPeriodSetup As System.Windows.Forms.TabControl
    Friend WithEvents TabpPeriod As System.Windows.Forms.TabPage
    Friend WithEvents TabpQuater As System.Windows.Forms.TabPage
    Friend WithEvents lblFY As System.Windows.Forms.Label
    Friend WithEvents lblFiscalYear As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtFiscalYear As DrateTix.FMerge_TextBox
    Friend WithEvents dtpEDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpSDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblNoofQuater As System.Windows.Forms.Label
    Friend WithEvents chkCrossMonth As System.Windows.Forms.CheckBox
    Friend WithEvents cboNoofQuater As System.Windows.Forms.ComboBox
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents dgvPeriod As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgvQuater As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Fin_Period_Code As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStartDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuater As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStartPeriod As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEndPeriod As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents chkYearLock As System.Windows.Forms.CheckBox
    Friend colEndDate As DrateTix.FMerge_DataGridViewEntry.CalendarColumn
End Class
