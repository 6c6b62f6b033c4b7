<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_ProcessAssociateMTB
    Inherits FmergeWizard.W_ProcessAssociateTB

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
        'rbtnDeletePreAcq
        '
        Me.rbtnDeletePreAcq.Location = New System.Drawing.Point(686, 73)
        Me.rbtnDeletePreAcq.Visible = False
        '
        'rbtnImportPreAcq
        '
        Me.rbtnImportPreAcq.Location = New System.Drawing.Point(688, 55)
        Me.rbtnImportPreAcq.Visible = False
        '
        'Label73
        '
        Me.Label73.Location = New System.Drawing.Point(159, 57)
        Me.Label73.Size = New System.Drawing.Size(138, 13)
        Me.Label73.Text = "Select Financial Period"
        '
        'pnlImportLocation
        '
        Me.pnlImportLocation.Location = New System.Drawing.Point(157, 159)
        Me.pnlImportLocation.Visible = True
        '
        'pnlEntity
        '
        Me.pnlEntity.Location = New System.Drawing.Point(158, 100)
        Me.pnlEntity.Size = New System.Drawing.Size(590, 62)
        Me.pnlEntity.Visible = True
        '
        'cboPeriod
        '
        Me.cboPeriod.Location = New System.Drawing.Point(307, 78)
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = "FiscalPeriod"
        Me.cboPeriod.SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) INNER JOIN M_Yea" & _
            "r WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code "
        Me.cboPeriod.WhereClause = "Where M_Period.GroupCode='' AND M_Year.GroupCode='' AND M_Year.FiscalYear=''"
        '
        'lblPeriod
        '
        Me.lblPeriod.Location = New System.Drawing.Point(176, 79)
        Me.lblPeriod.Size = New System.Drawing.Size(0, 15)
        Me.lblPeriod.Text = ""
        '
        'Label47
        '
        Me.Label47.Size = New System.Drawing.Size(647, 29)
        Me.Label47.Text = "Import Monthly Associates/JV - Equity Trial Balance"
        '
        'W_ProcessAssociateMTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(979, 578)
        Me.Name = "W_ProcessAssociateMTB"
        Me.Text = "Import Monthly Associates/JV - Equity Trial Balance"
        Me.grpImportTB.ResumeLayout(False)
        Me.grpImportTB.PerformLayout()
        Me.pnlPreAcq.ResumeLayout(False)
        Me.pnlPreAcq.PerformLayout()
        Me.pnlImportLocation.ResumeLayout(False)
        Me.pnlImportLocation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
