<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_InvTELNODORSetup_Disp
    Inherits bsFormSingle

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
        Me.lblTELNODORYear = New System.Windows.Forms.Label
        Me.lblTELNODORPeriod = New System.Windows.Forms.Label
        Me.txtURPRecongBF = New DrateTix.FMerge_NumberBox
        Me.txtUnrealProfBF = New DrateTix.FMerge_NumberBox
        Me.lblTELNODORDispLine = New System.Windows.Forms.Label
        Me.lblTELNODORDisp = New System.Windows.Forms.Label
        Me.txtTELNODORPeriod = New DrateTix.FMerge_TextBox
        Me.txtTELNODORYear = New DrateTix.FMerge_TextBox
        Me.txtUnrealProfRecong = New DrateTix.FMerge_NumberBox
        Me.lblUnrealProfBF = New System.Windows.Forms.Label
        Me.lblURPRecongBF = New System.Windows.Forms.Label
        Me.lblUnrealProfRecong = New System.Windows.Forms.Label
        Me.chkFullyDisp = New System.Windows.Forms.CheckBox
        Me.txtPercentage = New DrateTix.FMerge_NumberBox
        Me.lblPercentage = New System.Windows.Forms.Label
        Me.btnCompute = New System.Windows.Forms.Button
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.btnCompute)
        Me.bpnlBsForm.Controls.Add(Me.lblPercentage)
        Me.bpnlBsForm.Controls.Add(Me.txtPercentage)
        Me.bpnlBsForm.Controls.Add(Me.chkFullyDisp)
        Me.bpnlBsForm.Controls.Add(Me.lblUnrealProfRecong)
        Me.bpnlBsForm.Controls.Add(Me.lblURPRecongBF)
        Me.bpnlBsForm.Controls.Add(Me.lblUnrealProfBF)
        Me.bpnlBsForm.Controls.Add(Me.txtUnrealProfRecong)
        Me.bpnlBsForm.Controls.Add(Me.txtTELNODORPeriod)
        Me.bpnlBsForm.Controls.Add(Me.txtTELNODORYear)
        Me.bpnlBsForm.Controls.Add(Me.txtURPRecongBF)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORDispLine)
        Me.bpnlBsForm.Controls.Add(Me.txtUnrealProfBF)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORDisp)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORYear)
        Me.bpnlBsForm.Controls.Add(Me.lblTELNODORPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(564, 272)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORDisp, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtUnrealProfBF, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblTELNODORDispLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtURPRecongBF, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTELNODORYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtTELNODORPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtUnrealProfRecong, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblUnrealProfBF, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblURPRecongBF, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblUnrealProfRecong, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkFullyDisp, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtPercentage, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblPercentage, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnCompute, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = True
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(564, 25)
        Me.tlbBsForm.TabIndex = 17
        '
        'lblTELNODORYear
        '
        Me.lblTELNODORYear.AutoSize = True
        Me.lblTELNODORYear.BackColor = System.Drawing.Color.Transparent
        Me.lblTELNODORYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTELNODORYear.Location = New System.Drawing.Point(31, 58)
        Me.lblTELNODORYear.Name = "lblTELNODORYear"
        Me.lblTELNODORYear.Size = New System.Drawing.Size(32, 15)
        Me.lblTELNODORYear.TabIndex = 3
        Me.lblTELNODORYear.Text = "Year"
        '
        'lblTELNODORPeriod
        '
        Me.lblTELNODORPeriod.AutoSize = True
        Me.lblTELNODORPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblTELNODORPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTELNODORPeriod.Location = New System.Drawing.Point(31, 85)
        Me.lblTELNODORPeriod.Name = "lblTELNODORPeriod"
        Me.lblTELNODORPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblTELNODORPeriod.TabIndex = 5
        Me.lblTELNODORPeriod.Text = "Period"
        '
        'txtURPRecongBF
        '
        Me.txtURPRecongBF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtURPRecongBF.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtURPRecongBF.DecimalPoint = 0
        Me.txtURPRecongBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtURPRecongBF.Location = New System.Drawing.Point(366, 190)
        Me.txtURPRecongBF.Name = "txtURPRecongBF"
        Me.txtURPRecongBF.Size = New System.Drawing.Size(100, 21)
        Me.txtURPRecongBF.TabIndex = 13
        Me.txtURPRecongBF.Text = "0"
        Me.txtURPRecongBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtUnrealProfBF
        '
        Me.txtUnrealProfBF.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtUnrealProfBF.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtUnrealProfBF.DecimalPoint = 0
        Me.txtUnrealProfBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnrealProfBF.Location = New System.Drawing.Point(366, 140)
        Me.txtUnrealProfBF.Name = "txtUnrealProfBF"
        Me.txtUnrealProfBF.Size = New System.Drawing.Size(100, 21)
        Me.txtUnrealProfBF.TabIndex = 17
        Me.txtUnrealProfBF.Text = "0"
        Me.txtUnrealProfBF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTELNODORDispLine
        '
        Me.lblTELNODORDispLine.AutoSize = True
        Me.lblTELNODORDispLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTELNODORDispLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTELNODORDispLine.Location = New System.Drawing.Point(390, 30)
        Me.lblTELNODORDispLine.Name = "lblTELNODORDispLine"
        Me.lblTELNODORDispLine.Size = New System.Drawing.Size(169, 13)
        Me.lblTELNODORDispLine.TabIndex = 2
        Me.lblTELNODORDispLine.Text = "___________________________"
        '
        'lblTELNODORDisp
        '
        Me.lblTELNODORDisp.AutoSize = True
        Me.lblTELNODORDisp.BackColor = System.Drawing.Color.Transparent
        Me.lblTELNODORDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTELNODORDisp.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTELNODORDisp.Location = New System.Drawing.Point(13, 28)
        Me.lblTELNODORDisp.Name = "lblTELNODORDisp"
        Me.lblTELNODORDisp.Size = New System.Drawing.Size(372, 15)
        Me.lblTELNODORDisp.TabIndex = 1
        Me.lblTELNODORDisp.Text = "Adv Interco Tranx Setup - TELNODOR Disposal of Subsi / Project"
        '
        'txtTELNODORPeriod
        '
        Me.txtTELNODORPeriod.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTELNODORPeriod.Enabled = False
        Me.txtTELNODORPeriod.Location = New System.Drawing.Point(326, 84)
        Me.txtTELNODORPeriod.Name = "txtTELNODORPeriod"
        Me.txtTELNODORPeriod.Size = New System.Drawing.Size(203, 20)
        Me.txtTELNODORPeriod.TabIndex = 6
        Me.txtTELNODORPeriod.Tag = ""
        '
        'txtTELNODORYear
        '
        Me.txtTELNODORYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtTELNODORYear.Enabled = False
        Me.txtTELNODORYear.Location = New System.Drawing.Point(326, 57)
        Me.txtTELNODORYear.Name = "txtTELNODORYear"
        Me.txtTELNODORYear.Size = New System.Drawing.Size(203, 20)
        Me.txtTELNODORYear.TabIndex = 4
        Me.txtTELNODORYear.Tag = ""
        '
        'txtUnrealProfRecong
        '
        Me.txtUnrealProfRecong.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtUnrealProfRecong.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtUnrealProfRecong.DecimalPoint = 0
        Me.txtUnrealProfRecong.Enabled = False
        Me.txtUnrealProfRecong.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnrealProfRecong.Location = New System.Drawing.Point(366, 215)
        Me.txtUnrealProfRecong.Name = "txtUnrealProfRecong"
        Me.txtUnrealProfRecong.ReadOnly = True
        Me.txtUnrealProfRecong.Size = New System.Drawing.Size(100, 21)
        Me.txtUnrealProfRecong.TabIndex = 16
        Me.txtUnrealProfRecong.TabStop = False
        Me.txtUnrealProfRecong.Text = "0"
        Me.txtUnrealProfRecong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblUnrealProfBF
        '
        Me.lblUnrealProfBF.AutoSize = True
        Me.lblUnrealProfBF.BackColor = System.Drawing.Color.Transparent
        Me.lblUnrealProfBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProfBF.Location = New System.Drawing.Point(23, 143)
        Me.lblUnrealProfBF.Name = "lblUnrealProfBF"
        Me.lblUnrealProfBF.Size = New System.Drawing.Size(263, 15)
        Me.lblUnrealProfBF.TabIndex = 16
        Me.lblUnrealProfBF.Text = "Total Unrealised Profit b/f (For disposal portion)"
        '
        'lblURPRecongBF
        '
        Me.lblURPRecongBF.AutoSize = True
        Me.lblURPRecongBF.BackColor = System.Drawing.Color.Transparent
        Me.lblURPRecongBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURPRecongBF.Location = New System.Drawing.Point(23, 192)
        Me.lblURPRecongBF.Name = "lblURPRecongBF"
        Me.lblURPRecongBF.Size = New System.Drawing.Size(237, 15)
        Me.lblURPRecongBF.TabIndex = 12
        Me.lblURPRecongBF.Text = "URP Recognised b/f (For disposal portion)"
        '
        'lblUnrealProfRecong
        '
        Me.lblUnrealProfRecong.AutoSize = True
        Me.lblUnrealProfRecong.BackColor = System.Drawing.Color.Transparent
        Me.lblUnrealProfRecong.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnrealProfRecong.Location = New System.Drawing.Point(23, 218)
        Me.lblUnrealProfRecong.Name = "lblUnrealProfRecong"
        Me.lblUnrealProfRecong.Size = New System.Drawing.Size(286, 15)
        Me.lblUnrealProfRecong.TabIndex = 15
        Me.lblUnrealProfRecong.Text = "Unrealised Profit Recognised (For disposal portion)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'chkFullyDisp
        '
        Me.chkFullyDisp.AutoSize = True
        Me.chkFullyDisp.BackColor = System.Drawing.Color.Transparent
        Me.chkFullyDisp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFullyDisp.Location = New System.Drawing.Point(26, 114)
        Me.chkFullyDisp.Name = "chkFullyDisp"
        Me.chkFullyDisp.Size = New System.Drawing.Size(97, 19)
        Me.chkFullyDisp.TabIndex = 15
        Me.chkFullyDisp.Text = "Full Disposal"
        Me.chkFullyDisp.UseVisualStyleBackColor = False
        '
        'txtPercentage
        '
        Me.txtPercentage.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtPercentage.DataType = DrateTix.FMerge_NumberBox.intDataType.Integer
        Me.txtPercentage.DecimalPoint = 0
        Me.txtPercentage.Enabled = False
        Me.txtPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercentage.Location = New System.Drawing.Point(326, 165)
        Me.txtPercentage.Name = "txtPercentage"
        Me.txtPercentage.ReadOnly = True
        Me.txtPercentage.Size = New System.Drawing.Size(100, 21)
        Me.txtPercentage.TabIndex = 11
        Me.txtPercentage.TabStop = False
        Me.txtPercentage.Text = "0"
        Me.txtPercentage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPercentage
        '
        Me.lblPercentage.AutoSize = True
        Me.lblPercentage.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentage.Location = New System.Drawing.Point(23, 167)
        Me.lblPercentage.Name = "lblPercentage"
        Me.lblPercentage.Size = New System.Drawing.Size(132, 15)
        Me.lblPercentage.TabIndex = 10
        Me.lblPercentage.Text = "Percentage of disposal" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btnCompute
        '
        Me.btnCompute.Location = New System.Drawing.Point(482, 190)
        Me.btnCompute.Name = "btnCompute"
        Me.btnCompute.Size = New System.Drawing.Size(75, 23)
        Me.btnCompute.TabIndex = 14
        Me.btnCompute.Text = "Compute"
        Me.btnCompute.UseVisualStyleBackColor = True
        '
        'M_InvTELNODORSetup_Disp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 272)
        Me.Name = "M_InvTELNODORSetup_Disp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Adv Interco Tranx Setup - TELNODOR Disposal of Subsi / Project"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblTELNODORYear As System.Windows.Forms.Label
    Public WithEvents lblTELNODORPeriod As System.Windows.Forms.Label
    Public WithEvents txtURPRecongBF As DrateTix.FMerge_NumberBox
    Public WithEvents txtUnrealProfBF As DrateTix.FMerge_NumberBox
    Friend WithEvents lblTELNODORDispLine As System.Windows.Forms.Label
    Friend WithEvents lblTELNODORDisp As System.Windows.Forms.Label
    Public WithEvents txtTELNODORPeriod As DrateTix.FMerge_TextBox
    Public WithEvents txtTELNODORYear As DrateTix.FMerge_TextBox
    Public WithEvents txtUnrealProfRecong As DrateTix.FMerge_NumberBox
    Public WithEvents lblUnrealProfBF As System.Windows.Forms.Label
    Public WithEvents lblUnrealProfRecong As System.Windows.Forms.Label
    Public WithEvents lblURPRecongBF As System.Windows.Forms.Label
    Friend WithEvents chkFullyDisp As System.Windows.Forms.CheckBox
    Public WithEvents txtPercentage As DrateTix.FMerge_NumberBox
    Friend WithEvents btnCompute As System.Windows.Forms.Button
    Public WithEvents lblPercentage As System.Windows.Forms.Label
End Class
