<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_EffectiveCOA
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
        Me.components = New System.ComponentModel.Container
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.dgvMapping = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.lblEffectiveCOALine = New System.Windows.Forms.Label
        Me.lblEffectiveCOA = New System.Windows.Forms.Label
        Me.lblEffectiveFrom = New System.Windows.Forms.Label
        Me.txtEffectiveYear = New DrateTix.FMerge_TextBox
        Me.lblEffectivePeriod = New System.Windows.Forms.Label
        Me.lblEffectiveYear = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboEffectivePeriod = New DrateTix.FMerge_LookUp
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(979, 582)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(971, 556)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblEffectiveFrom)
        Me.bpnlTabPage.Controls.Add(Me.txtEffectiveYear)
        Me.bpnlTabPage.Controls.Add(Me.lblEffectivePeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblEffectiveYear)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboEffectivePeriod)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEffectiveCOALine)
        Me.bpnlTabPage.Controls.Add(Me.lblEffectiveCOA)
        Me.bpnlTabPage.Controls.Add(Me.dgvMapping)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetails)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvMapping, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEffectiveCOA, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEffectiveCOALine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEffectivePeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEffectiveYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEffectivePeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtEffectiveYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEffectiveFrom, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = True
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.TabIndex = 13
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(979, 582)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Effective COA Mapping"
        Me.dgvSummary.AddFormName = "Effective COA Mapping"
        Me.dgvSummary.DGVTitle = "Effective COA Mapping"
        Me.dgvSummary.Size = New System.Drawing.Size(965, 550)
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(64, 134)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(889, 15)
        Me.lblDetailLine.TabIndex = 11
        Me.lblDetailLine.Text = "______________________________________________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(6, 134)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 10
        Me.lblDetails.Text = "Details"
        '
        'dgvMapping
        '
        Me.dgvMapping.AllowUserToAddRows = False
        Me.dgvMapping.AllowUserToDeleteRows = False
        Me.dgvMapping.AllowUserToResizeColumns = False
        Me.dgvMapping.AllowUserToResizeRows = False
        Me.dgvMapping.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvMapping.BackgroundColor = System.Drawing.Color.White
        Me.dgvMapping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMapping.DataGridContextMenu = True
        Me.dgvMapping.Location = New System.Drawing.Point(16, 160)
        Me.dgvMapping.Name = "dgvMapping"
        Me.dgvMapping.RowHeadersWidth = 10
        Me.dgvMapping.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvMapping.Size = New System.Drawing.Size(937, 385)
        Me.dgvMapping.TabIndex = 12
        '
        'lblEffectiveCOALine
        '
        Me.lblEffectiveCOALine.AutoSize = True
        Me.lblEffectiveCOALine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveCOALine.ForeColor = System.Drawing.Color.Gray
        Me.lblEffectiveCOALine.Location = New System.Drawing.Point(167, 34)
        Me.lblEffectiveCOALine.Name = "lblEffectiveCOALine"
        Me.lblEffectiveCOALine.Size = New System.Drawing.Size(784, 15)
        Me.lblEffectiveCOALine.TabIndex = 2
        Me.lblEffectiveCOALine.Text = "_______________________________________________________________________________________________________________"
        '
        'lblEffectiveCOA
        '
        Me.lblEffectiveCOA.AutoSize = True
        Me.lblEffectiveCOA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveCOA.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEffectiveCOA.Location = New System.Drawing.Point(9, 34)
        Me.lblEffectiveCOA.Name = "lblEffectiveCOA"
        Me.lblEffectiveCOA.Size = New System.Drawing.Size(152, 15)
        Me.lblEffectiveCOA.TabIndex = 1
        Me.lblEffectiveCOA.Text = "Effective COA Mapping"
        '
        'lblEffectiveFrom
        '
        Me.lblEffectiveFrom.AutoSize = True
        Me.lblEffectiveFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveFrom.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEffectiveFrom.Location = New System.Drawing.Point(509, 58)
        Me.lblEffectiveFrom.Name = "lblEffectiveFrom"
        Me.lblEffectiveFrom.Size = New System.Drawing.Size(98, 15)
        Me.lblEffectiveFrom.TabIndex = 5
        Me.lblEffectiveFrom.Text = "Effective from:"
        '
        'txtEffectiveYear
        '
        Me.txtEffectiveYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEffectiveYear.Enabled = False
        Me.txtEffectiveYear.Location = New System.Drawing.Point(633, 79)
        Me.txtEffectiveYear.MaxLength = 255
        Me.txtEffectiveYear.Name = "txtEffectiveYear"
        Me.txtEffectiveYear.Size = New System.Drawing.Size(280, 20)
        Me.txtEffectiveYear.TabIndex = 7
        Me.txtEffectiveYear.Tag = ""
        '
        'lblEffectivePeriod
        '
        Me.lblEffectivePeriod.AutoSize = True
        Me.lblEffectivePeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectivePeriod.Location = New System.Drawing.Point(510, 107)
        Me.lblEffectivePeriod.Name = "lblEffectivePeriod"
        Me.lblEffectivePeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblEffectivePeriod.TabIndex = 8
        Me.lblEffectivePeriod.Text = "Period"
        '
        'lblEffectiveYear
        '
        Me.lblEffectiveYear.AutoSize = True
        Me.lblEffectiveYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEffectiveYear.Location = New System.Drawing.Point(510, 81)
        Me.lblEffectiveYear.Name = "lblEffectiveYear"
        Me.lblEffectiveYear.Size = New System.Drawing.Size(32, 15)
        Me.lblEffectiveYear.TabIndex = 6
        Me.lblEffectiveYear.Text = "Year"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(20, 83)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
        '
        'cboEffectivePeriod
        '
        Me.cboEffectivePeriod.AddFormDescription = "Entity"
        Me.cboEffectivePeriod.AddFormName = "M_Entity"
        Me.cboEffectivePeriod.AllowTextValidating = True
        Me.cboEffectivePeriod.assemblyName = "ObreRix"
        Me.cboEffectivePeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboEffectivePeriod.ConnectionString = Nothing
        Me.cboEffectivePeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEffectivePeriod.DecimalPoint = 0
        Me.cboEffectivePeriod.IncludeField = Nothing
        Me.cboEffectivePeriod.IncludeID = False
        Me.cboEffectivePeriod.Location = New System.Drawing.Point(633, 105)
        Me.cboEffectivePeriod.LookupDataBinding = Nothing
        Me.cboEffectivePeriod.MaxLength = Nothing
        Me.cboEffectivePeriod.Name = "cboEffectivePeriod"
        Me.cboEffectivePeriod.OrderBy = Nothing
        Me.cboEffectivePeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEffectivePeriod.ReturnValue = Nothing
        Me.cboEffectivePeriod.RowsPerPage = 0
        Me.cboEffectivePeriod.SetQuerry = Nothing
        Me.cboEffectivePeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboEffectivePeriod.StarRankingField = Nothing
        Me.cboEffectivePeriod.TabIndex = 9
        Me.cboEffectivePeriod.WhereClause = Nothing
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
        Me.cboEntity.Enabled = False
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(119, 81)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(280, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 4
        Me.cboEntity.WhereClause = Nothing
        '
        'Trx_EffectiveCOA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(979, 582)
        Me.Name = "Trx_EffectiveCOA"
        Me.Text = "Effective COA Mapping"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents dgvMapping As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblEffectiveCOALine As System.Windows.Forms.Label
    Friend WithEvents lblEffectiveCOA As System.Windows.Forms.Label
    Public WithEvents lblEffectiveFrom As System.Windows.Forms.Label
    Public WithEvents txtEffectiveYear As DrateTix.FMerge_TextBox
    Public WithEvents lblEffectivePeriod As System.Windows.Forms.Label
    Public WithEvents lblEffectiveYear As System.Windows.Forms.Label
    Public WithEvents lblEntity As System.Windows.Forms.Label
    Public WithEvents cboEffectivePeriod As DrateTix.FMerge_LookUp
    Public WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
End Class
