<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Reports_TBRawDataCompare
    Inherits DrateTix.bsFormSingle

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
        Me.lblLine = New System.Windows.Forms.Label
        Me.lblSelectPeriod = New System.Windows.Forms.Label
        Me.lblEntity = New System.Windows.Forms.Label
        Me.cboFromPeriod = New DrateTix.FMerge_LookUp
        Me.lblFromPeriod = New System.Windows.Forms.Label
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.cboBased = New DrateTix.FMerge_LookUp
        Me.lblBased = New System.Windows.Forms.Label
        Me.chkSaveUponClosing = New FMergeControl.FMerge_CheckBoxThm
        Me.cboCompareVerOne = New DrateTix.FMerge_LookUp
        Me.lblCompareVerOne = New System.Windows.Forms.Label
        Me.cboCompareVerTwo = New DrateTix.FMerge_LookUp
        Me.lblCompareVerTwo = New System.Windows.Forms.Label
        Me.cboView = New DrateTix.FMerge_LookUp
        Me.lblView = New System.Windows.Forms.Label
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Controls.Add(Me.cboView)
        Me.bpnlBsForm.Controls.Add(Me.lblView)
        Me.bpnlBsForm.Controls.Add(Me.cboCompareVerTwo)
        Me.bpnlBsForm.Controls.Add(Me.lblCompareVerTwo)
        Me.bpnlBsForm.Controls.Add(Me.cboCompareVerOne)
        Me.bpnlBsForm.Controls.Add(Me.lblCompareVerOne)
        Me.bpnlBsForm.Controls.Add(Me.chkSaveUponClosing)
        Me.bpnlBsForm.Controls.Add(Me.cboBased)
        Me.bpnlBsForm.Controls.Add(Me.lblBased)
        Me.bpnlBsForm.Controls.Add(Me.lblEntity)
        Me.bpnlBsForm.Controls.Add(Me.cboFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.lblFromPeriod)
        Me.bpnlBsForm.Controls.Add(Me.cboEntity)
        Me.bpnlBsForm.Controls.Add(Me.lblLine)
        Me.bpnlBsForm.Controls.Add(Me.lblSelectPeriod)
        Me.bpnlBsForm.Size = New System.Drawing.Size(559, 303)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblSelectPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblLine, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboFromPeriod, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblBased, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboBased, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.chkSaveUponClosing, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCompareVerOne, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboCompareVerOne, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblCompareVerTwo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboCompareVerTwo, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.lblView, 0)
        Me.bpnlBsForm.Controls.SetChildIndex(Me.cboView, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(559, 25)
        Me.tlbBsForm.TabIndex = 15
        '
        'lblLine
        '
        Me.lblLine.AutoSize = True
        Me.lblLine.BackColor = System.Drawing.Color.Transparent
        Me.lblLine.ForeColor = System.Drawing.Color.Gray
        Me.lblLine.Location = New System.Drawing.Point(136, 50)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(403, 13)
        Me.lblLine.TabIndex = 2
        Me.lblLine.Text = "__________________________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSelectPeriod
        '
        Me.lblSelectPeriod.AutoSize = True
        Me.lblSelectPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod.Location = New System.Drawing.Point(24, 50)
        Me.lblSelectPeriod.Name = "lblSelectPeriod"
        Me.lblSelectPeriod.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod.TabIndex = 1
        Me.lblSelectPeriod.Text = "Filtering Option"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(63, 116)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 5
        Me.lblEntity.Text = "Entity"
        '
        'cboFromPeriod
        '
        Me.cboFromPeriod.AddFormDescription = Nothing
        Me.cboFromPeriod.AddFormName = Nothing
        Me.cboFromPeriod.AllowTextValidating = True
        Me.cboFromPeriod.assemblyName = Nothing
        Me.cboFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod.ConnectionString = Nothing
        Me.cboFromPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod.DecimalPoint = 0
        Me.cboFromPeriod.IncludeField = Nothing
        Me.cboFromPeriod.IncludeID = False
        Me.cboFromPeriod.Location = New System.Drawing.Point(198, 87)
        Me.cboFromPeriod.LookupDataBinding = Nothing
        Me.cboFromPeriod.MaxLength = Nothing
        Me.cboFromPeriod.Name = "cboFromPeriod"
        Me.cboFromPeriod.OrderBy = Nothing
        Me.cboFromPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure
        Me.cboFromPeriod.ReturnValue = Nothing
        Me.cboFromPeriod.RowsPerPage = 0
        Me.cboFromPeriod.SetQuerry = Nothing
        Me.cboFromPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod.StarRankingField = Nothing
        Me.cboFromPeriod.TabIndex = 4
        Me.cboFromPeriod.WhereClause = Nothing
        '
        'lblFromPeriod
        '
        Me.lblFromPeriod.AutoSize = True
        Me.lblFromPeriod.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod.Location = New System.Drawing.Point(63, 90)
        Me.lblFromPeriod.Name = "lblFromPeriod"
        Me.lblFromPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod.TabIndex = 3
        Me.lblFromPeriod.Text = "Period"
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(198, 113)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 6
        Me.cboEntity.WhereClause = Nothing
        '
        'cboBased
        '
        Me.cboBased.AddFormDescription = Nothing
        Me.cboBased.AddFormName = Nothing
        Me.cboBased.AllowTextValidating = True
        Me.cboBased.assemblyName = Nothing
        Me.cboBased.BackColor = System.Drawing.Color.Transparent
        Me.cboBased.ConnectionString = Nothing
        Me.cboBased.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBased.DecimalPoint = 0
        Me.cboBased.IncludeField = Nothing
        Me.cboBased.IncludeID = False
        Me.cboBased.Location = New System.Drawing.Point(198, 140)
        Me.cboBased.LookupDataBinding = Nothing
        Me.cboBased.MaxLength = Nothing
        Me.cboBased.Name = "cboBased"
        Me.cboBased.OrderBy = Nothing
        Me.cboBased.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBased.ReturnValue = Nothing
        Me.cboBased.RowsPerPage = 0
        Me.cboBased.SetQuerry = Nothing
        Me.cboBased.Size = New System.Drawing.Size(212, 21)
        Me.cboBased.StarRankingField = Nothing
        Me.cboBased.TabIndex = 8
        Me.cboBased.WhereClause = Nothing
        '
        'lblBased
        '
        Me.lblBased.AutoSize = True
        Me.lblBased.BackColor = System.Drawing.Color.Transparent
        Me.lblBased.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBased.Location = New System.Drawing.Point(63, 143)
        Me.lblBased.Name = "lblBased"
        Me.lblBased.Size = New System.Drawing.Size(79, 15)
        Me.lblBased.TabIndex = 7
        Me.lblBased.Text = "Base Version"
        '
        'chkSaveUponClosing
        '
        Me.chkSaveUponClosing.BackColor = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.BackColor2 = System.Drawing.Color.Empty
        Me.chkSaveUponClosing.CheckAlign = FMergeControl.FMerge_CheckBoxThm.Align.TopLeft
        Me.chkSaveUponClosing.Checked = False
        Me.chkSaveUponClosing.ForeColor = System.Drawing.Color.Transparent
        Me.chkSaveUponClosing.GradientMode = FMergeControl.LinearGradientMode.Horizontal
        Me.chkSaveUponClosing.LabelColor = System.Drawing.Color.Transparent
        Me.chkSaveUponClosing.LabelText = "[Check Box Description]"
        Me.chkSaveUponClosing.Location = New System.Drawing.Point(0, 272)
        Me.chkSaveUponClosing.Name = "chkSaveUponClosing"
        Me.chkSaveUponClosing.Size = New System.Drawing.Size(164, 27)
        Me.chkSaveUponClosing.TabIndex = 13
        Me.chkSaveUponClosing.UseVisualStyleBackColor = False
        '
        'cboCompareVerOne
        '
        Me.cboCompareVerOne.AddFormDescription = Nothing
        Me.cboCompareVerOne.AddFormName = Nothing
        Me.cboCompareVerOne.AllowTextValidating = True
        Me.cboCompareVerOne.assemblyName = Nothing
        Me.cboCompareVerOne.BackColor = System.Drawing.Color.Transparent
        Me.cboCompareVerOne.ConnectionString = Nothing
        Me.cboCompareVerOne.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCompareVerOne.DecimalPoint = 0
        Me.cboCompareVerOne.IncludeField = Nothing
        Me.cboCompareVerOne.IncludeID = False
        Me.cboCompareVerOne.Location = New System.Drawing.Point(198, 167)
        Me.cboCompareVerOne.LookupDataBinding = Nothing
        Me.cboCompareVerOne.MaxLength = Nothing
        Me.cboCompareVerOne.Name = "cboCompareVerOne"
        Me.cboCompareVerOne.OrderBy = Nothing
        Me.cboCompareVerOne.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCompareVerOne.ReturnValue = Nothing
        Me.cboCompareVerOne.RowsPerPage = 0
        Me.cboCompareVerOne.SetQuerry = Nothing
        Me.cboCompareVerOne.Size = New System.Drawing.Size(212, 21)
        Me.cboCompareVerOne.StarRankingField = Nothing
        Me.cboCompareVerOne.TabIndex = 10
        Me.cboCompareVerOne.WhereClause = Nothing
        '
        'lblCompareVerOne
        '
        Me.lblCompareVerOne.AutoSize = True
        Me.lblCompareVerOne.BackColor = System.Drawing.Color.Transparent
        Me.lblCompareVerOne.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompareVerOne.Location = New System.Drawing.Point(63, 170)
        Me.lblCompareVerOne.Name = "lblCompareVerOne"
        Me.lblCompareVerOne.Size = New System.Drawing.Size(122, 15)
        Me.lblCompareVerOne.TabIndex = 9
        Me.lblCompareVerOne.Text = "Comparing Version 1"
        '
        'cboCompareVerTwo
        '
        Me.cboCompareVerTwo.AddFormDescription = Nothing
        Me.cboCompareVerTwo.AddFormName = Nothing
        Me.cboCompareVerTwo.AllowTextValidating = True
        Me.cboCompareVerTwo.assemblyName = Nothing
        Me.cboCompareVerTwo.BackColor = System.Drawing.Color.Transparent
        Me.cboCompareVerTwo.ConnectionString = Nothing
        Me.cboCompareVerTwo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboCompareVerTwo.DecimalPoint = 0
        Me.cboCompareVerTwo.IncludeField = Nothing
        Me.cboCompareVerTwo.IncludeID = False
        Me.cboCompareVerTwo.Location = New System.Drawing.Point(197, 194)
        Me.cboCompareVerTwo.LookupDataBinding = Nothing
        Me.cboCompareVerTwo.MaxLength = Nothing
        Me.cboCompareVerTwo.Name = "cboCompareVerTwo"
        Me.cboCompareVerTwo.OrderBy = Nothing
        Me.cboCompareVerTwo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboCompareVerTwo.ReturnValue = Nothing
        Me.cboCompareVerTwo.RowsPerPage = 0
        Me.cboCompareVerTwo.SetQuerry = Nothing
        Me.cboCompareVerTwo.Size = New System.Drawing.Size(212, 21)
        Me.cboCompareVerTwo.StarRankingField = Nothing
        Me.cboCompareVerTwo.TabIndex = 12
        Me.cboCompareVerTwo.WhereClause = Nothing
        '
        'lblCompareVerTwo
        '
        Me.lblCompareVerTwo.AutoSize = True
        Me.lblCompareVerTwo.BackColor = System.Drawing.Color.Transparent
        Me.lblCompareVerTwo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompareVerTwo.Location = New System.Drawing.Point(62, 197)
        Me.lblCompareVerTwo.Name = "lblCompareVerTwo"
        Me.lblCompareVerTwo.Size = New System.Drawing.Size(122, 15)
        Me.lblCompareVerTwo.TabIndex = 11
        Me.lblCompareVerTwo.Text = "Comparing Version 2"
        '
        'cboView
        '
        Me.cboView.AddFormDescription = Nothing
        Me.cboView.AddFormName = Nothing
        Me.cboView.AllowTextValidating = True
        Me.cboView.assemblyName = Nothing
        Me.cboView.BackColor = System.Drawing.Color.Transparent
        Me.cboView.ConnectionString = Nothing
        Me.cboView.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboView.DecimalPoint = 0
        Me.cboView.IncludeField = Nothing
        Me.cboView.IncludeID = False
        Me.cboView.Location = New System.Drawing.Point(197, 221)
        Me.cboView.LookupDataBinding = Nothing
        Me.cboView.MaxLength = Nothing
        Me.cboView.Name = "cboView"
        Me.cboView.OrderBy = Nothing
        Me.cboView.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboView.ReturnValue = Nothing
        Me.cboView.RowsPerPage = 0
        Me.cboView.SetQuerry = Nothing
        Me.cboView.Size = New System.Drawing.Size(212, 21)
        Me.cboView.StarRankingField = Nothing
        Me.cboView.TabIndex = 14
        Me.cboView.WhereClause = Nothing
        '
        'lblView
        '
        Me.lblView.AutoSize = True
        Me.lblView.BackColor = System.Drawing.Color.Transparent
        Me.lblView.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblView.Location = New System.Drawing.Point(62, 224)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(33, 15)
        Me.lblView.TabIndex = 13
        Me.lblView.Text = "View"
        '
        'Rpt_Reports_TBRawDataCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(559, 303)
        Me.Name = "Rpt_Reports_TBRawDataCompare"
        Me.Text = "Rpt_Reports_TBRawDataCompare"
        Me.bpnlBsForm.ResumeLayout(False)
        Me.bpnlBsForm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblSelectPeriod As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboFromPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents lblFromPeriod As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboBased As DrateTix.FMerge_LookUp
    Friend WithEvents lblBased As System.Windows.Forms.Label
    Public WithEvents chkSaveUponClosing As FMergeControl.FMerge_CheckBoxThm
    Friend WithEvents cboCompareVerTwo As DrateTix.FMerge_LookUp
    Friend WithEvents lblCompareVerTwo As System.Windows.Forms.Label
    Friend WithEvents cboCompareVerOne As DrateTix.FMerge_LookUp
    Friend WithEvents lblCompareVerOne As System.Windows.Forms.Label
    Friend WithEvents cboView As DrateTix.FMerge_LookUp
    Friend WithEvents lblView As System.Windows.Forms.Label
End Class
