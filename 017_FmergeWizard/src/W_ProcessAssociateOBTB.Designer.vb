<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_ProcessAssociateOBTB
    Inherits W_ProcessAssociateTB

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
        Me.grpImportTB.SuspendLayout()
        Me.pnlPreAcq.SuspendLayout()
        Me.pnlImportLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPreAcq
        '
        Me.pnlPreAcq.Visible = True
        '
        'rbtnDeletePreAcq
        '
        Me.rbtnDeletePreAcq.Location = New System.Drawing.Point(331, 76)
        Me.rbtnDeletePreAcq.Size = New System.Drawing.Size(127, 17)
        Me.rbtnDeletePreAcq.TabStop = False
        Me.rbtnDeletePreAcq.Text = "Delete Acquisition TB"
        Me.rbtnDeletePreAcq.Visible = False
        '
        'rbtnOpeningBalance
        '
        Me.rbtnOpeningBalance.Checked = True
        Me.rbtnOpeningBalance.Location = New System.Drawing.Point(181, 76)
        Me.rbtnOpeningBalance.Size = New System.Drawing.Size(119, 17)
        Me.rbtnOpeningBalance.Text = "Import Trial Balance"
        '
        'rbtnImportPreAcq
        '
        Me.rbtnImportPreAcq.Location = New System.Drawing.Point(492, 76)
        Me.rbtnImportPreAcq.TabStop = False
        Me.rbtnImportPreAcq.Visible = False
        '
        'pnlExchangeDiff
        '
        Me.pnlExchangeDiff.Location = New System.Drawing.Point(157, 351)
        '
        'cboPeriod
        '
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = "FiscalPeriod"
        Me.cboPeriod.SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) INNER JOIN M_Yea" & _
            "r WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code "
        Me.cboPeriod.WhereClause = "Where M_Period.GroupCode='' AND M_Year.GroupCode='' AND M_Year.FiscalYear=''"
        '
        'lblPeriod
        '
        Me.lblPeriod.Size = New System.Drawing.Size(0, 15)
        Me.lblPeriod.Text = ""
        '
        'Label47
        '
        Me.Label47.Size = New System.Drawing.Size(686, 29)
        Me.Label47.Text = "Import Associates/JV - Equity Acquisition Trial Balance"
        '
        'rbtnAddAcq
        '
        Me.rbtnAddAcq.Checked = False
        Me.rbtnAddAcq.TabStop = False
        '
        'rbtnNewAcq
        '
        Me.rbtnNewAcq.Checked = True
        '
        'W_ProcessAssociateOBTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(979, 578)
        Me.Name = "W_ProcessAssociateOBTB"
        Me.Text = "Import Associates/JV - Equity Opening Trial Balance"
        Me.grpImportTB.ResumeLayout(False)
        Me.grpImportTB.PerformLayout()
        Me.pnlPreAcq.ResumeLayout(False)
        Me.pnlPreAcq.PerformLayout()
        Me.pnlImportLocation.ResumeLayout(False)
        Me.pnlImportLocation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
