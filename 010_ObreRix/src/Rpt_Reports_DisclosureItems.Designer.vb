<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_DisclosureItems
	Inherits ObreRix.Rpt_Reports_IS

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
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFormatType
        '
        Me.lblFormatType.Visible = False
        '
        'lblLine2
        '
        Me.lblLine2.Visible = False
        '
        'cboDetails
        '
        Me.cboDetails.ReturnValue = "Description"
        Me.cboDetails.SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOC" & _
            "K) "
        Me.cboDetails.TabStop = False
        Me.cboDetails.Visible = False
        Me.cboDetails.WhereClause = "Where ParameterType='Report_Criteria'"
        '
        'Label2
        '
        Me.Label2.Visible = False
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(3, 433)
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(539, 463)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.Size = New System.Drawing.Size(539, 27)
        '
        'Rpt_Reports_DisclosureItems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(539, 463)
        Me.Name = "Rpt_Reports_DisclosureItems"
        Me.Text = "Disclosure Items Report"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
