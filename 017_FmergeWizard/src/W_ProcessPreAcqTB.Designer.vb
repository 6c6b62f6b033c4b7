<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_ProcessPreAcqTB
    Inherits FmergeWizard.W_ProcessOBTB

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
        Me.grpIntro.SuspendLayout()
        Me.grpImportTB.SuspendLayout()
        Me.pnlImportLocation.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.pnlPreAcq.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label47
        '
        Me.Label47.Size = New System.Drawing.Size(402, 29)
        Me.Label47.Text = "Import Acquisition Trial Balance"
        '
        'grpIntro
        '
        Me.grpIntro.BackColor = System.Drawing.Color.PeachPuff
        '
        'Label1
        '
        Me.Label1.Size = New System.Drawing.Size(263, 20)
        Me.Label1.Text = "Import Acquisition Trial Balance"
        '
        'grpImportTB
        '
        Me.grpImportTB.BackColor = System.Drawing.Color.MistyRose
        '
        'txtPLCurRate
        '
        Me.txtPLCurRate.DecimalPoint = 13
        '
        'txtCurRate
        '
        Me.txtCurRate.DecimalPoint = 13
        '
        'txtLocation
        '
        Me.txtLocation.Text = "C:\Program Files\Microsoft Visual Studio 8\Common7\IDE"
        '
        'cboEntity
        '
        Me.cboEntity.OrderBy = "ORDER BY Description"
        Me.cboEntity.ReturnValue = "Description"
        Me.cboEntity.SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
        Me.cboEntity.WhereClause = "Where Group_Code=''"
        '
        'cboPeriod
        '
        Me.cboPeriod.ReturnValue = "FiscalPeriod"
        Me.cboPeriod.SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) INNER JOIN M_Yea" & _
            "r WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code "
        Me.cboPeriod.WhereClause = "Where M_Period.GroupCode='' AND M_Year.GroupCode='' AND M_Year.FiscalYear=''"
        '
        'rbtnDeletePreAcq
        '
        Me.rbtnDeletePreAcq.Location = New System.Drawing.Point(308, 73)
        Me.rbtnDeletePreAcq.TabIndex = 2
        '
        'rbtnOpeningBalance
        '
        Me.rbtnOpeningBalance.Location = New System.Drawing.Point(443, 73)
        Me.rbtnOpeningBalance.TabIndex = 3
        Me.rbtnOpeningBalance.TabStop = False
        Me.rbtnOpeningBalance.Visible = False
        '
        'rbtnImportPreAcq
        '
        Me.rbtnImportPreAcq.Location = New System.Drawing.Point(174, 73)
        '
        'W_ProcessPreAcqTB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(984, 582)
        Me.Name = "W_ProcessPreAcqTB"
        Me.Text = "Import Acquisition Trial Balance"
        Me.grpIntro.ResumeLayout(False)
        Me.grpIntro.PerformLayout()
        Me.grpImportTB.ResumeLayout(False)
        Me.grpImportTB.PerformLayout()
        Me.pnlImportLocation.ResumeLayout(False)
        Me.pnlImportLocation.PerformLayout()
        Me.pnlEntity.ResumeLayout(False)
        Me.pnlEntity.PerformLayout()
        Me.pnlPreAcq.ResumeLayout(False)
        Me.pnlPreAcq.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
