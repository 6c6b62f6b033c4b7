Partial Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.numOthFairValueResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numOthFairValueResult.Location = New System.Drawing.Point(647, 6)
        Me.numOthFairValueResult.Name = "numOthFairValueResult"
        Me.numOthFairValueResult.Size = New System.Drawing.Size(130, 21)
        Me.numOthFairValueResult.TabIndex = 2
        Me.numOthFairValueResult.TabStop = False
        Me.numOthFairValueResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOthResultFVTPLCompCurYear
        '
        Me.lblOthResultFVTPLCompCurYear.AutoSize = True
        Me.lblOthResultFVTPLCompCurYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultFVTPLCompCurYear.Location = New System.Drawing.Point(43, 76)
        Me.lblOthResultFVTPLCompCurYear.Name = "lblOthResultFVTPLCompCurYear"
        Me.lblOthResultFVTPLCompCurYear.Size = New System.Drawing.Size(421, 15)
        Me.lblOthResultFVTPLCompCurYear.TabIndex = 7
        Me.lblOthResultFVTPLCompCurYear.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level for current year"
        '
        'lblOthResultTotalRemeasurementCompany
        '
        Me.lblOthResultTotalRemeasurementCompany.AutoSize = True
        Me.lblOthResultTotalRemeasurementCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultTotalRemeasurementCompany.Location = New System.Drawing.Point(14, 120)
        Me.lblOthResultTotalRemeasurementCompany.Name = "lblOthResultTotalRemeasurementCompany"
        Me.lblOthResultTotalRemeasurementCompany.Size = New System.Drawing.Size(316, 15)
        Me.lblOthResultTotalRemeasurementCompany.TabIndex = 11
        Me.lblOthResultTotalRemeasurementCompany.Text = "Gain/(Loss) on remeasurement at holding company level"
        '
        'lblOthResultOtherCI
        '
        Me.lblOthResultOtherCI.AutoSize = True
        Me.lblOthResultOtherCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultOtherCI.Location = New System.Drawing.Point(43, 142)
        Me.lblOthResultOtherCI.Name = "lblOthResultOtherCI"
        Me.lblOthResultOtherCI.Size = New System.Drawing.Size(228, 15)
        Me.lblOthResultOtherCI.TabIndex = 13
        Me.lblOthResultOtherCI.Text = "Add: Other comprehensive income/(loss)"
        '
        'lblOthResultFVTPLCompBF
        '
        Me.lblOthResultFVTPLCompBF.AutoSize = True
        Me.lblOthResultFVTPLCompBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultFVTPLCompBF.Location = New System.Drawing.Point(43, 54)
        Me.lblOthResultFVTPLCompBF.Name = "lblOthResultFVTPLCompBF"
        Me.lblOthResultFVTPLCompBF.Size = New System.Drawing.Size(353, 15)
        Me.lblOthResultFVTPLCompBF.TabIndex = 5
        Me.lblOthResultFVTPLCompBF.Text = "Less: Fair value gain/(loss) (FVTPL) at holding company level b/f"
        '
        'lblOthResultCOI
        '
        Me.lblOthResultCOI.AutoSize = True
        Me.lblOthResultCOI.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthResultCOI.Location = New System.Drawing.Point(43, 32)
        Me.lblOthResultCOI.Name = "lblOthResultCOI"
        Me.lblOthResultCOI.Size = New System.Drawing.Size(138, 15)
        Me.lblOthResultCOI.TabIndex = 3
        Me.lblOthResultCOI.Text = "Less: Cost of investment"
        '
        'lblOthFairValueResult
        '
        Me.lblOthFairValueResult.AutoSize = True
        Me.lblOthFairValueResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOthFairValueResult.Location = New System.Drawing.Point(14, 9)
        Me.lblOthFairValueResult.Name = "lblOthFairValueResult"
        Me.lblOthFairValueResult.Size = New System.Drawing.Size(261, 15)
        Me.lblOthFairValueResult.TabIndex = 1
        Me.lblOthFairValueResult.Text = "Fair value of shares held prior subsidiary status" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtRemarks
        '
        Me.txtRemarks.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtRemarks.Location = New System.Drawing.Point(529, 75)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(205, 50)
        Me.txtRemarks.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(434, 78)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Remark"
        '
        'cboPerentageShareHolding
        '
        Me.cboPerentageShareHolding.AddFormDescription = "Entity"
        Me.cboPerentageShareHolding.AddFormName = "M_Entity"
        Me.cboPerentageShareHolding.AllowTextValidating = True
        Me.cboPerentageShareHolding.assemblyName = "ObreRix"
        Me.cboPerentageShareHolding.BackColor = System.Drawing.Color.Transparent
        Me.cboPerentageShareHolding.ConnectionString = Nothing
        Me.cboPerentageShareHolding.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboPerentageShareHolding.DecimalPoint = 0
        Me.cboPerentageShareHolding.IncludeField = Nothing
        Me.cboPerentageShareHolding.IncludeID = False
        Me.cboPerentageShareHolding.Location = New System.Drawing.Point(177, 101)
        Me.cboPerentageShareHolding.LookupDataBinding = Nothing
        Me.cboPerentageShareHolding.MaxLength = Nothing
        Me.cboPerentageShareHolding.Name = "cboPerentageShareHolding"
        Me.cboPerentageShareHolding.OrderBy = Nothing
        Me.cboPerentageShareHolding.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboPerentageShareHolding.ReturnValue = Nothing
        Me.cboPerentageShareHolding.RowsPerPage = 0
        Me.cboPerentageShareHolding.SetQuerry = Nothing
        Me.cboPerentageShareHolding.Size = New System.Drawing.Size(237, 21)
        Me.cboPerentageShareHolding.StarRankingField = Nothing
        Me.cboPerentageShareHolding.TabIndex = 6
        Me.cboPerentageShareHolding.WhereClause = Nothing
        '
        'ImgbtnGenerate
        '
        Me.ImgbtnGenerate.BackColor = System.Drawing.Color.Transparent
        Me.ImgbtnGenerate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ImgbtnGenerate.Location = New System.Drawing.Point(751, 115)
        Me.ImgbtnGenerate.Name = "ImgbtnGenerate"
        Me.ImgbtnGenerate.NormalImage = My.Resources.Resources.disk_fav_32
        Me.ImgbtnGenerate.Size = New System.Drawing.Size(136, 32)
        Me.ImgbtnGenerate.SizeMode = CType(1, VbPowerPack.ImageButtonSizeMode)
        Me.ImgbtnGenerate.TabIndex = 9
        Me.ImgbtnGenerate.Text = "Re-Compute Result"
        Me.ImgbtnGenerate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAggregateCode2
        '
        Me.lblAggregateCode2.AutoSize = True
        Me.lblAggregateCode2.Location = New System.Drawing.Point(434, 130)
        Me.lblAggregateCode2.Name = "lblAggregateCode2"
        Me.lblAggregateCode2.Size = New System.Drawing.Size(93, 13)
        Me.lblAggregateCode2.TabIndex = 11
        Me.lblAggregateCode2.Text = "Aggregate Code 2"
        '
        'txtAggregateCode2
        '
        Me.txtAggregateCode2.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtAggregateCode2.Location = New System.Drawing.Point(529, 127)
        Me.txtAggregateCode2.MaxLength = 100
        Me.txtAggregateCode2.Name = "txtAggregateCode2"
        Me.txtAggregateCode2.Size = New System.Drawing.Size(205, 20)
        Me.txtAggregateCode2.TabIndex = 12
        '
        'cboInvComp
        '
        Me.cboInvComp.AddFormDescription = "Entity"
        Me.cboInvComp.AddFormName = "M_Entity"
        Me.cboInvComp.AllowTextValidating = True
        Me.cboInvComp.assemblyName = "ObreRix"
        Me.cboInvComp.BackColor = System.Drawing.Color.Transparent
        Me.cboInvComp.ConnectionString = Nothing
        Me.cboInvComp.DataType = DrateTix.FMerge_LookUp.intDataType.[String]
        Me.cboInvComp.DecimalPoint = 0
        Me.cboInvComp.IncludeField = Nothing
        Me.cboInvComp.IncludeID = False
        Me.cboInvComp.Location = New System.Drawing.Point(177, 126)
        Me.cboInvComp.LookupDataBinding = Nothing
        Me.cboInvComp.MaxLength = Nothing
        Me.cboInvComp.Name = "cboInvComp"
        Me.cboInvComp.OrderBy = Nothing
        Me.cboInvComp.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.[Normal]
        Me.cboInvComp.ReturnValue = Nothing
        Me.cboInvComp.RowsPerPage = 0
        Me.cboInvComp.SetQuerry = Nothing
        Me.cboInvComp.Size = New System.Drawing.Size(237, 21)
        Me.cboInvComp.StarRankingField = Nothing
        Me.cboInvComp.TabIndex = 8
        Me.cboInvComp.WhereClause = Nothing
        '
        'lblPercentageInv
        '
        Me.lblPercentageInv.AutoSize = True
        Me.lblPercentageInv.Location = New System.Drawing.Point(14, 129)
        Me.lblPercentageInv.Name = "lblPercentageInv"
        Me.lblPercentageInv.Size = New System.Drawing.Size(163, 13)
        Me.lblPercentageInv.TabIndex = 7
        Me.lblPercentageInv.Text = "% of Shareholdings at investment"
        '
        'Trx_GoodwillScheduleRemeasurementGainLoss
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(905, 547)
        Me.Name = "Trx_GoodwillScheduleRemeasurementGainLoss"
        Me.Text = "Acquisition & Disposal Supporting Schedule"
        Me.tabInfomation.ResumeLayout(False)
        Me.tabpSummary.ResumeLayout(False)
        Me.tabpDetails.ResumeLayout(False)
        Me.bpnlTabPage.ResumeLayout(False)
        Me.bpnlTabPage.PerformLayout()
        Me.bpnlBsForm.ResumeLayout(False)
        Me.TabDetails.ResumeLayout(False)
        Me.TabTB1.ResumeLayout(False)
        Me.TabTB1.PerformLayout()
        CType(Me.dgTB1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabResult1.ResumeLayout(False)
        Me.TabResult1.PerformLayout()
        CType(Me.dgResult1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabResult2.ResumeLayout(False)
        Me.TabResult2.PerformLayout()
        CType(Me.dgResult2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabAccountCode.ResumeLayout(False)
        Me.pnlRemeasurementGainLossAccount.ResumeLayout(False)
        Me.pnlRemeasurementGainLossAccount.PerformLayout()
        Me.TabOthAccountCode.ResumeLayout(False)
        Me.pnlOthRemeasurementGainLossAccount.ResumeLayout(False)
        Me.pnlOthRemeasurementGainLossAccount.PerformLayout()
        Me.TabPreSubsi.ResumeLayout(False)
        Me.TabPreSubsi.PerformLayout()
        Me.TabOthPreSubsi.ResumeLayout(False)
        Me.TabOthPreSubsi.PerformLayout()
        Me.TabOCIItem.ResumeLayout(False)
        Me.pnlNCIPL.ResumeLayout(False)
        Me.pnlNCIPL.PerformLayout()
        Me.pnlNCIPercentage.ResumeLayout(False)
        Me.pnlNCIPercentage.PerformLayout()
        Me.pnlOCI.ResumeLayout(False)
        Me.pnlOCI.PerformLayout()
        Me.pnlOCINCIPercentage.ResumeLayout(False)
        Me.pnlOCINCIPercentage.PerformLayout()
        Me.pnlOCIAggregateCode.ResumeLayout(False)
        Me.pnlOCIAggregateCode.PerformLayout()
        Me.TabGainResult.ResumeLayout(False)
        Me.TabGainResult.PerformLayout()
        CType(Me.dgResult3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabOthGainResult.ResumeLayout(False)
        Me.TabOthGainResult.PerformLayout()
        CType(Me.dgResult4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
