<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_JournalEntry_Segment
    Inherits DrateTix.bsFormSingle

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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvDetailsSegment = New DrateTix.FMerge_DataGridView(Me.components)
        Me.lblBusiness = New System.Windows.Forms.Label()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.lblAssets = New System.Windows.Forms.Label()
        Me.cboBusiness = New DrateTix.FMerge_LookUp()
        Me.cboLocation = New DrateTix.FMerge_LookUp()
        Me.cboAssests = New DrateTix.FMerge_LookUp()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetailsSegment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.btnRefresh)
        Me.bpnlBsForm.Controls.Add(Me.cboAssests)
        Me.bpnlBsForm.Controls.Add(Me.cboLocation)
        Me.bpnlBsForm.Controls.Add(Me.cboBusiness)
        Me.bpnlBsForm.Controls.Add(Me.lblAssets)
        Me.bpnlBsForm.Controls.Add(Me.lblLocation)
        Me.bpnlBsForm.Controls.Add(Me.lblBusiness)
        Me.bpnlBsForm.Controls.Add(Me.dgvDetailsSegment)
        Me.bpnlBsForm.Size = New System.Drawing.Size(851, 518)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvDetailsSegment, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblBusiness, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblAssets, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboBusiness, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboLocation, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboAssests, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnRefresh, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(851, 25)
        Me.tlbBsForm.TabIndex = 8
        '
        'dgvDetailsSegment
        '
        Me.dgvDetailsSegment.AllowUserToAddRows = False
        Me.dgvDetailsSegment.AllowUserToDeleteRows = False
        Me.dgvDetailsSegment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetailsSegment.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetailsSegment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetailsSegment.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDetailsSegment.Location = New System.Drawing.Point(3, 112)
        Me.dgvDetailsSegment.MultiSelect = False
        Me.dgvDetailsSegment.Name = "dgvDetailsSegment"
        Me.dgvDetailsSegment.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetailsSegment.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDetailsSegment.RowHeadersWidth = 20
        Me.dgvDetailsSegment.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetailsSegment.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvDetailsSegment.Size = New System.Drawing.Size(845, 403)
        Me.dgvDetailsSegment.TabIndex = 7
        '
        'lblBusiness
        '
        Me.lblBusiness.AutoSize = True
        Me.lblBusiness.BackColor = System.Drawing.Color.Transparent
        Me.lblBusiness.Location = New System.Drawing.Point(3, 36)
        Me.lblBusiness.Name = "lblBusiness"
        Me.lblBusiness.Size = New System.Drawing.Size(94, 13)
        Me.lblBusiness.TabIndex = 1
        Me.lblBusiness.Text = "Business Segment"
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblLocation.Location = New System.Drawing.Point(3, 63)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(95, 13)
        Me.lblLocation.TabIndex = 3
        Me.lblLocation.Text = "Customer Location"
        '
        'lblAssets
        '
        Me.lblAssets.AutoSize = True
        Me.lblAssets.BackColor = System.Drawing.Color.Transparent
        Me.lblAssets.Location = New System.Drawing.Point(3, 90)
        Me.lblAssets.Name = "lblAssets"
        Me.lblAssets.Size = New System.Drawing.Size(82, 13)
        Me.lblAssets.TabIndex = 5
        Me.lblAssets.Text = "Assets Location"
        '
        'cboBusiness
        '
        Me.cboBusiness.AddFormDescription = Nothing
        Me.cboBusiness.AddFormName = Nothing
        Me.cboBusiness.AllowTextValidating = True
        Me.cboBusiness.assemblyName = Nothing
        Me.cboBusiness.BackColor = System.Drawing.Color.Transparent
        Me.cboBusiness.ConnectionString = Nothing
        Me.cboBusiness.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBusiness.DecimalPoint = 0
        Me.cboBusiness.IncludeField = Nothing
        Me.cboBusiness.IncludeID = False
        Me.cboBusiness.Location = New System.Drawing.Point(121, 32)
        Me.cboBusiness.LookupDataBinding = Nothing
        Me.cboBusiness.MaxLength = Nothing
        Me.cboBusiness.Name = "cboBusiness"
        Me.cboBusiness.OrderBy = Nothing
        Me.cboBusiness.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBusiness.ReturnValue = Nothing
        Me.cboBusiness.RowsPerPage = 0
        Me.cboBusiness.SetQuerry = Nothing
        Me.cboBusiness.Size = New System.Drawing.Size(274, 21)
        Me.cboBusiness.StarRankingField = Nothing
        Me.cboBusiness.TabIndex = 2
        Me.cboBusiness.WhereClause = Nothing
        '
        'cboLocation
        '
        Me.cboLocation.AddFormDescription = Nothing
        Me.cboLocation.AddFormName = Nothing
        Me.cboLocation.AllowTextValidating = True
        Me.cboLocation.assemblyName = Nothing
        Me.cboLocation.BackColor = System.Drawing.Color.Transparent
        Me.cboLocation.ConnectionString = Nothing
        Me.cboLocation.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLocation.DecimalPoint = 0
        Me.cboLocation.IncludeField = Nothing
        Me.cboLocation.IncludeID = False
        Me.cboLocation.Location = New System.Drawing.Point(121, 59)
        Me.cboLocation.LookupDataBinding = Nothing
        Me.cboLocation.MaxLength = Nothing
        Me.cboLocation.Name = "cboLocation"
        Me.cboLocation.OrderBy = Nothing
        Me.cboLocation.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLocation.ReturnValue = Nothing
        Me.cboLocation.RowsPerPage = 0
        Me.cboLocation.SetQuerry = Nothing
        Me.cboLocation.Size = New System.Drawing.Size(274, 21)
        Me.cboLocation.StarRankingField = Nothing
        Me.cboLocation.TabIndex = 4
        Me.cboLocation.WhereClause = Nothing
        '
        'cboAssests
        '
        Me.cboAssests.AddFormDescription = Nothing
        Me.cboAssests.AddFormName = Nothing
        Me.cboAssests.AllowTextValidating = True
        Me.cboAssests.assemblyName = Nothing
        Me.cboAssests.BackColor = System.Drawing.Color.Transparent
        Me.cboAssests.ConnectionString = Nothing
        Me.cboAssests.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAssests.DecimalPoint = 0
        Me.cboAssests.IncludeField = Nothing
        Me.cboAssests.IncludeID = False
        Me.cboAssests.Location = New System.Drawing.Point(121, 86)
        Me.cboAssests.LookupDataBinding = Nothing
        Me.cboAssests.MaxLength = Nothing
        Me.cboAssests.Name = "cboAssests"
        Me.cboAssests.OrderBy = Nothing
        Me.cboAssests.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAssests.ReturnValue = Nothing
        Me.cboAssests.RowsPerPage = 0
        Me.cboAssests.SetQuerry = Nothing
        Me.cboAssests.Size = New System.Drawing.Size(274, 21)
        Me.cboAssests.StarRankingField = Nothing
        Me.cboAssests.TabIndex = 6
        Me.cboAssests.WhereClause = Nothing
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(758, 81)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 9
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'Trx_JournalEntry_Segment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(851, 518)
        Me.Name = "Trx_JournalEntry_Segment"
        Me.Text = "Inter/Intra Segment"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvDetailsSegment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboAssests As DrateTix.FMerge_LookUp
    Friend WithEvents cboBusiness As DrateTix.FMerge_LookUp
    Friend WithEvents lblAssets As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents lblBusiness As System.Windows.Forms.Label
    Friend WithEvents dgvDetailsSegment As DrateTix.FMerge_DataGridView
    Friend WithEvents cboLocation As DrateTix.FMerge_LookUp
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
End Class
