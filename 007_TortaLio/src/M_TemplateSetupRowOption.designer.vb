<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_TemplateSetupRowOption
    Inherits System.Windows.Forms.Form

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
        Me.bpnlBackGround = New VbPowerPack.BlendPanel()
        Me.cboRateOption = New DrateTix.FMerge_LookUp()
        Me.cboRowStyle = New DrateTix.FMerge_LookUp()
        Me.cboFontStyle = New DrateTix.FMerge_LookUp()
        Me.lblRateOption = New System.Windows.Forms.Label()
        Me.lblRowStyle = New System.Windows.Forms.Label()
        Me.lblFontStyle = New System.Windows.Forms.Label()
        Me.tlbBsForm = New DrateTix.FMerge_Toolbar()
        Me.cboVisibleOption = New DrateTix.FMerge_LookUp()
        Me.lblVisibleOption = New System.Windows.Forms.Label()
        Me.bpnlBackGround.SuspendLayout()
        Me.SuspendLayout()
        '
        'bpnlBackGround
        '
        Me.bpnlBackGround.Controls.Add(Me.lblVisibleOption)
        Me.bpnlBackGround.Controls.Add(Me.cboVisibleOption)
        Me.bpnlBackGround.Controls.Add(Me.cboRateOption)
        Me.bpnlBackGround.Controls.Add(Me.cboRowStyle)
        Me.bpnlBackGround.Controls.Add(Me.cboFontStyle)
        Me.bpnlBackGround.Controls.Add(Me.lblRateOption)
        Me.bpnlBackGround.Controls.Add(Me.lblRowStyle)
        Me.bpnlBackGround.Controls.Add(Me.lblFontStyle)
        Me.bpnlBackGround.Controls.Add(Me.tlbBsForm)
        Me.bpnlBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlBackGround.Location = New System.Drawing.Point(0, 0)
        Me.bpnlBackGround.Name = "bpnlBackGround"
        Me.bpnlBackGround.Size = New System.Drawing.Size(344, 294)
        Me.bpnlBackGround.TabIndex = 0
        '
        'cboRateOption
        '
        Me.cboRateOption.AddFormDescription = Nothing
        Me.cboRateOption.AddFormName = Nothing
        Me.cboRateOption.AllowTextValidating = True
        Me.cboRateOption.assemblyName = Nothing
        Me.cboRateOption.BackColor = System.Drawing.Color.Transparent
        Me.cboRateOption.ConnectionString = Nothing
        Me.cboRateOption.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRateOption.DecimalPoint = 0
        Me.cboRateOption.IncludeField = Nothing
        Me.cboRateOption.IncludeID = False
        Me.cboRateOption.Location = New System.Drawing.Point(135, 102)
        Me.cboRateOption.LookupDataBinding = Nothing
        Me.cboRateOption.MaxLength = Nothing
        Me.cboRateOption.Name = "cboRateOption"
        Me.cboRateOption.OrderBy = Nothing
        Me.cboRateOption.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRateOption.ReturnValue = Nothing
        Me.cboRateOption.RowsPerPage = 0
        Me.cboRateOption.SetQuerry = Nothing
        Me.cboRateOption.Size = New System.Drawing.Size(180, 21)
        Me.cboRateOption.StarRankingField = Nothing
        Me.cboRateOption.TabIndex = 6
        Me.cboRateOption.WhereClause = Nothing
        '
        'cboRowStyle
        '
        Me.cboRowStyle.AddFormDescription = Nothing
        Me.cboRowStyle.AddFormName = Nothing
        Me.cboRowStyle.AllowTextValidating = True
        Me.cboRowStyle.assemblyName = Nothing
        Me.cboRowStyle.BackColor = System.Drawing.Color.Transparent
        Me.cboRowStyle.ConnectionString = Nothing
        Me.cboRowStyle.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRowStyle.DecimalPoint = 0
        Me.cboRowStyle.IncludeField = Nothing
        Me.cboRowStyle.IncludeID = False
        Me.cboRowStyle.Location = New System.Drawing.Point(135, 73)
        Me.cboRowStyle.LookupDataBinding = Nothing
        Me.cboRowStyle.MaxLength = Nothing
        Me.cboRowStyle.Name = "cboRowStyle"
        Me.cboRowStyle.OrderBy = Nothing
        Me.cboRowStyle.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRowStyle.ReturnValue = Nothing
        Me.cboRowStyle.RowsPerPage = 0
        Me.cboRowStyle.SetQuerry = Nothing
        Me.cboRowStyle.Size = New System.Drawing.Size(180, 21)
        Me.cboRowStyle.StarRankingField = Nothing
        Me.cboRowStyle.TabIndex = 4
        Me.cboRowStyle.WhereClause = Nothing
        '
        'cboFontStyle
        '
        Me.cboFontStyle.AddFormDescription = Nothing
        Me.cboFontStyle.AddFormName = Nothing
        Me.cboFontStyle.AllowTextValidating = True
        Me.cboFontStyle.assemblyName = Nothing
        Me.cboFontStyle.BackColor = System.Drawing.Color.Transparent
        Me.cboFontStyle.ConnectionString = Nothing
        Me.cboFontStyle.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFontStyle.DecimalPoint = 0
        Me.cboFontStyle.IncludeField = Nothing
        Me.cboFontStyle.IncludeID = False
        Me.cboFontStyle.Location = New System.Drawing.Point(135, 44)
        Me.cboFontStyle.LookupDataBinding = Nothing
        Me.cboFontStyle.MaxLength = Nothing
        Me.cboFontStyle.Name = "cboFontStyle"
        Me.cboFontStyle.OrderBy = Nothing
        Me.cboFontStyle.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFontStyle.ReturnValue = Nothing
        Me.cboFontStyle.RowsPerPage = 0
        Me.cboFontStyle.SetQuerry = Nothing
        Me.cboFontStyle.Size = New System.Drawing.Size(180, 21)
        Me.cboFontStyle.StarRankingField = Nothing
        Me.cboFontStyle.TabIndex = 2
        Me.cboFontStyle.WhereClause = Nothing
        '
        'lblRateOption
        '
        Me.lblRateOption.AutoSize = True
        Me.lblRateOption.BackColor = System.Drawing.Color.Transparent
        Me.lblRateOption.Location = New System.Drawing.Point(30, 106)
        Me.lblRateOption.Name = "lblRateOption"
        Me.lblRateOption.Size = New System.Drawing.Size(81, 13)
        Me.lblRateOption.TabIndex = 5
        Me.lblRateOption.Text = "Exchange Rate"
        '
        'lblRowStyle
        '
        Me.lblRowStyle.AutoSize = True
        Me.lblRowStyle.BackColor = System.Drawing.Color.Transparent
        Me.lblRowStyle.Location = New System.Drawing.Point(30, 77)
        Me.lblRowStyle.Name = "lblRowStyle"
        Me.lblRowStyle.Size = New System.Drawing.Size(64, 13)
        Me.lblRowStyle.TabIndex = 3
        Me.lblRowStyle.Text = "Border Style"
        '
        'lblFontStyle
        '
        Me.lblFontStyle.AutoSize = True
        Me.lblFontStyle.BackColor = System.Drawing.Color.Transparent
        Me.lblFontStyle.Location = New System.Drawing.Point(30, 48)
        Me.lblFontStyle.Name = "lblFontStyle"
        Me.lblFontStyle.Size = New System.Drawing.Size(54, 13)
        Me.lblFontStyle.TabIndex = 1
        Me.lblFontStyle.Text = "Font Style"
        '
        'tlbBsForm
        '
        Me.tlbBsForm.BackColor = System.Drawing.Color.Transparent
        Me.tlbBsForm.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlbBsForm.EnabledCloseButton = True
        Me.tlbBsForm.EnabledCopyButton = True
        Me.tlbBsForm.EnabledDeleteButton = True
        Me.tlbBsForm.EnabledDownButton = True
        Me.tlbBsForm.EnabledExportButton = True
        Me.tlbBsForm.EnabledGenerateButton = True
        Me.tlbBsForm.EnabledImportButton = True
        Me.tlbBsForm.EnabledPrintButton = True
        Me.tlbBsForm.EnabledProcessButton = True
        Me.tlbBsForm.EnabledRecurringButton = True
        Me.tlbBsForm.EnabledSaveNCloseButton = True
        Me.tlbBsForm.EnabledSaveNNewButton = True
        Me.tlbBsForm.EnabledUpButton = True
        Me.tlbBsForm.Location = New System.Drawing.Point(0, 0)
        Me.tlbBsForm.Name = "tlbBsForm"
        Me.tlbBsForm.ShowCloseButton = True
        Me.tlbBsForm.ShowCopyButton = False
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowExportButton = False
        Me.tlbBsForm.ShowGenerateButton = False
        Me.tlbBsForm.ShowImportButton = False
        Me.tlbBsForm.ShowPrintButton = False
        Me.tlbBsForm.ShowProcessButton = False
        Me.tlbBsForm.ShowRecurringMenu = False
        Me.tlbBsForm.ShowSaveNCloseButton = True
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(344, 25)
        Me.tlbBsForm.TabIndex = 0
        '
        'cboVisibleOption
        '
        Me.cboVisibleOption.AddFormDescription = Nothing
        Me.cboVisibleOption.AddFormName = Nothing
        Me.cboVisibleOption.AllowTextValidating = True
        Me.cboVisibleOption.assemblyName = Nothing
        Me.cboVisibleOption.BackColor = System.Drawing.Color.Transparent
        Me.cboVisibleOption.ConnectionString = Nothing
        Me.cboVisibleOption.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboVisibleOption.DecimalPoint = 0
        Me.cboVisibleOption.IncludeField = Nothing
        Me.cboVisibleOption.IncludeID = False
        Me.cboVisibleOption.Location = New System.Drawing.Point(135, 131)
        Me.cboVisibleOption.LookupDataBinding = Nothing
        Me.cboVisibleOption.MaxLength = Nothing
        Me.cboVisibleOption.Name = "cboVisibleOption"
        Me.cboVisibleOption.OrderBy = Nothing
        Me.cboVisibleOption.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboVisibleOption.ReturnValue = Nothing
        Me.cboVisibleOption.RowsPerPage = 0
        Me.cboVisibleOption.SetQuerry = Nothing
        Me.cboVisibleOption.Size = New System.Drawing.Size(180, 21)
        Me.cboVisibleOption.StarRankingField = Nothing
        Me.cboVisibleOption.TabIndex = 8
        Me.cboVisibleOption.WhereClause = Nothing
        '
        'lblVisibleOption
        '
        Me.lblVisibleOption.AutoSize = True
        Me.lblVisibleOption.BackColor = System.Drawing.Color.Transparent
        Me.lblVisibleOption.Location = New System.Drawing.Point(30, 135)
        Me.lblVisibleOption.Name = "lblVisibleOption"
        Me.lblVisibleOption.Size = New System.Drawing.Size(71, 13)
        Me.lblVisibleOption.TabIndex = 7
        Me.lblVisibleOption.Text = "Visible Option"
        '
        'M_TemplateSetupRowOption
        '
        Me.ClientSize = New System.Drawing.Size(344, 294)
        Me.ControlBox = False
        Me.Controls.Add(Me.bpnlBackGround)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximumSize = New System.Drawing.Size(350, 300)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(350, 300)
        Me.Name = "M_TemplateSetupRowOption"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.bpnlBackGround.ResumeLayout(False)
        Me.bpnlBackGround.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bpnlBackGround As VbPowerPack.BlendPanel
    Friend WithEvents tlbBsForm As DrateTix.FMerge_Toolbar
    Friend WithEvents lblRateOption As System.Windows.Forms.Label
    Friend WithEvents lblRowStyle As System.Windows.Forms.Label
    Friend WithEvents lblFontStyle As System.Windows.Forms.Label
    Friend WithEvents cboRateOption As DrateTix.FMerge_LookUp
    Friend WithEvents cboRowStyle As DrateTix.FMerge_LookUp
    Friend WithEvents cboFontStyle As DrateTix.FMerge_LookUp
    Friend WithEvents cboVisibleOption As DrateTix.FMerge_LookUp
    Friend WithEvents lblVisibleOption As System.Windows.Forms.Label
End Class
