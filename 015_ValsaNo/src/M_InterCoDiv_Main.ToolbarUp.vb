' Handles the toolbar Up click by first asking gf_NavigateRecord, given the form's dirty state,
' whether to save, and any answer other than Yes just calls NavigateUp. On Yes, the helper
' pclsMInterCoDivMain checks user securities and runs three gf_Validate passes over the form's
' controls. Only when all of them pass does it save through gf_SaveRecord, while a separate thread
' runs BackgroundProcessBar. A successful save is followed by clearing and re-initializing the
' lists, grids and tabs, resetting the dirty markers, and then NavigateUp, while a failed check
' ends the handler without navigating.
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeBusiness
Partial Public Class M_InterCoDiv_Main
    Inherits bsForm

#Region "Attributes"


#End Region

#Region "Methods/Sub/Function"
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        Dim trd As Threading.Thread
        ' Inside this block the leading dot refers to pclsMInterCoDivMain, so every gf_ call below
        ' goes through that one helper.
        With pclsMInterCoDivMain
            ' Only a Yes result leads into the save path; any other result goes straight to the
            ' Else branch at the end.
            If gf_NavigateRecord(mblnDirty) = DialogResult.Yes Then
                ' This is the first gate, and if it fails the handler ends with no save and no
                ' navigation.
                If .gf_ValidateUserSecurities(True) Then
                    ' The first field check covers the dividend accounts, rates and totals, with
                    ' each amount-owing and other-payable checkbox passed next to its text box.
                    If .gf_Validate(ErrorProvider, cboEntity, cboInvestingCo, cboDeclarePeriod, tabInterCoDiv, cboAccDiv, cboPercentageOfShareholding _
                                    , cboAccDivIncome, cboAccNCI, txtTotalPropDiv, txtExRate, cboAccAmtOwing, cboAccOtherPayable, chkAmtOwing, chkOtherPayable, txtAmtOwing, txtOtherPayable) Then
                        ' The second check adds code, description, grouping, blnNeedGenerate with
                        ' btnGenrate, and the cash-flow extra dividend headers and transactions,
                        ' with each exchange-rate checkbox passed beside its rate text box.
                        If .gf_Validate(ErrorProvider, txtCode, txtDesc, sFinCode, cboGroup, txtAggregateCode2, cboEntity, cboDeclarePeriod, cboAggregate, tabInterCoDiv, cboAccAmtOwingBy, txtAmtOwningBy _
                                        , chkInvCoCurRate, txtInvCoCurRate, blnNeedGenerate, btnGenrate, chkDivPayment, cboDivPaymentPeriod, cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayInvEntTranx _
                                        , cboCFExtraDivPayNCIHeader, cboCFExtraDivPayNCITranx, cboCFExtraDivRecIntEntHeader, cboCFExtraDivRecInvEntTranx, _
                                        chkCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntExRate, _
                                        chkCFExtraDivPayNCIExRate, txtCFExtraDivPayNCIExRate, _
                                        chkCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntExRate) Then
                            ' This last gate before saving takes chkDivPayment with just the three
                            ' cash-flow transaction combos.
                            If .gf_Validate(chkDivPayment, cboCFExtraDivPayInvEntTranx, cboCFExtraDivPayNCITranx, cboCFExtraDivRecInvEntTranx) Then
                                With Me
                                    Me.Cursor = Cursors.WaitCursor
                                    trd = Nothing
                                    ' The wait cursor and this thread start before gf_SaveRecord
                                    ' because the save runs on the current thread and blocks it
                                    ' until it returns.
                                    trd = New Threading.Thread(AddressOf BackgroundProcessBar)
                                    trd.Priority = Threading.ThreadPriority.Highest
                                    ' IsBackground lets the process exit without waiting for this
                                    ' thread, and the handler keeps no reference to join it.
                                    trd.IsBackground = True
                                    trd.Start()
                                End With
                                ' The Boolean result decides whether the form is reset and moved,
                                ' and the journal-entry and cash-flow transfer grids are saved
                                ' along with the fields.
                                If .gf_SaveRecord(sFinCode, Me.Name, txtCode, txtDesc, cboEntity, cboInvestingCo, cboGroup, cboDeclarePeriod, txtAggregateCode2, cboAggregate, cboPercentageOfShareholding, chkDivPayment _
                                                  , cboDivPaymentPeriod, cboAccDiv, cboAccDivIncome, cboAccNCI, txtTotalPropDiv, txtExRate, cboAccAmtOwing, txtAmtOwing, chkAmtOwing, txtTotalAmtOwing _
                                                  , cboAccOtherPayable, txtOtherPayable, chkOtherPayable, txtTotalOtherPayable, cboAccAmtOwingBy, txtAmtOwningBy, txtInvCoCurRate, chkInvCoCurRate _
                                                  , txtTotalAmtOwningBy, txtRemarks, dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup, _
                                                  cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayInvEntTranx, _
                                                  txtCFExtraDivPayInvEntAmt, txtCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntLocalAmt, _
                                                  cboCFExtraDivPayNCISubCat, cboCFExtraDivPayNCITranx, _
                                                  txtCFExtraDivPayNCIAmt, txtCFExtraDivPayNCIExRate, txtCFExtraDivPayNCILocalAmt, _
                                                  cboCFExtraDivRecIntEntSubCat, cboCFExtraDivRecInvEntTranx, _
                                                  txtCFExtraDivRecInvEntAmt, txtCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntLocalAmt, _
                                                  chkCFExtraDivPayInvEntExRate, _
                                                  chkCFExtraDivPayNCIExRate, _
                                                  chkCFExtraDivRecInvEntExRate) Then
                                    ' blnLoadForm stays True while the form is cleared and
                                    ' repopulated, and is set back to False before tabs are
                                    ' selected and focus moves.
                                    blnLoadForm = True
                                    .gf_ClearForm(Me)
                                    ClearForm()
                                    ' Re-initialization runs in a fixed order: grids with entity,
                                    ' period and party lists, then account lists, then
                                    ' sub-categories, then cash-flow headers.
                                    .gf_IntializeForm(dgvSummary, dgvJournalEntry, dgvCFTrfEntity, dgvCFTrfGroup, cboEntity, cboInvestingCo, cboGroup, cboDeclareYear, cboDeclarePeriod, lblDeclarePeriod, cboAggregate, cboDivPaymentYear, cboDivPaymentPeriod, lblDivPaymentPeriod, cboDivPayRecInvCo _
                                                      , cboPayingParty, cboReceivingParty)

                                    .gf_IntializeForm(cboAccDiv, cboAccDivIncome, cboAccNCI, cboAccAmtOwing, cboAccOtherPayable, cboAccAmtOwingBy, cboCFExtraDivPayAccOne, cboCFExtraDivPayAccTwo _
                                                      , cboCFExtraDivRecAccOne)
                                    .gf_InitializeSubCat(cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayNCISubCat, cboCFExtraDivRecIntEntSubCat)
                                    .gf_InitializeCFHeader(cboCFExtraDivPayIntEntHeader, cboCFExtraDivPayNCIHeader, cboCFExtraDivRecIntEntHeader)

                                    Call clearTabControlData()
                                    blnLoadForm = False
                                    tabInterCoDiv.SelectTab("TabPropDiv")
                                    tabInfomation.SelectTab("tabpDetails")
                                    txtCode.Focus()
                                    ' Both dirty markers are reset only after the reset finishes,
                                    ' so NavigateUp starts from a clean state.
                                    iDeleteDirty = False
                                    mblnDirty = Modified.Clean
                                    NavigateUp()
                                End If
                                ' This is reached whether the save succeeded or failed, so the
                                ' cursor and the SplashFrom loading circle are reset in both
                                ' cases, and DoEvents processes pending messages around that
                                ' change.
                                Me.Cursor = Cursors.Default
                                Application.DoEvents()
                                SplashFrom.LoadingCircle1.Active = (False)
                                Application.DoEvents()
                            End If
                        End If
                    End If
                End If
            Else
                ' Without a Yes, the move happens with no validation and no save of current
                ' changes.
                NavigateUp()
            End If
        End With
    End Sub

 
#End Region
  
End Class
