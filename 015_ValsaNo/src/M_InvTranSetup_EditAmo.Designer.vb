Imports VbPowerPack
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_InvTranSetup_EditAmo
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
        Me.lblEditAmoYear = New System.Windows.Forms.Label
        Me.lblEditAmoPeriod = New System.Windows.Forms.Label
        Me.txtEditAmoLastPeriod = New DrateTix.FMerge_NumberBox
        Me.txtEditAmoPerPeriod = New DrateTix.FMerge_NumberBox
        Me.txtEditUnamorUnrealProf = New DrateTix.FMerge_NumberBox
        Me.lblEditAmoLastPeriod = New System.Windows.Forms.Label
        Me.lblEditAmoPerPeriod = New System.Windows.Forms.Label
        Me.lblEditUnamortiseUnrealProf = New System.Windows.Forms.Label
        Me.lblEditAmoLine = New System.Windows.Forms.Label
        Me.lblEditAmortise = New System.Windows.Forms.Label
        Me.txtEditAmoYear = New DrateTix.FMerge_TextBox
        Me.txtEditAmoPeriod = New DrateTix.FMerge_TextBox
        Me.btnEditPerPeriodRefresh = New System.Windows.Forms.Button
        Me.btnEditLastPeriodRefresh = New System.Windows.Forms.Button
        Me.chkManualAmt = New System.Windows.Forms.CheckBox
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkManualAmt)
        Me.bpnlBsForm.Controls.Add(Me.btnEditPerPeriodRefresh)
        Me.bpnlBsForm.Controls.Add(Me.btnEditLastPeriodRefresh)
        Me.bpnlBsForm.Controls.Add(Me.txtEditAmoPeriod)
        Me.bpnlBsForm.Controls.Add(Me.txtEditAmoYear)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmoLine)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmortise)
        Me.bpnlBsForm.Controls.Add(Me.txtEditAmoLastPeriod)
        Me.bpnlBsForm.Controls.Add(Me.txtEditAmoPerPeriod)
        Me.bpnlBsForm.Controls.Add(Me.txtEditUnamorUnrealProf)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmoLastPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmoPerPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblEditUnamortiseUnrealProf)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmoYear)
        Me.bpnlBsForm.Controls.Add(Me.lblEditAmoPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(614, 235)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmoPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmoYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditUnamortiseUnrealProf, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmoPerPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmoLastPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtEditUnamorUnrealProf, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtEditAmoPerPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtEditAmoLastPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmortise, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEditAmoLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtEditAmoYear, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtEditAmoPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnEditLastPeriodRefresh, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.btnEditPerPeriodRefresh, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkManualAmt, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.Size = New System.Drawing.Size(614, 25)
        Me.tlbBsForm.TabIndex = 16
        '
        'lblEditAmoYear
        '
        Me.lblEditAmoYear.AutoSize = True
        Me.lblEditAmoYear.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmoYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditAmoYear.Location = New System.Drawing.Point(22, 68)
        Me.lblEditAmoYear.Name = "lblEditAmoYear"
        Me.lblEditAmoYear.Size = New System.Drawing.Size(32, 15)
        Me.lblEditAmoYear.TabIndex = 3
        Me.lblEditAmoYear.Text = "Year"
        '
        'lblEditAmoPeriod
        '
        Me.lblEditAmoPeriod.AutoSize = True
        Me.lblEditAmoPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmoPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditAmoPeriod.Location = New System.Drawing.Point(22, 95)
        Me.lblEditAmoPeriod.Name = "lblEditAmoPeriod"
        Me.lblEditAmoPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblEditAmoPeriod.TabIndex = 5
        Me.lblEditAmoPeriod.Text = "Period"
        '
        'txtEditAmoLastPeriod
        '
        Me.txtEditAmoLastPeriod.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtEditAmoLastPeriod.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEditAmoLastPeriod.DecimalPoint = 0
        Me.txtEditAmoLastPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEditAmoLastPeriod.Location = New System.Drawing.Point(220, 169)
        Me.txtEditAmoLastPeriod.Name = "txtEditAmoLastPeriod"
        Me.txtEditAmoLastPeriod.Size = New System.Drawing.Size(203, 21)
        Me.txtEditAmoLastPeriod.TabIndex = 14
        Me.txtEditAmoLastPeriod.Text = "0"
        Me.txtEditAmoLastPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEditAmoPerPeriod
        '
        Me.txtEditAmoPerPeriod.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtEditAmoPerPeriod.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEditAmoPerPeriod.DecimalPoint = 0
        Me.txtEditAmoPerPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEditAmoPerPeriod.Location = New System.Drawing.Point(220, 143)
        Me.txtEditAmoPerPeriod.Name = "txtEditAmoPerPeriod"
        Me.txtEditAmoPerPeriod.Size = New System.Drawing.Size(203, 21)
        Me.txtEditAmoPerPeriod.TabIndex = 10
        Me.txtEditAmoPerPeriod.Text = "0"
        Me.txtEditAmoPerPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEditUnamorUnrealProf
        '
        Me.txtEditUnamorUnrealProf.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.txtEditUnamorUnrealProf.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtEditUnamorUnrealProf.DecimalPoint = 0
        Me.txtEditUnamorUnrealProf.Enabled = False
        Me.txtEditUnamorUnrealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEditUnamorUnrealProf.Location = New System.Drawing.Point(220, 117)
        Me.txtEditUnamorUnrealProf.Name = "txtEditUnamorUnrealProf"
        Me.txtEditUnamorUnrealProf.Size = New System.Drawing.Size(203, 21)
        Me.txtEditUnamorUnrealProf.TabIndex = 8
        Me.txtEditUnamorUnrealProf.Text = "0"
        Me.txtEditUnamorUnrealProf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEditAmoLastPeriod
        '
        Me.lblEditAmoLastPeriod.AutoSize = True
        Me.lblEditAmoLastPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmoLastPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditAmoLastPeriod.Location = New System.Drawing.Point(22, 173)
        Me.lblEditAmoLastPeriod.Name = "lblEditAmoLastPeriod"
        Me.lblEditAmoLastPeriod.Size = New System.Drawing.Size(193, 15)
        Me.lblEditAmoLastPeriod.TabIndex = 13
        Me.lblEditAmoLastPeriod.Text = "Amortised Amount For Last Period"
        '
        'lblEditAmoPerPeriod
        '
        Me.lblEditAmoPerPeriod.AutoSize = True
        Me.lblEditAmoPerPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmoPerPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditAmoPerPeriod.Location = New System.Drawing.Point(22, 146)
        Me.lblEditAmoPerPeriod.Name = "lblEditAmoPerPeriod"
        Me.lblEditAmoPerPeriod.Size = New System.Drawing.Size(168, 15)
        Me.lblEditAmoPerPeriod.TabIndex = 9
        Me.lblEditAmoPerPeriod.Text = "Amortised Amount Per Period"
        '
        'lblEditUnamortiseUnrealProf
        '
        Me.lblEditUnamortiseUnrealProf.AutoSize = True
        Me.lblEditUnamortiseUnrealProf.BackColor = System.Drawing.Color.Transparent
        Me.lblEditUnamortiseUnrealProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditUnamortiseUnrealProf.Location = New System.Drawing.Point(22, 120)
        Me.lblEditUnamortiseUnrealProf.Name = "lblEditUnamortiseUnrealProf"
        Me.lblEditUnamortiseUnrealProf.Size = New System.Drawing.Size(172, 15)
        Me.lblEditUnamortiseUnrealProf.TabIndex = 7
        Me.lblEditUnamortiseUnrealProf.Text = "Unamortised Unrealised Profit"
        '
        'lblEditAmoLine
        '
        Me.lblEditAmoLine.AutoSize = True
        Me.lblEditAmoLine.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmoLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEditAmoLine.Location = New System.Drawing.Point(127, 39)
        Me.lblEditAmoLine.Name = "lblEditAmoLine"
        Me.lblEditAmoLine.Size = New System.Drawing.Size(475, 13)
        Me.lblEditAmoLine.TabIndex = 2
        Me.lblEditAmoLine.Text = "______________________________________________________________________________"
        '
        'lblEditAmortise
        '
        Me.lblEditAmortise.AutoSize = True
        Me.lblEditAmortise.BackColor = System.Drawing.Color.Transparent
        Me.lblEditAmortise.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditAmortise.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEditAmortise.Location = New System.Drawing.Point(5, 37)
        Me.lblEditAmortise.Name = "lblEditAmortise"
        Me.lblEditAmortise.Size = New System.Drawing.Size(116, 15)
        Me.lblEditAmortise.TabIndex = 1
        Me.lblEditAmortise.Text = "Edit Amortisation"
        '
        'txtEditAmoYear
        '
        Me.txtEditAmoYear.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEditAmoYear.Enabled = False
        Me.txtEditAmoYear.Location = New System.Drawing.Point(220, 65)
        Me.txtEditAmoYear.Name = "txtEditAmoYear"
        Me.txtEditAmoYear.Size = New System.Drawing.Size(203, 20)
        Me.txtEditAmoYear.TabIndex = 4
        Me.txtEditAmoYear.Tag = ""
        '
        'txtEditAmoPeriod
        '
        Me.txtEditAmoPeriod.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEditAmoPeriod.Enabled = False
        Me.txtEditAmoPeriod.Location = New System.Drawing.Point(220, 92)
        Me.txtEditAmoPeriod.Name = "txtEditAmoPeriod"
        Me.txtEditAmoPeriod.Size = New System.Drawing.Size(203, 20)
        Me.txtEditAmoPeriod.TabIndex = 6
        Me.txtEditAmoPeriod.Tag = ""
        '
        'btnEditPerPeriodRefresh
        '
        Me.btnEditPerPeriodRefresh.Location = New System.Drawing.Point(435, 142)
        Me.btnEditPerPeriodRefresh.Name = "btnEditPerPeriodRefresh"
        Me.btnEditPerPeriodRefresh.Size = New System.Drawing.Size(63, 23)
        Me.btnEditPerPeriodRefresh.TabIndex = 11
        Me.btnEditPerPeriodRefresh.Text = "Refresh"
        Me.btnEditPerPeriodRefresh.UseVisualStyleBackColor = True
        '
        'btnEditLastPeriodRefresh
        '
        Me.btnEditLastPeriodRefresh.Location = New System.Drawing.Point(435, 166)
        Me.btnEditLastPeriodRefresh.Name = "btnEditLastPeriodRefresh"
        Me.btnEditLastPeriodRefresh.Size = New System.Drawing.Size(63, 23)
        Me.btnEditLastPeriodRefresh.TabIndex = 15
        Me.btnEditLastPeriodRefresh.Text = "Refresh"
        Me.btnEditLastPeriodRefresh.UseVisualStyleBackColor = True
        '
        'chkManualAmt
        '
        Me.chkManualAmt.AutoSize = True
        Me.chkManualAmt.BackColor = System.Drawing.Color.Transparent
        Me.chkManualAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkManualAmt.Location = New System.Drawing.Point(505, 146)
        Me.chkManualAmt.Name = "chkManualAmt"
        Me.chkManualAmt.Size = New System.Drawing.Size(98, 19)
        Me.chkManualAmt.TabIndex = 12
        Me.chkManualAmt.Text = "Manual input"
        Me.chkManualAmt.UseVisualStyleBackColor = False
        '
        'M_InvTranSetup_EditAmo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 235)
        Me.Name = "M_InvTranSetup_EditAmo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Amortization"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblEditAmoYear As System.Windows.Forms.Label
    Public WithEvents lblEditAmoPeriod As System.Windows.Forms.Label
    Public WithEvents txtEditAmoLastPeriod As DrateTix.FMerge_NumberBox
    Public WithEvents txtEditAmoPerPeriod As DrateTix.FMerge_NumberBox
    Public WithEvents txtEditUnamorUnrealProf As DrateTix.FMerge_NumberBox
    Public WithEvents lblEditAmoLastPeriod As System.Windows.Forms.Label
    Public WithEvents lblEditAmoPerPeriod As System.Windows.Forms.Label
    Public WithEvents lblEditUnamortiseUnrealProf As System.Windows.Forms.Label
    Friend WithEvents lblEditAmoLine As System.Windows.Forms.Label
    Friend WithEvents lblEditAmortise As System.Windows.Forms.Label
    Public WithEvents txtEditAmoPeriod As DrateTix.FMerge_TextBox
    Public WithEvents txtEditAmoYear As DrateTix.FMerge_TextBox
    Friend WithEvents btnEditPerPeriodRefresh As System.Windows.Forms.Button
    Friend WithEvents btnEditLastPeriodRefresh As System.Windows.Forms.Button
    Friend WithEvents chkManualAmt As System.Windows.Forms.CheckBox
End Class
