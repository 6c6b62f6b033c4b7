' Handles the entity profile form's toolbar actions for save-and-new, save-and-close, delete and
' close, each passing the form's controls to pclsEntity. Every write path runs in the same order:
' a security check through gf_ValidateUserSecurities, then gf_Validate over the input controls,
' and only then the save or delete call. The handlers share form-level state: sFinEntityMainCode
' is passed as the record's code to validation, save and delete; DeleteDirty goes to the delete
' prompt; and mblnDirty, which the close handler reads, marks pending changes. Save-and-new and
' delete reload the lists through gf_IntializeForm and reset that state, while save-and-close
' leaves it and closes the form.
Partial Public Class M_Entity
    Inherits bsForm

    '----------------------------------------------------------
    'Method:    tlbBsForm_ToolBarbtnSaveNNew_Click
    'Purpose:   Handle save button and new button 
    'Input:     None
    'Output:    none
    '----------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        '----------------------------------------------------------
        'Used declare for check security
        '----------------------------------------------------------
        With pclsEntity

            ' Nothing is validated or written unless this check returns True; when it fails the
            ' handler ends and the form keeps its contents and its dirty state.
            If .gf_ValidateUserSecurities("EntityProfile", True) = True Then


                '----------------------------------------------------------
                'Used declare for insert or update record
                '----------------------------------------------------------
                If .gf_Validate(fMdiForm.ErrorProvider, _
                                txtName, _
                                chkIsGroup, _
                                txtGroupName, _
                                cboEntityType, _
                                txtTotalShare, _
                                txtNoofShare, _
                                sFinEntityMainCode, _
                                "Save", _
                                cboDefaultCustLoc, _
                                cboDefaultCustAssets, _
                                cboDefaultBusiness, _
                                cboCustomerLocation, _
                                cboCustomerAssets, _
                                cboBusinessSegment, _
                                TabDetails, _
                                cboCurrency, _
                                cbogroup, _
                                dtpStart, _
                                txtParvalue, _
                                txtAssociateCost, _
                                txtExchangeRate, _
                                txtTotalInvestmentCost, _
                                EntityHistoryCode, _
                                txtImmediateHolding, _
                                txtIntermediateHolding, _
                                txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID, _
                                chkDefaualtSegmentJEAsso, cboAssoSOPF, cboSOPLAsso) Then

                    ' Reached only when gf_Validate returned True. The same sFinEntityMainCode
                    ' given to validation is passed here, together with PrevDate, which validation
                    ' does not receive. dgvRegion is passed both as the first argument and again
                    ' beside the country and business type grids.
                    .gf_SaveRecord(dgvRegion, _
                                   sFinEntityMainCode, _
                                   txtName.Text, _
                                   txtGroupName.Text, _
                                   txtShortName.Text, _
                                   txtGroupShortName.Text, _
                                   cbogroup, _
                                   chkIsGroup.Checked, _
                                   cboEntityType, _
                                   cboInvestingCompanyName, _
                                   txtTotalShare.Text, _
                                   txtNoofShare.Text, _
                                   dtpStart.Value, _
                                   dgvRegion, _
                                   dgvCountry, _
                                   dgvBusinessType, _
                                   cboDefaultCustLoc, _
                                   cboDefaultCustAssets, _
                                   cboDefaultBusiness, _
                                   cboCustomerLocation, _
                                   cboCustomerAssets, _
                                   cboBusinessSegment, _
                                   cboCurrency, _
                                   txtParvalue.Text, _
                                   PrevDate, _
                                   txtAssociateCost, _
                                   txtExchangeRate, _
                                   txtTotalInvestmentCost, _
                                   txtImmediateHolding, _
                                   txtIntermediateHolding, _
                                   txtUltimateHolding, _
                                   chkShowDetail.Checked, rbtnMovementRate, rbtnYTDRate, _
                                   Me.Name, txtEntityID, chkDefaualtSegmentJEAsso, cboAssoSOPF, _
                                   cboSOPLAsso, txtCompRegNo, dtpActualAcqDate)

                    ' Reloads the summary grid and the lookup lists passed to it, readying the
                    ' form for a new entry; the delete handler makes the same call after removing
                    ' a record.
                    .gf_IntializeForm(dgvSummary, _
                                      cbogroup, _
                                      cboEntityType, _
                                      cboInvestingCompanyName, _
                                      dgvRegion, _
                                      dgvCountry, _
                                      dgvBusinessType, _
                                      cboDefaultCustLoc, _
                                      cboDefaultCustAssets, _
                                      cboDefaultBusiness, _
                                      txtShortName, _
                                      txtGroupShortName, _
                                      cboCurrency, cboAssoSOPF, cboSOPLAsso)

                    ClearForm()
                    ' Emptying the code keeps the next save from carrying the code of the record
                    ' just saved.
                    sFinEntityMainCode = ""
                    ' DeleteDirty is passed to gf_DeleteInfo before any delete, so resetting it to
                    ' 0 starts the fresh entry from that value.
                    DeleteDirty = 0

                    ' Puts the cursor in the entity ID box, ready for the next record.
                    txtEntityID.Focus()

                    ' Called with False after both save-and-new and delete; no handler here calls
                    ' it with True.
                    chkLockUnselectVisibility(False)

                    ' Set last, after the clear, so gf_CloseForm in the close handler receives the
                    ' clean value for the emptied form.
                    mblnDirty = clsData.Modified.IsClean

                End If

            End If

        End With


    End Sub

    '----------------------------------------------------------
    'Method:    tlbBsForm_ToolBarbtnSaveNClose_Click
    'Purpose:   Handle the save button and close form
    'Input:     None
    'Output:    none
    '----------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click


        '----------------------------------------------------------
        'Used declare for check security
        '----------------------------------------------------------
        With pclsEntity

            ' Same gate as save-and-new; only the steps after a successful save differ.
            If .gf_ValidateUserSecurities("EntityProfile", True) = True Then


                '----------------------------------------------------------
                'Used declare for insert or update record
                '----------------------------------------------------------
                If .gf_Validate(fMdiForm.ErrorProvider, _
                                txtName, _
                                chkIsGroup, _
                                txtGroupName, _
                                cboEntityType, _
                                txtTotalShare, _
                                txtNoofShare, _
                                sFinEntityMainCode, _
                                "Save", _
                                cboDefaultCustLoc, _
                                cboDefaultCustAssets, _
                                cboDefaultBusiness, _
                                cboCustomerLocation, cboCustomerAssets, _
                                cboBusinessSegment, _
                                TabDetails, _
                                cboCurrency, _
                                cbogroup, _
                                dtpStart, _
                                txtParvalue, _
                                txtAssociateCost, _
                                txtExchangeRate, _
                                txtTotalInvestmentCost, _
                                EntityHistoryCode, _
                                txtImmediateHolding, _
                                txtIntermediateHolding, _
                                txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID, _
                                chkDefaualtSegmentJEAsso, cboAssoSOPF, cboSOPLAsso) Then


                    ' Same argument list as in the save-and-new handler; a field added to one call
                    ' needs adding to the other as well.
                    .gf_SaveRecord(dgvRegion, _
                                  sFinEntityMainCode, _
                                  txtName.Text, _
                                  txtGroupName.Text, _
                                  txtShortName.Text, _
                                  txtGroupShortName.Text, _
                                  cbogroup, _
                                  chkIsGroup.Checked, _
                                  cboEntityType, _
                                  cboInvestingCompanyName, _
                                  txtTotalShare.Text, _
                                  txtNoofShare.Text, _
                                  dtpStart.Value, _
                                  dgvRegion, _
                                  dgvCountry, _
                                  dgvBusinessType, _
                                  cboDefaultCustLoc, _
                                  cboDefaultCustAssets, _
                                  cboDefaultBusiness, _
                                  cboCustomerLocation, _
                                  cboCustomerAssets, _
                                  cboBusinessSegment, _
                                  cboCurrency, _
                                  txtParvalue.Text, _
                                  PrevDate, _
                                  txtAssociateCost, _
                                  txtExchangeRate, _
                                  txtTotalInvestmentCost, _
                                  txtImmediateHolding, _
                                  txtIntermediateHolding, _
                                  txtUltimateHolding, _
                                  chkShowDetail.Checked, rbtnMovementRate, rbtnYTDRate, _
                                  Me.Name, txtEntityID, chkDefaualtSegmentJEAsso, cboAssoSOPF, _
                                  cboSOPLAsso, txtCompRegNo, dtpActualAcqDate)

                    ' Marked clean before Close so that mblnDirty no longer reports the saved
                    ' changes while the form closes. No reload or reset happens here because the
                    ' form is closing.
                    mblnDirty = clsData.Modified.IsClean

                    ' When this handler was entered from the close button, Close runs while
                    ' ClickTime is still 1.
                    Me.Close()

                End If

            End If

        End With

    End Sub

    '----------------------------------------------------------
    'Method:    tlbBsForm_ToolBarbtnDelete_Click
    'Purpose:   handle delete button
    'Input:     None
    'Output:    none
    '----------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        '----------------------------------------------------------
        'Used declare for delete 
        '----------------------------------------------------------
        With pclsEntity

            ' Called with False, where both save handlers pass True.
            If .gf_ValidateUserSecurities("EntityProfile", False) = True Then

                ' The prompt comes before validation, so the user is asked to confirm even when
                ' validation then rejects the delete. Any answer other than Yes leaves the form
                ' unchanged.
                If clsData.gf_DeleteInfo(DeleteDirty, False) = Windows.Forms.DialogResult.Yes Then


                    '----------------------------------------------------------
                    'Used declare for insert or update record
                    '----------------------------------------------------------
                    If .gf_Validate(fMdiForm.ErrorProvider, _
                            txtName, _
                            chkIsGroup, _
                            txtGroupName, _
                            cboEntityType, _
                            txtTotalShare, _
                            txtNoofShare, _
                            sFinEntityMainCode, _
                            "Delete", _
                            cboDefaultCustLoc, _
                            cboDefaultCustAssets, _
                            cboDefaultBusiness, _
                            cboCustomerLocation, cboCustomerAssets, _
                            cboBusinessSegment, _
                            TabDetails, _
                            cboCurrency, _
                            cbogroup, _
                            dtpStart, _
                            txtParvalue, _
                            txtAssociateCost, _
                            txtExchangeRate, _
                            txtTotalInvestmentCost, _
                            EntityHistoryCode, _
                            txtImmediateHolding, _
                            txtIntermediateHolding, _
                            txtUltimateHolding, txtShortName, txtGroupShortName, txtEntityID, _
                            chkDefaualtSegmentJEAsso, cboAssoSOPF, cboSOPLAsso) Then

                        ' gf_Validate ran in Delete mode with the same controls as a save, but
                        ' only sFinEntityMainCode and the form name reach the delete call itself.
                        .gf_DeleteRecord(sFinEntityMainCode, Me.Name)

                        ' After the delete the form goes through the same reload and reset as
                        ' save-and-new, except that focus is not moved to txtEntityID.
                        .gf_IntializeForm(dgvSummary, _
                                      cbogroup, _
                                      cboEntityType, _
                                      cboInvestingCompanyName, _
                                      dgvRegion, _
                                      dgvCountry, _
                                      dgvBusinessType, _
                                      cboDefaultCustLoc, _
                                      cboDefaultCustAssets, _
                                      cboDefaultBusiness, _
                                      txtShortName, _
                                      txtGroupShortName, _
                                      cboCurrency, cboAssoSOPF, cboSOPLAsso)

                        ClearForm()
                        ' As after a save, the code is emptied so no later action reuses the
                        ' deleted record's code.
                        sFinEntityMainCode = ""
                        DeleteDirty = 0

                        chkLockUnselectVisibility(False)

                        mblnDirty = clsData.Modified.IsClean

                        ' Unlike save-and-new, delete returns the user to the summary tab, whose
                        ' grid was just reloaded.
                        tabInfomation.SelectTab("tabpSummary")

                    End If

                End If

            End If


        End With

    End Sub

    '----------------------------------------------------------
    'Method:    tlbBsForm_ToolBarbtnClose_Click
    'Purpose:   Handle the close of this function
    'Input:     None
    'Output:    none
    '----------------------------------------------------------
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' ClickTime stays 1 for the whole handler, including any save-and-close and its Me.Close,
        ' and goes back to 0 only at the end.
        ClickTime = 1

        ' mblnDirty tells gf_CloseForm whether unsaved changes exist; the returned result selects
        ' one of the branches below.
        Dim closeResult As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        ' Any result other than Yes or No, such as Cancel, falls through both branches and leaves
        ' the form and mblnDirty as they were.
        If closeResult = Windows.Forms.DialogResult.Yes Then

            ' Yes reuses the save-and-close handler, so the security check and validation still
            ' apply; if either fails the form stays open with its changes and mblnDirty unchanged.
            tlbBsForm_ToolBarbtnSaveNClose_Click()

        ElseIf closeResult = Windows.Forms.DialogResult.No Then

            ' This runs only when the user chose not to save. Resetting mblnDirty here means the
            ' changes are dropped and no longer count as pending.
            pclsEntity.gf_ClearForm(Me)
            mblnDirty = clsData.Modified.IsClean

        End If

        ' Reached on every normal return, including after a failed save, so ClickTime does not
        ' stay at 1 once the handler finishes.
        ClickTime = 0

    End Sub

End Class
