Partial Class Rpt_Package_FS_Batch
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart8()

        '
        'lblTab16TitleLine
        '
        Me.lblTab16TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab16TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab16TitleLine.Location = New System.Drawing.Point(262, 6)
        Me.lblTab16TitleLine.Name = "lblTab16TitleLine"
        Me.lblTab16TitleLine.Size = New System.Drawing.Size(700, 15)
        Me.lblTab16TitleLine.TabIndex = 2
        Me.lblTab16TitleLine.Text = "___________________________________________________________________________________________________"
        '
        'lblTab16Title
        '
        Me.lblTab16Title.AutoSize = True
        Me.lblTab16Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab16Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab16Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab16Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab16Title.Name = "lblTab16Title"
        Me.lblTab16Title.Size = New System.Drawing.Size(244, 15)
        Me.lblTab16Title.TabIndex = 1
        Me.lblTab16Title.Text = "Tab 16: Proof of Associates/JV-Equity"
        '
        'chkIsGroup16
        '
        Me.chkIsGroup16.AutoSize = True
        Me.chkIsGroup16.BackColor = System.Drawing.Color.Transparent
        Me.chkIsGroup16.Location = New System.Drawing.Point(416, 95)
        Me.chkIsGroup16.Name = "chkIsGroup16"
        Me.chkIsGroup16.Size = New System.Drawing.Size(95, 30)
        Me.chkIsGroup16.TabIndex = 9
        Me.chkIsGroup16.TabStop = False
        Me.chkIsGroup16.Text = "All Associated " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Companies"
        Me.chkIsGroup16.UseVisualStyleBackColor = False
        '
        'cboEntity16
        '
        Me.cboEntity16.AddFormDescription = Nothing
        Me.cboEntity16.AddFormName = Nothing
        Me.cboEntity16.AllowTextValidating = True
        Me.cboEntity16.assemblyName = Nothing
        Me.cboEntity16.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity16.ConnectionString = Nothing
        Me.cboEntity16.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity16.DecimalPoint = 0
        Me.cboEntity16.IncludeField = Nothing
        Me.cboEntity16.IncludeID = False
        Me.cboEntity16.Location = New System.Drawing.Point(188, 99)
        Me.cboEntity16.LookupDataBinding = Nothing
        Me.cboEntity16.MaxLength = Nothing
        Me.cboEntity16.Name = "cboEntity16"
        Me.cboEntity16.OrderBy = Nothing
        Me.cboEntity16.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity16.ReturnValue = Nothing
        Me.cboEntity16.RowsPerPage = 0
        Me.cboEntity16.SetQuerry = Nothing
        Me.cboEntity16.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity16.StarRankingField = Nothing
        Me.cboEntity16.TabIndex = 8
        Me.cboEntity16.WhereClause = Nothing
        '
        'chkRemoveZero16
        '
        Me.chkRemoveZero16.AutoSize = True
        Me.chkRemoveZero16.BackColor = System.Drawing.Color.Transparent
        Me.chkRemoveZero16.Checked = True
        Me.chkRemoveZero16.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRemoveZero16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveZero16.Location = New System.Drawing.Point(188, 132)
        Me.chkRemoveZero16.Name = "chkRemoveZero16"
        Me.chkRemoveZero16.Size = New System.Drawing.Size(143, 19)
        Me.chkRemoveZero16.TabIndex = 10
        Me.chkRemoveZero16.TabStop = False
        Me.chkRemoveZero16.Text = "Exclude Zero Amount"
        Me.chkRemoveZero16.UseVisualStyleBackColor = False
        '
        'chkShowDetail16
        '
        Me.chkShowDetail16.AutoSize = True
        Me.chkShowDetail16.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDetail16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDetail16.Location = New System.Drawing.Point(188, 157)
        Me.chkShowDetail16.Name = "chkShowDetail16"
        Me.chkShowDetail16.Size = New System.Drawing.Size(144, 19)
        Me.chkShowDetail16.TabIndex = 11
        Me.chkShowDetail16.TabStop = False
        Me.chkShowDetail16.Text = "Include Account Code"
        Me.chkShowDetail16.UseVisualStyleBackColor = False
        '
        'lblEntity16
        '
        Me.lblEntity16.AutoSize = True
        Me.lblEntity16.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity16.Location = New System.Drawing.Point(73, 101)
        Me.lblEntity16.Name = "lblEntity16"
        Me.lblEntity16.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity16.TabIndex = 7
        Me.lblEntity16.Text = "Entity"
        '
        'cboFromPeriod16
        '
        Me.cboFromPeriod16.AddFormDescription = Nothing
        Me.cboFromPeriod16.AddFormName = Nothing
        Me.cboFromPeriod16.AllowTextValidating = True
        Me.cboFromPeriod16.assemblyName = Nothing
        Me.cboFromPeriod16.BackColor = System.Drawing.Color.Transparent
        Me.cboFromPeriod16.ConnectionString = Nothing
        Me.cboFromPeriod16.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboFromPeriod16.DecimalPoint = 0
        Me.cboFromPeriod16.IncludeField = Nothing
        Me.cboFromPeriod16.IncludeID = False
        Me.cboFromPeriod16.Location = New System.Drawing.Point(188, 73)
        Me.cboFromPeriod16.LookupDataBinding = Nothing
        Me.cboFromPeriod16.MaxLength = Nothing
        Me.cboFromPeriod16.Name = "cboFromPeriod16"
        Me.cboFromPeriod16.OrderBy = Nothing
        Me.cboFromPeriod16.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboFromPeriod16.ReturnValue = Nothing
        Me.cboFromPeriod16.RowsPerPage = 0
        Me.cboFromPeriod16.SetQuerry = Nothing
        Me.cboFromPeriod16.Size = New System.Drawing.Size(211, 21)
        Me.cboFromPeriod16.StarRankingField = Nothing
        Me.cboFromPeriod16.TabIndex = 6
        Me.cboFromPeriod16.WhereClause = Nothing
        '
        'lblFromPeriod16
        '
        Me.lblFromPeriod16.AutoSize = True
        Me.lblFromPeriod16.BackColor = System.Drawing.Color.Transparent
        Me.lblFromPeriod16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromPeriod16.Location = New System.Drawing.Point(73, 76)
        Me.lblFromPeriod16.Name = "lblFromPeriod16"
        Me.lblFromPeriod16.Size = New System.Drawing.Size(43, 15)
        Me.lblFromPeriod16.TabIndex = 5
        Me.lblFromPeriod16.Text = "Period"
        '
        'lblSelectPeriodLine16
        '
        Me.lblSelectPeriodLine16.AutoSize = True
        Me.lblSelectPeriodLine16.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriodLine16.ForeColor = System.Drawing.Color.Gray
        Me.lblSelectPeriodLine16.Location = New System.Drawing.Point(158, 34)
        Me.lblSelectPeriodLine16.Name = "lblSelectPeriodLine16"
        Me.lblSelectPeriodLine16.Size = New System.Drawing.Size(325, 13)
        Me.lblSelectPeriodLine16.TabIndex = 4
        Me.lblSelectPeriodLine16.Text = "_____________________________________________________" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblSelectPeriod16
        '
        Me.lblSelectPeriod16.AutoSize = True
        Me.lblSelectPeriod16.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectPeriod16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSelectPeriod16.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblSelectPeriod16.Location = New System.Drawing.Point(46, 34)
        Me.lblSelectPeriod16.Name = "lblSelectPeriod16"
        Me.lblSelectPeriod16.Size = New System.Drawing.Size(106, 15)
        Me.lblSelectPeriod16.TabIndex = 3
        Me.lblSelectPeriod16.Text = "Filtering Option"
        '
        'btnGeneratePrefix
        '
        Me.btnGeneratePrefix.Location = New System.Drawing.Point(322, 78)
        Me.btnGeneratePrefix.Name = "btnGeneratePrefix"
        Me.btnGeneratePrefix.Size = New System.Drawing.Size(120, 23)
        Me.btnGeneratePrefix.TabIndex = 9
        Me.btnGeneratePrefix.Text = "Generate Prefix"
        Me.btnGeneratePrefix.UseVisualStyleBackColor = True
        '
        'btnSetDefaultDir
        '
        Me.btnSetDefaultDir.Location = New System.Drawing.Point(518, 56)
        Me.btnSetDefaultDir.Name = "btnSetDefaultDir"
        Me.btnSetDefaultDir.Size = New System.Drawing.Size(85, 23)
        Me.btnSetDefaultDir.TabIndex = 6
        Me.btnSetDefaultDir.Text = "Set As Default"
        Me.btnSetDefaultDir.UseVisualStyleBackColor = True
        '
        'Rpt_Package_FS_Batch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 641)
        Me.Name = "Rpt_Package_FS_Batch"
        Me.Text = "Rpt_Package_FS_Batch"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabRptPackage.ResumeLayout(False)
        Me.Tab00.ResumeLayout(False)
        Me.bpnlTab00.ResumeLayout(False)
        Me.bpnlTab00.PerformLayout()
        Me.Tab01.ResumeLayout(False)
        Me.bpnlTab01.ResumeLayout(False)
        Me.bpnlTab01.PerformLayout()
        Me.Tab02.ResumeLayout(False)
        Me.bpnlTab02.ResumeLayout(False)
        Me.bpnlTab02.PerformLayout()
        Me.Tab03.ResumeLayout(False)
        Me.bpnlTab03.ResumeLayout(False)
        Me.bpnlTab03.PerformLayout()
        Me.Tab04.ResumeLayout(False)
        Me.bpnlTab04.ResumeLayout(False)
        Me.bpnlTab04.PerformLayout()
        Me.Tab05.ResumeLayout(False)
        Me.bpnlTab05.ResumeLayout(False)
        Me.bpnlTab05.PerformLayout()
        Me.Tab06.ResumeLayout(False)
        Me.bpnlTab06.ResumeLayout(False)
        Me.bpnlTab06.PerformLayout()
        Me.Tab07.ResumeLayout(False)
        Me.bpnlTab07.ResumeLayout(False)
        Me.bpnlTab07.PerformLayout()
        Me.Tab08.ResumeLayout(False)
        Me.bpnlTab08.ResumeLayout(False)
        Me.bpnlTab08.PerformLayout()
        Me.Tab09.ResumeLayout(False)
        Me.bpnlTab09.ResumeLayout(False)
        Me.bpnlTab09.PerformLayout()
        Me.pnlCF.ResumeLayout(False)
        Me.pnlCF.PerformLayout()
        Me.Tab10.ResumeLayout(False)
        Me.bpnlTab10.ResumeLayout(False)
        Me.bpnlTab10.PerformLayout()
        Me.Tab11.ResumeLayout(False)
        Me.bpnlTab11.ResumeLayout(False)
        Me.bpnlTab11.PerformLayout()
        Me.pnlSegmentGrp11.ResumeLayout(False)
        Me.pnlSegmentGrp11.PerformLayout()
        Me.GrpType11.ResumeLayout(False)
        Me.GrpType11.PerformLayout()
        Me.Tab12.ResumeLayout(False)
        Me.bpnlTab12.ResumeLayout(False)
        Me.bpnlTab12.PerformLayout()
        Me.pnlSegmentGrp12.ResumeLayout(False)
        Me.pnlSegmentGrp12.PerformLayout()
        Me.GrpType12.ResumeLayout(False)
        Me.GrpType12.PerformLayout()
        Me.Tab13.ResumeLayout(False)
        Me.bpnlTab13.ResumeLayout(False)
        Me.bpnlTab13.PerformLayout()
        Me.grpBoxJrList.ResumeLayout(False)
        Me.grpBoxJrList.PerformLayout()
        Me.Tab14.ResumeLayout(False)
        Me.bpnlTab14.ResumeLayout(False)
        Me.bpnlTab14.PerformLayout()
        Me.grpJrCOA.ResumeLayout(False)
        Me.grpJrCOA.PerformLayout()
        Me.Tab15.ResumeLayout(False)
        Me.bpnlTab15.ResumeLayout(False)
        Me.bpnlTab15.PerformLayout()
        Me.Tab16.ResumeLayout(False)
        Me.bpnlTab16.ResumeLayout(False)
        Me.bpnlTab16.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
