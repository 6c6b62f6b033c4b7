<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_GroupProfile_JVEquity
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
        Me.lblDetailsLine = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.txtGroupName = New DrateTix.FMerge_TextBox
        Me.lblGroupName = New System.Windows.Forms.Label
        Me.lblTaxJVEquity = New System.Windows.Forms.Label
        Me.cboTaxJVEquity = New DrateTix.FMerge_LookUp
        Me.lblPnLJVEquity = New System.Windows.Forms.Label
        Me.cboPnlJvEquity = New DrateTix.FMerge_LookUp
        Me.cboInvestmentJVEquity = New DrateTix.FMerge_LookUp
        Me.lblInvestmentJVEquity = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.lblTaxJVEquity)
        Me.bpnlBsForm.Controls.Add(Me.cboTaxJVEquity)
        Me.bpnlBsForm.Controls.Add(Me.lblPnLJVEquity)
        Me.bpnlBsForm.Controls.Add(Me.cboPnlJvEquity)
        Me.bpnlBsForm.Controls.Add(Me.cboInvestmentJVEquity)
        Me.bpnlBsForm.Controls.Add(Me.lblInvestmentJVEquity)
        Me.bpnlBsForm.Controls.Add(Me.lblDetailsLine)
        Me.bpnlBsForm.Controls.Add(Me.txtGroupName)
        Me.bpnlBsForm.Controls.Add(Me.lblDetails)
        Me.bpnlBsForm.Controls.Add(Me.lblGroupName)
        Me.bpnlBsForm.Size = New System.Drawing.Size(729, 287)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblGroupName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetails, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtGroupName, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblDetailsLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblInvestmentJVEquity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboInvestmentJVEquity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPnlJvEquity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPnLJVEquity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboTaxJVEquity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTaxJVEquity, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCloseButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(729, 25)
        Me.tlbBsForm.TabIndex = 11
        '
        'lblDetailsLine
        '
        Me.lblDetailsLine.AutoSize = True
        Me.lblDetailsLine.BackColor = System.Drawing.Color.Transparent
        Me.lblDetailsLine.ForeColor = System.Drawing.Color.Silver
        Me.lblDetailsLine.Location = New System.Drawing.Point(68, 61)
        Me.lblDetailsLine.Name = "lblDetailsLine"
        Me.lblDetailsLine.Size = New System.Drawing.Size(565, 13)
        Me.lblDetailsLine.TabIndex = 2
        Me.lblDetailsLine.Text = "_____________________________________________________________________________________________"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(13, 65)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 1
        Me.lblDetails.Text = "Details"
        '
        'txtGroupName
        '
        Me.txtGroupName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtGroupName.Location = New System.Drawing.Point(233, 89)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(400, 20)
        Me.txtGroupName.TabIndex = 4
        Me.txtGroupName.Tag = "GroupName"
        '
        'lblGroupName
        '
        Me.lblGroupName.AutoSize = True
        Me.lblGroupName.BackColor = System.Drawing.Color.Transparent
        Me.lblGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblGroupName.Location = New System.Drawing.Point(38, 92)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Size = New System.Drawing.Size(78, 15)
        Me.lblGroupName.TabIndex = 3
        Me.lblGroupName.Text = "Group Name"
        '
        'lblTaxJVEquity
        '
        Me.lblTaxJVEquity.AutoSize = True
        Me.lblTaxJVEquity.BackColor = System.Drawing.Color.Transparent
        Me.lblTaxJVEquity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaxJVEquity.Location = New System.Drawing.Point(38, 172)
        Me.lblTaxJVEquity.Name = "lblTaxJVEquity"
        Me.lblTaxJVEquity.Size = New System.Drawing.Size(141, 15)
        Me.lblTaxJVEquity.TabIndex = 9
        Me.lblTaxJVEquity.Text = "Share of Tax of JV Equity"
        '
        'cboTaxJVEquity
        '
        Me.cboTaxJVEquity.AddFormDescription = Nothing
        Me.cboTaxJVEquity.AddFormName = Nothing
        Me.cboTaxJVEquity.AllowTextValidating = True
        Me.cboTaxJVEquity.assemblyName = Nothing
        Me.cboTaxJVEquity.BackColor = System.Drawing.Color.Transparent
        Me.cboTaxJVEquity.ConnectionString = Nothing
        Me.cboTaxJVEquity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboTaxJVEquity.DecimalPoint = 0
        Me.cboTaxJVEquity.IncludeField = Nothing
        Me.cboTaxJVEquity.IncludeID = False
        Me.cboTaxJVEquity.Location = New System.Drawing.Point(233, 169)
        Me.cboTaxJVEquity.LookupDataBinding = Nothing
        Me.cboTaxJVEquity.MaxLength = Nothing
        Me.cboTaxJVEquity.Name = "cboTaxJVEquity"
        Me.cboTaxJVEquity.OrderBy = Nothing
        Me.cboTaxJVEquity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboTaxJVEquity.ReturnValue = Nothing
        Me.cboTaxJVEquity.RowsPerPage = 0
        Me.cboTaxJVEquity.SetQuerry = Nothing
        Me.cboTaxJVEquity.Size = New System.Drawing.Size(400, 21)
        Me.cboTaxJVEquity.StarRankingField = Nothing
        Me.cboTaxJVEquity.TabIndex = 10
        Me.cboTaxJVEquity.Tag = ""
        Me.cboTaxJVEquity.WhereClause = Nothing
        '
        'lblPnLJVEquity
        '
        Me.lblPnLJVEquity.AutoSize = True
        Me.lblPnLJVEquity.BackColor = System.Drawing.Color.Transparent
        Me.lblPnLJVEquity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPnLJVEquity.Location = New System.Drawing.Point(38, 145)
        Me.lblPnLJVEquity.Name = "lblPnLJVEquity"
        Me.lblPnLJVEquity.Size = New System.Drawing.Size(186, 15)
        Me.lblPnLJVEquity.TabIndex = 7
        Me.lblPnLJVEquity.Text = "Share of Profit/(Loss) of JV Equity"
        '
        'cboPnlJvEquity
        '
        Me.cboPnlJvEquity.AddFormDescription = Nothing
        Me.cboPnlJvEquity.AddFormName = Nothing
        Me.cboPnlJvEquity.AllowTextValidating = True
        Me.cboPnlJvEquity.assemblyName = Nothing
        Me.cboPnlJvEquity.BackColor = System.Drawing.Color.Transparent
        Me.cboPnlJvEquity.ConnectionString = Nothing
        Me.cboPnlJvEquity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPnlJvEquity.DecimalPoint = 0
        Me.cboPnlJvEquity.IncludeField = Nothing
        Me.cboPnlJvEquity.IncludeID = False
        Me.cboPnlJvEquity.Location = New System.Drawing.Point(233, 142)
        Me.cboPnlJvEquity.LookupDataBinding = Nothing
        Me.cboPnlJvEquity.MaxLength = Nothing
        Me.cboPnlJvEquity.Name = "cboPnlJvEquity"
        Me.cboPnlJvEquity.OrderBy = Nothing
        Me.cboPnlJvEquity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPnlJvEquity.ReturnValue = Nothing
        Me.cboPnlJvEquity.RowsPerPage = 0
        Me.cboPnlJvEquity.SetQuerry = Nothing
        Me.cboPnlJvEquity.Size = New System.Drawing.Size(400, 21)
        Me.cboPnlJvEquity.StarRankingField = Nothing
        Me.cboPnlJvEquity.TabIndex = 8
        Me.cboPnlJvEquity.Tag = ""
        Me.cboPnlJvEquity.WhereClause = Nothing
        '
        'cboInvestmentJVEquity
        '
        Me.cboInvestmentJVEquity.AddFormDescription = Nothing
        Me.cboInvestmentJVEquity.AddFormName = Nothing
        Me.cboInvestmentJVEquity.AllowTextValidating = True
        Me.cboInvestmentJVEquity.assemblyName = Nothing
        Me.cboInvestmentJVEquity.BackColor = System.Drawing.Color.Transparent
        Me.cboInvestmentJVEquity.ConnectionString = Nothing
        Me.cboInvestmentJVEquity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvestmentJVEquity.DecimalPoint = 0
        Me.cboInvestmentJVEquity.IncludeField = Nothing
        Me.cboInvestmentJVEquity.IncludeID = False
        Me.cboInvestmentJVEquity.Location = New System.Drawing.Point(233, 115)
        Me.cboInvestmentJVEquity.LookupDataBinding = Nothing
        Me.cboInvestmentJVEquity.MaxLength = Nothing
        Me.cboInvestmentJVEquity.Name = "cboInvestmentJVEquity"
        Me.cboInvestmentJVEquity.OrderBy = Nothing
        Me.cboInvestmentJVEquity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvestmentJVEquity.ReturnValue = Nothing
        Me.cboInvestmentJVEquity.RowsPerPage = 0
        Me.cboInvestmentJVEquity.SetQuerry = Nothing
        Me.cboInvestmentJVEquity.Size = New System.Drawing.Size(400, 21)
        Me.cboInvestmentJVEquity.StarRankingField = Nothing
        Me.cboInvestmentJVEquity.TabIndex = 6
        Me.cboInvestmentJVEquity.Tag = ""
        Me.cboInvestmentJVEquity.WhereClause = Nothing
        '
        'lblInvestmentJVEquity
        '
        Me.lblInvestmentJVEquity.AutoSize = True
        Me.lblInvestmentJVEquity.BackColor = System.Drawing.Color.Transparent
        Me.lblInvestmentJVEquity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvestmentJVEquity.Location = New System.Drawing.Point(38, 118)
        Me.lblInvestmentJVEquity.Name = "lblInvestmentJVEquity"
        Me.lblInvestmentJVEquity.Size = New System.Drawing.Size(131, 15)
        Me.lblInvestmentJVEquity.TabIndex = 5
        Me.lblInvestmentJVEquity.Text = "Investment In JV Equity"
        '
        'M_GroupProfile_JVEquity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.ClientSize = New System.Drawing.Size(729, 287)
        Me.Name = "M_GroupProfile_JVEquity"
        Me.Text = "JV Equity Setup"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDetailsLine As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblTaxJVEquity As System.Windows.Forms.Label
    Friend WithEvents cboTaxJVEquity As DrateTix.FMerge_LookUp
    Friend WithEvents lblPnLJVEquity As System.Windows.Forms.Label
    Friend WithEvents cboPnlJvEquity As DrateTix.FMerge_LookUp
    Friend WithEvents cboInvestmentJVEquity As DrateTix.FMerge_LookUp
    Friend WithEvents lblInvestmentJVEquity As System.Windows.Forms.Label
    Friend WithEvents txtGroupName As DrateTix.FMerge_TextBox
    Friend WithEvents lblGroupName As System.Windows.Forms.Label
End Class
