' Handles the toolbar's save-and-new action on the inter-company dividend form. The form's
' controls are passed through a security check and three validation calls in turn, all on the
' shared pclsMInterCoDivMain object, which receives the controls themselves rather than values
' read from them. Once every check returns True, a background thread runs the progress display
' while the record is saved on the UI thread. A successful save resets the form for a fresh entry,
' with blnLoadForm held True during the reset.
Imports FMergeBusiness
Imports FMerge
Imports DrateTix
Imports System.Threading
Partial Public Class M_InterCoDiv_Main
    Inherits DrateTix.bsForm

    ''' <summary>
    ''' The checks are nested, so the first one that returns False ends the handler with nothing
    ''' saved and the form left as it was.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Try
            With pclsMInterCoDivMain
                If .gf_ValidateUserSecurities(True) Then
                    ' The first validation covers the proposed-dividend accounts, exchange rate
                    ' and amount-owing/other-payable fields; the next two calls pass different
                    ' control sets to other gf_Validate overloads.
                    If .gf_Validate(ErrorProvider, cboEntity, cboInvestingCo, cboDeclarePeriod, tabInterCoDiv, cboAccDiv, cboPercentageOfShareholding, cboAccDivIncome, cboAccNCI, txtTotalPropDiv, txtExRate, cboAccAmtOwing, cboAccOtherPayable, chkAmtOwing, chkOtherPayable, txtAmtOwing, txtOtherPayable) Then
                        If .gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboGroup, txtAggregateCode2, cboEntity, cboDeclarePeriod, cboAggregate, tabInterCoDiv, cboAccAmtOwingBy, txtAmtOwningBy, chkInvCoCurRate, txtInvCoCurRate, blnNeedGenerate, btnGenrate, chkDivPayment, cboDivPaymentPeriod _
                                                   , cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayInvEntTranx, cboCFExtraDivPayNCIHeader, cboCFExtraDivPayNCITranx _
                                                   , cboCFExtraDivRecIntEntHeader, cboCFExtraDivRecInvEntTranx, chkCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntExRate, chkCFExtraDivPayNCIExRate, txtCFExtraDivPayNCIExRate, chkCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntExRate) Then
                            ' This last check receives only the dividend-payment checkbox and the
                            ' three extra-dividend transaction combos.
                            If .gf_Validate(chkDivPayment, cboCFExtraDivPayInvEntTranx, cboCFExtraDivPayNCITranx, cboCFExtraDivRecInvEntTranx) Then

                                ' The thread must start before gf_SaveRecord, because the save
                                ' then blocks the UI thread until it returns.
                                Dim oThread As Thread
                                Try
                                    Me.Cursor = Cursors.WaitCursor
                                    oThread = Nothing
                                    oThread = New Thread(AddressOf BackgroundProcessBar)
                                    oThread.Priority = ThreadPriority.Highest
                                    ' As a background thread, it cannot keep the process alive
                                    ' after the form's application exits.
                                    oThread.IsBackground = True
                                    oThread.Start()

                                    ' On False the entries stay on screen so the user can correct
                                    ' them and retry; the cursor and loading circle are still
                                    ' reset below.
                                    If .gf_SaveRecord(sFinCode, Me.Name, txtCode, txtDesc, cboEntity, cboInvestingCo, cboGroup, cboDeclarePeriod, txtAggregateCode2, cboAggregate, cboPercentageOfShareholding, chkDivPayment, cboDivPaymentPeriod, cboAccDiv, cboAccDivIncome, cboAccNCI, txtTotalPropDiv _
                                                      , txtExRate, cboAccAmtOwing, txtAmtOwing, chkAmtOwing, txtTotalAmtOwing _
                                                      , cboAccOtherPayable, txtOtherPayable, chkOtherPayable, txtTotalOtherPayable, cboAccAmtOwingBy, txtAmtOwningBy, txtInvCoCurRate, chkInvCoCurRate, txtTotalAmtOwningBy, txtRemarks _
                                                      , dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup _
                                                      , cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayInvEntTranx _
                                                      , txtCFExtraDivPayInvEntAmt, txtCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntLocalAmt _
                                                      , cboCFExtraDivPayNCISubCat, cboCFExtraDivPayNCITranx _
                                                      , txtCFExtraDivPayNCIAmt, txtCFExtraDivPayNCIExRate, txtCFExtraDivPayNCILocalAmt _
                                                      , cboCFExtraDivRecIntEntSubCat, cboCFExtraDivRecInvEntTranx _
                                                      , txtCFExtraDivRecInvEntAmt, txtCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntLocalAmt, chkCFExtraDivPayInvEntExRate, chkCFExtraDivPayNCIExRate, chkCFExtraDivRecInvEntExRate) Then

                                        ' blnLoadForm stays True through the clearing and
                                        ' reinitialising calls below and is set back to False
                                        ' before focus moves.
                                        blnLoadForm = True
                                        .gf_ClearForm(Me)
                                        ClearForm()
                                        .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup, cboEntity, cboInvestingCo, cboGroup, cboDeclareYear, cboDeclarePeriod, lblDeclarePeriod, cboAggregate, cboDivPaymentYear, cboDivPaymentPeriod, lblDivPaymentPeriod, cboDivPayRecInvCo, cboPayingParty, cboReceivingParty)
                                        .gf_IntializeForm(cboAccDiv, cboAccDivIncome, cboAccNCI, cboAccAmtOwing, cboAccOtherPayable, cboAccAmtOwingBy, cboCFExtraDivPayAccOne, cboCFExtraDivPayAccTwo, cboCFExtraDivRecAccOne)
                                        ' Sub-category and cash-flow header combos are refilled
                                        ' separately from the account combos initialised just
                                        ' above.
                                        .gf_InitializeSubCat(cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayNCISubCat, cboCFExtraDivRecIntEntSubCat)
                                        .gf_InitializeCFHeader(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayNCIHeader, cboCFExtraDivRecIntEntHeader)
                                        clearTabControlData()
                                        blnLoadForm = False
                                        tabInterCoDiv.SelectTab("TabPropDiv")
                                        tabInfomation.SelectTab("tabpDetails")
                                        txtCode.Focus()
                                        ' Both dirty markers are cleared last, so the blank form
                                        ' does not count as having unsaved changes.
                                        iDeleteDirty = 0
                                        mblnDirty = clsData.Modified.No
                                    End If

                                    Me.Cursor = Cursors.Default
                                    ' DoEvents lets pending UI messages run so the cursor change
                                    ' is painted before the loading circle is switched off.
                                    Application.DoEvents()
                                    FMerge.SplashFrom.LoadingCircle1.Active = False
                                    Application.DoEvents()

                                Catch exSave As Exception
                                    ' Any exception from the save or the reset lands here;
                                    ' blnLoadForm is cleared so the form is not left in its
                                    ' loading state.
                                    blnLoadForm = False
                                    Me.Cursor = Cursors.Default
                                    Application.DoEvents()
                                    ' Unlike the success path, this path checks SplashFrom for
                                    ' Nothing before deactivating the loading circle.
                                    If FMerge.SplashFrom IsNot Nothing Then FMerge.SplashFrom.LoadingCircle1.Active = False
                                    Application.DoEvents()
                                    gclsError.gf_ErrorHandler(exSave)
                                End Try
                            End If
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            ' This outer handler catches errors raised by the security or validation calls, before
            ' any thread has started.
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Sub

End Class
