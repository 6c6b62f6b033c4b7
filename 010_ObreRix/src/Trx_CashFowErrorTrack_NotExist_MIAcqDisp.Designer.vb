<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_CashFowErrorTrack_NotExist_MIAcqDisp
    Inherits Trx_CashFlowStatement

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
        Me.FMerge_Toolbar1 = New DrateTix.FMerge_Toolbar
        Me.dgvResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.chkAll = New System.Windows.Forms.CheckBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabCashFlowInput
        '
        Me.tabCashFlowInput.Location = New System.Drawing.Point(3, 546)
        Me.tabCashFlowInput.Size = New System.Drawing.Size(781, 38)
        Me.tabCashFlowInput.Visible = False
        '
        'fMdiForm
        '
        Me.fMdiForm.ClientSize = New System.Drawing.Size(1280, 968)
        Me.fMdiForm.Location = New System.Drawing.Point(-3, -3)
        Me.fMdiForm.MaximumSize = New System.Drawing.Size(1286, 1000)
        Me.fMdiForm.MinimumSize = New System.Drawing.Size(1278, 982)
        Me.fMdiForm.Text = "ObreRix - 1.0.0.0"
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(800, 490)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(792, 464)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(792, 464)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkAll)
        Me.bpnlTabPage.Controls.Add(Me.dgvResult)
        Me.bpnlTabPage.Controls.Add(Me.FMerge_Toolbar1)
        Me.bpnlTabPage.Size = New System.Drawing.Size(786, 458)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.FMerge_Toolbar1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabCashFlowInput, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAll, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Location = New System.Drawing.Point(0, 21)
        Me.tlbBsForm.Size = New System.Drawing.Size(786, 25)
        Me.tlbBsForm.Visible = False
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(800, 490)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(786, 458)
        '
        'FMerge_Toolbar1
        '
        Me.FMerge_Toolbar1.BackColor = System.Drawing.Color.Transparent
        Me.FMerge_Toolbar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FMerge_Toolbar1.EnabledCloseButton = True
        Me.FMerge_Toolbar1.EnabledCopyButton = True
        Me.FMerge_Toolbar1.EnabledDeleteButton = True
        Me.FMerge_Toolbar1.EnabledDownButton = True
        Me.FMerge_Toolbar1.EnabledExportButton = True
        Me.FMerge_Toolbar1.EnabledGenerateButton = True
        Me.FMerge_Toolbar1.EnabledImportButton = True
        Me.FMerge_Toolbar1.EnabledPrintButton = True
        Me.FMerge_Toolbar1.EnabledProcessButton = True
        Me.FMerge_Toolbar1.EnabledRecurringButton = True
        Me.FMerge_Toolbar1.EnabledSaveNCloseButton = True
        Me.FMerge_Toolbar1.EnabledSaveNNewButton = True
        Me.FMerge_Toolbar1.EnabledUpButton = True
        Me.FMerge_Toolbar1.Location = New System.Drawing.Point(0, 0)
        Me.FMerge_Toolbar1.Name = "FMerge_Toolbar1"
        Me.FMerge_Toolbar1.ShowCloseButton = True
        Me.FMerge_Toolbar1.ShowCopyButton = False
        Me.FMerge_Toolbar1.ShowDeleteButton = False
        Me.FMerge_Toolbar1.ShowDownButton = False
        Me.FMerge_Toolbar1.ShowExportButton = False
        Me.FMerge_Toolbar1.ShowGenerateButton = True
        Me.FMerge_Toolbar1.ShowImportButton = False
        Me.FMerge_Toolbar1.ShowPrintButton = False
        Me.FMerge_Toolbar1.ShowProcessButton = False
        Me.FMerge_Toolbar1.ShowRecurringMenu = False
        Me.FMerge_Toolbar1.ShowSaveNCloseButton = False
        Me.FMerge_Toolbar1.ShowSaveNNewButton = False
        Me.FMerge_Toolbar1.ShowUpButton = False
        Me.FMerge_Toolbar1.Size = New System.Drawing.Size(786, 21)
        Me.FMerge_Toolbar1.TabIndex = 15
        '
        'dgvResult
        '
        Me.dgvResult.AllowUserToAddRows = False
        Me.dgvResult.AllowUserToDeleteRows = False
        Me.dgvResult.AllowUserToResizeColumns = False
        Me.dgvResult.AllowUserToResizeRows = False
        Me.dgvResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvResult.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvResult.DataGridContextMenu = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvResult.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvResult.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvResult.Location = New System.Drawing.Point(5, 94)
        Me.dgvResult.MultiSelect = False
        Me.dgvResult.Name = "dgvResult"
        Me.dgvResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvResult.Size = New System.Drawing.Size(778, 359)
        Me.dgvResult.TabIndex = 14
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Location = New System.Drawing.Point(646, 77)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(137, 17)
        Me.chkAll.TabIndex = 13
        Me.chkAll.Text = "Select All Sub Category"
        Me.chkAll.UseVisualStyleBackColor = True
        Me.chkAll.Visible = False
        '
        'Trx_CashFowErrorTrack_NotExist_MIAcqDisp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(800, 490)
        Me.Name = "Trx_CashFowErrorTrack_NotExist_MIAcqDisp"
        Me.Text = "Cash Flow Error Tracking Not Exist"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FMerge_Toolbar1 As DrateTix.FMerge_Toolbar
    Friend WithEvents dgvResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox


End Class
