<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_SOPLInvtAdj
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
        Me.txtCode = New DrateTix.FMerge_TextBox()
        Me.cboOpenInv = New DrateTix.FMerge_LookUp()
        Me.lblOpenInvSign = New System.Windows.Forms.Label()
        Me.lblOpenInv = New System.Windows.Forms.Label()
        Me.lblSubTransactionLine = New System.Windows.Forms.Label()
        Me.lblSubTransaction = New System.Windows.Forms.Label()
        Me.lblCodeSign = New System.Windows.Forms.Label()
        Me.lblDescSign = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.cboCloseInv = New DrateTix.FMerge_LookUp()
        Me.lblCloseInvSign = New System.Windows.Forms.Label()
        Me.lblCloseInv = New System.Windows.Forms.Label()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(904, 461)
        Me.tabInfomation.TabStop = False
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(896, 435)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(896, 435)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.cboCloseInv)
        Me.bpnlTabPage.Controls.Add(Me.lblCloseInvSign)
        Me.bpnlTabPage.Controls.Add(Me.lblCloseInv)
        Me.bpnlTabPage.Controls.Add(Me.txtCode)
        Me.bpnlTabPage.Controls.Add(Me.cboOpenInv)
        Me.bpnlTabPage.Controls.Add(Me.lblOpenInvSign)
        Me.bpnlTabPage.Controls.Add(Me.lblOpenInv)
        Me.bpnlTabPage.Controls.Add(Me.lblSubTransactionLine)
        Me.bpnlTabPage.Controls.Add(Me.lblSubTransaction)
        Me.bpnlTabPage.Controls.Add(Me.lblCodeSign)
        Me.bpnlTabPage.Controls.Add(Me.lblDescSign)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblCode)
        Me.bpnlTabPage.Size = New System.Drawing.Size(890, 429)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCodeSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubTransaction, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSubTransactionLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOpenInv, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblOpenInvSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboOpenInv, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtCode, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCloseInv, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblCloseInvSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboCloseInv, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(890, 25)
        Me.tlbBsForm.TabIndex = 15
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(904, 461)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "SOPL Invt Adj Setup"
        Me.dgvSummary.AddFormName = "Add SOPL Invt Adj Setup"
        Me.dgvSummary.DGVTitle = "SOPL Invt Adj Setup"
        Me.dgvSummary.Size = New System.Drawing.Size(890, 429)
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.Color.LightYellow
        Me.txtCode.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(263, 78)
        Me.txtCode.MaxLength = 8
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(370, 21)
        Me.txtCode.TabIndex = 5
        Me.txtCode.Tag = ""
        '
        'cboOpenInv
        '
        Me.cboOpenInv.AddFormDescription = ""
        Me.cboOpenInv.AddFormName = ""
        Me.cboOpenInv.AllowTextValidating = True
        Me.cboOpenInv.assemblyName = ""
        Me.cboOpenInv.BackColor = System.Drawing.Color.Transparent
        Me.cboOpenInv.ConnectionString = Nothing
        Me.cboOpenInv.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboOpenInv.DecimalPoint = 0
        Me.cboOpenInv.IncludeField = Nothing
        Me.cboOpenInv.IncludeID = False
        Me.cboOpenInv.Location = New System.Drawing.Point(263, 147)
        Me.cboOpenInv.LookupDataBinding = Nothing
        Me.cboOpenInv.MaxLength = Nothing
        Me.cboOpenInv.Name = "cboOpenInv"
        Me.cboOpenInv.OrderBy = Nothing
        Me.cboOpenInv.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboOpenInv.ReturnValue = Nothing
        Me.cboOpenInv.RowsPerPage = 0
        Me.cboOpenInv.SetQuerry = Nothing
        Me.cboOpenInv.Size = New System.Drawing.Size(370, 21)
        Me.cboOpenInv.StarRankingField = Nothing
        Me.cboOpenInv.TabIndex = 11
        Me.cboOpenInv.Tag = ""
        Me.cboOpenInv.WhereClause = Nothing
        '
        'lblOpenInvSign
        '
        Me.lblOpenInvSign.AutoSize = True
        Me.lblOpenInvSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOpenInvSign.ForeColor = System.Drawing.Color.Red
        Me.lblOpenInvSign.Location = New System.Drawing.Point(98, 151)
        Me.lblOpenInvSign.Name = "lblOpenInvSign"
        Me.lblOpenInvSign.Size = New System.Drawing.Size(12, 13)
        Me.lblOpenInvSign.TabIndex = 9
        Me.lblOpenInvSign.Text = "*"
        '
        'lblOpenInv
        '
        Me.lblOpenInv.AutoSize = True
        Me.lblOpenInv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblOpenInv.Location = New System.Drawing.Point(116, 150)
        Me.lblOpenInv.Name = "lblOpenInv"
        Me.lblOpenInv.Size = New System.Drawing.Size(105, 15)
        Me.lblOpenInv.TabIndex = 10
        Me.lblOpenInv.Text = "Opening Inventory"
        '
        'lblSubTransactionLine
        '
        Me.lblSubTransactionLine.AutoSize = True
        Me.lblSubTransactionLine.ForeColor = System.Drawing.Color.Gray
        Me.lblSubTransactionLine.Location = New System.Drawing.Point(171, 41)
        Me.lblSubTransactionLine.Name = "lblSubTransactionLine"
        Me.lblSubTransactionLine.Size = New System.Drawing.Size(709, 13)
        Me.lblSubTransactionLine.TabIndex = 2
        Me.lblSubTransactionLine.Text = "_____________________________________________________________________________________________________________________"
        '
        'lblSubTransaction
        '
        Me.lblSubTransaction.AutoSize = True
        Me.lblSubTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSubTransaction.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSubTransaction.Location = New System.Drawing.Point(26, 40)
        Me.lblSubTransaction.Name = "lblSubTransaction"
        Me.lblSubTransaction.Size = New System.Drawing.Size(138, 15)
        Me.lblSubTransaction.TabIndex = 1
        Me.lblSubTransaction.Text = "SOPL. Invt Adj Setup"
        '
        'lblCodeSign
        '
        Me.lblCodeSign.AutoSize = True
        Me.lblCodeSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCodeSign.ForeColor = System.Drawing.Color.Red
        Me.lblCodeSign.Location = New System.Drawing.Point(98, 81)
        Me.lblCodeSign.Name = "lblCodeSign"
        Me.lblCodeSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCodeSign.TabIndex = 3
        Me.lblCodeSign.Text = "*"
        '
        'lblDescSign
        '
        Me.lblDescSign.AutoSize = True
        Me.lblDescSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescSign.ForeColor = System.Drawing.Color.Red
        Me.lblDescSign.Location = New System.Drawing.Point(98, 117)
        Me.lblDescSign.Name = "lblDescSign"
        Me.lblDescSign.Size = New System.Drawing.Size(12, 13)
        Me.lblDescSign.TabIndex = 6
        Me.lblDescSign.Text = "*"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.Color.LightYellow
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(263, 113)
        Me.txtDescription.MaxLength = 100
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(370, 20)
        Me.txtDescription.TabIndex = 8
        Me.txtDescription.Tag = ""
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(116, 116)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 15)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Description"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCode.Location = New System.Drawing.Point(116, 81)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(36, 15)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "Code"
        '
        'cboCloseInv
        '
        Me.cboCloseInv.AddFormDescription = ""
        Me.cboCloseInv.AddFormName = ""
        Me.cboCloseInv.AllowTextValidating = True
        Me.cboCloseInv.assemblyName = ""
        Me.cboCloseInv.BackColor = System.Drawing.Color.Transparent
        Me.cboCloseInv.ConnectionString = Nothing
        Me.cboCloseInv.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCloseInv.DecimalPoint = 0
        Me.cboCloseInv.IncludeField = Nothing
        Me.cboCloseInv.IncludeID = False
        Me.cboCloseInv.Location = New System.Drawing.Point(263, 183)
        Me.cboCloseInv.LookupDataBinding = Nothing
        Me.cboCloseInv.MaxLength = Nothing
        Me.cboCloseInv.Name = "cboCloseInv"
        Me.cboCloseInv.OrderBy = Nothing
        Me.cboCloseInv.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCloseInv.ReturnValue = Nothing
        Me.cboCloseInv.RowsPerPage = 0
        Me.cboCloseInv.SetQuerry = Nothing
        Me.cboCloseInv.Size = New System.Drawing.Size(370, 21)
        Me.cboCloseInv.StarRankingField = Nothing
        Me.cboCloseInv.TabIndex = 14
        Me.cboCloseInv.Tag = ""
        Me.cboCloseInv.WhereClause = Nothing
        '
        'lblCloseInvSign
        '
        Me.lblCloseInvSign.AutoSize = True
        Me.lblCloseInvSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCloseInvSign.ForeColor = System.Drawing.Color.Red
        Me.lblCloseInvSign.Location = New System.Drawing.Point(98, 187)
        Me.lblCloseInvSign.Name = "lblCloseInvSign"
        Me.lblCloseInvSign.Size = New System.Drawing.Size(12, 13)
        Me.lblCloseInvSign.TabIndex = 12
        Me.lblCloseInvSign.Text = "*"
        '
        'lblCloseInv
        '
        Me.lblCloseInv.AutoSize = True
        Me.lblCloseInv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblCloseInv.Location = New System.Drawing.Point(116, 186)
        Me.lblCloseInv.Name = "lblCloseInv"
        Me.lblCloseInv.Size = New System.Drawing.Size(99, 15)
        Me.lblCloseInv.TabIndex = 13
        Me.lblCloseInv.Text = "Closing Inventory"
        '
        'M_SOPLInvtAdj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(904, 461)
        Me.Name = "M_SOPLInvtAdj"
        Me.Text = "M_SOPLInvtAdj"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCode As DrateTix.FMerge_TextBox
    Friend WithEvents cboOpenInv As DrateTix.FMerge_LookUp
    Friend WithEvents lblOpenInvSign As System.Windows.Forms.Label
    Friend WithEvents lblOpenInv As System.Windows.Forms.Label
    Friend WithEvents lblSubTransactionLine As System.Windows.Forms.Label
    Friend WithEvents lblSubTransaction As System.Windows.Forms.Label
    Friend WithEvents lblCodeSign As System.Windows.Forms.Label
    Friend WithEvents lblDescSign As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents cboCloseInv As DrateTix.FMerge_LookUp
    Friend WithEvents lblCloseInvSign As System.Windows.Forms.Label
    Friend WithEvents lblCloseInv As System.Windows.Forms.Label
End Class
