<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_JournalMaster
    Inherits bsForm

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
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtPrefix = New DrateTix.FMerge_TextBox
        Me.lblPrefix = New System.Windows.Forms.Label
        Me.cboJournalType = New DrateTix.FMerge_LookUp
        Me.lblRunningNo = New System.Windows.Forms.Label
        Me.lblJournalType = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblItem = New System.Windows.Forms.Label
        Me.txtRunningNo = New DrateTix.FMerge_NumberBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(608, 262)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(600, 236)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(600, 236)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.txtRunningNo)
        Me.bpnlTabPage.Controls.Add(Me.Label5)
        Me.bpnlTabPage.Controls.Add(Me.Label7)
        Me.bpnlTabPage.Controls.Add(Me.txtPrefix)
        Me.bpnlTabPage.Controls.Add(Me.lblPrefix)
        Me.bpnlTabPage.Controls.Add(Me.cboJournalType)
        Me.bpnlTabPage.Controls.Add(Me.lblRunningNo)
        Me.bpnlTabPage.Controls.Add(Me.lblJournalType)
        Me.bpnlTabPage.Controls.Add(Me.Label17)
        Me.bpnlTabPage.Controls.Add(Me.lblItem)
        Me.bpnlTabPage.Size = New System.Drawing.Size(594, 230)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblItem, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label17, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblJournalType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRunningNo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboJournalType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPrefix, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtPrefix, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label7, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label5, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRunningNo, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.TabIndex = 4
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(608, 262)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "Journal Master"
        Me.dgvSummary.AddFormName = "Journal Master"
        Me.dgvSummary.DGVTitle = "Journal Master"
        Me.dgvSummary.Size = New System.Drawing.Size(594, 230)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(42, 153)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 13)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "*"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(42, 119)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(12, 13)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "*"
        '
        'txtPrefix
        '
        Me.txtPrefix.BackColor = System.Drawing.Color.LightYellow
        Me.txtPrefix.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPrefix.Location = New System.Drawing.Point(197, 116)
        Me.txtPrefix.MaxLength = 20
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(356, 20)
        Me.txtPrefix.TabIndex = 2
        Me.txtPrefix.Tag = "Prefix"
        '
        'lblPrefix
        '
        Me.lblPrefix.AutoSize = True
        Me.lblPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPrefix.Location = New System.Drawing.Point(60, 119)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(38, 15)
        Me.lblPrefix.TabIndex = 49
        Me.lblPrefix.Text = "Prefix"
        '
        'cboJournalType
        '
        Me.cboJournalType.AddFormDescription = Nothing
        Me.cboJournalType.AddFormName = Nothing
        Me.cboJournalType.AllowTextValidating = True
        Me.cboJournalType.assemblyName = Nothing
        Me.cboJournalType.BackColor = System.Drawing.Color.Transparent
        Me.cboJournalType.ConnectionString = Nothing
        Me.cboJournalType.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboJournalType.DecimalPoint = 0
        Me.cboJournalType.IncludeField = Nothing
        Me.cboJournalType.IncludeID = False
        Me.cboJournalType.Location = New System.Drawing.Point(197, 79)
        Me.cboJournalType.LookupDataBinding = Nothing
        Me.cboJournalType.MaxLength = Nothing
        Me.cboJournalType.Name = "cboJournalType"
        Me.cboJournalType.OrderBy = Nothing
        Me.cboJournalType.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboJournalType.ReturnValue = Nothing
        Me.cboJournalType.RowsPerPage = 0
        Me.cboJournalType.SetQuerry = Nothing
        Me.cboJournalType.Size = New System.Drawing.Size(356, 21)
        Me.cboJournalType.StarRankingField = Nothing
        Me.cboJournalType.TabIndex = 1
        Me.cboJournalType.Tag = "TypeJournal"
        Me.cboJournalType.WhereClause = Nothing
        '
        'lblRunningNo
        '
        Me.lblRunningNo.AutoSize = True
        Me.lblRunningNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRunningNo.Location = New System.Drawing.Point(60, 152)
        Me.lblRunningNo.Name = "lblRunningNo"
        Me.lblRunningNo.Size = New System.Drawing.Size(73, 15)
        Me.lblRunningNo.TabIndex = 46
        Me.lblRunningNo.Text = "Running No"
        '
        'lblJournalType
        '
        Me.lblJournalType.AutoSize = True
        Me.lblJournalType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblJournalType.Location = New System.Drawing.Point(60, 82)
        Me.lblJournalType.Name = "lblJournalType"
        Me.lblJournalType.Size = New System.Drawing.Size(77, 15)
        Me.lblJournalType.TabIndex = 45
        Me.lblJournalType.Text = "Journal Type"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Silver
        Me.Label17.Location = New System.Drawing.Point(87, 47)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(469, 13)
        Me.Label17.TabIndex = 44
        Me.Label17.Text = "_____________________________________________________________________________"
        '
        'lblItem
        '
        Me.lblItem.AutoSize = True
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblItem.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblItem.Location = New System.Drawing.Point(52, 51)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(35, 15)
        Me.lblItem.TabIndex = 43
        Me.lblItem.Text = "Item"
        '
        'txtRunningNo
        '
        Me.txtRunningNo.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtRunningNo.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtRunningNo.DecimalPoint = 0
        Me.txtRunningNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRunningNo.Location = New System.Drawing.Point(197, 149)
        Me.txtRunningNo.Name = "txtRunningNo"
        Me.txtRunningNo.Size = New System.Drawing.Size(356, 21)
        Me.txtRunningNo.TabIndex = 3
        Me.txtRunningNo.Text = "0"
        Me.txtRunningNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'M_JournalMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(608, 262)
        Me.Name = "M_JournalMaster"
        Me.Text = "Journal Master"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPrefix As DrateTix.FMerge_TextBox
    Friend WithEvents lblPrefix As System.Windows.Forms.Label
    Friend WithEvents cboJournalType As DrateTix.FMerge_LookUp
    Friend WithEvents lblRunningNo As System.Windows.Forms.Label
    Friend WithEvents lblJournalType As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents txtRunningNo As DrateTix.FMerge_NumberBox
End Class
