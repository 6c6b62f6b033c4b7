' Handles the toolbar's save-and-close action for this form. It checks the user's security, then
' runs three validation passes over the form's controls. Next it starts a background thread for
' the progress display and saves the record. It closes the form only when the save succeeds, and
' it resets the wait state in either outcome.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports RalviRel
Imports FMergeControl
Imports FMergeControl.cHelperFunction
Imports DrateTix.FMerge_DataGridViewEntry_Function
Imports FMergeBusiness.cGeneral
Imports FMergeBusiness.clsData.cDBConnect

Partial Public Class M_InterCoDiv_Main
    Inherits bsForm

#Region "Global Var"

#End Region

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        ' When the security check returns False, the handler does nothing at all.
        If pclsMInterCoDivMain.gf_ValidateUserSecurities(True) Then

            With pclsMInterCoDivMain

                ' The three validation passes run in order, and the first one that fails exits. A
                ' failure here comes before the cursor changes or the thread starts, so there is
                ' nothing to undo.
                If Not .gf_Validate(ErrorProvider, cboEntity, cboInvestingCo, cboDeclarePeriod, tabInterCoDiv, cboAccDiv, cboPercentageOfShareholding, cboAccDivIncome, cboAccNCI, txtTotalPropDiv, txtExRate, cboAccAmtOwing, cboAccOtherPayable, chkAmtOwing, chkOtherPayable, txtAmtOwing, txtOtherPayable) Then Exit Sub

                If Not .gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboGroup, txtAggregateCode2, cboEntity, cboDeclarePeriod, cboAggregate, tabInterCoDiv, cboAccAmtOwingBy, txtAmtOwningBy, chkInvCoCurRate, txtInvCoCurRate, blnNeedGenerate, btnGenrate, chkDivPayment, cboDivPaymentPeriod, cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayInvEntTranx, cboCFExtraDivPayNCIHeader, cboCFExtraDivPayNCITranx, cboCFExtraDivRecIntEntHeader, cboCFExtraDivRecInvEntTranx, chkCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntExRate, chkCFExtraDivPayNCIExRate, txtCFExtraDivPayNCIExRate, chkCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntExRate) Then Exit Sub

                If Not .gf_Validate(chkDivPayment, cboCFExtraDivPayInvEntTranx, cboCFExtraDivPayNCITranx, cboCFExtraDivRecInvEntTranx) Then Exit Sub

                ' The wait cursor and progress thread are set up only after every validation
                ' passes.
                Me.Cursor = Cursors.WaitCursor
                Dim thDoProgress As System.Threading.Thread = Nothing
                thDoProgress = New System.Threading.Thread(AddressOf BackgroundProcessBar)
                thDoProgress.Priority = System.Threading.ThreadPriority.Highest
                ' A background thread does not keep the process running once the application
                ' exits.
                thDoProgress.IsBackground = True
                thDoProgress.Start()

                ' gf_SaveRecord returns a Boolean. Only True marks the form unchanged and closes
                ' it; False leaves the form open for correction.
                If .gf_SaveRecord(sFinCode, Me.Name, txtCode, txtDesc, cboEntity, cboInvestingCo, cboGroup, cboDeclarePeriod, txtAggregateCode2, cboAggregate, cboPercentageOfShareholding, chkDivPayment, cboDivPaymentPeriod, cboAccDiv, cboAccDivIncome, cboAccNCI, txtTotalPropDiv, txtExRate, cboAccAmtOwing, txtAmtOwing, chkAmtOwing, txtTotalAmtOwing, cboAccOtherPayable, txtOtherPayable, chkOtherPayable, txtTotalOtherPayable, cboAccAmtOwingBy, txtAmtOwningBy, txtInvCoCurRate, chkInvCoCurRate, txtTotalAmtOwningBy, txtRemarks, dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup, cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayInvEntTranx, txtCFExtraDivPayInvEntAmt, txtCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntLocalAmt, cboCFExtraDivPayNCISubCat, cboCFExtraDivPayNCITranx, txtCFExtraDivPayNCIAmt, txtCFExtraDivPayNCIExRate, txtCFExtraDivPayNCILocalAmt, cboCFExtraDivRecIntEntSubCat, cboCFExtraDivRecInvEntTranx, txtCFExtraDivRecInvEntAmt, txtCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntLocalAmt, chkCFExtraDivPayInvEntExRate, chkCFExtraDivPayNCIExRate, chkCFExtraDivRecInvEntExRate) Then
                    ' The flag is reset before Close so the form no longer counts as modified when
                    ' it closes.
                    Me.mblnDirty = clsData.Modified.No_Change
                    Me.Close()
                End If
                ' This cleanup runs whether or not the save succeeded. DoEvents lets pending UI
                ' messages be processed around turning off the loading indicator.
                Me.Cursor = Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
                System.Windows.Forms.Application.DoEvents()
            End With

        End If

    End Sub

End Class
