<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class W_Batch_CashFlow_Simulation
    Inherits DrateTix.bsForm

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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnlHeaderInfo = New System.Windows.Forms.Panel
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.chkExcludeErrorTrackingWS = New System.Windows.Forms.CheckBox
        Me.cboLevel = New DrateTix.FMerge_LookUp
        Me.lblLevel = New System.Windows.Forms.Label
        Me.cboMethod = New DrateTix.FMerge_LookUp
        Me.lblMethod = New System.Windows.Forms.Label
        Me.chkHideSubEntityNoData = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF6 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF3 = New System.Windows.Forms.CheckBox
        Me.chkHideVariance = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF9 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF8 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF7 = New System.Windows.Forms.CheckBox
        Me.chkExcludeAll = New System.Windows.Forms.CheckBox
        Me.lblTranxExcludeText = New System.Windows.Forms.Label
        Me.lblSelectLine2 = New System.Windows.Forms.Label
        Me.chkIntercoCF5 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF4 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF2 = New System.Windows.Forms.CheckBox
        Me.chkIntercoCF1 = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtImportLocation = New DrateTix.FMerge_TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkShowAll = New System.Windows.Forms.CheckBox
        Me.lblDetailLine = New System.Windows.Forms.Label
        Me.lblBatchDesc = New System.Windows.Forms.Label
        Me.cboBatch = New DrateTix.FMerge_LookUp
        Me.lblDetails = New System.Windows.Forms.Label
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.cboPeriod = New DrateTix.FMerge_LookUp
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.cboEntity = New DrateTix.FMerge_LookUp
        Me.lblEntity = New System.Windows.Forms.Label
        Me.btnSetDefaultDir = New System.Windows.Forms.Button
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.pnlHeaderInfo.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(1014, 582)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(976, 556)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(1006, 556)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.dgvDetails)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.pnlHeaderInfo)
        Me.bpnlTabPage.Size = New System.Drawing.Size(1000, 550)
        Me.bpnlTabPage.TabIndex = 19
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.pnlHeaderInfo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dgvDetails, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(1000, 25)
        Me.tlbBsForm.TabIndex = 3
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(1014, 582)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(970, 550)
        '
        'pnlHeaderInfo
        '
        Me.pnlHeaderInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlHeaderInfo.Controls.Add(Me.btnSetDefaultDir)
        Me.pnlHeaderInfo.Controls.Add(Me.ChkAll)
        Me.pnlHeaderInfo.Controls.Add(Me.chkExcludeErrorTrackingWS)
        Me.pnlHeaderInfo.Controls.Add(Me.cboLevel)
        Me.pnlHeaderInfo.Controls.Add(Me.lblLevel)
        Me.pnlHeaderInfo.Controls.Add(Me.cboMethod)
        Me.pnlHeaderInfo.Controls.Add(Me.lblMethod)
        Me.pnlHeaderInfo.Controls.Add(Me.chkHideSubEntityNoData)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIntercoCF6)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIntercoCF3)
        Me.pnlHeaderInfo.Controls.Add(Me.chkHideVariance)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIntercoCF9)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIntercoCF8)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIntercoCF7)
        Me.pnlHeaderInfo.Controls.Add(Me.chkExcludeAll)
        Me.pnlHeaderInfo.Controls.Add(Me.lblTranxExcludeText)
        Me.pnlHeaderInfo.Controls.Add(Me.lblSelectLine2)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIntercoCF5)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIntercoCF4)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIntercoCF2)
        Me.pnlHeaderInfo.Controls.Add(Me.chkIntercoCF1)
        Me.pnlHeaderInfo.Controls.Add(Me.btnBrowse)
        Me.pnlHeaderInfo.Controls.Add(Me.txtImportLocation)
        Me.pnlHeaderInfo.Controls.Add(Me.Label4)
        Me.pnlHeaderInfo.Controls.Add(Me.chkShowAll)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetailLine)
        Me.pnlHeaderInfo.Controls.Add(Me.lblBatchDesc)
        Me.pnlHeaderInfo.Controls.Add(Me.cboBatch)
        Me.pnlHeaderInfo.Controls.Add(Me.lblDetails)
        Me.pnlHeaderInfo.Controls.Add(Me.lblPeriod)
        Me.pnlHeaderInfo.Controls.Add(Me.cboPeriod)
        Me.pnlHeaderInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeaderInfo.Location = New System.Drawing.Point(0, 25)
        Me.pnlHeaderInfo.Name = "pnlHeaderInfo"
        Me.pnlHeaderInfo.Size = New System.Drawing.Size(1000, 183)
        Me.pnlHeaderInfo.TabIndex = 1
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(796, 153)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 30
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'chkExcludeErrorTrackingWS
        '
        Me.chkExcludeErrorTrackingWS.AutoSize = True
        Me.chkExcludeErrorTrackingWS.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeErrorTrackingWS.Location = New System.Drawing.Point(588, 139)
        Me.chkExcludeErrorTrackingWS.Name = "chkExcludeErrorTrackingWS"
        Me.chkExcludeErrorTrackingWS.Size = New System.Drawing.Size(189, 17)
        Me.chkExcludeErrorTrackingWS.TabIndex = 27
        Me.chkExcludeErrorTrackingWS.Text = "Exclude Error Tracking Worksheet"
        Me.chkExcludeErrorTrackingWS.UseVisualStyleBackColor = False
        '
        'cboLevel
        '
        Me.cboLevel.AddFormDescription = Nothing
        Me.cboLevel.AddFormName = Nothing
        Me.cboLevel.AllowTextValidating = True
        Me.cboLevel.assemblyName = Nothing
        Me.cboLevel.BackColor = System.Drawing.Color.Transparent
        Me.cboLevel.ConnectionString = Nothing
        Me.cboLevel.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboLevel.DecimalPoint = 0
        Me.cboLevel.IncludeField = Nothing
        Me.cboLevel.IncludeID = False
        Me.cboLevel.Location = New System.Drawing.Point(142, 91)
        Me.cboLevel.LookupDataBinding = Nothing
        Me.cboLevel.MaxLength = Nothing
        Me.cboLevel.Name = "cboLevel"
        Me.cboLevel.OrderBy = Nothing
        Me.cboLevel.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboLevel.ReturnValue = Nothing
        Me.cboLevel.RowsPerPage = 0
        Me.cboLevel.SetQuerry = Nothing
        Me.cboLevel.Size = New System.Drawing.Size(212, 21)
        Me.cboLevel.StarRankingField = Nothing
        Me.cboLevel.TabIndex = 10
        Me.cboLevel.WhereClause = Nothing
        '
        'lblLevel
        '
        Me.lblLevel.AutoSize = True
        Me.lblLevel.BackColor = System.Drawing.Color.Transparent
        Me.lblLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLevel.Location = New System.Drawing.Point(20, 94)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(33, 15)
        Me.lblLevel.TabIndex = 9
        Me.lblLevel.Text = "View"
        '
        'cboMethod
        '
        Me.cboMethod.AddFormDescription = Nothing
        Me.cboMethod.AddFormName = Nothing
        Me.cboMethod.AllowTextValidating = True
        Me.cboMethod.assemblyName = Nothing
        Me.cboMethod.BackColor = System.Drawing.Color.Transparent
        Me.cboMethod.ConnectionString = Nothing
        Me.cboMethod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboMethod.DecimalPoint = 0
        Me.cboMethod.IncludeField = Nothing
        Me.cboMethod.IncludeID = False
        Me.cboMethod.Location = New System.Drawing.Point(142, 117)
        Me.cboMethod.LookupDataBinding = Nothing
        Me.cboMethod.MaxLength = Nothing
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.OrderBy = Nothing
        Me.cboMethod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboMethod.ReturnValue = Nothing
        Me.cboMethod.RowsPerPage = 0
        Me.cboMethod.SetQuerry = Nothing
        Me.cboMethod.Size = New System.Drawing.Size(212, 21)
        Me.cboMethod.StarRankingField = Nothing
        Me.cboMethod.TabIndex = 12
        Me.cboMethod.WhereClause = Nothing
        '
        'lblMethod
        '
        Me.lblMethod.AutoSize = True
        Me.lblMethod.BackColor = System.Drawing.Color.Transparent
        Me.lblMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethod.Location = New System.Drawing.Point(20, 120)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(109, 15)
        Me.lblMethod.TabIndex = 11
        Me.lblMethod.Text = "Cash Flow Method"
        '
        'chkHideSubEntityNoData
        '
        Me.chkHideSubEntityNoData.AutoSize = True
        Me.chkHideSubEntityNoData.BackColor = System.Drawing.Color.Transparent
        Me.chkHideSubEntityNoData.Location = New System.Drawing.Point(588, 121)
        Me.chkHideSubEntityNoData.Name = "chkHideSubEntityNoData"
        Me.chkHideSubEntityNoData.Size = New System.Drawing.Size(300, 17)
        Me.chkHideSubEntityNoData.TabIndex = 26
        Me.chkHideSubEntityNoData.Text = "Hide Entity/Group columns (in CF Sub Category) if no data"
        Me.chkHideSubEntityNoData.UseVisualStyleBackColor = False
        '
        'chkIntercoCF6
        '
        Me.chkIntercoCF6.AutoSize = True
        Me.chkIntercoCF6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF6.Location = New System.Drawing.Point(785, 73)
        Me.chkIntercoCF6.Name = "chkIntercoCF6"
        Me.chkIntercoCF6.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF6.TabIndex = 20
        Me.chkIntercoCF6.Text = "Interco CF6"
        Me.chkIntercoCF6.UseVisualStyleBackColor = True
        '
        'chkIntercoCF3
        '
        Me.chkIntercoCF3.AutoSize = True
        Me.chkIntercoCF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF3.Location = New System.Drawing.Point(689, 73)
        Me.chkIntercoCF3.Name = "chkIntercoCF3"
        Me.chkIntercoCF3.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF3.TabIndex = 17
        Me.chkIntercoCF3.Text = "Interco CF3"
        Me.chkIntercoCF3.UseVisualStyleBackColor = True
        '
        'chkHideVariance
        '
        Me.chkHideVariance.AutoSize = True
        Me.chkHideVariance.BackColor = System.Drawing.Color.Transparent
        Me.chkHideVariance.Location = New System.Drawing.Point(588, 103)
        Me.chkHideVariance.Name = "chkHideVariance"
        Me.chkHideVariance.Size = New System.Drawing.Size(270, 17)
        Me.chkHideVariance.TabIndex = 25
        Me.chkHideVariance.Text = "Hide worksheet (CF Sub Category) with no variance"
        Me.chkHideVariance.UseVisualStyleBackColor = False
        '
        'chkIntercoCF9
        '
        Me.chkIntercoCF9.AutoSize = True
        Me.chkIntercoCF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF9.Location = New System.Drawing.Point(897, 73)
        Me.chkIntercoCF9.Name = "chkIntercoCF9"
        Me.chkIntercoCF9.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF9.TabIndex = 23
        Me.chkIntercoCF9.Text = "Interco CF9"
        Me.chkIntercoCF9.UseVisualStyleBackColor = True
        '
        'chkIntercoCF8
        '
        Me.chkIntercoCF8.AutoSize = True
        Me.chkIntercoCF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF8.Location = New System.Drawing.Point(897, 52)
        Me.chkIntercoCF8.Name = "chkIntercoCF8"
        Me.chkIntercoCF8.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF8.TabIndex = 22
        Me.chkIntercoCF8.Text = "Interco CF8"
        Me.chkIntercoCF8.UseVisualStyleBackColor = True
        '
        'chkIntercoCF7
        '
        Me.chkIntercoCF7.AutoSize = True
        Me.chkIntercoCF7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF7.Location = New System.Drawing.Point(897, 31)
        Me.chkIntercoCF7.Name = "chkIntercoCF7"
        Me.chkIntercoCF7.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF7.TabIndex = 21
        Me.chkIntercoCF7.Text = "Interco CF7"
        Me.chkIntercoCF7.UseVisualStyleBackColor = True
        '
        'chkExcludeAll
        '
        Me.chkExcludeAll.AutoSize = True
        Me.chkExcludeAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcludeAll.Location = New System.Drawing.Point(588, 31)
        Me.chkExcludeAll.Name = "chkExcludeAll"
        Me.chkExcludeAll.Size = New System.Drawing.Size(78, 17)
        Me.chkExcludeAll.TabIndex = 14
        Me.chkExcludeAll.Text = "Exclude All"
        Me.chkExcludeAll.UseVisualStyleBackColor = True
        '
        'lblTranxExcludeText
        '
        Me.lblTranxExcludeText.AutoSize = True
        Me.lblTranxExcludeText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTranxExcludeText.Location = New System.Drawing.Point(585, 8)
        Me.lblTranxExcludeText.Name = "lblTranxExcludeText"
        Me.lblTranxExcludeText.Size = New System.Drawing.Size(401, 15)
        Me.lblTranxExcludeText.TabIndex = 13
        Me.lblTranxExcludeText.Text = "Tick to exclude cash flow transaction with the following Interco CF Setting"
        '
        'lblSelectLine2
        '
        Me.lblSelectLine2.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectLine2.Location = New System.Drawing.Point(585, 84)
        Me.lblSelectLine2.Name = "lblSelectLine2"
        Me.lblSelectLine2.Size = New System.Drawing.Size(401, 14)
        Me.lblSelectLine2.TabIndex = 24
        Me.lblSelectLine2.Text = "__________________________________________________________________________"
        '
        'chkIntercoCF5
        '
        Me.chkIntercoCF5.AutoSize = True
        Me.chkIntercoCF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF5.Location = New System.Drawing.Point(785, 52)
        Me.chkIntercoCF5.Name = "chkIntercoCF5"
        Me.chkIntercoCF5.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF5.TabIndex = 19
        Me.chkIntercoCF5.Text = "Interco CF5"
        Me.chkIntercoCF5.UseVisualStyleBackColor = True
        '
        'chkIntercoCF4
        '
        Me.chkIntercoCF4.AutoSize = True
        Me.chkIntercoCF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF4.Location = New System.Drawing.Point(785, 31)
        Me.chkIntercoCF4.Name = "chkIntercoCF4"
        Me.chkIntercoCF4.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF4.TabIndex = 18
        Me.chkIntercoCF4.Text = "Interco CF4"
        Me.chkIntercoCF4.UseVisualStyleBackColor = True
        '
        'chkIntercoCF2
        '
        Me.chkIntercoCF2.AutoSize = True
        Me.chkIntercoCF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF2.Location = New System.Drawing.Point(689, 52)
        Me.chkIntercoCF2.Name = "chkIntercoCF2"
        Me.chkIntercoCF2.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF2.TabIndex = 16
        Me.chkIntercoCF2.Text = "Interco CF2"
        Me.chkIntercoCF2.UseVisualStyleBackColor = True
        '
        'chkIntercoCF1
        '
        Me.chkIntercoCF1.AutoSize = True
        Me.chkIntercoCF1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntercoCF1.Location = New System.Drawing.Point(689, 31)
        Me.chkIntercoCF1.Name = "chkIntercoCF1"
        Me.chkIntercoCF1.Size = New System.Drawing.Size(81, 17)
        Me.chkIntercoCF1.TabIndex = 15
        Me.chkIntercoCF1.Text = "Interco CF1"
        Me.chkIntercoCF1.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(445, 38)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(142, 40)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(300, 20)
        Me.txtImportLocation.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(20, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 15)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Default Directory"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(890, 153)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 31
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(63, 161)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(924, 15)
        Me.lblDetailLine.TabIndex = 29
        Me.lblDetailLine.Text = "_______________________________________________________________________" & _
            "____________________________________________________________"
        '
        'lblBatchDesc
        '
        Me.lblBatchDesc.AutoSize = True
        Me.lblBatchDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatchDesc.Location = New System.Drawing.Point(20, 17)
        Me.lblBatchDesc.Name = "lblBatchDesc"
        Me.lblBatchDesc.Size = New System.Drawing.Size(103, 15)
        Me.lblBatchDesc.TabIndex = 1
        Me.lblBatchDesc.Text = "Batch Description"
        '
        'cboBatch
        '
        Me.cboBatch.AddFormDescription = ""
        Me.cboBatch.AddFormName = ""
        Me.cboBatch.AllowTextValidating = False
        Me.cboBatch.assemblyName = ""
        Me.cboBatch.BackColor = System.Drawing.Color.Transparent
        Me.cboBatch.ConnectionString = Nothing
        Me.cboBatch.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBatch.DecimalPoint = 0
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(142, 14)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(250, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 2
        Me.cboBatch.WhereClause = Nothing
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetails.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetails.Location = New System.Drawing.Point(5, 161)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(52, 15)
        Me.lblDetails.TabIndex = 28
        Me.lblDetails.Text = "Details"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriod.Location = New System.Drawing.Point(20, 69)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(43, 15)
        Me.lblPeriod.TabIndex = 7
        Me.lblPeriod.Text = "Period"
        '
        'cboPeriod
        '
        Me.cboPeriod.AddFormDescription = "Financial Period"
        Me.cboPeriod.AddFormName = "M_FinancialSetup"
        Me.cboPeriod.AllowTextValidating = True
        Me.cboPeriod.assemblyName = "ObreRix"
        Me.cboPeriod.BackColor = System.Drawing.Color.Transparent
        Me.cboPeriod.ConnectionString = Nothing
        Me.cboPeriod.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboPeriod.DecimalPoint = 0
        Me.cboPeriod.IncludeField = Nothing
        Me.cboPeriod.IncludeID = False
        Me.cboPeriod.Location = New System.Drawing.Point(142, 65)
        Me.cboPeriod.LookupDataBinding = Nothing
        Me.cboPeriod.MaxLength = Nothing
        Me.cboPeriod.Name = "cboPeriod"
        Me.cboPeriod.OrderBy = Nothing
        Me.cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboPeriod.ReturnValue = Nothing
        Me.cboPeriod.RowsPerPage = 0
        Me.cboPeriod.SetQuerry = Nothing
        Me.cboPeriod.Size = New System.Drawing.Size(211, 21)
        Me.cboPeriod.StarRankingField = Nothing
        Me.cboPeriod.TabIndex = 8
        Me.cboPeriod.WhereClause = Nothing
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AllowUserToResizeColumns = False
        Me.dgvDetails.AllowUserToResizeRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = False
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(2, 214)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetails.RowHeadersWidth = 15
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(985, 330)
        Me.dgvDetails.TabIndex = 2
        Me.dgvDetails.Visible = False
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = "Entity"
        Me.cboEntity.AddFormName = "M_Entity"
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = "ObreRix"
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(53, 220)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(222, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 2
        Me.cboEntity.TabStop = False
        Me.cboEntity.WhereClause = Nothing
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.Location = New System.Drawing.Point(11, 225)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(33, 13)
        Me.lblEntity.TabIndex = 1
        Me.lblEntity.Text = "Entity"
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(479, 38)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 6
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'W_Batch_CashFlow_Simulation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1014, 582)
        Me.Name = "W_Batch_CashFlow_Simulation"
        Me.Text = "W_Batch_CashFlow_Simulation"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.pnlHeaderInfo.ResumeLayout(False)
        Me.pnlHeaderInfo.PerformLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeaderInfo As System.Windows.Forms.Panel
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblBatchDesc As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblSelectLine2 As System.Windows.Forms.Label
    Friend WithEvents chkExcludeAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF9 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkIntercoCF1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblTranxExcludeText As System.Windows.Forms.Label
    Friend WithEvents chkHideVariance As System.Windows.Forms.CheckBox
    Friend WithEvents chkHideSubEntityNoData As System.Windows.Forms.CheckBox
    Friend WithEvents cboMethod As DrateTix.FMerge_LookUp
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents cboLevel As DrateTix.FMerge_LookUp
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents chkExcludeErrorTrackingWS As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
End Class
