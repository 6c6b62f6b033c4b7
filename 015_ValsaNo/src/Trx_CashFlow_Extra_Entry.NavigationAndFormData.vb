' Drives record navigation and form state for the cash flow extra entry form. It steps through the
' rows of the summary grid, loads the chosen record into the detail grids, resets the form when
' the user switches tabs and hides zero-amount rows. iCurRow holds the position in dgvSummary's
' rows, and sFinCode carries the code of the record that RetrieveFormData loads. bIsLoadForm is
' raised around every load or reinitialisation and lowered afterwards, and mblnDirty and
' iDeleteDirty are reset once a record is shown. Validation, saving, retrieval and totals are
' handed to pclsTrxCashFlowExtraEntry.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports Microsoft.Office.Interop
Imports DrateTix
Imports RalviRel.PublicFunctions
Imports MelbeTor
Partial Public Class Trx_CashFlow_Extra_Entry
    Inherits FMergeControl.bsForm

    ''' <summary>
    ''' Moving down first asks, through gf_NavigateRecord, what to do with pending changes held in
    ''' mblnDirty. On Yes the record is saved only if the security check and validation both pass;
    ''' if either fails, or the save returns False, the form stays on the current record. Any other
    ''' answer moves on without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        '********************************************************
        'Name       :Sub tlbBsForm_ToolBarbtnDown_Click
        'Purpose    :Navigate down event
        'Inputs     :[None]
        'Output     :[None]
        '*********************************************************
        With pclsTrxCashFlowExtraEntry
            If gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, sFinCode, cboEntity, cboPeriod, tabCashFlowExtra, dgvCFMovGroup, lblCFMovGroup, dgvCFMovEntity, lblCFMovEntity, dgvTrfInOutGroup, lblCFTrfInOutGroup, dgvTrfInOutEntity, lblCFTrfInOutEntity, dgvCFManualForexGroup, lblManualForexGroup, dgvManualForexEntity, lblManualForexEntity) Then
                        If .gf_SaveRecord(sFinCode, cboEntity, cboPeriod, dgvCFMovGroup, dgvCFMovEntity, dgvTrfInOutGroup, dgvTrfInOutEntity, Me.Name, dgvCFManualForexGroup, dgvManualForexEntity) = True Then
                            .gf_ClearForm(Me)
                            ' bIsLoadForm brackets the reinitialisation and ClearForm call, the
                            ' same pattern used around every programmatic load in this file.
                            bIsLoadForm = True
                            .gf_IntializeForm(dgvSummary, dgvCFMovGroup, dgvCFMovEntity, dgvTrfInOutGroup, dgvTrfInOutEntity, dgvCFManualForexGroup, dgvManualForexEntity, cboEntity, lblPeriod, cboPeriod)
                            ClearForm()
                            bIsLoadForm = False
                            cboEntity.Focus()
                            'Display next record
                            NavigateDown()
                        End If
                    End If
                End If

            Else
                'Display next record
                NavigateDown()
            End If

        End With
    End Sub

    ''' <summary>
    ''' Moves to the previous summary row. It reads that row's Fin_CashFlow_Extra_Import_Code into
    ''' sFinCode, loads the record, resets the change flags and then decrements iCurRow.
    ''' </summary>
    Private Sub NavigateUp()
        '********************************************************
        'Name       :Sub NavigateUp
        'Purpose    :Navigate up event
        'Inputs     :[None]
        'Output     :[None]
        '*********************************************************
        Try
            ' At the first row nothing happens. For example, with iCurRow = 3, row 2's code is
            ' loaded and iCurRow becomes 2; with iCurRow = 0 the call does nothing.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows.Item(iCurRow - 1).Cells("Fin_CashFlow_Extra_Import_Code").Value
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                ' The flags are reset after the load, so values written into the controls while
                ' loading do not count as unsaved changes; iDeleteDirty is set to New here, not
                ' UnModified.
                iDeleteDirty = Modified.New
                mblnDirty = Modified.UnModified
                ' iCurRow changes last, so an exception raised earlier in the block goes to the
                ' handler and leaves the position where it was.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of NavigateUp: it loads the next summary row's record and increments iCurRow.
    ''' </summary>
    Private Sub NavigateDown()
        '********************************************************
        'Name       :Sub NavigateDown
        'Purpose    :Navigate down event
        'Inputs     :[None]
        'Output     :[None]
        '*********************************************************
        Try
            ' With 5 rows the last index is 4: at iCurRow 3, row 4 is loaded and iCurRow becomes
            ' 4; at iCurRow 4 nothing loads. An empty grid gives a limit of -1, so no move
            ' happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows.Item(iCurRow + 1).Cells("Fin_CashFlow_Extra_Import_Code").Value
                bIsLoadForm = True
                RetrieveFormData()
                bIsLoadForm = False
                iDeleteDirty = Modified.New
                mblnDirty = Modified.UnModified
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Tab index 0 is handled as the list view: the form is cleared and reinitialised, and both
    ''' change flags are reset. Any other tab opens the details on the TabCFMovGroup sub-tab and
    ''' resets only mblnDirty, so iDeleteDirty keeps its value.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        '********************************************************
        'Name       :Sub TabInfomation_Click
        'Purpose    :Infomation tab click
        'Inputs     :[None]
        'Output     :[None]
        '*********************************************************
        If tabInfomation.SelectedIndex = 0 Then
            With pclsTrxCashFlowExtraEntry
                .gf_ClearForm(Me)
                bIsLoadForm = True
                .gf_IntializeForm(dgvSummary, dgvCFMovGroup, dgvCFMovEntity, dgvTrfInOutGroup, dgvTrfInOutEntity, dgvCFManualForexGroup, dgvManualForexEntity, cboEntity, lblPeriod, cboPeriod)
                ClearForm()
                bIsLoadForm = False
            End With

            ' Clears validation markers left over from the detail view.
            ErrorProvider.Clear()
            mblnDirty = Modified.UnModified
            iDeleteDirty = Modified.UnModified
        Else
            cboEntity.Focus()
            tabCashFlowExtra.SelectTab("TabCFMovGroup")
            mblnDirty = Modified.UnModified


        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the details page. After clearing error markers, it returns early when
    ''' iClickTime is 1.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        '********************************************************
        'Name       :Sub tabpDetails_Leave
        'Purpose    :Details data grid leave event
        'Inputs     :[None]
        'Output     :[None]
        '*********************************************************

        ErrorProvider.Clear()
        'return when click 1
        If iClickTime = 1 Then Exit Sub
        ' Acts only when focus has moved to tabInfomation. gf_CloseForm asks about unsaved
        ' changes: Yes saves through the save-and-new toolbar handler, and any other answer
        ' discards the edits by reinitialising the form and resetting both flags.
        If tabInfomation.Focused Then

            With pclsTrxCashFlowExtraEntry
                Dim iSaveClosePrompt As Windows.Forms.DialogResult
                iSaveClosePrompt = gf_CloseForm(mblnDirty)
                If iSaveClosePrompt = Windows.Forms.DialogResult.Yes Then
                    tlbBsForm_ToolBarbtnSaveNNew_Click()
                Else
                    .gf_ClearForm(Me)
                    bIsLoadForm = True
                    .gf_IntializeForm(dgvSummary, dgvCFMovGroup, dgvCFMovEntity, dgvTrfInOutGroup, dgvTrfInOutEntity, dgvCFManualForexGroup, dgvManualForexEntity, cboEntity, lblPeriod, cboPeriod)
                    ClearForm()
                    bIsLoadForm = False
                    mblnDirty = Modified.UnModified
                    iDeleteDirty = Modified.UnModified
                End If

            End With
        End If

    End Sub
    ''' <summary>
    ''' Loads the record named by sFinCode into the combos, numeric fields and six grids through
    ''' gf_RetrieveRecord. Only when that returns True are the totals recomputed, the grids enabled
    ''' according to the entity type and the movement group tab selected. Exceptions go to
    ''' gclsError.
    ''' </summary>
    Private Sub RetrieveFormData()
        '********************************************************
        'Name       :Sub RetrieveFormData
        'Purpose    :Retrieve form data
        'Inputs     :[None]
        'Output     :[None]
        '*********************************************************

        Try
            Dim bIsGroup As Boolean
            With pclsTrxCashFlowExtraEntry
                If .gf_RetrieveRecord(sFinCode, cboEntity, lblPeriod, cboPeriod, numAddAvrRate, numAddAvrCode, numAddAvrDesc, dgvCFMovGroup, dgvCFMovEntity, dgvTrfInOutGroup, dgvTrfInOutEntity, numAddCloRate, numAddCloCode, numAddCloDesc, dgvCFManualForexGroup, dgvManualForexEntity) = True Then
                    ' Group grids total the Amount column and entity grids total LocalAmount. Each
                    ' manual forex grid gets two totals, one for each column.
                    .gs_Compute_TxtTotal(dgvCFMovGroup, "Amount", txtCFMvGroupTotal)
                    .gs_Compute_TxtTotal(dgvCFMovEntity, "LocalAmount", txtCFMvEntityTotal)
                    .gs_Compute_TxtTotal(dgvTrfInOutGroup, "Amount", txtCFTrfGroupTotal)
                    .gs_Compute_TxtTotal(dgvTrfInOutEntity, "LocalAmount", txtCFTrfEntityTotal)
                    .gs_Compute_TxtTotal(dgvCFManualForexGroup, "Amount", txtManualForexGroupTotal)
                    .gs_Compute_TxtTotal(dgvCFManualForexGroup, "LocalAmount", txtManualLocalForexGroupTotal)
                    .gs_Compute_TxtTotal(dgvManualForexEntity, "Amount", txtManualForexEntityTotal)
                    .gs_Compute_TxtTotal(dgvManualForexEntity, "LocalAmount", txtManualLocalForexEntityTotal)

                    ' Entity grids are always enabled after a load; only the group grids depend on
                    ' the entity type.
                    dgvCFMovEntity.Enabled = True
                    dgvTrfInOutEntity.Enabled = True
                    dgvManualForexEntity.Enabled = True
                    ' Added on 18.01.2016 - when create a new group entity, the cashflow extra will disable the group entity
                    bIsGroup = .pf_EntityIsGroup(cboEntity.Text("Fin_Entity_Main_Code"))
                    ' For a non-group entity the three group grids are disabled. For a group
                    ' entity they are enabled again, so a disabled state left by an earlier record
                    ' does not carry over.
                    If Not (bIsGroup) Then
                        dgvCFMovGroup.Enabled = False
                        dgvTrfInOutGroup.Enabled = False
                        dgvCFManualForexGroup.Enabled = False
                    Else
                        dgvCFMovGroup.Enabled = True
                        dgvTrfInOutGroup.Enabled = True
                        dgvCFManualForexGroup.Enabled = True
                    End If
                    ' The checkbox becomes visible only once a record has loaded, and
                    ' chkHideZeroAmt_CheckedChanged does nothing while it is hidden.
                    chkHideZeroAmt.Visible = True
                    tabCashFlowExtra.SelectTab("TabCFMovGroup")

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the hide-zero setting to all six detail grids. A row qualifies only when its key
    ''' cells carry non-empty Tags: sub-category, header and description for the movement grids,
    ''' debit and credit accounts for the transfer grids, and sub-category code for the manual forex
    ''' grids. Qualifying rows with a zero amount are hidden when the box is checked and shown when
    ''' it is unchecked. Rows with a non-zero amount, or without those Tags, keep their current
    ''' visibility.
    ''' </summary>
    Private Sub chkHideZeroAmt_CheckedChanged(sender As Object, e As EventArgs) Handles chkHideZeroAmt.CheckedChanged
        If chkHideZeroAmt.Visible = True Then
            With dgvCFMovGroup
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Example: a row with all three Tags set and Amount 0 is hidden when the
                        ' box is checked. The same row with Amount 12.50 is left untouched. And
                        ' evaluates all three Tag tests with no short-circuit.
                        If IsDBStrNull(.Rows(i).Cells("CDSubCat").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("Header").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) <> "" Then
                            If IsDBNumberNull(.Rows(i).Cells("Amount").Value) = 0 Then
                                If chkHideZeroAmt.Checked = True Then
                                    .Rows(i).Visible = False
                                Else
                                    .Rows(i).Visible = True
                                End If
                            End If
                        End If

                    Next
                End If
            End With

            With dgvCFMovEntity
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("CDSubCat").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("Header").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) <> "" Then
                            ' The entity movement grid tests LocalAmount rather than Amount.
                            If IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value) = 0 Then
                                If chkHideZeroAmt.Checked = True Then
                                    .Rows(i).Visible = False
                                Else
                                    .Rows(i).Visible = True
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            With dgvTrfInOutGroup
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' A transfer row qualifies only when both the debit and the credit account
                        ' codes are present.
                        If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) <> "" Then
                            If IsDBNumberNull(.Rows(i).Cells("Amount").Value) = 0 Then
                                If chkHideZeroAmt.Checked = True Then
                                    .Rows(i).Visible = False
                                Else
                                    .Rows(i).Visible = True
                                End If
                            End If
                        End If

                    Next
                End If
            End With

            With dgvTrfInOutEntity
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) <> "" Then
                            If IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value) = 0 Then
                                If chkHideZeroAmt.Checked = True Then
                                    .Rows(i).Visible = False
                                Else
                                    .Rows(i).Visible = True
                                End If
                            End If
                        End If

                    Next
                End If
            End With

            With dgvCFManualForexGroup
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("SubCategoryCode").Tag) <> "" Then
                            ' A manual forex row is hidden only when both Amount and LocalAmount
                            ' are zero, so a row with Amount 0 and LocalAmount 100 stays visible.
                            If IsDBNumberNull(.Rows(i).Cells("Amount").Value) = 0 And IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value) = 0 Then
                                If chkHideZeroAmt.Checked = True Then
                                    .Rows(i).Visible = False
                                Else
                                    .Rows(i).Visible = True
                                End If
                            End If
                        End If

                    Next
                End If
            End With

            With dgvManualForexEntity
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IsDBStrNull(.Rows(i).Cells("SubCategoryCode").Tag) <> "" Then
                            ' Same rule as the manual forex group grid, applied to the entity
                            ' grid.
                            If IsDBNumberNull(.Rows(i).Cells("Amount").Value) = 0 And IsDBNumberNull(.Rows(i).Cells("LocalAmount").Value) = 0 Then
                                If chkHideZeroAmt.Checked = True Then
                                    .Rows(i).Visible = False
                                Else
                                    .Rows(i).Visible = True
                                End If
                            End If
                        End If

                    Next
                End If
            End With


        End If

    End Sub

End Class
