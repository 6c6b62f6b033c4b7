<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_ShareOfPecentageFormula
    Inherits DrateTix.bsForm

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
        Me.rbtnShowGroup = New System.Windows.Forms.RadioButton()
        Me.rbtnShowEntity = New System.Windows.Forms.RadioButton()
        Me.rbtnHide = New System.Windows.Forms.RadioButton()
        Me.lblEntityFilter = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.lblInvestingCo = New System.Windows.Forms.Label()
        Me.lblAddFormula = New System.Windows.Forms.Label()
        Me.lblSymbol = New System.Windows.Forms.Label()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.cboEntityBetween = New DrateTix.FMerge_LookUp()
        Me.cboS1 = New System.Windows.Forms.ComboBox()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboInvCo = New DrateTix.FMerge_LookUp()
        Me.btnAddSec = New System.Windows.Forms.Button()
        Me.lblResultPercentage = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New DrateTix.FMerge_TextBox()
        Me.lblFormulaDesc = New System.Windows.Forms.Label()
        Me.RtxtFormula = New System.Windows.Forms.RichTextBox()
        Me.RtxtResult = New System.Windows.Forms.RichTextBox()
        Me.lblProofOfNCIRpt = New System.Windows.Forms.Label()
        Me.chkDirectDisplay = New System.Windows.Forms.CheckBox()
        Me.chkDirectDisplayGroup = New System.Windows.Forms.CheckBox()
        Me.chkDirectDisplayPercentage = New System.Windows.Forms.CheckBox()
        Me.rbtnIndirect = New System.Windows.Forms.RadioButton()
        Me.rbtnEffective = New System.Windows.Forms.RadioButton()
        Me.rbtnDirect = New System.Windows.Forms.RadioButton()
        Me.numP1 = New DrateTix.FMerge_NumberBox()
        Me.cboSymbol = New System.Windows.Forms.ComboBox()
        Me.lblFormulaEntity = New System.Windows.Forms.Label()
        Me.lblPercentage = New System.Windows.Forms.Label()
        Me.lblPercentageSign = New System.Windows.Forms.Label()
        Me.numP2 = New DrateTix.FMerge_NumberBox()
        Me.lblPercentageSign2 = New System.Windows.Forms.Label()
        Me.numP3 = New DrateTix.FMerge_NumberBox()
        Me.lblEqualSign = New System.Windows.Forms.Label()
        Me.lblPercentageSign3 = New System.Windows.Forms.Label()
        Me.btnSchedule = New System.Windows.Forms.Button()
        Me.lblAdditionalSchedule = New System.Windows.Forms.Label()
        Me.pnlType = New System.Windows.Forms.Panel()
        Me.lblFormulaDescLine = New System.Windows.Forms.Label()
        Me.lblEntityFilterLine = New System.Windows.Forms.Label()
        Me.lblRelationshipFilterLine = New System.Windows.Forms.Label()
        Me.lblRelationshipFilter = New System.Windows.Forms.Label()
        Me.cboRelationship = New DrateTix.FMerge_LookUp()
        Me.lblRelationship = New System.Windows.Forms.Label()
        Me.lblProofOfNCIRptLine = New System.Windows.Forms.Label()
        Me.lblAdditionalScheduleLine = New System.Windows.Forms.Label()
        Me.lblAddFormulaLine = New System.Windows.Forms.Label()
        Me.lblFormulaLine = New System.Windows.Forms.Label()
        Me.lblResultPercentageLine = New System.Windows.Forms.Label()
        Me.chkNotApplication = New System.Windows.Forms.CheckBox()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlType.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(684, 541)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(676, 515)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(676, 515)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.chkNotApplication)
        Me.bpnlTabPage.Controls.Add(Me.lblResultPercentage)
        Me.bpnlTabPage.Controls.Add(Me.lblResultPercentageLine)
        Me.bpnlTabPage.Controls.Add(Me.lblFormulaLine)
        Me.bpnlTabPage.Controls.Add(Me.lblAddFormulaLine)
        Me.bpnlTabPage.Controls.Add(Me.lblAdditionalSchedule)
        Me.bpnlTabPage.Controls.Add(Me.lblAdditionalScheduleLine)
        Me.bpnlTabPage.Controls.Add(Me.lblProofOfNCIRptLine)
        Me.bpnlTabPage.Controls.Add(Me.cboRelationship)
        Me.bpnlTabPage.Controls.Add(Me.lblRelationship)
        Me.bpnlTabPage.Controls.Add(Me.lblRelationshipFilterLine)
        Me.bpnlTabPage.Controls.Add(Me.lblRelationshipFilter)
        Me.bpnlTabPage.Controls.Add(Me.pnlType)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityFilterLine)
        Me.bpnlTabPage.Controls.Add(Me.lblFormulaDescLine)
        Me.bpnlTabPage.Controls.Add(Me.rbtnHide)
        Me.bpnlTabPage.Controls.Add(Me.rbtnShowEntity)
        Me.bpnlTabPage.Controls.Add(Me.rbtnShowGroup)
        Me.bpnlTabPage.Controls.Add(Me.btnSchedule)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageSign3)
        Me.bpnlTabPage.Controls.Add(Me.lblEqualSign)
        Me.bpnlTabPage.Controls.Add(Me.numP3)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageSign2)
        Me.bpnlTabPage.Controls.Add(Me.numP2)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentageSign)
        Me.bpnlTabPage.Controls.Add(Me.lblPercentage)
        Me.bpnlTabPage.Controls.Add(Me.cboSymbol)
        Me.bpnlTabPage.Controls.Add(Me.numP1)
        Me.bpnlTabPage.Controls.Add(Me.chkDirectDisplayPercentage)
        Me.bpnlTabPage.Controls.Add(Me.chkDirectDisplayGroup)
        Me.bpnlTabPage.Controls.Add(Me.chkDirectDisplay)
        Me.bpnlTabPage.Controls.Add(Me.lblProofOfNCIRpt)
        Me.bpnlTabPage.Controls.Add(Me.RtxtResult)
        Me.bpnlTabPage.Controls.Add(Me.RtxtFormula)
        Me.bpnlTabPage.Controls.Add(Me.lblFormulaDesc)
        Me.bpnlTabPage.Controls.Add(Me.txtDescription)
        Me.bpnlTabPage.Controls.Add(Me.lblDescription)
        Me.bpnlTabPage.Controls.Add(Me.btnAddSec)
        Me.bpnlTabPage.Controls.Add(Me.cboInvCo)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblFormula)
        Me.bpnlTabPage.Controls.Add(Me.cboS1)
        Me.bpnlTabPage.Controls.Add(Me.cboEntityBetween)
        Me.bpnlTabPage.Controls.Add(Me.btnAdd)
        Me.bpnlTabPage.Controls.Add(Me.lblFormulaEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblAddFormula)
        Me.bpnlTabPage.Controls.Add(Me.lblSymbol)
        Me.bpnlTabPage.Controls.Add(Me.lblInvestingCo)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntityFilter)
        Me.bpnlTabPage.Size = New System.Drawing.Size(670, 509)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityFilter, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblInvestingCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSymbol, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAddFormula, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFormulaEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnAdd, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntityBetween, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboS1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFormula, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboInvCo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnAddSec, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDescription, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFormulaDesc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.RtxtFormula, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.RtxtResult, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblProofOfNCIRpt, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDirectDisplay, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDirectDisplayGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDirectDisplayPercentage, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numP1, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboSymbol, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentage, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numP2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageSign2, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.numP3, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEqualSign, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPercentageSign3, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnSchedule, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnShowGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnShowEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.rbtnHide, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFormulaDescLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntityFilterLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlType, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRelationshipFilter, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRelationshipFilterLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRelationship, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboRelationship, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblProofOfNCIRptLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAdditionalScheduleLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAdditionalSchedule, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblAddFormulaLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFormulaLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblResultPercentageLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblResultPercentage, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkNotApplication, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowGenerateButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(670, 25)
        Me.tlbBsForm.TabIndex = 51
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(684, 541)
        '
        'dgvSummary
        '
        Me.dgvSummary.AddFormDescription = "new Shareholding Percentage Formula"
        Me.dgvSummary.DGVTitle = "Shareholding Percentage Formula"
        Me.dgvSummary.Size = New System.Drawing.Size(670, 509)
        '
        'rbtnShowGroup
        '
        Me.rbtnShowGroup.AutoSize = True
        Me.rbtnShowGroup.Location = New System.Drawing.Point(64, 208)
        Me.rbtnShowGroup.Name = "rbtnShowGroup"
        Me.rbtnShowGroup.Size = New System.Drawing.Size(104, 17)
        Me.rbtnShowGroup.TabIndex = 19
        Me.rbtnShowGroup.Tag = "ShowGroup"
        Me.rbtnShowGroup.Text = "Shown as Group"
        Me.rbtnShowGroup.UseVisualStyleBackColor = True
        '
        'rbtnShowEntity
        '
        Me.rbtnShowEntity.AutoSize = True
        Me.rbtnShowEntity.Checked = True
        Me.rbtnShowEntity.Location = New System.Drawing.Point(186, 208)
        Me.rbtnShowEntity.Name = "rbtnShowEntity"
        Me.rbtnShowEntity.Size = New System.Drawing.Size(101, 17)
        Me.rbtnShowEntity.TabIndex = 20
        Me.rbtnShowEntity.TabStop = True
        Me.rbtnShowEntity.Tag = "ShowEntity"
        Me.rbtnShowEntity.Text = "Shown as Entity"
        Me.rbtnShowEntity.UseVisualStyleBackColor = True
        '
        'rbtnHide
        '
        Me.rbtnHide.AutoSize = True
        Me.rbtnHide.Location = New System.Drawing.Point(296, 208)
        Me.rbtnHide.Name = "rbtnHide"
        Me.rbtnHide.Size = New System.Drawing.Size(47, 17)
        Me.rbtnHide.TabIndex = 21
        Me.rbtnHide.Tag = "Hide"
        Me.rbtnHide.Text = "Hide"
        Me.rbtnHide.UseVisualStyleBackColor = True
        '
        'lblEntityFilter
        '
        Me.lblEntityFilter.AutoSize = True
        Me.lblEntityFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblEntityFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblEntityFilter.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblEntityFilter.Location = New System.Drawing.Point(34, 76)
        Me.lblEntityFilter.Name = "lblEntityFilter"
        Me.lblEntityFilter.Size = New System.Drawing.Size(174, 15)
        Me.lblEntityFilter.TabIndex = 6
        Me.lblEntityFilter.Text = "Entity / Investing Company"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(61, 100)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 8
        Me.lblEntity.Text = "Entity"
        '
        'lblInvestingCo
        '
        Me.lblInvestingCo.AutoSize = True
        Me.lblInvestingCo.Location = New System.Drawing.Point(61, 121)
        Me.lblInvestingCo.Name = "lblInvestingCo"
        Me.lblInvestingCo.Size = New System.Drawing.Size(97, 13)
        Me.lblInvestingCo.TabIndex = 10
        Me.lblInvestingCo.Text = "Investing Company"
        '
        'lblAddFormula
        '
        Me.lblAddFormula.AutoSize = True
        Me.lblAddFormula.BackColor = System.Drawing.Color.Transparent
        Me.lblAddFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAddFormula.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAddFormula.Location = New System.Drawing.Point(34, 278)
        Me.lblAddFormula.Name = "lblAddFormula"
        Me.lblAddFormula.Size = New System.Drawing.Size(88, 15)
        Me.lblAddFormula.TabIndex = 28
        Me.lblAddFormula.Text = "Add Formula"
        '
        'lblSymbol
        '
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Location = New System.Drawing.Point(61, 302)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(41, 13)
        Me.lblSymbol.TabIndex = 30
        Me.lblSymbol.Text = "Symbol"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(485, 295)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 32
        Me.btnAdd.Text = "Insert"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'cboEntityBetween
        '
        Me.cboEntityBetween.AddFormDescription = Nothing
        Me.cboEntityBetween.AddFormName = Nothing
        Me.cboEntityBetween.AllowTextValidating = True
        Me.cboEntityBetween.assemblyName = Nothing
        Me.cboEntityBetween.BackColor = System.Drawing.Color.Transparent
        Me.cboEntityBetween.ConnectionString = Nothing
        Me.cboEntityBetween.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntityBetween.DecimalPoint = 0
        Me.cboEntityBetween.IncludeField = Nothing
        Me.cboEntityBetween.IncludeID = False
        Me.cboEntityBetween.Location = New System.Drawing.Point(176, 321)
        Me.cboEntityBetween.LookupDataBinding = Nothing
        Me.cboEntityBetween.MaxLength = Nothing
        Me.cboEntityBetween.Name = "cboEntityBetween"
        Me.cboEntityBetween.OrderBy = Nothing
        Me.cboEntityBetween.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntityBetween.ReturnValue = Nothing
        Me.cboEntityBetween.RowsPerPage = 0
        Me.cboEntityBetween.SetQuerry = Nothing
        Me.cboEntityBetween.Size = New System.Drawing.Size(290, 21)
        Me.cboEntityBetween.StarRankingField = Nothing
        Me.cboEntityBetween.TabIndex = 34
        Me.cboEntityBetween.WhereClause = Nothing
        '
        'cboS1
        '
        Me.cboS1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboS1.FormattingEnabled = True
        Me.cboS1.Items.AddRange(New Object() {"", "(", ")", "+", "-", "*", "/"})
        Me.cboS1.Location = New System.Drawing.Point(176, 297)
        Me.cboS1.Name = "cboS1"
        Me.cboS1.Size = New System.Drawing.Size(290, 21)
        Me.cboS1.TabIndex = 31
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.BackColor = System.Drawing.Color.Transparent
        Me.lblFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFormula.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFormula.Location = New System.Drawing.Point(34, 345)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(60, 15)
        Me.lblFormula.TabIndex = 36
        Me.lblFormula.Text = "Formula"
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
        Me.cboEntity.Location = New System.Drawing.Point(176, 94)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(290, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 9
        Me.cboEntity.WhereClause = Nothing
        '
        'cboInvCo
        '
        Me.cboInvCo.AddFormDescription = Nothing
        Me.cboInvCo.AddFormName = Nothing
        Me.cboInvCo.AllowTextValidating = True
        Me.cboInvCo.assemblyName = Nothing
        Me.cboInvCo.BackColor = System.Drawing.Color.Transparent
        Me.cboInvCo.ConnectionString = Nothing
        Me.cboInvCo.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboInvCo.DecimalPoint = 0
        Me.cboInvCo.IncludeField = Nothing
        Me.cboInvCo.IncludeID = False
        Me.cboInvCo.Location = New System.Drawing.Point(176, 119)
        Me.cboInvCo.LookupDataBinding = Nothing
        Me.cboInvCo.MaxLength = Nothing
        Me.cboInvCo.Name = "cboInvCo"
        Me.cboInvCo.OrderBy = Nothing
        Me.cboInvCo.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboInvCo.ReturnValue = Nothing
        Me.cboInvCo.RowsPerPage = 0
        Me.cboInvCo.SetQuerry = Nothing
        Me.cboInvCo.Size = New System.Drawing.Size(290, 21)
        Me.cboInvCo.StarRankingField = Nothing
        Me.cboInvCo.TabIndex = 11
        Me.cboInvCo.WhereClause = Nothing
        '
        'btnAddSec
        '
        Me.btnAddSec.Location = New System.Drawing.Point(485, 320)
        Me.btnAddSec.Name = "btnAddSec"
        Me.btnAddSec.Size = New System.Drawing.Size(75, 23)
        Me.btnAddSec.TabIndex = 35
        Me.btnAddSec.Text = "Insert"
        Me.btnAddSec.UseVisualStyleBackColor = True
        '
        'lblResultPercentage
        '
        Me.lblResultPercentage.AutoSize = True
        Me.lblResultPercentage.BackColor = System.Drawing.Color.Transparent
        Me.lblResultPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblResultPercentage.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblResultPercentage.Location = New System.Drawing.Point(34, 423)
        Me.lblResultPercentage.Name = "lblResultPercentage"
        Me.lblResultPercentage.Size = New System.Drawing.Size(80, 15)
        Me.lblResultPercentage.TabIndex = 39
        Me.lblResultPercentage.Text = "Result In %"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(61, 58)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(60, 13)
        Me.lblDescription.TabIndex = 4
        Me.lblDescription.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDescription.Location = New System.Drawing.Point(176, 52)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(290, 20)
        Me.txtDescription.TabIndex = 5
        '
        'lblFormulaDesc
        '
        Me.lblFormulaDesc.AutoSize = True
        Me.lblFormulaDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblFormulaDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblFormulaDesc.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFormulaDesc.Location = New System.Drawing.Point(34, 32)
        Me.lblFormulaDesc.Name = "lblFormulaDesc"
        Me.lblFormulaDesc.Size = New System.Drawing.Size(137, 15)
        Me.lblFormulaDesc.TabIndex = 1
        Me.lblFormulaDesc.Text = "Formula Description"
        '
        'RtxtFormula
        '
        Me.RtxtFormula.Location = New System.Drawing.Point(45, 364)
        Me.RtxtFormula.Name = "RtxtFormula"
        Me.RtxtFormula.Size = New System.Drawing.Size(564, 55)
        Me.RtxtFormula.TabIndex = 38
        Me.RtxtFormula.Text = ""
        '
        'RtxtResult
        '
        Me.RtxtResult.BackColor = System.Drawing.Color.Gainsboro
        Me.RtxtResult.Enabled = False
        Me.RtxtResult.Location = New System.Drawing.Point(45, 441)
        Me.RtxtResult.Name = "RtxtResult"
        Me.RtxtResult.ReadOnly = True
        Me.RtxtResult.Size = New System.Drawing.Size(564, 35)
        Me.RtxtResult.TabIndex = 41
        Me.RtxtResult.Text = ""
        '
        'lblProofOfNCIRpt
        '
        Me.lblProofOfNCIRpt.AutoSize = True
        Me.lblProofOfNCIRpt.BackColor = System.Drawing.Color.Transparent
        Me.lblProofOfNCIRpt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblProofOfNCIRpt.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblProofOfNCIRpt.Location = New System.Drawing.Point(34, 188)
        Me.lblProofOfNCIRpt.Name = "lblProofOfNCIRpt"
        Me.lblProofOfNCIRpt.Size = New System.Drawing.Size(231, 15)
        Me.lblProofOfNCIRpt.TabIndex = 17
        Me.lblProofOfNCIRpt.Text = "Proof of NCI / Associate / JV Report"
        '
        'chkDirectDisplay
        '
        Me.chkDirectDisplay.AutoSize = True
        Me.chkDirectDisplay.Location = New System.Drawing.Point(382, 209)
        Me.chkDirectDisplay.Name = "chkDirectDisplay"
        Me.chkDirectDisplay.Size = New System.Drawing.Size(106, 17)
        Me.chkDirectDisplay.TabIndex = 22
        Me.chkDirectDisplay.Text = "All Direct Interest"
        Me.chkDirectDisplay.UseVisualStyleBackColor = True
        Me.chkDirectDisplay.Visible = False
        '
        'chkDirectDisplayGroup
        '
        Me.chkDirectDisplayGroup.AutoSize = True
        Me.chkDirectDisplayGroup.Location = New System.Drawing.Point(397, 209)
        Me.chkDirectDisplayGroup.Name = "chkDirectDisplayGroup"
        Me.chkDirectDisplayGroup.Size = New System.Drawing.Size(139, 17)
        Me.chkDirectDisplayGroup.TabIndex = 23
        Me.chkDirectDisplayGroup.Text = "Direct Interest As Group"
        Me.chkDirectDisplayGroup.UseVisualStyleBackColor = True
        Me.chkDirectDisplayGroup.Visible = False
        '
        'chkDirectDisplayPercentage
        '
        Me.chkDirectDisplayPercentage.AutoSize = True
        Me.chkDirectDisplayPercentage.Location = New System.Drawing.Point(412, 209)
        Me.chkDirectDisplayPercentage.Name = "chkDirectDisplayPercentage"
        Me.chkDirectDisplayPercentage.Size = New System.Drawing.Size(165, 17)
        Me.chkDirectDisplayPercentage.TabIndex = 24
        Me.chkDirectDisplayPercentage.Text = "Include Negative Percentage"
        Me.chkDirectDisplayPercentage.UseVisualStyleBackColor = True
        Me.chkDirectDisplayPercentage.Visible = False
        '
        'rbtnIndirect
        '
        Me.rbtnIndirect.AutoSize = True
        Me.rbtnIndirect.Checked = True
        Me.rbtnIndirect.Location = New System.Drawing.Point(4, 2)
        Me.rbtnIndirect.Name = "rbtnIndirect"
        Me.rbtnIndirect.Size = New System.Drawing.Size(98, 17)
        Me.rbtnIndirect.TabIndex = 1
        Me.rbtnIndirect.TabStop = True
        Me.rbtnIndirect.Tag = "Indirect"
        Me.rbtnIndirect.Text = "Indirect Interest"
        Me.rbtnIndirect.UseVisualStyleBackColor = True
        '
        'rbtnEffective
        '
        Me.rbtnEffective.AutoSize = True
        Me.rbtnEffective.Location = New System.Drawing.Point(106, 2)
        Me.rbtnEffective.Name = "rbtnEffective"
        Me.rbtnEffective.Size = New System.Drawing.Size(105, 17)
        Me.rbtnEffective.TabIndex = 2
        Me.rbtnEffective.Tag = "Effective"
        Me.rbtnEffective.Text = "Effective Interest"
        Me.rbtnEffective.UseVisualStyleBackColor = True
        '
        'rbtnDirect
        '
        Me.rbtnDirect.AutoSize = True
        Me.rbtnDirect.Location = New System.Drawing.Point(210, 1)
        Me.rbtnDirect.Name = "rbtnDirect"
        Me.rbtnDirect.Size = New System.Drawing.Size(91, 17)
        Me.rbtnDirect.TabIndex = 3
        Me.rbtnDirect.Tag = "Direct"
        Me.rbtnDirect.Text = "Direct Interest"
        Me.rbtnDirect.UseVisualStyleBackColor = True
        '
        'numP1
        '
        Me.numP1.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.Yes
        Me.numP1.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numP1.DecimalPoint = 12
        Me.numP1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numP1.Location = New System.Drawing.Point(106, 480)
        Me.numP1.Name = "numP1"
        Me.numP1.Size = New System.Drawing.Size(125, 21)
        Me.numP1.TabIndex = 43
        Me.numP1.Text = "100.000000000000"
        Me.numP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboSymbol
        '
        Me.cboSymbol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSymbol.FormattingEnabled = True
        Me.cboSymbol.Items.AddRange(New Object() {"-", "+"})
        Me.cboSymbol.Location = New System.Drawing.Point(251, 480)
        Me.cboSymbol.Name = "cboSymbol"
        Me.cboSymbol.Size = New System.Drawing.Size(56, 21)
        Me.cboSymbol.TabIndex = 45
        '
        'lblFormulaEntity
        '
        Me.lblFormulaEntity.AutoSize = True
        Me.lblFormulaEntity.Location = New System.Drawing.Point(61, 324)
        Me.lblFormulaEntity.Name = "lblFormulaEntity"
        Me.lblFormulaEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblFormulaEntity.TabIndex = 33
        Me.lblFormulaEntity.Text = "Entity"
        '
        'lblPercentage
        '
        Me.lblPercentage.AutoSize = True
        Me.lblPercentage.Location = New System.Drawing.Point(43, 484)
        Me.lblPercentage.Name = "lblPercentage"
        Me.lblPercentage.Size = New System.Drawing.Size(62, 13)
        Me.lblPercentage.TabIndex = 42
        Me.lblPercentage.Text = "Percentage"
        '
        'lblPercentageSign
        '
        Me.lblPercentageSign.AutoSize = True
        Me.lblPercentageSign.Location = New System.Drawing.Point(233, 485)
        Me.lblPercentageSign.Name = "lblPercentageSign"
        Me.lblPercentageSign.Size = New System.Drawing.Size(15, 13)
        Me.lblPercentageSign.TabIndex = 44
        Me.lblPercentageSign.Text = "%"
        '
        'numP2
        '
        Me.numP2.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numP2.BackColor = System.Drawing.Color.Gainsboro
        Me.numP2.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numP2.DecimalPoint = 12
        Me.numP2.Enabled = False
        Me.numP2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numP2.Location = New System.Drawing.Point(311, 480)
        Me.numP2.Name = "numP2"
        Me.numP2.ReadOnly = True
        Me.numP2.Size = New System.Drawing.Size(125, 21)
        Me.numP2.TabIndex = 46
        Me.numP2.Text = "0.000000000000"
        Me.numP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPercentageSign2
        '
        Me.lblPercentageSign2.AutoSize = True
        Me.lblPercentageSign2.Location = New System.Drawing.Point(436, 485)
        Me.lblPercentageSign2.Name = "lblPercentageSign2"
        Me.lblPercentageSign2.Size = New System.Drawing.Size(15, 13)
        Me.lblPercentageSign2.TabIndex = 47
        Me.lblPercentageSign2.Text = "%"
        '
        'numP3
        '
        Me.numP3.AllowNegative = DrateTix.FMerge_NumberBox.intNegative.No
        Me.numP3.BackColor = System.Drawing.Color.Gainsboro
        Me.numP3.DataType = DrateTix.FMerge_NumberBox.intDataType.Decimal
        Me.numP3.DecimalPoint = 12
        Me.numP3.Enabled = False
        Me.numP3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numP3.Location = New System.Drawing.Point(468, 480)
        Me.numP3.Name = "numP3"
        Me.numP3.ReadOnly = True
        Me.numP3.Size = New System.Drawing.Size(125, 21)
        Me.numP3.TabIndex = 49
        Me.numP3.Text = "0.000000000000"
        Me.numP3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEqualSign
        '
        Me.lblEqualSign.AutoSize = True
        Me.lblEqualSign.Location = New System.Drawing.Point(452, 485)
        Me.lblEqualSign.Name = "lblEqualSign"
        Me.lblEqualSign.Size = New System.Drawing.Size(13, 13)
        Me.lblEqualSign.TabIndex = 48
        Me.lblEqualSign.Text = "="
        '
        'lblPercentageSign3
        '
        Me.lblPercentageSign3.AutoSize = True
        Me.lblPercentageSign3.Location = New System.Drawing.Point(594, 485)
        Me.lblPercentageSign3.Name = "lblPercentageSign3"
        Me.lblPercentageSign3.Size = New System.Drawing.Size(15, 13)
        Me.lblPercentageSign3.TabIndex = 50
        Me.lblPercentageSign3.Text = "%"
        '
        'btnSchedule
        '
        Me.btnSchedule.Location = New System.Drawing.Point(62, 251)
        Me.btnSchedule.Name = "btnSchedule"
        Me.btnSchedule.Size = New System.Drawing.Size(210, 23)
        Me.btnSchedule.TabIndex = 27
        Me.btnSchedule.Text = "NCI / Associates / JV Schedule"
        Me.btnSchedule.UseVisualStyleBackColor = True
        '
        'lblAdditionalSchedule
        '
        Me.lblAdditionalSchedule.AutoSize = True
        Me.lblAdditionalSchedule.BackColor = System.Drawing.Color.Transparent
        Me.lblAdditionalSchedule.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblAdditionalSchedule.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblAdditionalSchedule.Location = New System.Drawing.Point(34, 230)
        Me.lblAdditionalSchedule.Name = "lblAdditionalSchedule"
        Me.lblAdditionalSchedule.Size = New System.Drawing.Size(387, 15)
        Me.lblAdditionalSchedule.TabIndex = 25
        Me.lblAdditionalSchedule.Text = "Schedule for Additional Information on NCI / Associates / JV"
        '
        'pnlType
        '
        Me.pnlType.Controls.Add(Me.rbtnDirect)
        Me.pnlType.Controls.Add(Me.rbtnEffective)
        Me.pnlType.Controls.Add(Me.rbtnIndirect)
        Me.pnlType.Location = New System.Drawing.Point(323, 31)
        Me.pnlType.Name = "pnlType"
        Me.pnlType.Size = New System.Drawing.Size(302, 18)
        Me.pnlType.TabIndex = 3
        Me.pnlType.Visible = False
        '
        'lblFormulaDescLine
        '
        Me.lblFormulaDescLine.AutoSize = True
        Me.lblFormulaDescLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFormulaDescLine.Location = New System.Drawing.Point(177, 34)
        Me.lblFormulaDescLine.Name = "lblFormulaDescLine"
        Me.lblFormulaDescLine.Size = New System.Drawing.Size(463, 13)
        Me.lblFormulaDescLine.TabIndex = 2
        Me.lblFormulaDescLine.Text = "____________________________________________________________________________"
        '
        'lblEntityFilterLine
        '
        Me.lblEntityFilterLine.AutoSize = True
        Me.lblEntityFilterLine.ForeColor = System.Drawing.Color.Gray
        Me.lblEntityFilterLine.Location = New System.Drawing.Point(215, 76)
        Me.lblEntityFilterLine.Name = "lblEntityFilterLine"
        Me.lblEntityFilterLine.Size = New System.Drawing.Size(427, 13)
        Me.lblEntityFilterLine.TabIndex = 7
        Me.lblEntityFilterLine.Text = "______________________________________________________________________"
        '
        'lblRelationshipFilterLine
        '
        Me.lblRelationshipFilterLine.AutoSize = True
        Me.lblRelationshipFilterLine.ForeColor = System.Drawing.Color.Gray
        Me.lblRelationshipFilterLine.Location = New System.Drawing.Point(126, 143)
        Me.lblRelationshipFilterLine.Name = "lblRelationshipFilterLine"
        Me.lblRelationshipFilterLine.Size = New System.Drawing.Size(511, 13)
        Me.lblRelationshipFilterLine.TabIndex = 13
        Me.lblRelationshipFilterLine.Text = "____________________________________________________________________________________"
        '
        'lblRelationshipFilter
        '
        Me.lblRelationshipFilter.AutoSize = True
        Me.lblRelationshipFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblRelationshipFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblRelationshipFilter.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRelationshipFilter.Location = New System.Drawing.Point(34, 143)
        Me.lblRelationshipFilter.Name = "lblRelationshipFilter"
        Me.lblRelationshipFilter.Size = New System.Drawing.Size(88, 15)
        Me.lblRelationshipFilter.TabIndex = 12
        Me.lblRelationshipFilter.Text = "Relationship"
        '
        'cboRelationship
        '
        Me.cboRelationship.AddFormDescription = Nothing
        Me.cboRelationship.AddFormName = Nothing
        Me.cboRelationship.AllowTextValidating = True
        Me.cboRelationship.assemblyName = Nothing
        Me.cboRelationship.BackColor = System.Drawing.Color.Transparent
        Me.cboRelationship.ConnectionString = Nothing
        Me.cboRelationship.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboRelationship.DecimalPoint = 0
        Me.cboRelationship.IncludeField = Nothing
        Me.cboRelationship.IncludeID = False
        Me.cboRelationship.Location = New System.Drawing.Point(176, 161)
        Me.cboRelationship.LookupDataBinding = Nothing
        Me.cboRelationship.MaxLength = Nothing
        Me.cboRelationship.Name = "cboRelationship"
        Me.cboRelationship.OrderBy = Nothing
        Me.cboRelationship.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboRelationship.ReturnValue = Nothing
        Me.cboRelationship.RowsPerPage = 0
        Me.cboRelationship.SetQuerry = Nothing
        Me.cboRelationship.Size = New System.Drawing.Size(290, 21)
        Me.cboRelationship.StarRankingField = Nothing
        Me.cboRelationship.TabIndex = 15
        Me.cboRelationship.WhereClause = Nothing
        '
        'lblRelationship
        '
        Me.lblRelationship.AutoSize = True
        Me.lblRelationship.Location = New System.Drawing.Point(61, 167)
        Me.lblRelationship.Name = "lblRelationship"
        Me.lblRelationship.Size = New System.Drawing.Size(65, 13)
        Me.lblRelationship.TabIndex = 14
        Me.lblRelationship.Text = "Relationship"
        '
        'lblProofOfNCIRptLine
        '
        Me.lblProofOfNCIRptLine.AutoSize = True
        Me.lblProofOfNCIRptLine.ForeColor = System.Drawing.Color.Gray
        Me.lblProofOfNCIRptLine.Location = New System.Drawing.Point(270, 188)
        Me.lblProofOfNCIRptLine.Name = "lblProofOfNCIRptLine"
        Me.lblProofOfNCIRptLine.Size = New System.Drawing.Size(367, 13)
        Me.lblProofOfNCIRptLine.TabIndex = 18
        Me.lblProofOfNCIRptLine.Text = "____________________________________________________________"
        '
        'lblAdditionalScheduleLine
        '
        Me.lblAdditionalScheduleLine.AutoSize = True
        Me.lblAdditionalScheduleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblAdditionalScheduleLine.Location = New System.Drawing.Point(426, 230)
        Me.lblAdditionalScheduleLine.Name = "lblAdditionalScheduleLine"
        Me.lblAdditionalScheduleLine.Size = New System.Drawing.Size(208, 13)
        Me.lblAdditionalScheduleLine.TabIndex = 26
        Me.lblAdditionalScheduleLine.Text = "__________-_______________________"
        '
        'lblAddFormulaLine
        '
        Me.lblAddFormulaLine.AutoSize = True
        Me.lblAddFormulaLine.ForeColor = System.Drawing.Color.Gray
        Me.lblAddFormulaLine.Location = New System.Drawing.Point(125, 277)
        Me.lblAddFormulaLine.Name = "lblAddFormulaLine"
        Me.lblAddFormulaLine.Size = New System.Drawing.Size(511, 13)
        Me.lblAddFormulaLine.TabIndex = 29
        Me.lblAddFormulaLine.Text = "____________________________________________________________________________________"
        '
        'lblFormulaLine
        '
        Me.lblFormulaLine.AutoSize = True
        Me.lblFormulaLine.ForeColor = System.Drawing.Color.Gray
        Me.lblFormulaLine.Location = New System.Drawing.Point(97, 345)
        Me.lblFormulaLine.Name = "lblFormulaLine"
        Me.lblFormulaLine.Size = New System.Drawing.Size(535, 13)
        Me.lblFormulaLine.TabIndex = 37
        Me.lblFormulaLine.Text = "________________________________________________________________________________________"
        '
        'lblResultPercentageLine
        '
        Me.lblResultPercentageLine.AutoSize = True
        Me.lblResultPercentageLine.ForeColor = System.Drawing.Color.Gray
        Me.lblResultPercentageLine.Location = New System.Drawing.Point(97, 425)
        Me.lblResultPercentageLine.Name = "lblResultPercentageLine"
        Me.lblResultPercentageLine.Size = New System.Drawing.Size(535, 13)
        Me.lblResultPercentageLine.TabIndex = 40
        Me.lblResultPercentageLine.Text = "________________________________________________________________________________________"
        '
        'chkNotApplication
        '
        Me.chkNotApplication.AutoSize = True
        Me.chkNotApplication.Location = New System.Drawing.Point(485, 164)
        Me.chkNotApplication.Name = "chkNotApplication"
        Me.chkNotApplication.Size = New System.Drawing.Size(137, 17)
        Me.chkNotApplication.TabIndex = 16
        Me.chkNotApplication.Text = "Tick For Not Applicable"
        Me.chkNotApplication.UseVisualStyleBackColor = True
        '
        'M_ShareOfPecentageFormula
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 541)
        Me.Name = "M_ShareOfPecentageFormula"
        Me.Text = "Shareholding Percentage Formula"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.pnlType.ResumeLayout(False)
        Me.pnlType.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEntityFilter As System.Windows.Forms.Label
    Friend WithEvents lblInvestingCo As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents lblAddFormula As System.Windows.Forms.Label
    Friend WithEvents cboS1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboEntityBetween As DrateTix.FMerge_LookUp
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents cboInvCo As DrateTix.FMerge_LookUp
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblResultPercentage As System.Windows.Forms.Label
    Friend WithEvents btnAddSec As System.Windows.Forms.Button
    Friend WithEvents lblFormulaDesc As System.Windows.Forms.Label
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents RtxtResult As System.Windows.Forms.RichTextBox
    Friend WithEvents RtxtFormula As System.Windows.Forms.RichTextBox
    Friend WithEvents lblProofOfNCIRpt As System.Windows.Forms.Label
    Friend WithEvents chkDirectDisplayPercentage As System.Windows.Forms.CheckBox
    Friend WithEvents chkDirectDisplayGroup As System.Windows.Forms.CheckBox
    Friend WithEvents chkDirectDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents rbtnEffective As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnIndirect As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnDirect As System.Windows.Forms.RadioButton
    Friend WithEvents cboSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents numP1 As DrateTix.FMerge_NumberBox
    Friend WithEvents numP2 As DrateTix.FMerge_NumberBox
    Friend WithEvents lblPercentageSign As System.Windows.Forms.Label
    Friend WithEvents lblPercentage As System.Windows.Forms.Label
    Friend WithEvents lblFormulaEntity As System.Windows.Forms.Label
    Friend WithEvents lblPercentageSign2 As System.Windows.Forms.Label
    Friend WithEvents lblPercentageSign3 As System.Windows.Forms.Label
    Friend WithEvents lblEqualSign As System.Windows.Forms.Label
    Friend WithEvents numP3 As DrateTix.FMerge_NumberBox
    Friend WithEvents lblAdditionalSchedule As System.Windows.Forms.Label
    Friend WithEvents btnSchedule As System.Windows.Forms.Button
    Friend WithEvents rbtnHide As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnShowEntity As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnShowGroup As System.Windows.Forms.RadioButton
    Friend WithEvents pnlType As System.Windows.Forms.Panel
    Friend WithEvents lblFormulaDescLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityFilterLine As System.Windows.Forms.Label
    Friend WithEvents lblRelationshipFilterLine As System.Windows.Forms.Label
    Friend WithEvents lblRelationshipFilter As System.Windows.Forms.Label
    Friend WithEvents cboRelationship As DrateTix.FMerge_LookUp
    Friend WithEvents lblRelationship As System.Windows.Forms.Label
    Friend WithEvents lblProofOfNCIRptLine As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalScheduleLine As System.Windows.Forms.Label
    Friend WithEvents lblAddFormulaLine As System.Windows.Forms.Label
    Friend WithEvents lblFormulaLine As System.Windows.Forms.Label
    Friend WithEvents lblResultPercentageLine As System.Windows.Forms.Label
    Friend WithEvents chkNotApplication As System.Windows.Forms.CheckBox
End Class
