<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_ProcessTB_SubGroup
    Inherits FmergeWizard.W_ProcessTB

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(W_ProcessTB_SubGroup))
        Me.grpIntro.SuspendLayout()
        Me.grpImportStep2.SuspendLayout()
        Me.grpProgress.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpFinished.SuspendLayout()
        Me.grpImportTB.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpErrorList.SuspendLayout()
        Me.BlendPanel1.SuspendLayout()
        Me.BlendPanel2.SuspendLayout()
        Me.BlendPanel3.SuspendLayout()
        Me.BlendPanel4.SuspendLayout()
        Me.BlendPanel5.SuspendLayout()
        Me.BlendPanel7.SuspendLayout()
        Me.BlendPanel6.SuspendLayout()
        Me.grpbTBForex.SuspendLayout()
        Me.BlendPanel8.SuspendLayout()
        Me.pnlShowExcDiff.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpIntro
        '
        Me.grpIntro.BackColor = System.Drawing.Color.Transparent
        Me.grpIntro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpIntro.Location = New System.Drawing.Point(0, 0)
        Me.grpIntro.Size = New System.Drawing.Size(974, 492)
        '
        'lblImportTBpg1Header
        '
        Me.lblImportTBpg1Header.Size = New System.Drawing.Size(153, 20)
        Me.lblImportTBpg1Header.Text = "Import Sub Group"
        '
        'lblPeriod
        '
        Me.lblPeriod.Size = New System.Drawing.Size(0, 15)
        Me.lblPeriod.Text = ""
        '
        'cboEntity
        '
        Me.cboEntity.ReturnValue = "Description"
        Me.cboEntity.SetQuerry = resources.GetString("cboEntity.SetQuerry")
        Me.cboEntity.WhereClause = "Where Group_Code='' AND Trx_Entity_History.EntityTypeCode IN (2, 5)"
        '
        'cboGroup
        '
        Me.cboGroup.ReturnValue = "Description"
        Me.cboGroup.SetQuerry = resources.GetString("cboGroup.SetQuerry")
        Me.cboGroup.WhereClause = "Where M_Entity_Main.Group_Code='' AND M_Entity_Main.IsGroup='True'"
        '
        'cboPeriod
        '
        Me.cboPeriod.ReturnValue = "FiscalPeriod"
        Me.cboPeriod.SetQuerry = "Finproc_LookUp_SelectPeriod"
        '
        'txtLocation
        '
        Me.txtLocation.Text = "C:\Program Files\Microsoft Visual Studio 8\Common7\IDE"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx" & _
            ")|*.xlsx"
        Me.OpenFileDialog.InitialDirectory = "C:\Program Files\Microsoft Visual Studio 8\Common7\IDE"
        Me.OpenFileDialog.RestoreDirectory = True
        '
        'grpImportStep2
        '
        Me.grpImportStep2.Size = New System.Drawing.Size(11, 492)
        '
        'Panel1
        '
        Me.Panel1.Size = New System.Drawing.Size(975, 586)
        '
        'grpImportTB
        '
        Me.grpImportTB.Location = New System.Drawing.Point(14, 8)
        Me.grpImportTB.Size = New System.Drawing.Size(685, 480)
        '
        'grpErrorList
        '
        Me.grpErrorList.Size = New System.Drawing.Size(13, 489)
        '
        'Label47
        '
        Me.Label47.Size = New System.Drawing.Size(228, 29)
        Me.Label47.Text = "Import Sub Group"
        '
        'W_ProcessTB_SubGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 590)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "W_ProcessTB_SubGroup"
        Me.Text = "Import Sub Group"
        Me.grpIntro.ResumeLayout(False)
        Me.grpIntro.PerformLayout()
        Me.grpImportStep2.ResumeLayout(False)
        Me.grpImportStep2.PerformLayout()
        Me.grpProgress.ResumeLayout(False)
        Me.grpProgress.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.grpFinished.ResumeLayout(False)
        Me.grpFinished.PerformLayout()
        Me.grpImportTB.ResumeLayout(False)
        Me.grpImportTB.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpErrorList.ResumeLayout(False)
        Me.grpErrorList.PerformLayout()
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.BlendPanel2.ResumeLayout(False)
        Me.BlendPanel2.PerformLayout()
        Me.BlendPanel3.ResumeLayout(False)
        Me.BlendPanel3.PerformLayout()
        Me.BlendPanel4.ResumeLayout(False)
        Me.BlendPanel4.PerformLayout()
        Me.BlendPanel5.ResumeLayout(False)
        Me.BlendPanel5.PerformLayout()
        Me.BlendPanel7.ResumeLayout(False)
        Me.BlendPanel7.PerformLayout()
        Me.BlendPanel6.ResumeLayout(False)
        Me.BlendPanel6.PerformLayout()
        Me.grpbTBForex.ResumeLayout(False)
        Me.BlendPanel8.ResumeLayout(False)
        Me.BlendPanel8.PerformLayout()
        Me.pnlShowExcDiff.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
