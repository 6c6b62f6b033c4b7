<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Budget_Graph
    Inherits Rpt_Budget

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
        Me.lblFilterBy = New System.Windows.Forms.Label
        Me.txtFilterOption = New DrateTix.FMerge_NumberBox
        Me.chkIncludeOther = New System.Windows.Forms.CheckBox
        Me.chkFavourable = New System.Windows.Forms.CheckBox
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.LabelText = "Save form selection upon closing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(200, 27)
        '
        'cboLevel
        '
        Me.cboLevel.Location = New System.Drawing.Point(379, 410)
        Me.cboLevel.ReturnValue = "ParameterID"
        Me.cboLevel.SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK" & _
            ") "
        Me.cboLevel.TabStop = False
        Me.cboLevel.Visible = False
        Me.cboLevel.WhereClause = "Where ParameterType='Level'"
        '
        'lblLevel
        '
        Me.lblLevel.Location = New System.Drawing.Point(271, 410)
        Me.lblLevel.Visible = False
        '
        'cboPlan
        '
        Me.cboPlan.Location = New System.Drawing.Point(138, 265)
        Me.cboPlan.ReturnValue = "Description"
        Me.cboPlan.SetQuerry = "SELECT DISTINCT Fin_BudgetPlan_Code,Code,Description FROM M_BudgetPlan WITH (NOLOC" & _
            "K) "
        Me.cboPlan.WhereClause = "Where GroupCode='0'"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 267)
        '
        'lblAdjustmentGroup
        '
        Me.lblAdjustmentGroup.Location = New System.Drawing.Point(25, 323)
        '
        'Fmerge_DropDownPanel
        '
        Me.Fmerge_DropDownPanel.IsOpen = False
        Me.Fmerge_DropDownPanel.Location = New System.Drawing.Point(649, 410)
        Me.Fmerge_DropDownPanel.Size = New System.Drawing.Size(211, 20)
        '
        'cboAdjustmentGroup
        '
        Me.cboAdjustmentGroup.Location = New System.Drawing.Point(138, 320)
        '
        'chkActualEqualBudget
        '
        Me.chkActualEqualBudget.Location = New System.Drawing.Point(138, 348)
        '
        'chkCustomDetailTotalOnly
        '
        Me.chkCustomDetailTotalOnly.Location = New System.Drawing.Point(386, 357)
        '
        'cboView
        '
        Me.cboView.Location = New System.Drawing.Point(379, 382)
        Me.cboView.TabStop = False
        Me.cboView.Visible = False
        '
        'lblView
        '
        Me.lblView.Location = New System.Drawing.Point(271, 386)
        Me.lblView.Visible = False
        '
        'rdAnalysisComparisonYTD
        '
        Me.rdAnalysisComparisonYTD.Location = New System.Drawing.Point(345, 138)
        Me.rdAnalysisComparisonYTD.Visible = False
        '
        'rdAnalysisComparison
        '
        Me.rdAnalysisComparison.Location = New System.Drawing.Point(345, 94)
        Me.rdAnalysisComparison.Visible = False
        '
        'rdAnalysisQuarterly
        '
        Me.rdAnalysisQuarterly.Location = New System.Drawing.Point(345, 73)
        Me.rdAnalysisQuarterly.Visible = False
        '
        'rdAnalysisYearly
        '
        Me.rdAnalysisYearly.Location = New System.Drawing.Point(345, 52)
        Me.rdAnalysisYearly.Visible = False
        '
        'rdMultipleQuarter
        '
        Me.rdMultipleQuarter.Location = New System.Drawing.Point(345, 115)
        Me.rdMultipleQuarter.Visible = False
        '
        'fMdiForm
        '
        Me.fMdiForm.Location = New System.Drawing.Point(125, 125)
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.chkFavourable)
        Me.bpnlBsForm.Controls.Add(Me.chkIncludeOther)
        Me.bpnlBsForm.Controls.Add(Me.txtFilterOption)
        Me.bpnlBsForm.Controls.Add(Me.lblFilterBy)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisYearly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisQuarterly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisComparison, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdAnalysisComparisonYTD, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.rdMultipleQuarter, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblView, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboView, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCustomDetailTotalOnly, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkActualEqualBudget, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkCompare, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboAdjustmentGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblAdjustmentGroup, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Fmerge_DropDownPanel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboLevel, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.Label2, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboPlan, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFilterBy, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.txtFilterOption, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkIncludeOther, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkFavourable, 0)
        '
        'lblFilterBy
        '
        Me.lblFilterBy.AutoSize = True
        Me.lblFilterBy.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterBy.Location = New System.Drawing.Point(24, 292)
        Me.lblFilterBy.Name = "lblFilterBy"
        Me.lblFilterBy.Size = New System.Drawing.Size(108, 15)
        Me.lblFilterBy.TabIndex = 219
        Me.lblFilterBy.Text = "Filter By Top Value"
        '
        'txtFilterOption
        '
        Me.txtFilterOption.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.txtFilterOption.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.txtFilterOption.DecimalPoint = 0
        Me.txtFilterOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilterOption.Location = New System.Drawing.Point(138, 292)
        Me.txtFilterOption.Name = "txtFilterOption"
        Me.txtFilterOption.Size = New System.Drawing.Size(212, 21)
        Me.txtFilterOption.TabIndex = 220
        Me.txtFilterOption.Text = "0"
        Me.txtFilterOption.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkIncludeOther
        '
        Me.chkIncludeOther.AutoSize = True
        Me.chkIncludeOther.BackColor = System.Drawing.Color.Transparent
        Me.chkIncludeOther.Location = New System.Drawing.Point(386, 258)
        Me.chkIncludeOther.Name = "chkIncludeOther"
        Me.chkIncludeOther.Size = New System.Drawing.Size(156, 17)
        Me.chkIncludeOther.TabIndex = 31
        Me.chkIncludeOther.Text = "Grouping of remaining items"
        Me.chkIncludeOther.UseVisualStyleBackColor = False
        '
        'chkFavourable
        '
        Me.chkFavourable.AutoSize = True
        Me.chkFavourable.BackColor = System.Drawing.Color.Transparent
        Me.chkFavourable.Checked = True
        Me.chkFavourable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFavourable.Location = New System.Drawing.Point(386, 284)
        Me.chkFavourable.Name = "chkFavourable"
        Me.chkFavourable.Size = New System.Drawing.Size(169, 17)
        Me.chkFavourable.TabIndex = 32
        Me.chkFavourable.Text = "Show Items with Fav Variance"
        Me.chkFavourable.UseVisualStyleBackColor = False
        '
        'Rpt_Budget_Graph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 442)
        Me.Name = "Rpt_Budget_Graph"
        Me.Text = "Rpt_Budget_Graph"
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFilterBy As System.Windows.Forms.Label
    Friend WithEvents txtFilterOption As DrateTix.FMerge_NumberBox
    Friend WithEvents chkIncludeOther As System.Windows.Forms.CheckBox
    Friend WithEvents chkFavourable As System.Windows.Forms.CheckBox
End Class
