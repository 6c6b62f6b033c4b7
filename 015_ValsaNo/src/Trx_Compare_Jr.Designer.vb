<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Compare_Jr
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
        Me.txtVariance = New DrateTix.FMerge_NumberBox
        Me.txtTotalCredit = New DrateTix.FMerge_NumberBox
        Me.txtTotalDebit = New DrateTix.FMerge_NumberBox
        Me.lblVariance = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.dgvJournalEntry = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblJournalLine = New System.Windows.Forms.Label
        Me.lblJournal = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvJournalEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.dgvJournalEntry)
        Me.bpnlBsForm.Controls.Add(Me.txtVariance)
        Me.bpnlBsForm.Controls.Add(Me.lblJournalLine)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalCredit)
        Me.bpnlBsForm.Controls.Add(Me.txtTotalDebit)
        Me.bpnlBsForm.Controls.Add(Me.lblJournal)
        Me.bpnlBsForm.Controls.Add(Me.lblVariance)
        Me.bpnlBsForm.Controls.Add(Me.lblTotal)
        Me.bpnlBsForm.Size = New System.Drawing.Size(674, 462)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTotal, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblJournal, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalDebit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTotalCredit, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblJournalLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtVariance, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvJournalEntry, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(674, 25)
        '
        'txtVariance
        '
        Me.txtVariance.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtVariance.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtVariance.DecimalPoint = 0
        Me.txtVariance.Enabled = False
        Me.txtVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVariance.Location = New System.Drawing.Point(486, 408)
        Me.txtVariance.Name = "txtVariance"
        Me.txtVariance.Size = New System.Drawing.Size(162, 21)
        Me.txtVariance.TabIndex = 8
        Me.txtVariance.Text = "0"
        Me.txtVariance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalCredit
        '
        Me.txtTotalCredit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalCredit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalCredit.DecimalPoint = 0
        Me.txtTotalCredit.Enabled = False
        Me.txtTotalCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalCredit.Location = New System.Drawing.Point(486, 382)
        Me.txtTotalCredit.Name = "txtTotalCredit"
        Me.txtTotalCredit.Size = New System.Drawing.Size(162, 21)
        Me.txtTotalCredit.TabIndex = 6
        Me.txtTotalCredit.Text = "0"
        Me.txtTotalCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalDebit
        '
        Me.txtTotalDebit.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtTotalDebit.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtTotalDebit.DecimalPoint = 0
        Me.txtTotalDebit.Enabled = False
        Me.txtTotalDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalDebit.Location = New System.Drawing.Point(313, 382)
        Me.txtTotalDebit.Name = "txtTotalDebit"
        Me.txtTotalDebit.Size = New System.Drawing.Size(172, 21)
        Me.txtTotalDebit.TabIndex = 5
        Me.txtTotalDebit.Text = "0"
        Me.txtTotalDebit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVariance
        '
        Me.lblVariance.AutoSize = True
        Me.lblVariance.BackColor = System.Drawing.Color.Transparent
        Me.lblVariance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVariance.Location = New System.Drawing.Point(223, 410)
        Me.lblVariance.Name = "lblVariance"
        Me.lblVariance.Size = New System.Drawing.Size(55, 15)
        Me.lblVariance.TabIndex = 7
        Me.lblVariance.Text = "Variance"
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.BackColor = System.Drawing.Color.Transparent
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(223, 384)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 15)
        Me.lblTotal.TabIndex = 4
        Me.lblTotal.Text = "Total"
        '
        'dgvJournalEntry
        '
        Me.dgvJournalEntry.AllowUserToDeleteRows = False
        Me.dgvJournalEntry.AllowUserToResizeColumns = False
        Me.dgvJournalEntry.AllowUserToResizeRows = False
        Me.dgvJournalEntry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvJournalEntry.BackgroundColor = System.Drawing.Color.White
        Me.dgvJournalEntry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvJournalEntry.DataGridContextMenu = True
        Me.dgvJournalEntry.Location = New System.Drawing.Point(16, 61)
        Me.dgvJournalEntry.Name = "dgvJournalEntry"
        Me.dgvJournalEntry.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvJournalEntry.Size = New System.Drawing.Size(636, 315)
        Me.dgvJournalEntry.TabIndex = 3
        '
        'lblJournalLine
        '
        Me.lblJournalLine.AutoSize = True
        Me.lblJournalLine.BackColor = System.Drawing.Color.Transparent
        Me.lblJournalLine.ForeColor = System.Drawing.Color.Gray
        Me.lblJournalLine.Location = New System.Drawing.Point(270, 37)
        Me.lblJournalLine.Name = "lblJournalLine"
        Me.lblJournalLine.Size = New System.Drawing.Size(391, 13)
        Me.lblJournalLine.TabIndex = 2
        Me.lblJournalLine.Text = "________________________________________________________________"
        '
        'lblJournal
        '
        Me.lblJournal.AutoSize = True
        Me.lblJournal.BackColor = System.Drawing.Color.Transparent
        Me.lblJournal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJournal.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblJournal.Location = New System.Drawing.Point(13, 35)
        Me.lblJournal.Name = "lblJournal"
        Me.lblJournal.Size = New System.Drawing.Size(245, 15)
        Me.lblJournal.TabIndex = 1
        Me.lblJournal.Text = "Comparing Tool - Journal Adjustment"
        '
        'Trx_Compare_Jr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(674, 462)
        Me.Name = "Trx_Compare_Jr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Comparing Tool - Journal Adjustment"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvJournalEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtVariance As DrateTix.FMerge_NumberBox
    Public WithEvents txtTotalCredit As DrateTix.FMerge_NumberBox
    Public WithEvents txtTotalDebit As DrateTix.FMerge_NumberBox
    Public WithEvents lblVariance As System.Windows.Forms.Label
    Public WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblJournalLine As System.Windows.Forms.Label
    Friend WithEvents lblJournal As System.Windows.Forms.Label

End Class
