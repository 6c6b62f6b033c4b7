<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_ReversalJournalReminder
    Inherits DrateTix.bsForm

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
        Me.Label3 = New System.Windows.Forms.Label
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.dgResult = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboEntitySec = New DrateTix.FMerge_LookUp
        Me.txtAggregate = New DrateTix.FMerge_TextBox
        Me.cboAggregate = New DrateTix.FMerge_LookUp
        Me.dtpDate = New FMergeControl.FMerge_DatePicker
        Me.cboGroup = New DrateTix.FMerge_LookUp
        Me.cboInvestCompany = New DrateTix.FMerge_LookUp
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRemarks = New DrateTix.FMerge_TextBox
        Me.lblRemarks = New System.Windows.Forms.Label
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
        Me.bpnlTabPage.Controls.Add(Me.lblRemarks)
        Me.bpnlTabPage.Controls.Add(Me.txtRemarks)
        Me.bpnlTabPage.Controls.Add(Me.Label1)
        Me.bpnlTabPage.Controls.Add(Me.cboInvestCompany)
        Me.bpnlTabPage.Controls.Add(Me.cboEntitySec)
        Me.bpnlTabPage.Controls.Add(Me.txtAggregate)
        Me.bpnlTabPage.Controls.Add(Me.cboAggregate)
        Me.bpnlTabPage.Controls.Add(Me.dtpDate)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.dgResult)
        Me.bpnlTabPage.Controls.Add(Me.Label3)
        Me.bpnlTabPage.Controls.Add(Me.cboPeriod)
        Me.bpnlTabPage.Controls.Add(Me.lblFromPeriod)
        Me.bpnlTabPage.Controls.Add(Me.chkShowAll)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.dgJournal)
        Me.bpnlTabPage.Controls.Add(Me.ShapeContainer1)
        Me.bpnlTabPage.Size = New System.Drawing.Size(788, 460)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ShapeContainer1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgJournal, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkShowAll, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboPeriod, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label3, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtAggregate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntitySec, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvestCompany, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRemarks, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRemarks, 0)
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
        Me.chkShowAll.TabIndex = 7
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
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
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
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label3.Location = New System.Drawing.Point(11, 124)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(131, 15)
        Me.Label3.TabIndex = 240
        Me.Label3.Text = "Reversal of Journal"
        '
        'LineShape2
        '
        Me.LineShape2.BorderColor = System.Drawing.Color.Gainsboro
        Me.LineShape2.Name = "LineShape2"
        Me.LineShape2.X1 = 151
        Me.LineShape2.X2 = 765
        Me.LineShape2.Y1 = 135
        Me.LineShape2.Y2 = 135
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape2})
        Me.ShapeContainer1.Size = New System.Drawing.Size(788, 460)
        Me.ShapeContainer1.TabIndex = 241
        Me.ShapeContainer1.TabStop = False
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
        Me.dgResult.Location = New System.Drawing.Point(584, 30)
        Me.dgResult.Name = "dgResult"
        Me.dgResult.Size = New System.Drawing.Size(118, 16)
        Me.dgResult.TabIndex = 8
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
        Me.cboEntitySec.Location = New System.Drawing.Point(584, 52)
        Me.cboEntitySec.MaxLength = Nothing
        Me.cboEntitySec.Name = "cboEntitySec"
        Me.cboEntitySec.OrderBy = Nothing
        Me.cboEntitySec.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntitySec.ReturnValue = Nothing
        Me.cboEntitySec.RowsPerPage = 0
        Me.cboEntitySec.SetQuerry = Nothing
        Me.cboEntitySec.Size = New System.Drawing.Size(151, 10)
        Me.cboEntitySec.StarRankingField = Nothing
        Me.cboEntitySec.TabIndex = 9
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
        'cboAggregate
        '
        Me.cboAggregate.AddFormDescription = Nothing
        Me.cboAggregate.AddFormName = Nothing
        Me.cboAggregate.AllowTextValidating = True
        Me.cboAggregate.assemblyName = Nothing
        Me.cboAggregate.BackColor = System.Drawing.Color.Transparent
        Me.cboAggregate.ConnectionString = Nothing
        Me.cboAggregate.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboAggregate.DecimalPoint = 0
        Me.cboAggregate.IncludeField = Nothing
        Me.cboAggregate.IncludeID = False
        Me.cboAggregate.Location = New System.Drawing.Point(584, 85)
        Me.cboAggregate.MaxLength = Nothing
        Me.cboAggregate.Name = "cboAggregate"
        Me.cboAggregate.OrderBy = Nothing
        Me.cboAggregate.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboAggregate.ReturnValue = Nothing
        Me.cboAggregate.RowsPerPage = 0
        Me.cboAggregate.SetQuerry = Nothing
        Me.cboAggregate.Size = New System.Drawing.Size(151, 10)
        Me.cboAggregate.StarRankingField = Nothing
        Me.cboAggregate.TabIndex = 12
        Me.cboAggregate.TabStop = False
        Me.cboAggregate.Visible = False
        Me.cboAggregate.WhereClause = Nothing
        '
        'dtpDate
        '
        Me.dtpDate.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpDate.CustomFormat = "dd/MM/yyyy"
        Me.dtpDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Location = New System.Drawing.Point(741, 48)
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
        Me.cboGroup.Location = New System.Drawing.Point(584, 69)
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
        Me.cboInvestCompany.AddFormName = "M_Entity"
        Me.cboInvestCompany.AllowTextValidating = True
        Me.cboInvestCompany.assemblyName = "ObreRix"
        Me.cboInvestCompany.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestCompany.ConnectionString = Nothing
        Me.cboInvestCompany.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestCompany.DecimalPoint = 0
        Me.cboInvestCompany.IncludeField = Nothing
        Me.cboInvestCompany.IncludeID = False
        Me.cboInvestCompany.Location = New System.Drawing.Point(121, 37)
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(18, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Group"
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(509, 39)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(270, 20)
        Me.txtRemarks.TabIndex = 242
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
        Me.lblRemarks.TabIndex = 243
        Me.lblRemarks.Text = "Remarks"
        '
        'Trx_ReversalJournalReminder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 492)
        Me.Name = "Trx_ReversalJournalReminder"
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
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents cboEntitySec As DrateTix.FMerge_LookUp
    Friend WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Friend WithEvents cboAggregate As DrateTix.FMerge_LookUp
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboInvestCompany As DrateTix.FMerge_LookUp
    Friend WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents lblRemarks As System.Windows.Forms.Label
End Class
