<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class T_Export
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
        Me.lblExportLine = New System.Windows.Forms.Label
        Me.lblExport = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtExportLocation = New DrateTix.FMerge_TextBox
        Me.lblExportLocation = New System.Windows.Forms.Label
        Me.PgrBarExportJournal = New System.Windows.Forms.ProgressBar
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.chkWithoutCompress = New System.Windows.Forms.CheckBox
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.btnSetDefaultDir)
        Me.bpnlBsForm.Controls.Add(Me.chkWithoutCompress)
        Me.bpnlBsForm.Controls.Add(Me.PgrBarExportJournal)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLine)
        Me.bpnlBsForm.Controls.Add(Me.lblExport)
        Me.bpnlBsForm.Controls.Add(Me.btnBrowse)
        Me.bpnlBsForm.Controls.Add(Me.txtExportLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblExportLocation)
        Me.bpnlBsForm.Size = New System.Drawing.Size(593, 242)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtExportLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExport, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblExportLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.PgrBarExportJournal, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkWithoutCompress, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnSetDefaultDir, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.TabIndex = 9
        '
        'lblExportLine
        '
        Me.lblExportLine.AutoSize = True
        Me.lblExportLine.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLine.ForeColor = System.Drawing.Color.Gray
        Me.lblExportLine.Location = New System.Drawing.Point(90, 50)
        Me.lblExportLine.Name = "lblExportLine"
        Me.lblExportLine.Size = New System.Drawing.Size(499, 13)
        Me.lblExportLine.TabIndex = 2
        Me.lblExportLine.Text = "__________________________________________________________________________________"
        '
        'lblExport
        '
        Me.lblExport.AutoSize = True
        Me.lblExport.BackColor = System.Drawing.Color.Transparent
        Me.lblExport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblExport.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblExport.Location = New System.Drawing.Point(8, 54)
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Size = New System.Drawing.Size(56, 15)
        Me.lblExport.TabIndex = 1
        Me.lblExport.Text = "Export  "
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(469, 78)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtExportLocation
        '
        Me.txtExportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtExportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtExportLocation.Enabled = False
        Me.txtExportLocation.Location = New System.Drawing.Point(108, 80)
        Me.txtExportLocation.Name = "txtExportLocation"
        Me.txtExportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtExportLocation.TabIndex = 4
        '
        'lblExportLocation
        '
        Me.lblExportLocation.AutoSize = True
        Me.lblExportLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblExportLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportLocation.Location = New System.Drawing.Point(8, 81)
        Me.lblExportLocation.Name = "lblExportLocation"
        Me.lblExportLocation.Size = New System.Drawing.Size(92, 15)
        Me.lblExportLocation.TabIndex = 3
        Me.lblExportLocation.Text = "Export Location"
        '
        'PgrBarExportJournal
        '
        Me.PgrBarExportJournal.Location = New System.Drawing.Point(0, 219)
        Me.PgrBarExportJournal.Name = "PgrBarExportJournal"
        Me.PgrBarExportJournal.Size = New System.Drawing.Size(593, 23)
        Me.PgrBarExportJournal.TabIndex = 8
        '
        'chkWithoutCompress
        '
        Me.chkWithoutCompress.AutoSize = True
        Me.chkWithoutCompress.BackColor = System.Drawing.Color.Transparent
        Me.chkWithoutCompress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWithoutCompress.ForeColor = System.Drawing.Color.Black
        Me.chkWithoutCompress.Location = New System.Drawing.Point(109, 110)
        Me.chkWithoutCompress.Name = "chkWithoutCompress"
        Me.chkWithoutCompress.Size = New System.Drawing.Size(294, 19)
        Me.chkWithoutCompress.TabIndex = 7
        Me.chkWithoutCompress.TabStop = False
        Me.chkWithoutCompress.Text = "Fast backup and without compressing backup file"
        Me.chkWithoutCompress.UseVisualStyleBackColor = False
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(501, 78)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 6
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'T_Export
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(593, 242)
        Me.Name = "T_Export"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Database Backup (Export)"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblExportLine As System.Windows.Forms.Label
    Friend WithEvents lblExport As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblExportLocation As System.Windows.Forms.Label
    Friend WithEvents PgrBarExportJournal As System.Windows.Forms.ProgressBar
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkWithoutCompress As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
