<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trx_MBRS_ModifyXBRLtool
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
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtDefaultLoc = New DrateTix.FMerge_TextBox
        Me.lblLocation = New System.Windows.Forms.Label
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.dtpFrom = New FMergeControl.FMerge_DatePicker
        Me.dtpTo = New FMergeControl.FMerge_DatePicker
        Me.btnDateDiff = New System.Windows.Forms.Button
        Me.txtDateDiff = New DrateTix.FMerge_TextBox
        Me.btnDateAdd = New System.Windows.Forms.Button
        Me.txtDateAdd = New DrateTix.FMerge_TextBox
        Me.txtKey = New DrateTix.FMerge_TextBox
        Me.btnGenerateOne = New System.Windows.Forms.Button
        Me.txtEncryptKey = New DrateTix.FMerge_TextBox
        Me.btnGenerateTwo = New System.Windows.Forms.Button
        Me.txtInput = New DrateTix.FMerge_TextBox
        Me.txtOutput = New DrateTix.FMerge_TextBox
        Me.btnDecrypt = New System.Windows.Forms.Button
        Me.btnGetEndDate = New System.Windows.Forms.Button
        Me.txtMonthInterval = New DrateTix.FMerge_TextBox
        Me.txtRenewDate = New DrateTix.FMerge_TextBox
        Me.lblRenewDate = New System.Windows.Forms.Label
        Me.lblMonthAddInterVer = New System.Windows.Forms.Label
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(574, 411)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(566, 385)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(566, 385)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.lblMonthAddInterVer)
        Me.bpnlTabPage.Controls.Add(Me.lblRenewDate)
        Me.bpnlTabPage.Controls.Add(Me.txtRenewDate)
        Me.bpnlTabPage.Controls.Add(Me.btnGetEndDate)
        Me.bpnlTabPage.Controls.Add(Me.txtMonthInterval)
        Me.bpnlTabPage.Controls.Add(Me.btnDecrypt)
        Me.bpnlTabPage.Controls.Add(Me.txtOutput)
        Me.bpnlTabPage.Controls.Add(Me.txtInput)
        Me.bpnlTabPage.Controls.Add(Me.btnGenerateTwo)
        Me.bpnlTabPage.Controls.Add(Me.txtEncryptKey)
        Me.bpnlTabPage.Controls.Add(Me.btnGenerateOne)
        Me.bpnlTabPage.Controls.Add(Me.txtKey)
        Me.bpnlTabPage.Controls.Add(Me.txtDateAdd)
        Me.bpnlTabPage.Controls.Add(Me.btnDateAdd)
        Me.bpnlTabPage.Controls.Add(Me.txtDateDiff)
        Me.bpnlTabPage.Controls.Add(Me.btnDateDiff)
        Me.bpnlTabPage.Controls.Add(Me.dtpTo)
        Me.bpnlTabPage.Controls.Add(Me.dtpFrom)
        Me.bpnlTabPage.Controls.Add(Me.ProgressBar)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.txtDefaultLoc)
        Me.bpnlTabPage.Controls.Add(Me.lblLocation)
        Me.bpnlTabPage.Size = New System.Drawing.Size(560, 379)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDefaultLoc, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.ProgressBar, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpFrom, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.dtpTo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnDateDiff, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDateDiff, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnDateAdd, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtDateAdd, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtKey, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnGenerateOne, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtEncryptKey, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnGenerateTwo, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtInput, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtOutput, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnDecrypt, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtMonthInterval, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnGetEndDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtRenewDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblRenewDate, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblMonthAddInterVer, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowDeleteButton = False
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowSaveNCloseButton = False
        Me.tlbBsForm.ShowSaveNNewButton = False
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(560, 25)
        Me.tlbBsForm.TabIndex = 23
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(574, 411)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(560, 379)
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(514, 55)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 3
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtDefaultLoc
        '
        Me.txtDefaultLoc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDefaultLoc.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDefaultLoc.Enabled = False
        Me.txtDefaultLoc.Location = New System.Drawing.Point(122, 57)
        Me.txtDefaultLoc.Name = "txtDefaultLoc"
        Me.txtDefaultLoc.ReadOnly = True
        Me.txtDefaultLoc.Size = New System.Drawing.Size(385, 20)
        Me.txtDefaultLoc.TabIndex = 2
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.Location = New System.Drawing.Point(11, 58)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(77, 15)
        Me.lblLocation.TabIndex = 1
        Me.lblLocation.Text = "File Location"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(14, 338)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(525, 23)
        Me.ProgressBar.TabIndex = 22
        '
        'dtpFrom
        '
        Me.dtpFrom.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpFrom.CustomFormat = "dd/MMM/yyyy"
        Me.dtpFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Location = New System.Drawing.Point(14, 104)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(123, 21)
        Me.dtpFrom.TabIndex = 4
        '
        'dtpTo
        '
        Me.dtpTo.CalendarTitleForeColor = System.Drawing.SystemColors.Menu
        Me.dtpTo.CustomFormat = "dd/MMM/yyyy"
        Me.dtpTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Location = New System.Drawing.Point(14, 132)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(123, 21)
        Me.dtpTo.TabIndex = 9
        '
        'btnDateDiff
        '
        Me.btnDateDiff.Location = New System.Drawing.Point(143, 104)
        Me.btnDateDiff.Name = "btnDateDiff"
        Me.btnDateDiff.Size = New System.Drawing.Size(75, 23)
        Me.btnDateDiff.TabIndex = 5
        Me.btnDateDiff.Text = "DateDif"
        Me.btnDateDiff.UseVisualStyleBackColor = True
        '
        'txtDateDiff
        '
        Me.txtDateDiff.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDateDiff.Location = New System.Drawing.Point(224, 105)
        Me.txtDateDiff.Name = "txtDateDiff"
        Me.txtDateDiff.Size = New System.Drawing.Size(100, 20)
        Me.txtDateDiff.TabIndex = 6
        '
        'btnDateAdd
        '
        Me.btnDateAdd.Location = New System.Drawing.Point(330, 103)
        Me.btnDateAdd.Name = "btnDateAdd"
        Me.btnDateAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnDateAdd.TabIndex = 7
        Me.btnDateAdd.Text = "Date Add"
        Me.btnDateAdd.UseVisualStyleBackColor = True
        '
        'txtDateAdd
        '
        Me.txtDateAdd.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtDateAdd.Location = New System.Drawing.Point(411, 103)
        Me.txtDateAdd.Name = "txtDateAdd"
        Me.txtDateAdd.Size = New System.Drawing.Size(100, 20)
        Me.txtDateAdd.TabIndex = 8
        '
        'txtKey
        '
        Me.txtKey.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtKey.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtKey.Enabled = False
        Me.txtKey.Location = New System.Drawing.Point(14, 227)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.ReadOnly = True
        Me.txtKey.Size = New System.Drawing.Size(385, 20)
        Me.txtKey.TabIndex = 15
        '
        'btnGenerateOne
        '
        Me.btnGenerateOne.Location = New System.Drawing.Point(405, 224)
        Me.btnGenerateOne.Name = "btnGenerateOne"
        Me.btnGenerateOne.Size = New System.Drawing.Size(126, 23)
        Me.btnGenerateOne.TabIndex = 16
        Me.btnGenerateOne.Text = "Generate Key"
        Me.btnGenerateOne.UseVisualStyleBackColor = True
        '
        'txtEncryptKey
        '
        Me.txtEncryptKey.BackColor = System.Drawing.Color.White
        Me.txtEncryptKey.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtEncryptKey.Location = New System.Drawing.Point(14, 253)
        Me.txtEncryptKey.Name = "txtEncryptKey"
        Me.txtEncryptKey.Size = New System.Drawing.Size(385, 20)
        Me.txtEncryptKey.TabIndex = 17
        '
        'btnGenerateTwo
        '
        Me.btnGenerateTwo.Location = New System.Drawing.Point(405, 251)
        Me.btnGenerateTwo.Name = "btnGenerateTwo"
        Me.btnGenerateTwo.Size = New System.Drawing.Size(126, 23)
        Me.btnGenerateTwo.TabIndex = 18
        Me.btnGenerateTwo.Text = "Generate Encrypt Key"
        Me.btnGenerateTwo.UseVisualStyleBackColor = True
        '
        'txtInput
        '
        Me.txtInput.BackColor = System.Drawing.Color.White
        Me.txtInput.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtInput.Location = New System.Drawing.Point(14, 279)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(385, 20)
        Me.txtInput.TabIndex = 19
        '
        'txtOutput
        '
        Me.txtOutput.BackColor = System.Drawing.Color.White
        Me.txtOutput.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtOutput.Location = New System.Drawing.Point(14, 305)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(385, 20)
        Me.txtOutput.TabIndex = 21
        '
        'btnDecrypt
        '
        Me.btnDecrypt.Location = New System.Drawing.Point(405, 279)
        Me.btnDecrypt.Name = "btnDecrypt"
        Me.btnDecrypt.Size = New System.Drawing.Size(126, 23)
        Me.btnDecrypt.TabIndex = 20
        Me.btnDecrypt.Text = "Generate Decrypt Key"
        Me.btnDecrypt.UseVisualStyleBackColor = True
        '
        'btnGetEndDate
        '
        Me.btnGetEndDate.Location = New System.Drawing.Point(405, 186)
        Me.btnGetEndDate.Name = "btnGetEndDate"
        Me.btnGetEndDate.Size = New System.Drawing.Size(75, 23)
        Me.btnGetEndDate.TabIndex = 14
        Me.btnGetEndDate.Text = "End date"
        Me.btnGetEndDate.UseVisualStyleBackColor = True
        '
        'txtMonthInterval
        '
        Me.txtMonthInterval.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtMonthInterval.Location = New System.Drawing.Point(299, 188)
        Me.txtMonthInterval.Name = "txtMonthInterval"
        Me.txtMonthInterval.Size = New System.Drawing.Size(100, 20)
        Me.txtMonthInterval.TabIndex = 13
        '
        'txtRenewDate
        '
        Me.txtRenewDate.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRenewDate.Location = New System.Drawing.Point(299, 162)
        Me.txtRenewDate.Name = "txtRenewDate"
        Me.txtRenewDate.Size = New System.Drawing.Size(100, 20)
        Me.txtRenewDate.TabIndex = 11
        '
        'lblRenewDate
        '
        Me.lblRenewDate.AutoSize = True
        Me.lblRenewDate.Location = New System.Drawing.Point(189, 165)
        Me.lblRenewDate.Name = "lblRenewDate"
        Me.lblRenewDate.Size = New System.Drawing.Size(104, 13)
        Me.lblRenewDate.TabIndex = 10
        Me.lblRenewDate.Text = "Default Renew Date"
        '
        'lblMonthAddInterVer
        '
        Me.lblMonthAddInterVer.AutoSize = True
        Me.lblMonthAddInterVer.Location = New System.Drawing.Point(189, 190)
        Me.lblMonthAddInterVer.Name = "lblMonthAddInterVer"
        Me.lblMonthAddInterVer.Size = New System.Drawing.Size(97, 13)
        Me.lblMonthAddInterVer.TabIndex = 12
        Me.lblMonthAddInterVer.Text = "Month Add Interval"
        '
        'Trx_MBRS_ModifyXBRLtool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(574, 411)
        Me.Name = "Trx_MBRS_ModifyXBRLtool"
        Me.Text = "Trx_MBRS_ModifyXBRLtool"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDefaultLoc As DrateTix.FMerge_TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents txtDateAdd As DrateTix.FMerge_TextBox
    Friend WithEvents btnDateAdd As System.Windows.Forms.Button
    Friend WithEvents txtDateDiff As DrateTix.FMerge_TextBox
    Friend WithEvents btnDateDiff As System.Windows.Forms.Button
    Public WithEvents dtpTo As FMergeControl.FMerge_DatePicker
    Public WithEvents dtpFrom As FMergeControl.FMerge_DatePicker
    Friend WithEvents txtOutput As DrateTix.FMerge_TextBox
    Friend WithEvents txtInput As DrateTix.FMerge_TextBox
    Friend WithEvents btnGenerateTwo As System.Windows.Forms.Button
    Friend WithEvents txtEncryptKey As DrateTix.FMerge_TextBox
    Friend WithEvents btnGenerateOne As System.Windows.Forms.Button
    Friend WithEvents txtKey As DrateTix.FMerge_TextBox
    Friend WithEvents btnDecrypt As System.Windows.Forms.Button
    Friend WithEvents btnGetEndDate As System.Windows.Forms.Button
    Friend WithEvents txtMonthInterval As DrateTix.FMerge_TextBox
    Friend WithEvents lblMonthAddInterVer As System.Windows.Forms.Label
    Friend WithEvents lblRenewDate As System.Windows.Forms.Label
    Friend WithEvents txtRenewDate As DrateTix.FMerge_TextBox
End Class
