<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_ProcessOBTB_SubGroup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_ProcessOBTB_SubGroup))
        Me.grpIntro.SuspendLayout()
        Me.grpImportTB.SuspendLayout()
        Me.pnlImportLocation.SuspendLayout()
        Me.pnlEntity.SuspendLayout()
        Me.pnlPreAcq.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label47
        '
        Me.Label47.Size = New System.Drawing.Size(445, 29)
        Me.Label47.Text = "Import Opening Balance Sub Group"
        '
        'Label1
        '
        Me.Label1.Size = New System.Drawing.Size(295, 20)
        Me.Label1.Text = "Import Opening Balance Sub Group"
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
        Me.cboEntity.SetQuerry = resources.GetString("cboEntity.SetQuerry")
        Me.cboEntity.WhereClause = "Where Group_Code='' AND Trx_Entity_History.EntityTypeCode NOT IN (4,6) "
        '
        'cboPeriod
        '
        Me.cboPeriod.ReturnValue = "FiscalPeriod"
        Me.cboPeriod.SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) INNER JOIN M_Yea" & _
            "r WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code "
        Me.cboPeriod.WhereClause = "Where M_Period.GroupCode='' AND M_Year.GroupCode='' AND M_Year.FiscalYear=''"
        '
        'W_ProcessOBTB_SubGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 582)
        Me.Name = "W_ProcessOBTB_SubGroup"
        Me.Text = "Import Opening Balance Sub Group"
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
