<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_Common_COAReferenceList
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
        Me.txtTBDesc = New DrateTix.FMerge_TextBox
        Me.txtTBCode = New DrateTix.FMerge_TextBox
        Me.lblTBCode = New System.Windows.Forms.Label
        Me.lblTBDesc = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblSearchBy = New System.Windows.Forms.Label
        Me.rbtnTBCode = New System.Windows.Forms.RadioButton
        Me.rbtnTBDesc = New System.Windows.Forms.RadioButton
        Me.lblSearchCriteria = New System.Windows.Forms.Label
        Me.txtSearchCriteria = New DrateTix.FMerge_TextBox
        Me.dgvSearch = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.dgvSearch)
        Me.bpnlBsForm.Controls.Add(Me.txtSearchCriteria)
        Me.bpnlBsForm.Controls.Add(Me.lblSearchCriteria)
        Me.bpnlBsForm.Controls.Add(Me.rbtnTBDesc)
        Me.bpnlBsForm.Controls.Add(Me.rbtnTBCode)
        Me.bpnlBsForm.Controls.Add(Me.lblSearchBy)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.txtTBDesc)
        Me.bpnlBsForm.Controls.Add(Me.txtTBCode)
        Me.bpnlBsForm.Controls.Add(Me.lblTBCode)
        Me.bpnlBsForm.Controls.Add(Me.lblTBDesc)
        Me.bpnlBsForm.Size = New System.Drawing.Size(944, 461)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTBDesc, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTBCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTBCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTBDesc, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSearchBy, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnTBCode, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rbtnTBDesc, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSearchCriteria, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtSearchCriteria, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.dgvSearch, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(944, 25)
        Me.tlbBsForm.TabIndex = 13
        '
        'txtTBDesc
        '
        Me.txtTBDesc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTBDesc.Enabled = False
        Me.txtTBDesc.Location = New System.Drawing.Point(500, 59)
        Me.txtTBDesc.Name = "txtTBDesc"
        Me.txtTBDesc.Size = New System.Drawing.Size(255, 20)
        Me.txtTBDesc.TabIndex = 6
        Me.txtTBDesc.Tag = ""
        '
        'txtTBCode
        '
        Me.txtTBCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTBCode.Enabled = False
        Me.txtTBCode.Location = New System.Drawing.Point(122, 59)
        Me.txtTBCode.Name = "txtTBCode"
        Me.txtTBCode.Size = New System.Drawing.Size(255, 20)
        Me.txtTBCode.TabIndex = 4
        Me.txtTBCode.Tag = ""
        '
        'lblTBCode
        '
        Me.lblTBCode.AutoSize = True
        Me.lblTBCode.BackColor = System.Drawing.Color.Transparent
        Me.lblTBCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBCode.Location = New System.Drawing.Point(34, 62)
        Me.lblTBCode.Name = "lblTBCode"
        Me.lblTBCode.Size = New System.Drawing.Size(54, 15)
        Me.lblTBCode.TabIndex = 3
        Me.lblTBCode.Text = "TB Code"
        '
        'lblTBDesc
        '
        Me.lblTBDesc.AutoSize = True
        Me.lblTBDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblTBDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBDesc.Location = New System.Drawing.Point(400, 62)
        Me.lblTBDesc.Name = "lblTBDesc"
        Me.lblTBDesc.Size = New System.Drawing.Size(87, 15)
        Me.lblTBDesc.TabIndex = 5
        Me.lblTBDesc.Text = "TB Description"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(34, 38)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(122, 34)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(255, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.WhereClause = Nothing
        '
        'lblSearchBy
        '
        Me.lblSearchBy.AutoSize = True
        Me.lblSearchBy.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchBy.Location = New System.Drawing.Point(34, 86)
        Me.lblSearchBy.Name = "lblSearchBy"
        Me.lblSearchBy.Size = New System.Drawing.Size(68, 15)
        Me.lblSearchBy.TabIndex = 7
        Me.lblSearchBy.Text = "Search By :"
        '
        'rbtnTBCode
        '
        Me.rbtnTBCode.AutoSize = True
        Me.rbtnTBCode.BackColor = System.Drawing.Color.Transparent
        Me.rbtnTBCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnTBCode.Location = New System.Drawing.Point(85, 110)
        Me.rbtnTBCode.Name = "rbtnTBCode"
        Me.rbtnTBCode.Size = New System.Drawing.Size(72, 19)
        Me.rbtnTBCode.TabIndex = 8
        Me.rbtnTBCode.TabStop = True
        Me.rbtnTBCode.Text = "TB Code"
        Me.rbtnTBCode.UseVisualStyleBackColor = False
        '
        'rbtnTBDesc
        '
        Me.rbtnTBDesc.AutoSize = True
        Me.rbtnTBDesc.BackColor = System.Drawing.Color.Transparent
        Me.rbtnTBDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnTBDesc.Location = New System.Drawing.Point(180, 110)
        Me.rbtnTBDesc.Name = "rbtnTBDesc"
        Me.rbtnTBDesc.Size = New System.Drawing.Size(105, 19)
        Me.rbtnTBDesc.TabIndex = 9
        Me.rbtnTBDesc.TabStop = True
        Me.rbtnTBDesc.Text = "TB Description"
        Me.rbtnTBDesc.UseVisualStyleBackColor = False
        '
        'lblSearchCriteria
        '
        Me.lblSearchCriteria.AutoSize = True
        Me.lblSearchCriteria.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearchCriteria.Location = New System.Drawing.Point(82, 137)
        Me.lblSearchCriteria.Name = "lblSearchCriteria"
        Me.lblSearchCriteria.Size = New System.Drawing.Size(88, 15)
        Me.lblSearchCriteria.TabIndex = 10
        Me.lblSearchCriteria.Text = "Search Criteria"
        '
        'txtSearchCriteria
        '
        Me.txtSearchCriteria.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtSearchCriteria.Location = New System.Drawing.Point(180, 135)
        Me.txtSearchCriteria.Name = "txtSearchCriteria"
        Me.txtSearchCriteria.Size = New System.Drawing.Size(255, 20)
        Me.txtSearchCriteria.TabIndex = 11
        Me.txtSearchCriteria.Tag = ""
        '
        'dgvSearch
        '
        Me.dgvSearch.AllowUserToAddRows = False
        Me.dgvSearch.AllowUserToDeleteRows = False
        Me.dgvSearch.AllowUserToResizeColumns = False
        Me.dgvSearch.AllowUserToResizeRows = False
        Me.dgvSearch.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvSearch.BackgroundColor = System.Drawing.Color.White
        Me.dgvSearch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSearch.DataGridContextMenu = False
        Me.dgvSearch.Location = New System.Drawing.Point(3, 161)
        Me.dgvSearch.Name = "dgvSearch"
        Me.dgvSearch.RowHeadersWidth = 20
        Me.dgvSearch.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSearch.Size = New System.Drawing.Size(938, 297)
        Me.dgvSearch.TabIndex = 12
        '
        'Trx_Common_COAReferenceList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 461)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Trx_TBRawData_COAReferenceList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "COA Reference List"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        CType(Me.dgvSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtTBDesc As DrateTix.FMerge_TextBox
    Public WithEvents txtTBCode As DrateTix.FMerge_TextBox
    Public WithEvents lblTBCode As System.Windows.Forms.Label
    Public WithEvents lblTBDesc As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Public WithEvents txtSearchCriteria As DrateTix.FMerge_TextBox
    Public WithEvents lblSearchCriteria As System.Windows.Forms.Label
    Friend WithEvents rbtnTBDesc As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnTBCode As System.Windows.Forms.RadioButton
    Public WithEvents lblSearchBy As System.Windows.Forms.Label
    Friend WithEvents dgvSearch As DrateTix.FMerge_DataGridViewEntry
End Class
