<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_ListingReport
    Inherits bsFormSingle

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
        Me.lblReport = New System.Windows.Forms.Label()
        Me.cboReport = New System.Windows.Forms.ComboBox()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.lblTitleLine = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlSelection = New System.Windows.Forms.Panel()
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.pnlSelection)
        Me.bpnlBsForm.Controls.Add(Me.pnlMain)
        Me.bpnlBsForm.Size = New System.Drawing.Size(554, 532)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.pnlSelection, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(555, 25)
        Me.tlbBsForm.TabIndex = 3
        '
        'lblReport
        '
        Me.lblReport.AutoSize = True
        Me.lblReport.BackColor = System.Drawing.Color.Transparent
        Me.lblReport.Location = New System.Drawing.Point(40, 98)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(111, 13)
        Me.lblReport.TabIndex = 4
        Me.lblReport.Text = "Select the report type:"
        '
        'cboReport
        '
        Me.cboReport.FormattingEnabled = True
        Me.cboReport.Location = New System.Drawing.Point(43, 117)
        Me.cboReport.Name = "cboReport"
        Me.cboReport.Size = New System.Drawing.Size(445, 21)
        Me.cboReport.TabIndex = 5
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.Transparent
        Me.pnlMain.Controls.Add(Me.lblNote)
        Me.pnlMain.Controls.Add(Me.TabControl)
        Me.pnlMain.Controls.Add(Me.lblTitleLine)
        Me.pnlMain.Controls.Add(Me.lblTitle)
        Me.pnlMain.Controls.Add(Me.lblReport)
        Me.pnlMain.Controls.Add(Me.cboReport)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(554, 167)
        Me.pnlMain.TabIndex = 5
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Red
        Me.lblNote.Location = New System.Drawing.Point(68, 144)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(220, 16)
        Me.lblNote.TabIndex = 6
        Me.lblNote.Text = "Note: All fields are compulsory"
        '
        'TabControl
        '
        Me.TabControl.Location = New System.Drawing.Point(0, 27)
        Me.TabControl.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl.Multiline = True
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(551, 37)
        Me.TabControl.TabIndex = 1
        '
        'lblTitleLine
        '
        Me.lblTitleLine.AutoSize = True
        Me.lblTitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTitleLine.ForeColor = System.Drawing.Color.DarkGray
        Me.lblTitleLine.Location = New System.Drawing.Point(115, 71)
        Me.lblTitleLine.Name = "lblTitleLine"
        Me.lblTitleLine.Size = New System.Drawing.Size(397, 13)
        Me.lblTitleLine.TabIndex = 3
        Me.lblTitleLine.Text = "_________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTitle.Location = New System.Drawing.Point(12, 69)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(97, 15)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Listing Report"
        '
        'pnlSelection
        '
        Me.pnlSelection.BackColor = System.Drawing.Color.Transparent
        Me.pnlSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSelection.Location = New System.Drawing.Point(0, 167)
        Me.pnlSelection.Name = "pnlSelection"
        Me.pnlSelection.Size = New System.Drawing.Size(554, 365)
        Me.pnlSelection.TabIndex = 2
        '
        'Rpt_ListingReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(554, 532)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Rpt_ListingReport"
        Me.Text = "Listing Report"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblReport As System.Windows.Forms.Label
    Friend WithEvents cboReport As System.Windows.Forms.ComboBox
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlSelection As System.Windows.Forms.Panel
    Friend WithEvents lblTitleLine As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents lblNote As System.Windows.Forms.Label
End Class
