<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_KeyFinancial_ReversalJrReminder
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
        Me.dgJournal = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.lblReversalJr = New System.Windows.Forms.Label
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboEntitySec = New DrateTix.FMerge_LookUp
        Me.txtAggregate = New DrateTix.FMerge_TextBox
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.cboInvestCompany = New DrateTix.FMerge_LookUp
        Me.lblReportingGroup = New System.Windows.Forms.Label
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.lblRemarks = New System.Windows.Forms.Label
        Me.lblReversalJrLine = New System.Windows.Forms.Label
        Me.txtAggregate3 = New DrateTix.FMerge_TextBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgJournal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(802, 492)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(794, 466)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(794, 466)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtAggregate3)
        Me.bpnlTabPage.Controls.Add(Me.lblReversalJrLine)
        Me.bpnlTabPage.Controls.Add(Me.lblRemarks)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.lblReportingGroup)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestCompany)
        Me.bpnlTabPage.Controls.Add(Me.cboEntitySec)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregate)
        Me.bpnlTabPage.Controls.Add(Me.dtpDate)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.dgResult)
        Me.bpnlTabPage.Controls.Add(Me.lblReversalJr)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblFromPeriod)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.dgJournal)
        Me.bpnlTabPage.Size = New System.Drawing.Size(788, 460)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgJournal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblReversalJr, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntitySec, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestCompany, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblReportingGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblReversalJrLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregate3, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(788, 24)
        Me.tlbBsForm.TabIndex = 15
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(802, 492)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(788, 460)
        '
        'dgJournal
        '
        Me.dgJournal.AllowUserToAddRows = False
        Me.dgJournal.AllowUserToDeleteRows = False
        Me.dgJournal.AllowUserToResizeColumns = False
        Me.dgJournal.AllowUserToResizeRows = False
        Me.dgJournal.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgJournal.BackgroundColor = System.Drawing.Color.White
        Me.dgJournal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgJournal.DataGridContextMenu = True
        Me.dgJournal.Location = New System.Drawing.Point(2, 148)
        Me.dgJournal.Name = "dgJournal"
        Me.dgJournal.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgJournal.Size = New System.Drawing.Size(783, 307)
        Me.dgJournal.TabIndex = 14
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
        Me.cboEntity.Location = New System.Drawing.Point(122, 64)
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
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(18, 67)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 3
        Me.lblEntity.Text = "Entity"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.Checked = True
        Me.chkShowAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAll.Location = New System.Drawing.Point(435, 96)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(131, 19)
        Me.chkShowAll.TabIndex = 9
        Me.chkShowAll.TabStop = False
        Me.chkShowAll.Text = "Show All Reminder"
        Me.chkShowAll.UseVisualStyleBackColor = True
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = Nothing
        Me.cboPeriod.AddFormName = Nothing
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = Nothing
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(121, 92)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = CType(1, DrateTix.FMerge_LookUp.intQuerryType)
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(280, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 6
        Me.cboPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(18, 94)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 5
        Me.lblFromPeriod.Text = "Period"
        '
        'lblReversalJr
        '
        Me.lblReversalJr.AutoSize = True
        Me.lblReversalJr.BackColor = System.Drawing.Color.Transparent
        Me.lblReversalJr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblReversalJr.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblReversalJr.Location = New System.Drawing.Point(11, 124)
        Me.lblReversalJr.Name = "lblReversalJr"
        Me.lblReversalJr.Size = New System.Drawing.Size(131, 15)
        Me.lblReversalJr.TabIndex = 240
        Me.lblReversalJr.Text = "Reversal of Journal"
        '
        'dgResult
        '
        Me.dgResult.AllowUserToAddRows = False
        Me.dgResult.AllowUserToDeleteRows = False
        Me.dgResult.AllowUserToResizeColumns = False
        Me.dgResult.AllowUserToResizeRows = False
        Me.dgResult.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgResult.BackgroundColor = System.Drawing.Color.White
        Me.dgResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgResult.DataGridContextMenu = True
        Me.dgResult.Location = New System.Drawing.Point(584, 100)
        Me.dgResult.Name = "dgResult"
        Me.dgResult.Size = New System.Drawing.Size(118, 16)
        Me.dgResult.TabIndex = 12
        Me.dgResult.TabStop = False
        Me.dgResult.Visible = False
        '
        'cboEntitySec
        '
        Me.cboEntitySec.AddFormDescription = Nothing
        Me.cboEntitySec.AddFormName = Nothing
        Me.cboEntitySec.AllowTextValidating = True
        Me.cboEntitySec.assemblyName = Nothing
        Me.cboEntitySec.BackColor = System.Drawing.Color.Transparent
        Me.cboEntitySec.ConnectionString = Nothing
        Me.cboEntitySec.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntitySec.DecimalPoint = 0
        Me.cboEntitySec.IncludeField = Nothing
        Me.cboEntitySec.IncludeID = False
        Me.cboEntitySec.Location = New System.Drawing.Point(584, 69)
        Me.cboEntitySec.LookupDataBinding = Nothing
        Me.cboEntitySec.MaxLength = Nothing
        Me.cboEntitySec.Name = "cboEntitySec"
        Me.cboEntitySec.OrderBy = Nothing
        Me.cboEntitySec.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntitySec.ReturnValue = Nothing
        Me.cboEntitySec.RowsPerPage = 0
        Me.cboEntitySec.SetQuerry = Nothing
        Me.cboEntitySec.Size = New System.Drawing.Size(151, 10)
        Me.cboEntitySec.StarRankingField = Nothing
        Me.cboEntitySec.TabIndex = 10
        Me.cboEntitySec.TabStop = False
        Me.cboEntitySec.Visible = False
        Me.cboEntitySec.WhereClause = Nothing
        '
        'txtAggregate
        '
        Me.txtAggregate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate.Location = New System.Drawing.Point(741, 75)
        Me.txtAggregate.Name = "txtAggregate"
        Me.txtAggregate.Size = New System.Drawing.Size(42, 20)
        Me.txtAggregate.TabIndex = 13
        Me.txtAggregate.TabStop = False
        Me.txtAggregate.Visible = False
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(540, 69)
        Me.dtpDate.Name = "dtpDate"
        Me.dtpDate.Size = New System.Drawing.Size(38, 21)
        Me.dtpDate.TabIndex = 10
        Me.dtpDate.TabStop = False
        Me.dtpDate.Visible = False
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(584, 84)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(151, 10)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 11
        Me.cboGroup.TabStop = False
        Me.cboGroup.Visible = False
        Me.cboGroup.WhereClause = Nothing
        '
        'cboInvestCompany
        '
        Me.cboInvestCompany.AddFormDescription = "Entity"
        Me.cboInvestCompany.AddFormName = "M_BI_ReportingGroup"
        Me.cboInvestCompany.AllowTextValidating = True
        Me.cboInvestCompany.assemblyName = "CyneZo"
        Me.cboInvestCompany.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestCompany.ConnectionString = Nothing
        Me.cboInvestCompany.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestCompany.DecimalPoint = 0
        Me.cboInvestCompany.IncludeField = Nothing
        Me.cboInvestCompany.IncludeID = False
        Me.cboInvestCompany.Location = New System.Drawing.Point(121, 37)
        Me.cboInvestCompany.LookupDataBinding = Nothing
        Me.cboInvestCompany.MaxLength = Nothing
        Me.cboInvestCompany.Name = "cboInvestCompany"
        Me.cboInvestCompany.OrderBy = Nothing
        Me.cboInvestCompany.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestCompany.ReturnValue = Nothing
        Me.cboInvestCompany.RowsPerPage = 0
        Me.cboInvestCompany.SetQuerry = Nothing
        Me.cboInvestCompany.Size = New System.Drawing.Size(280, 21)
        Me.cboInvestCompany.StarRankingField = Nothing
        Me.cboInvestCompany.TabIndex = 2
        Me.cboInvestCompany.WhereClause = Nothing
        '
        'lblReportingGroup
        '
        Me.lblReportingGroup.AutoSize = True
        Me.lblReportingGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportingGroup.Location = New System.Drawing.Point(18, 40)
        Me.lblReportingGroup.Name = "lblReportingGroup"
        Me.lblReportingGroup.Size = New System.Drawing.Size(98, 15)
        Me.lblReportingGroup.TabIndex = 1
        Me.lblReportingGroup.Text = "Reporting Group"
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(509, 39)
        Me.txtRemarks.MaxLength = 500
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(270, 20)
        Me.txtRemarks.TabIndex = 8
        Me.txtRemarks.Tag = "Remarks"
        Me.txtRemarks.Text = "Reversal of Journal :"
        '
        'lblRemarks
        '
        Me.lblRemarks.AutoSize = True
        Me.lblRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemarks.Location = New System.Drawing.Point(432, 42)
        Me.lblRemarks.Name = "lblRemarks"
        Me.lblRemarks.Size = New System.Drawing.Size(57, 15)
        Me.lblRemarks.TabIndex = 7
        Me.lblRemarks.Text = "Remarks"
        '
        'lblReversalJrLine
        '
        Me.lblReversalJrLine.AutoSize = True
        Me.lblReversalJrLine.ForeColor = System.Drawing.Color.Gray
        Me.lblReversalJrLine.Location = New System.Drawing.Point(148, 126)
        Me.lblReversalJrLine.Name = "lblReversalJrLine"
        Me.lblReversalJrLine.Size = New System.Drawing.Size(637, 13)
        Me.lblReversalJrLine.TabIndex = 244
        Me.lblReversalJrLine.Text = "_________________________________________________________________________________________________________"
        '
        'txtAggregate3
        '
        Me.txtAggregate3.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregate3.Location = New System.Drawing.Point(737, 103)
        Me.txtAggregate3.Name = "txtAggregate3"
        Me.txtAggregate3.Size = New System.Drawing.Size(42, 20)
        Me.txtAggregate3.TabIndex = 14
        Me.txtAggregate3.TabStop = False
        Me.txtAggregate3.Visible = False
        '
        'Trx_KeyFinancial_ReversalJrReminder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 492)
        Me.Name = "Trx_KeyFinancial_ReversalJrReminder"
        Me.Text = "Reversal Journal Reminder"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgJournal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgJournal As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents lblReversalJr As System.Windows.Forms.Label
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboEntitySec As DrateTix.FMerge_LookUp
    Friend WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblReportingGroup As System.Windows.Forms.Label
    Friend WithEvents cboInvestCompany As DrateTix.FMerge_LookUp
    Friend WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
    Friend WithEvents lblReversalJrLine As System.Windows.Forms.Label
    Friend WithEvents txtAggregate3 As DrateTix.FMerge_TextBox
End Class
