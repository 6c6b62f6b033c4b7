<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_FinancialYearSelection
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnlBack = New VbPowerPack.BlendPanel
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabSelectYear = New System.Windows.Forms.TabControl
        Me.TabpSYear = New System.Windows.Forms.TabPage
        Me.dgvFinYearSelection = New DrateTix.FMerge_DataGridView(Me.components)
        Me.TabpSPeriod = New System.Windows.Forms.TabPage
        Me.dgvFinPeriodSelection = New DrateTix.FMerge_DataGridView(Me.components)
        Me.btnCreateCompany = New System.Windows.Forms.Button
        Me.pnlBack.SuspendLayout()
        Me.TabSelectYear.SuspendLayout()
        Me.TabpSYear.SuspendLayout()
        CType(Me.dgvFinYearSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabpSPeriod.SuspendLayout()
        CType(Me.dgvFinPeriodSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBack
        '
        Me.pnlBack.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Horizontal, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.pnlBack.Controls.Add(Me.Label5)
        Me.pnlBack.Controls.Add(Me.TabSelectYear)
        Me.pnlBack.Controls.Add(Me.btnCreateCompany)
        Me.pnlBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBack.Location = New System.Drawing.Point(0, 0)
        Me.pnlBack.Name = "pnlBack"
        Me.pnlBack.Size = New System.Drawing.Size(570, 447)
        Me.pnlBack.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(290, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(273, 20)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Financial Year/Period Selection"
        '
        'TabSelectYear
        '
        Me.TabSelectYear.Controls.Add(Me.TabpSYear)
        Me.TabSelectYear.Controls.Add(Me.TabpSPeriod)
        Me.TabSelectYear.Location = New System.Drawing.Point(3, 22)
        Me.TabSelectYear.Name = "TabSelectYear"
        Me.TabSelectYear.SelectedIndex = 0
        Me.TabSelectYear.Size = New System.Drawing.Size(564, 372)
        Me.TabSelectYear.TabIndex = 1
        Me.TabSelectYear.TabStop = False
        '
        'TabpSYear
        '
        Me.TabpSYear.Controls.Add(Me.dgvFinYearSelection)
        Me.TabpSYear.Location = New System.Drawing.Point(4, 22)
        Me.TabpSYear.Name = "TabpSYear"
        Me.TabpSYear.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpSYear.Size = New System.Drawing.Size(556, 346)
        Me.TabpSYear.TabIndex = 0
        Me.TabpSYear.Text = "Select Year"
        Me.TabpSYear.UseVisualStyleBackColor = True
        '
        'dgvFinYearSelection
        '
        Me.dgvFinYearSelection.AllowUserToAddRows = False
        Me.dgvFinYearSelection.AllowUserToDeleteRows = False
        Me.dgvFinYearSelection.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFinYearSelection.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvFinYearSelection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFinYearSelection.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvFinYearSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFinYearSelection.Location = New System.Drawing.Point(3, 3)
        Me.dgvFinYearSelection.MultiSelect = False
        Me.dgvFinYearSelection.Name = "dgvFinYearSelection"
        Me.dgvFinYearSelection.ReadOnly = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFinYearSelection.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvFinYearSelection.RowHeadersWidth = 20
        Me.dgvFinYearSelection.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvFinYearSelection.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.dgvFinYearSelection.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvFinYearSelection.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFinYearSelection.Size = New System.Drawing.Size(550, 340)
        Me.dgvFinYearSelection.TabIndex = 2
        '
        'TabpSPeriod
        '
        Me.TabpSPeriod.Controls.Add(Me.dgvFinPeriodSelection)
        Me.TabpSPeriod.Location = New System.Drawing.Point(4, 22)
        Me.TabpSPeriod.Name = "TabpSPeriod"
        Me.TabpSPeriod.Padding = New System.Windows.Forms.Padding(3)
        Me.TabpSPeriod.Size = New System.Drawing.Size(556, 346)
        Me.TabpSPeriod.TabIndex = 1
        Me.TabpSPeriod.Text = "Select Period"
        Me.TabpSPeriod.UseVisualStyleBackColor = True
        '
        'dgvFinPeriodSelection
        '
        Me.dgvFinPeriodSelection.AllowUserToAddRows = False
        Me.dgvFinPeriodSelection.AllowUserToDeleteRows = False
        Me.dgvFinPeriodSelection.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFinPeriodSelection.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvFinPeriodSelection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFinPeriodSelection.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvFinPeriodSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFinPeriodSelection.Location = New System.Drawing.Point(3, 3)
        Me.dgvFinPeriodSelection.MultiSelect = False
        Me.dgvFinPeriodSelection.Name = "dgvFinPeriodSelection"
        Me.dgvFinPeriodSelection.ReadOnly = True
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFinPeriodSelection.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvFinPeriodSelection.RowHeadersWidth = 20
        Me.dgvFinPeriodSelection.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvFinPeriodSelection.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.dgvFinPeriodSelection.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvFinPeriodSelection.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFinPeriodSelection.Size = New System.Drawing.Size(550, 340)
        Me.dgvFinPeriodSelection.TabIndex = 3
        '
        'btnCreateCompany
        '
        Me.btnCreateCompany.ForeColor = System.Drawing.Color.Black
        Me.btnCreateCompany.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCreateCompany.Location = New System.Drawing.Point(428, 407)
        Me.btnCreateCompany.Name = "btnCreateCompany"
        Me.btnCreateCompany.Size = New System.Drawing.Size(135, 28)
        Me.btnCreateCompany.TabIndex = 4
        Me.btnCreateCompany.Text = "Select Group File"
        Me.btnCreateCompany.UseVisualStyleBackColor = True
        '
        'M_FinancialYearSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(570, 447)
        Me.Controls.Add(Me.pnlBack)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "M_FinancialYearSelection"
        Me.Text = "M_FinancialYearSelection"
        Me.pnlBack.ResumeLayout(False)
        Me.pnlBack.PerformLayout()
        Me.TabSelectYear.ResumeLayout(False)
        Me.TabpSYear.ResumeLayout(False)
        CType(Me.dgvFinYearSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabpSPeriod.ResumeLayout(False)
        CType(Me.dgvFinPeriodSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBack As VbPowerPack.BlendPanel
    Friend WithEvents TabSelectYear As System.Windows.Forms.TabControl
    Friend WithEvents TabpSYear As System.Windows.Forms.TabPage
    Friend WithEvents TabpSPeriod As System.Windows.Forms.TabPage
    Friend WithEvents btnCreateCompany As System.Windows.Forms.Button
    Friend WithEvents dgvFinYearSelection As DrateTix.FMerge_DataGridView
    Friend WithEvents dgvFinPeriodSelection As DrateTix.FMerge_DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
