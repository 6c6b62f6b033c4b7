<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_COA_SegmentCategory_ErrorTrack
    Inherits DrateTix.bsForm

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
        Me.dgvResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblLevelOne = New System.Windows.Forms.Label()
        Me.cboLevelOne = New DrateTix.FMerge_LookUp()
        Me.lblCOALevelFour = New System.Windows.Forms.Label()
        Me.chkAll = New System.Windows.Forms.CheckBox()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(797, 486)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(789, 460)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(789, 460)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkAll)
        Me.bpnlTabPage.Controls.Add(Me.lblCOALevelFour)
        Me.bpnlTabPage.Controls.Add(Me.cboLevelOne)
        Me.bpnlTabPage.Controls.Add(Me.lblLevelOne)
        Me.bpnlTabPage.Controls.Add(Me.dgvResult)
        Me.bpnlTabPage.Size = New System.Drawing.Size(783, 454)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLevelOne, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboLevelOne, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCOALevelFour, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkAll, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowGenerateButton = True
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(783, 25)
        Me.tlbBsForm.TabIndex = 6
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(797, 486)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(783, 454)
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
        Me.dgvResult.Location = New System.Drawing.Point(3, 82)
        Me.dgvResult.MultiSelect = False
        Me.dgvResult.Name = "dgvResult"
        Me.dgvResult.RowHeadersWidth = 15
        Me.dgvResult.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvResult.Size = New System.Drawing.Size(778, 366)
        Me.dgvResult.TabIndex = 5
        '
        'lblLevelOne
        '
        Me.lblLevelOne.AutoSize = True
        Me.lblLevelOne.Location = New System.Drawing.Point(5, 38)
        Me.lblLevelOne.Name = "lblLevelOne"
        Me.lblLevelOne.Size = New System.Drawing.Size(146, 13)
        Me.lblLevelOne.TabIndex = 1
        Me.lblLevelOne.Text = "Level 1 Accounts Description"
        '
        'cboLevelOne
        '
        Me.cboLevelOne.AddFormDescription = Nothing
        Me.cboLevelOne.AddFormName = Nothing
        Me.cboLevelOne.AllowTextValidating = True
        Me.cboLevelOne.assemblyName = Nothing
        Me.cboLevelOne.BackColor = System.Drawing.Color.Transparent
        Me.cboLevelOne.ConnectionString = Nothing
        Me.cboLevelOne.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevelOne.DecimalPoint = 0
        Me.cboLevelOne.IncludeField = Nothing
        Me.cboLevelOne.IncludeID = False
        Me.cboLevelOne.Location = New System.Drawing.Point(157, 34)
        Me.cboLevelOne.LookupDataBinding = Nothing
        Me.cboLevelOne.MaxLength = Nothing
        Me.cboLevelOne.Name = "cboLevelOne"
        Me.cboLevelOne.OrderBy = Nothing
        Me.cboLevelOne.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevelOne.ReturnValue = Nothing
        Me.cboLevelOne.RowsPerPage = 0
        Me.cboLevelOne.SetQuerry = Nothing
        Me.cboLevelOne.Size = New System.Drawing.Size(339, 21)
        Me.cboLevelOne.StarRankingField = Nothing
        Me.cboLevelOne.TabIndex = 2
        Me.cboLevelOne.WhereClause = Nothing
        '
        'lblCOALevelFour
        '
        Me.lblCOALevelFour.AutoSize = True
        Me.lblCOALevelFour.Location = New System.Drawing.Point(5, 64)
        Me.lblCOALevelFour.Name = "lblCOALevelFour"
        Me.lblCOALevelFour.Size = New System.Drawing.Size(151, 13)
        Me.lblCOALevelFour.TabIndex = 3
        Me.lblCOALevelFour.Text = "Chart of Accounts - Level Four"
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Location = New System.Drawing.Point(516, 37)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(103, 17)
        Me.chkAll.TabIndex = 4
        Me.chkAll.Text = "Tick to select all"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'Trx_COA_SegmentCategory_ErrorTrack
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(797, 486)
        Me.Name = "Trx_COA_SegmentCategory_ErrorTrack"
        Me.Text = "Chart of Accounts - Level Four Segment Category Error Track"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblLevelOne As System.Windows.Forms.Label
    Friend WithEvents cboLevelOne As DrateTix.FMerge_LookUp
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblCOALevelFour As System.Windows.Forms.Label
End Class
