' Drives the toolbar, record navigation, tab switching and view checkboxes of the
' chart-of-accounts mapping edit form. Save-and-new, up and down all follow the same path: check
' user securities, validate, save, then reset the form and grids through pclsTrxEditCOAMapping.
' Navigation then loads the neighbouring summary-grid row by its code. The shared flag bIsLoadForm
' is raised around every programmatic reset or load so that the checkbox handlers skip their grid
' recalculation. iClickTime marks a close in progress so that leaving the details tab does not
' raise a second prompt.
Imports DrateTix
Imports FMergeBusiness

Imports Microsoft.Office.Interop

Partial Public Class Trx_Edit_COAMapping
    Inherits bsForm


    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        ' Any exception is reported through gclsError rather than rethrown, and bIsLoadForm is
        ' lowered in the handler so the checkbox handlers do not stay muted after a failed save.
        Try
            With pclsTrxEditCOAMapping
                If .gf_ValidateUserSecurities Then

                    ' Nothing is saved and the form is left untouched unless the securities check,
                    ' validation and save all succeed in turn.
                    If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, _
                               cboEntity, cboPeriod, cboTBType, tabEditCOA, cboMappingSort) Then

                        If .gf_SaveRecord(sFinCode, txtCode, txtDescription, _
                               cboEntity, cboPeriod, dtblTB, dtblMapping, dtblSysAmt, dtblL4, _
                               dtblL2Note, dtblL3Note, dtblL4Note, cboTBType, cboMappingSort, _
                               chkMapHideMap, chkL2NetVar, chkL2VarZero, chkL3NetVar, chkL3VarZero, _
                                chkL4NetVar, chkL4VarZero, chkL2HideTB, chkL3HideTB, chkL4HideTB, _
                               Me.Name) Then

                            'Load data table
                            bIsLoadForm = True
                            ' bIsLoadForm is already True here, so checkbox events raised while
                            ' controls are cleared and re-filled return at once instead of
                            ' rebuilding grid visibility.
                            .gf_ClearForm(Me)

                            iDeleteDirty = 0
                            bIsLoadForm = True

                            .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, _
                                   cboMappingSort, cboTBType)

                            Call ClearForm()
                            bIsLoadForm = False

                            txtCode.Focus()

                            mblnDirty = clsData.Modified.DIRTY_NO

                            'Set dirty to No again, since this is still considered as load
                            '  form, not editing. 
                            ' The system might think the form is edited because cboEntity
                            '  was filled with new set of data (Entities based on NetVar choice)
                            ' Therefore, the system will prompt "Save Changes" message at next
                            ' control leaving.
                            tabInfomation.SelectTab("tabpDetails")
                            mblnDirty = clsData.Modified.DIRTY_NO
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Handles both the toolbar close button and the reset of the close guard, and runs even when
    ''' nothing is dirty.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        'To resolve bug where the grid skip to the last row 
        'after clicking on X in top right corner
        iClickTime = 1

        ' Yes saves and closes, and No discards by clearing the dirty flag. Any other result, such
        ' as Cancel, leaves the form and its dirty state as they are.
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            'Ask to Save Record (Data changed)
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            'To resolve bug where the grid skip to the last row 
            'after clicking on X in top right corner
            mblnDirty = clsData.Modified.DIRTY_NO
        End If
        ' The guard is lowered on every path so that later tab changes are checked again by
        ' tabpDetails_Leave.
        iClickTime = 0

    End Sub


    ''' <summary>
    ''' Moves one record up in the summary grid. When gf_NavigateRecord answers Yes for the current
    ''' dirty state, it first tries to save.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        ' Starts False, so a failed security check or failed validation counts as not saved.
        Dim blnSaved As Boolean

        With pclsTrxEditCOAMapping
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                'Modified Dirty
                If .gf_ValidateUserSecurities Then
                    If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, _
                               cboEntity, cboPeriod, cboTBType, tabEditCOA, cboMappingSort) Then

                        blnSaved = .gf_SaveRecord(sFinCode, txtCode, txtDescription, _
                                        cboEntity, cboPeriod, dtblTB, dtblMapping, dtblSysAmt, dtblL4, _
                                        dtblL2Note, dtblL3Note, dtblL4Note, cboTBType, cboMappingSort, _
                                         chkMapHideMap, chkL2NetVar, chkL2VarZero, chkL3NetVar, chkL3VarZero, _
                                        chkL4NetVar, chkL4VarZero, chkL2HideTB, chkL3HideTB, chkL4HideTB, _
                                        Me.Name)

                    End If
                End If

                ' The form is reset and navigation goes ahead after a successful save, or when the
                ' user lacks securities and the save was never tried. If validation or the save
                ' fails, the user stays on the current record with the error shown.
                If blnSaved Or (Not .gf_ValidateUserSecurities) Then

                    'Load data table
                    bIsLoadForm = True
                    .gf_ClearForm(Me)

                    bIsLoadForm = True

                    .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, _
                               cboMappingSort, cboTBType)

                    Call ClearForm()
                    bIsLoadForm = False

                    txtCode.Focus()

                    tabInfomation.SelectTab("tabpDetails")
                    ' Called after the reset, so the record one row above iCurRow is loaded into a
                    ' freshly cleared form.
                    Call NavigateUp()

                End If

            Else
                'No such record flag
                Call NavigateUp()

            End If
        End With

    End Sub

    ''' <summary>
    ''' Mirrors the up button and ends in NavigateDown instead of NavigateUp.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        Dim blnSaved As Boolean

        With pclsTrxEditCOAMapping
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                'Modified Dirty
                If .gf_ValidateUserSecurities Then
                    If .gf_Validate(ErrorProvider, sFinCode, txtCode, txtDescription, _
                                      cboEntity, cboPeriod, cboTBType, tabEditCOA, cboMappingSort) Then

                        blnSaved = .gf_SaveRecord(sFinCode, txtCode, txtDescription, _
                                    cboEntity, cboPeriod, dtblTB, dtblMapping, dtblSysAmt, dtblL4, _
                                    dtblL2Note, dtblL3Note, dtblL4Note, cboTBType, cboMappingSort, _
                                    chkMapHideMap, chkL2NetVar, chkL2VarZero, chkL3NetVar, chkL3VarZero, _
                                    chkL4NetVar, chkL4VarZero, chkL2HideTB, chkL3HideTB, chkL4HideTB, _
                                    Me.Name)

                    End If
                End If

                ' Uses the same rule as the up button: go on after a save, or when securities
                ' fail. Stay put when validation or the save fails.
                If blnSaved Or (Not .gf_ValidateUserSecurities) Then

                    'Load data table
                    bIsLoadForm = True
                    .gf_ClearForm(Me)

                    bIsLoadForm = True

                    .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, _
                              cboMappingSort, cboTBType)

                    Call ClearForm()
                    bIsLoadForm = False

                    txtCode.Focus()
                    tabInfomation.SelectTab("tabpDetails")
                    Call NavigateDown()
                End If
            Else
                'No such record flag
                Call NavigateDown()

            End If
        End With

    End Sub

    ''' <summary>
    ''' sPrevCode keeps the shown record's code so a failed load can restore it. iCurRow changes
    ''' only after a successful load.
    ''' </summary>
    Private Sub NavigateUp()
        Dim sPrevCode As String = sFinCode

        Try
            ' At the first row (iCurRow = 0) nothing happens. From iCurRow = 3, the code is read
            ' from grid row 2, and iCurRow becomes 2 once that record loads.
            If iCurRow > 0 Then
                sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_EditCOAMapping_Code").Value)

                bIsLoadForm = True
                Dim blnLoaded As Boolean = RetrieveFormData()
                ' Lowered before the result is checked, so the checkbox handlers are live again
                ' even when the load fails.
                bIsLoadForm = False
                If Not blnLoaded Then
                    ' The load failed and was reported, so the record shown keeps its code.
                    sFinCode = sPrevCode
                    Exit Sub
                End If

                ' In this file iDeleteDirty is set to 1 only after a record loads through
                ' navigation, and it is reset to 0 whenever the form is cleared.
                iDeleteDirty = 1
                mblnDirty = clsData.Modified.DIRTY_NO
                iCurRow = iCurRow - 1

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' sPrevCode allows the same rollback as NavigateUp: sFinCode and iCurRow stay as they were
    ''' unless the next record loads.
    ''' </summary>
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode

        Try
            ' With 5 grid rows, iCurRow = 4 gives 4 < 4, so nothing happens at the last row.
            ' iCurRow = 2 reads row 3.
            If iCurRow < (dgvSummary.dgvData.Rows.Count - 1) Then
                sFinCode = CStr(dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_EditCOAMapping_Code").Value)

                bIsLoadForm = True
                Dim blnLoaded As Boolean = RetrieveFormData()
                bIsLoadForm = False
                If Not blnLoaded Then
                    sFinCode = sPrevCode
                    Exit Sub
                End If

                iDeleteDirty = 1
                mblnDirty = clsData.Modified.DIRTY_NO
                iCurRow = iCurRow + 1

            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Index 0 means the summary tab was chosen. The form is cleared and the summary grid
    ''' re-initialised with loading muted, and error marks and the dirty flag are dropped.
    ''' </summary>
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        If tabInfomation.SelectedIndex = 0 Then
            'Go from Details to Summary tab.
            'Need to check if Data had been modified and not save

            With pclsTrxEditCOAMapping
                'Load data table
                bIsLoadForm = True
                .gf_ClearForm(Me)

                .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, _
                          cboMappingSort, cboTBType)

                Call ClearForm()
                bIsLoadForm = False

            End With

            Me.ErrorProvider.Clear()
            mblnDirty = clsData.Modified.DIRTY_NO
            iDeleteDirty = 0
        Else
            'Go from Summary to Details tab
            txtCode.Focus()
            ' Going to the details tab always opens the TabCompareTB sub-tab and clears the dirty
            ' flag, so the tab switch is not counted as an edit.
            tabEditCOA.SelectTab("TabCompareTB")
            mblnDirty = clsData.Modified.DIRTY_NO

        End If

    End Sub

    ''' <summary>
    ''' Error marks are cleared on every exit from the details tab, before any of the early returns.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        With Me
            'Reason for Leaving Tab
            ' 1. Tool bar button close was clicked
            ' 2. User manually click (tab control) other Tab - Usually for Summary tab

            Me.ErrorProvider.Clear()

            ' During a toolbar close the close handler has already asked about unsaved changes, so
            ' this handler steps aside.
            If iClickTime = 1 Then Exit Sub

            ' Only a move the user made on the tab header, with focus on tabInfomation, triggers
            ' the save prompt. Programmatic tab changes pass through.
            If .tabInfomation.Focused Then

                With pclsTrxEditCOAMapping

                    If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                        ' Save-and-new resets the form itself on success. If validation fails, the
                        ' form keeps its data and dirty state.
                        tlbBsForm_ToolBarbtnSaveNNew_Click()
                    Else
                        'Check whether the reason is due to close button
                        ' OR Manually click other Tab.
                        'Load data table
                        bIsLoadForm = True
                        .gf_ClearForm(Me)

                        bIsLoadForm = True
                        .gf_IntializeForm(dgvSummary, cboEntity, lblPeriod, cboPeriod, _
                                  cboMappingSort, cboTBType)

                        Call ClearForm()
                        bIsLoadForm = False
                        ' Declining the save discards the edits: the form is reset and both dirty
                        ' markers are cleared.
                        mblnDirty = clsData.Modified.DIRTY_NO
                        iDeleteDirty = 0
                    End If
                End With
            End If
        End With
    End Sub


    ''' <summary>
    ''' Loads the record whose code is in sFinCode into every editor control, grid and data table,
    ''' plus the selected-row index fields. It returns True on success.
    ''' </summary>
    Private Function RetrieveFormData() As Boolean
        Try
            With pclsTrxEditCOAMapping
                Return .gf_RetrieveRecord(sFinCode, txtCode, txtDescription, _
                            cboEntity, lblPeriod, cboPeriod, txtEffectiveYear, cboEffectivePeriod, _
                            lblEffectivePeriod, cboTBType, cboMappingSort, chkMapHideMap, _
                            chkL2NetVar, chkL2VarZero, chkL3NetVar, chkL3VarZero, chkL4NetVar, chkL4VarZero, _
                            chkL2HideTB, chkL3HideTB, chkL4HideTB, dgvTB, dgvMapping, dgvLevel2, dgvLevel3, _
                            dgvLevel4, dgvMappingDetail, dgvLevel2Detail, dgvL2L3, dgvLevel3Detail, dgvL3L4, _
                            dgvLevel4Detail, dtblTB, dtblMapping, dtblSysAmt, dtblL2, dtblL3, dtblL4, dtblL2Note, _
                            dtblL3Note, dtblL4Note, txtTBDebit, txtTBCredit, txtTBNet, _
                            iMappingDGVSelectRowIndex, iL2DGVSelectRowIndex, iL3DGVSelectRowIndex, _
                            iL4DGVSelectRowIndex, tabEditCOA)
            End With
        Catch ex As Exception
            ' Exceptions are reported here and turned into False, so callers roll back with one
            ' check for both a refused load and an error.
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    Private Sub chkMapHideMap_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMapHideMap.CheckedChanged

        ' Skipped while a load or reset is running, because controls are set by code then and the
        ' grid is rebuilt by that load.
        If bIsLoadForm Then Exit Sub

        Me.ErrorProvider.Clear()
        'Set the selected row index
        pclsCommonCode.gf_InitializeDGVMappingRowVisible(dgvMapping, chkMapHideMap, iMappingDGVSelectRowIndex)
    End Sub

    ''' <summary>
    ''' Wired only to chkL2NetVar. The level number 2 and the chkL2VarZero state are passed along to
    ''' decide which level-two account rows stay visible.
    ''' </summary>
    Private Sub chkL2Common_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkL2NetVar.CheckedChanged

        If bIsLoadForm Then Exit Sub

        Me.ErrorProvider.Clear()
        'Set the selected row index
        pclsTrxEditCOAMapping.gf_InitializeDGVAccountRowVisible(dgvLevel2, chkL2NetVar, iL2DGVSelectRowIndex, 2, chkL2VarZero)

    End Sub

    ''' <summary>
    ''' Same as the level-two handler, but for level 3 with chkL3NetVar and chkL3VarZero.
    ''' </summary>
    Private Sub chkL3Common_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkL3NetVar.CheckedChanged

        If bIsLoadForm Then Exit Sub

        Me.ErrorProvider.Clear()
        'Set the selected row index
        pclsTrxEditCOAMapping.gf_InitializeDGVAccountRowVisible(dgvLevel3, chkL3NetVar, iL3DGVSelectRowIndex, 3, chkL3VarZero)

    End Sub

    ''' <summary>
    ''' Same as the level-two handler, but for level 4 with chkL4NetVar and chkL4VarZero.
    ''' </summary>
    Private Sub chkL4Common_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkL4NetVar.CheckedChanged

        If bIsLoadForm Then Exit Sub

        Me.ErrorProvider.Clear()
        'Set the selected row index
        pclsTrxEditCOAMapping.gf_InitializeDGVAccountRowVisible(dgvLevel4, chkL4NetVar, iL4DGVSelectRowIndex, 4, chkL4VarZero)

    End Sub

    ''' <summary>
    ''' Rebuilds the level-two detail grid and its total only when a level-two cell is selected,
    ''' shown by blnL2DGVSelectCell.
    ''' </summary>
    Private Sub chkL2HideTB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkL2HideTB.CheckedChanged

        If bIsLoadForm Then Exit Sub

        Me.ErrorProvider.Clear()

        'If Call procedure from (Hide TB Checkbox) Then Don't show adjustment
        'Otherwise the adjustment column will be unhide

        If blnL2DGVSelectCell Then
            'Intialize DGV Detail
            With pclsTrxEditCOAMapping
                ' False matches the comment above: when the call comes from the Hide TB checkbox,
                ' the adjustment column stays hidden.
                .gf_InitializeDGVAccountDetail(dgvLevel2Detail, False)

                ' The selected level-two code is taken from the Tag of the COA_LevelTwo_Code cell
                ' in row iL2DGVSelectRowIndex. That index must still point at a valid row.
                .gs_InitializeDGVAccountDetailData(dgvLevel2.Rows(iL2DGVSelectRowIndex).Cells("COA_LevelTwo_Code").Tag, 2, dtblMapping, dgvLevel2Detail, _
                           chkL2HideTB, dtblTB, dtblL4, dtblL3)

                ' Run last, after the detail rows are rebuilt, so txtLevel2Total reflects the rows
                ' now shown.
                pclsCommonCode.gs_Compute_AccountDetailTotal(dgvLevel2Detail, txtLevel2Total)
            End With


        End If

    End Sub

End Class
