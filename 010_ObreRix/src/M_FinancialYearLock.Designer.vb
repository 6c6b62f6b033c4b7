<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_FinancialYearLock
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
        Me.lblFY = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.chkYearLock = New System.Windows.Forms.CheckBox
        Me.lblNoofQuater = New System.Windows.Forms.Label
        Me.lblFiscalYear = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.cboYearLock = New DrateTix.FMerge_LookUp
        Me.txtNoOfQuarter = New System.Windows.Forms.TextBox
        Me.txtStartDate = New System.Windows.Forms.TextBox
        Me.txtEndDate = New System.Windows.Forms.TextBox
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(606, 245)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(598, 219)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(598, 219)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboYearLock)
        Me.bpnlTabPage.Controls.Add(Me.chkYearLock)
        Me.bpnlTabPage.Controls.Add(Me.txtNoOfQuarter)
        Me.bpnlTabPage.Controls.Add(Me.txtStartDate)
        Me.bpnlTabPage.Controls.Add(Me.txtEndDate)
        Me.bpnlTabPage.Controls.Add(Me.lblNoofQuater)
        Me.bpnlTabPage.Controls.Add(Me.lblFiscalYear)
        Me.bpnlTabPage.Controls.Add(Me.lblEndDate)
        Me.bpnlTabPage.Controls.Add(Me.lblFY)
        Me.bpnlTabPage.Controls.Add(Me.lblStartDate)
        Me.bpnlTabPage.Controls.Add(Me.Label13)
        Me.bpnlTabPage.Size = New System.Drawing.Size(592, 213)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.Label13, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblStartDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFY, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEndDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFiscalYear, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblNoofQuater, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtEndDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtStartDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtNoOfQuarter, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkYearLock, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboYearLock, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(592, 25)
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(606, 245)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(592, 213)
        '
        'lblFY
        '
        Me.lblFY.AutoSize = True
        Me.lblFY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFY.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFY.Location = New System.Drawing.Point(25, 33)
        Me.lblFY.Name = "lblFY"
        Me.lblFY.Size = New System.Drawing.Size(99, 15)
        Me.lblFY.TabIndex = 58
        Me.lblFY.Text = "Financial Year"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Silver
        Me.Label13.Location = New System.Drawing.Point(104, 30)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(415, 13)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "____________________________________________________________________"
        '
        'chkYearLock
        '
        Me.chkYearLock.AutoSize = True
        Me.chkYearLock.Location = New System.Drawing.Point(471, 124)
        Me.chkYearLock.Name = "chkYearLock"
        Me.chkYearLock.Size = New System.Drawing.Size(75, 17)
        Me.chkYearLock.TabIndex = 64
        Me.chkYearLock.TabStop = False
        Me.chkYearLock.Text = "Year Lock"
        Me.chkYearLock.UseVisualStyleBackColor = True
        '
        'lblNoofQuater
        '
        Me.lblNoofQuater.AutoSize = True
        Me.lblNoofQuater.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblNoofQuater.Location = New System.Drawing.Point(26, 124)
        Me.lblNoofQuater.Name = "lblNoofQuater"
        Me.lblNoofQuater.Size = New System.Drawing.Size(80, 15)
        Me.lblNoofQuater.TabIndex = 68
        Me.lblNoofQuater.Text = "No of Quarter"
        '
        'lblFiscalYear
        '
        Me.lblFiscalYear.AutoSize = True
        Me.lblFiscalYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFiscalYear.Location = New System.Drawing.Point(26, 61)
        Me.lblFiscalYear.Name = "lblFiscalYear"
        Me.lblFiscalYear.Size = New System.Drawing.Size(85, 15)
        Me.lblFiscalYear.TabIndex = 65
        Me.lblFiscalYear.Text = "Financial Year"
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.Location = New System.Drawing.Point(319, 93)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(58, 15)
        Me.lblEndDate.TabIndex = 67
        Me.lblEndDate.Text = "End Date"
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.Location = New System.Drawing.Point(26, 93)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(61, 15)
        Me.lblStartDate.TabIndex = 66
        Me.lblStartDate.Text = "Start Date"
        '
        'cboYearLock
        '
        Me.cboYearLock.AddFormDescription = Nothing
        Me.cboYearLock.AddFormName = Nothing
        Me.cboYearLock.AllowTextValidating = True
        Me.cboYearLock.assemblyName = Nothing
        Me.cboYearLock.BackColor = System.Drawing.Color.Transparent
        Me.cboYearLock.ConnectionString = Nothing
        Me.cboYearLock.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboYearLock.DecimalPoint = 0
        Me.cboYearLock.IncludeField = Nothing
        Me.cboYearLock.IncludeID = False
        Me.cboYearLock.Location = New System.Drawing.Point(133, 58)
        Me.cboYearLock.LookupDataBinding = Nothing
        Me.cboYearLock.MaxLength = Nothing
        Me.cboYearLock.Name = "cboYearLock"
        Me.cboYearLock.OrderBy = Nothing
        Me.cboYearLock.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboYearLock.ReturnValue = Nothing
        Me.cboYearLock.RowsPerPage = 0
        Me.cboYearLock.SetQuerry = Nothing
        Me.cboYearLock.Size = New System.Drawing.Size(155, 21)
        Me.cboYearLock.StarRankingField = Nothing
        Me.cboYearLock.TabIndex = 69
        Me.cboYearLock.WhereClause = Nothing
        '
        'txtNoOfQuarter
        '
        Me.txtNoOfQuarter.Location = New System.Drawing.Point(133, 121)
        Me.txtNoOfQuarter.Name = "txtNoOfQuarter"
        Me.txtNoOfQuarter.Size = New System.Drawing.Size(155, 20)
        Me.txtNoOfQuarter.TabIndex = 71
        '
        'txtStartDate
        '
        Me.txtStartDate.Location = New System.Drawing.Point(133, 90)
        Me.txtStartDate.Name = "txtStartDate"
        Me.txtStartDate.Size = New System.Drawing.Size(155, 20)
        Me.txtStartDate.TabIndex = 71
        '
        'txtEndDate
        '
        Me.txtEndDate.Location = New System.Drawing.Point(396, 90)
        Me.txtEndDate.Name = "txtEndDate"
        Me.txtEndDate.Size = New System.Drawing.Size(155, 20)
        Me.txtEndDate.TabIndex = 71
        '
        'M_FinancialYearLock
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 245)
        Me.Name = "M_FinancialYearLock"
        Me.Text = "M_FinancialYearLock"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFY As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkYearLock As System.Windows.Forms.CheckBox
    Friend WithEvents lblNoofQuater As System.Windows.Forms.Label
    Friend WithEvents lblFiscalYear As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents cboYearLock As DrateTix.FMerge_LookUp
    Friend WithEvents txtNoOfQuarter As System.Windows.Forms.TextBox
    Friend WithEvents txtEndDate As System.Windows.Forms.TextBox
    Friend WithEvents txtStartDate As System.Windows.Forms.TextBox
End Class
