' Edits one DCF category record: a summary grid lists the stored records, and the details area
' holds a code, a description, header and transaction-description lookups, and two grids of
' sub-category and entity rows. The form delegates loading, clearing, validating, saving and
' deleting to the single pclsMDCFCategory helper. It keeps its own state in three fields: the
' current record key in sFinCode (empty for a new record), the summary row in iCurRow, and the
' dirty flag mblnDirty that drives every save prompt. Each reset or reload sets bIsLoadForm around
' the helper calls, so the sub-category grid handler skips its copy logic while rows are filled.
' Each reset or reload then sets mblnDirty back to UNCHANGED, because the fills fire change
' handlers that mark it CHANGED. Every save path calls the security check, then validation, then
' the save, and acts only when all three return True.
Imports DrateTix.FMerge_LookUp
Imports FMergeBusiness
Imports VB = Microsoft.VisualBasic

Public Class M_DCF_Category

#Region "Preset Value"

    'Initial class
    Private pclsMDCFCategory As New clsMDCFCategory
    'Dirty flag
    Private mblnDirty As clsData.Modified
    'Key Field
    Private sFinCode As String
    'iDeleteDirty to prevent ask save changes when perform delete
    Private iDeleteDirty As Integer
    'iClickTime: Allow press functional bar one time only
    Private iClickTime As Integer
    'Navigation indicator
    Private iCurRow As Integer
    'Detail Data Error Message
    Private objErrorProvider As New System.Windows.Forms.ErrorProvider
    ''load form TRUE , leave form FALSE 
    Private bIsLoadForm As Boolean

#End Region

    '******************************************************************************
    'Purpose:   Handle Close Form Event. For reload purpose.
    'Inputs:    sender, e
    'Returns:   Nothing
    '******************************************************************************
    Private Sub M_DCF_Category_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Whenever the form closes, each detail grid is left holding at least one row. Any
        ' exception raised here is caught and ignored, so it never reaches the error handler.
        Try
            If dgvSubCategory.Rows.Count = 0 Then
                dgvSubCategory.Rows.Add()
            End If

            If dgvEntities.Rows.Count = 0 Then
                dgvEntities.Rows.Add()
            End If

        Catch ex As Exception

        End Try
    End Sub
    '******************************************************************************
    'Purpose:   Handle Load Form Event. 
    'Inputs:    sender, e
    'Returns:   Nothing
    '******************************************************************************
    Private Sub M_DCF_Category_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        ' On load, the form is initialised as a blank new record, but only after the
        ' view-permission check passes.
        Dim bIsValid As Boolean

        Try
            ' The view permission is checked before the form is initialized. Without it the form
            ' closes and nothing is loaded.
            bIsValid = clsData.gf_ValidateAllowViewForm("CashFlowSetup", clsData.UserGroupId, False)

            If Not bIsValid Then
                Me.Close()
                Exit Sub
            End If

            ' bIsLoadForm is raised before the grids are filled so that
            ' dgvSubCategory_CellValueChanged does not copy key, code and description into rows
            ' while they are being loaded.
            bIsLoadForm = True
            ' An empty key tells gf_IntializeForm to set up for a new record rather than a stored
            ' one.
            sFinCode = ""

            chkShowAll.Checked = False

            pclsMDCFCategory.gf_IntializeForm(dgvSummary, cboHeader, cboDCFTranxDesc, dgvSubCategory, _
                                              dgvEntities, sFinCode, chkShowAll)

            ' The dirty flag is reset after initialisation because filling the controls already
            ' raised handlers that set it to CHANGED.
            mblnDirty = clsData.Modified.UNCHANGED

            bIsLoadForm = False
        Catch ex As Exception
            ' The flag is also cleared on failure; otherwise the sub-category copy logic would
            ' stay switched off for the life of the form.
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
    '******************************************************************************
    'Purpose:   Handle FillData in Data Complete Binding Event. 
    'Inputs:    cboHeader, DataGridViewBindingCompleteEventArgs
    'Returns:   Nothing
    '******************************************************************************
    Private Sub cboHeader_DataCompleteBinding(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
    Handles cboHeader.DataCompleteBinding
        ' Configures the header lookup's drop-down grid once its data is bound. The key column is
        ' hidden, and only the code and description are shown.
        With cboHeader.frmLookUpDGV.dgvLookUp
            .Columns("Fin_HeaderCode").Visible = False
            .Columns("HeaderCode").HeaderText = "Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub
    '******************************************************************************
    'Purpose:   Handle FillData in Data Complete Binding Event. 
    'Inputs:    cboDCFTranxDesc, DataGridViewBindingCompleteEventArgs
    'Returns:   Nothing
    '******************************************************************************
    Private Sub cboDCFTranxDesc_DataCompleteBinding(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) _
    Handles cboDCFTranxDesc.DataCompleteBinding
        ' Configures the transaction-description lookup the same way: the key column is hidden and
        ' only the description is shown.
        With cboDCFTranxDesc.frmLookUpDGV.dgvLookUp
            .Columns("Fin_DCF_TranxDesc_Code").Visible = False
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 105
        End With
    End Sub
    '******************************************************************************
    'Purpose:    Handle Modify Control on Data Change
    'Inputs:     sender, e
    'Returns:    Nothing
    '******************************************************************************
    Private Sub dgvSubCategory_CellValueChanged(ByVal sender As System.Object, _
                ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgvSubCategory.CellValueChanged
        ' The flag is set before the bIsLoadForm check, so programmatic fills mark the form dirty
        ' too; every reset path therefore sets UNCHANGED again afterwards.
        mblnDirty = clsData.Modified.CHANGED

        If bIsLoadForm Then
            Exit Sub
        End If

        ' A row index of -1 is the column header row, which carries no data.
        If e.RowIndex = -1 Then
            Exit Sub
        End If

        If dgvSubCategory.SelectedCells.Count <= 0 Then
            Exit Sub
        End If

        ' The copy runs only for edits in column position 9. The row's Select cell then decides
        ' the result: a checked row is linked to this category and takes sFinCode plus the current
        ' code and description text. An unchecked row has all three cells blanked.
        If e.ColumnIndex = 9 Then
            If CBool(dgvSubCategory.Rows(e.RowIndex).Cells("Select").Value) Then
                dgvSubCategory.Rows(e.RowIndex).Cells("Fin_DCF_Category_Code").Value = sFinCode
                dgvSubCategory.Rows(e.RowIndex).Cells("Code").Value = txtCode.Text
                dgvSubCategory.Rows(e.RowIndex).Cells("Description").Value = txtDesc.Text
            Else
                dgvSubCategory.Rows(e.RowIndex).Cells("Fin_DCF_Category_Code").Value = ""
                dgvSubCategory.Rows(e.RowIndex).Cells("Code").Value = ""
                dgvSubCategory.Rows(e.RowIndex).Cells("Description").Value = ""
            End If
        End If
    End Sub
    '******************************************************************************
    'Purpose:    Handle LookUp Column on Begin Edit
    'Inputs:     sender, e
    'Returns:    Nothing
    '******************************************************************************
    Private Sub dgvEntities_CellBeginEdit(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) _
    Handles dgvEntities.CellBeginEdit

        ' Before an entity cell is edited, gf_DatagridLookupColumn prepares the column of the
        ' first selected cell. With no cell selected, the edit is cancelled. Errors here are shown
        ' in a message box instead of going through gclsError.
        Try
            If dgvEntities.SelectedCells.Count > 0 Then
                pclsMDCFCategory.gf_DatagridLookupColumn _
                                 (dgvEntities, dgvEntities.SelectedCells(0).ColumnIndex)
            Else
                e.Cancel = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    '******************************************************************************
    'Purpose:    Handle LookUp Column on end Edit
    'Inputs:     sender, e
    'Returns:    Nothing
    '******************************************************************************
    Private Sub dgvEntities_CellEndEdit(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgvEntities.CellEndEdit
        ' After an entity edit, the error mark on the first selected cell is cleared, and the
        ' Default rule is applied to the edited row.
        With dgvEntities
            If .SelectedCells.Count > 0 Then
                .SelectedCells.Item(0).ErrorText = ""

                If e.ColumnIndex = .Columns("Default").Index Then
                    ' A row marked Default has its DCFTranxDesc cell emptied (Tag and Value),
                    ' painted beige and locked. Unticking Default unlocks the cell, paints it
                    ' white and refills it from the form's cboDCFTranxDesc choice.
                    If .Item(e.ColumnIndex, e.RowIndex).Value = True Then
                        .Item(.Columns("DCFTranxDesc").Index, e.RowIndex).Tag = ""
                        .Item(.Columns("DCFTranxDesc").Index, e.RowIndex).Value = ""
                        .Item(.Columns("DCFTranxDesc").Index, e.RowIndex).Style.BackColor = Color.Beige
                        .Item(.Columns("DCFTranxDesc").Index, e.RowIndex).ReadOnly = True
                    Else
                        ' The Tag receives the key the lookup returns for Fin_DCF_TranxDesc_Code,
                        ' while the Value receives its displayed text, so the cell holds both the
                        ' key and the caption.
                        .Item(.Columns("DCFTranxDesc").Index, e.RowIndex).Tag = cboDCFTranxDesc.Text("Fin_DCF_TranxDesc_Code")
                        .Item(.Columns("DCFTranxDesc").Index, e.RowIndex).Value = cboDCFTranxDesc.Text
                        .Item(.Columns("DCFTranxDesc").Index, e.RowIndex).Style.BackColor = Color.White
                        .Item(.Columns("DCFTranxDesc").Index, e.RowIndex).ReadOnly = False
                    End If
                End If
            End If
        End With
       
    End Sub
    '******************************************************************************
    'Purpose:    Handle LookUp Column on cell leave
    'Inputs:     sender, e
    'Returns:    Nothing()
    '******************************************************************************
    Private Sub dgvEntities_CellLeave(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgvEntities.CellLeave
        ' The Default rule is also applied when a cell with a pending change is left, not only
        ' when an edit ends.
        If dgvEntities.IsCurrentCellDirty Then
            dgvEntities_CellEndEdit(sender, e)
        End If
    End Sub
    '******************************************************************************
    'Purpose:    Handle Modify Control on Data Change
    'Inputs:     sender, e
    'Returns:    Nothing
    '******************************************************************************
    Private Sub dgvEntities_CellValueChanged(ByVal sender As System.Object, _
                                             ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
    Handles dgvEntities.CellValueChanged
        ' Any entity cell change marks the form dirty. There is no bIsLoadForm check here, so
        ' loads mark it as well and are reset by their callers.
        mblnDirty = clsData.Modified.CHANGED
    End Sub
    '******************************************************************************
    'Purpose:   Handle AddNew Event. 
    'Inputs:    sender, e
    'Returns:   Nothing
    '******************************************************************************
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' The add action discards the current details without a prompt and sets up a blank new
        ' record.
        bIsLoadForm = True

        sFinCode = ""
        ' iDeleteDirty is 0 because no stored record is loaded; this value is passed to
        ' gf_DeleteInfo when deleting.
        iDeleteDirty = 0

        pclsMDCFCategory.gf_ClearForm(Me)
        chkShowAll.Checked = False

        pclsMDCFCategory.gf_IntializeForm(dgvSummary, cboHeader, cboDCFTranxDesc, dgvSubCategory, _
                                          dgvEntities, sFinCode, chkShowAll)

        tabDCFCategory.SelectTab("TabCFSubCategory")

        tabInfomation.SelectTab("tabpDetails")

        txtCode.Focus()

        bIsLoadForm = False
        ' The dirty flag is reset last because gf_ClearForm and gf_IntializeForm fire the
        ' TextChanged handlers.
        mblnDirty = clsData.Modified.UNCHANGED

    End Sub
    '******************************************************************************
    'Purpose:   Handle DoubleClick Event. 
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Public Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick

        ' Nothing happens when the summary grid is empty, which also avoids reading CurrentRow
        ' when there are no rows.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If

        ' The summary row is remembered so that the Up and Down buttons can move relative to it.
        iCurRow = dgvSummary.dgvData.CurrentRow.Index

        ' The record key is read from the summary row's Fin_DCF_Category_Code cell and then stays
        ' in sFinCode for the save and delete calls.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_DCF_Category_Code").Value

        RetrieveFormData(sFinCode)

        tabInfomation.SelectTab("tabpDetails")

        ' iDeleteDirty is set to 1 because a stored record is now shown; gf_DeleteInfo receives
        ' this value when a delete is requested.
        iDeleteDirty = 1
        mblnDirty = clsData.Modified.UNCHANGED

    End Sub
    '******************************************************************************
    'Purpose:   Handle ToolBarbtnDelete_Click Event. 
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click

        ' A delete goes through three steps in order: the security check (with False), a
        ' confirmation via gf_DeleteInfo, and then gf_DeleteRecord on sFinCode. The form resets to
        ' a blank record only when the delete returns True; otherwise the record stays on screen.
        If pclsMDCFCategory.gf_ValidateUserSecurities(False) Then
            If clsData.gf_DeleteInfo(iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then

                If pclsMDCFCategory.gf_DeleteRecord(sFinCode, True, Me.Name) Then

                    bIsLoadForm = True
                    pclsMDCFCategory.gf_ClearForm(Me)
                    sFinCode = ""

                    chkShowAll.Checked = False

                    pclsMDCFCategory.gf_IntializeForm(dgvSummary, cboHeader, cboDCFTranxDesc, dgvSubCategory, _
                                                      dgvEntities, sFinCode, chkShowAll)

                    ' Both flags are reset because the record shown is gone and the form now holds
                    ' an unsaved blank record.
                    mblnDirty = clsData.Modified.UNCHANGED
                    iDeleteDirty = 0

                    txtCode.Focus()

                    tabDCFCategory.SelectTab("TabCFSubCategory")

                    tabInfomation.SelectTab("tabpDetails")

                    bIsLoadForm = False

                End If
            End If
        End If

    End Sub
    '******************************************************************************
    'Purpose:   Handle SaveNClose Event. 
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        ' The record is validated and saved, and the form closes only if both steps succeed; on
        ' any failure the form stays open with its edits intact.
        If pclsMDCFCategory.gf_ValidateUserSecurities(True) Then
            If pclsMDCFCategory.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, _
                            cboDCFTranxDesc, tabDCFCategory, lblCFSubCategory, dgvSubCategory, _
                            lblEntity, dgvEntities) Then
                If pclsMDCFCategory.gf_SaveRecord(sFinCode, txtCode, txtDesc, cboDCFTranxDesc, _
                                                  dgvSubCategory, dgvEntities, Me.Name) Then

                    ' The dirty flag is cleared before Close, so anything that reads it during
                    ' closing sees the saved state.
                    mblnDirty = clsData.Modified.UNCHANGED
                    Me.Close()

                End If
            End If
        End If

    End Sub
    '******************************************************************************
    'Purpose:   Handle SaveNNew Event. 
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        ' The record is saved like Save and Close, but on success the form resets to a blank new
        ' record instead of closing.
        If pclsMDCFCategory.gf_ValidateUserSecurities(True) Then
            If pclsMDCFCategory.gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboDCFTranxDesc, tabDCFCategory, _
                                            lblCFSubCategory, dgvSubCategory, lblEntity, dgvEntities) Then
                If pclsMDCFCategory.gf_SaveRecord(sFinCode, txtCode, txtDesc, cboDCFTranxDesc, _
                                                  dgvSubCategory, dgvEntities, Me.Name) Then



                    ' After a successful save, the same reset sequence as the add action runs,
                    ' except that the summary/details tab is not switched.
                    bIsLoadForm = True

                    pclsMDCFCategory.gf_ClearForm(Me)
                    sFinCode = ""
                    iDeleteDirty = 0

                    chkShowAll.Checked = False

                    pclsMDCFCategory.gf_IntializeForm(dgvSummary, cboHeader, cboDCFTranxDesc, dgvSubCategory, _
                                                      dgvEntities, sFinCode, chkShowAll)
                    tabDCFCategory.SelectTab("TabCFSubCategory")
                    txtCode.Focus()
                    mblnDirty = clsData.Modified.UNCHANGED

                    bIsLoadForm = False

                End If
            End If
        End If

    End Sub
    '******************************************************************************
    'Purpose:   Handle Close Event. 
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' While the close prompt is open, iClickTime = 1 makes tabpDetails_Leave skip its own
        ' prompt when focus leaves the details tab.
        iClickTime = 1

        ' Pop up message if data change
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        ' Yes runs the full Save and Close chain. No discards the changes. Any other answer leaves
        ' the flag and the form as they are.
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' Reset only when the user chose not to save, so later prompts raised while the form
            ' closes do not ask again.
            mblnDirty = clsData.Modified.UNCHANGED
        End If

        ' The guard is lowered after the prompt has been handled, so later leaves of the details
        ' tab prompt again.
        iClickTime = 0
    End Sub
    '******************************************************************************
    'Purpose:   Handle NavigateDown Event. 
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        ' Moving down first asks gf_NavigateRecord with the dirty flag. On Yes the record is
        ' saved, the form is reset, and only then does it move; a failed validation or save blocks
        ' the move. Any other answer moves straight away and discards unsaved edits.
        With pclsMDCFCategory
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboDCFTranxDesc, tabDCFCategory, _
                            lblCFSubCategory, dgvSubCategory, lblEntity, dgvEntities) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDesc, cboDCFTranxDesc, dgvSubCategory, _
                                          dgvEntities, Me.Name) Then

                            ' The reset leaves iCurRow untouched, so NavigateDown still moves from
                            ' the row that was open before the save.
                            bIsLoadForm = True

                            .gf_ClearForm(Me)
                            sFinCode = ""

                            chkShowAll.Checked = False

                            pclsMDCFCategory.gf_IntializeForm(dgvSummary, cboHeader, cboDCFTranxDesc, dgvSubCategory, _
                                                              dgvEntities, sFinCode, chkShowAll)

                            bIsLoadForm = False

                            NavigateDown()

                        End If
                    End If
                End If

            Else
                NavigateDown()
            End If
        End With

    End Sub
    '******************************************************************************
    'Purpose:   Handle NavigateUp Event. 
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        ' This mirrors the Down button: save on Yes and then move, or move at once without saving
        ' on any other answer.
        With pclsMDCFCategory
            If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboDCFTranxDesc, tabDCFCategory, _
                            lblCFSubCategory, dgvSubCategory, lblEntity, dgvEntities) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDesc, cboDCFTranxDesc, dgvSubCategory, _
                                          dgvEntities, Me.Name) Then
                            bIsLoadForm = True
                            sFinCode = ""
                            .gf_ClearForm(Me)

                            chkShowAll.Checked = False

                            pclsMDCFCategory.gf_IntializeForm(dgvSummary, cboHeader, cboDCFTranxDesc, dgvSubCategory, _
                                                              dgvEntities, sFinCode, chkShowAll)
                            bIsLoadForm = False

                            NavigateUp()
                        End If
                    End If
                End If

            Else
                NavigateUp()
            End If
        End With

    End Sub
    '******************************************************************************
    'Purpose:   Navigation Up Handler
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub NavigateUp()
        ' Moving up stops at the first summary row. For example, with iCurRow = 3, row 2 is loaded
        ' and iCurRow becomes 2; with iCurRow = 0, nothing happens.
        Try
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows((iCurRow - 1)).Cells("Fin_DCF_Category_Code").Value

                RetrieveFormData(sFinCode)

                iDeleteDirty = 1
                mblnDirty = clsData.Modified.UNCHANGED

                ' The index changes only after the record loads; if loading throws, the error is
                ' reported and iCurRow keeps its old value.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
    '******************************************************************************
    'Purpose:   Navigation Down Handler
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub NavigateDown()
        Try
            ' Down stops at the last summary row. With 5 rows and iCurRow = 4, 4 < 4 is false and
            ' nothing loads. Any error is reported, leaving iCurRow unchanged.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows((iCurRow + 1)).Cells("Fin_DCF_Category_Code").Value

                RetrieveFormData(sFinCode)

                iDeleteDirty = 1
                mblnDirty = clsData.Modified.UNCHANGED

                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    '******************************************************************************
    'Purpose:   Handle Text Change Event(different with DataTextChange). 
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub txtCode_TextChanged(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
    Handles txtCode.TextChanged
        ' Typing in the code box marks the form dirty, clears error icons, and copies the new text
        ' into the Code cell of every sub-category row whose Select cell is True. This keeps
        ' linked rows in step with the header.
        Dim iRow As Integer

        mblnDirty = clsData.Modified.CHANGED
        objErrorProvider.Clear()

        With dgvSubCategory
            If .Rows.Count > 0 Then
                For iRow = 0 To .Rows.Count - 1
                    ' There is no bIsLoadForm check, so rows that are already linked also receive
                    ' the code while a record is being loaded or cleared.
                    If .Rows(iRow).Cells("Select").Value = True Then
                        .Rows(iRow).Cells("Code").Value = txtCode.Text
                    End If
                Next
            End If
        End With

    End Sub
    '******************************************************************************
    'Purpose:   Handle Text Change Event(different with DataTextChange). 
    'Inputs:    
    'Returns:   Nothing
    '******************************************************************************
    Private Sub txtDesc_TextChanged(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
    Handles txtDesc.TextChanged
        ' This mirrors txtCode_TextChanged: the description text is copied into the Description
        ' cell of every sub-category row whose Select cell is True.
        Dim iRow As Integer

        mblnDirty = clsData.Modified.CHANGED
        objErrorProvider.Clear()

        With dgvSubCategory
            If .Rows.Count > 0 Then
                For iRow = 0 To .Rows.Count - 1
                    If .Rows(iRow).Cells("Select").Value = True Then
                        .Rows(iRow).Cells("Description").Value = txtDesc.Text
                    End If
                Next
            End If
        End With
    End Sub
    '******************************************************************************
    'Purpose:   Handle Data In Text Change Event. 
    'Inputs:    sender, e
    'Returns:   Nothing
    '******************************************************************************
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboHeader.TextChanged, cboDCFTranxDesc.TextChanged
        ' Changes in the header or transaction-description lookups only mark the form dirty and
        ' clear error icons; nothing is copied into the grids.
        mblnDirty = clsData.Modified.CHANGED
        objErrorProvider.Clear()
    End Sub
    '******************************************************************************
    'Purpose:   RetrieveFormData.
    'Inputs:    Retrieve Key Field
    'Returns:   Nothing
    '******************************************************************************
    Private Sub RetrieveFormData(ByRef sRetrieveCode As String)

        ' bIsLoadForm stays raised for the whole retrieval, so filling the grids does not run the
        ' sub-category copy logic. Callers reset the dirty flag afterwards.
        bIsLoadForm = True

        ' Show All is unticked before retrieval. If it was ticked, its CheckedChanged handler
        ' reloads the sub-category grid for the key still in sFinCode.
        chkShowAll.Checked = False

        pclsMDCFCategory.gf_RetrieveRecord(sRetrieveCode, txtCode, txtDesc, cboHeader, cboDCFTranxDesc, _
                                           dgvSubCategory, dgvEntities, chkShowAll)


        txtCode.Focus()

        tabDCFCategory.SelectTab("TabCFSubCategory")

        bIsLoadForm = False

    End Sub
    '******************************************************************************
    'Purpose:   Handle Tab Details Click Event in tab Infomation. 
    'Inputs:    sender, e
    'Returns:   Nothing
    '******************************************************************************
    Private Sub TabInfomation_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles tabInfomation.Click

        ' Clicking the first tab page resets the details to a blank new record without a prompt;
        ' the unsaved-changes prompt comes from tabpDetails_Leave. Clicking any other page focuses
        ' the code box, shows the sub-category tab and marks the form unchanged.
        If tabInfomation.SelectedIndex = 0 Then
            sFinCode = ""
            bIsLoadForm = True
            With pclsMDCFCategory

                .gf_ClearForm(Me)

                chkShowAll.Checked = False

                .gf_IntializeForm(dgvSummary, cboHeader, cboDCFTranxDesc, dgvSubCategory, _
                                  dgvEntities, sFinCode, chkShowAll)
            End With

            bIsLoadForm = False

            objErrorProvider.Clear()

            mblnDirty = clsData.Modified.UNCHANGED

            iDeleteDirty = 0

        Else
            txtCode.Focus()
            tabDCFCategory.SelectTab("TabCFSubCategory")
            mblnDirty = clsData.Modified.UNCHANGED

        End If

    End Sub
    '******************************************************************************
    'Purpose:    Handle When leave tab Detail to go back to Summary Tab.
    'Inputs:     sender, e
    'Returns:    Nothing
    '******************************************************************************
    Private Sub tabpDetails_Leave(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles tabpDetails.Leave

        ' The Close button is already handling the save prompt, so a second prompt here is
        ' skipped.
        If iClickTime = 1 Then
            Exit Sub
        End If

        ' The prompt appears only when focus has moved to the tab strip itself, meaning a tab
        ' header was clicked rather than another control.
        If tabInfomation.Focused Then
            ' A Yes answer saves through the Save and New path, which also leaves a blank record.
            ' Any other answer (No or Cancel) resets the form and discards the edits.
            If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                bIsLoadForm = True
                With pclsMDCFCategory

                    .gf_ClearForm(Me)
                    sFinCode = ""
                    chkShowAll.Checked = False

                    .gf_IntializeForm(dgvSummary, cboHeader, cboDCFTranxDesc, dgvSubCategory, _
                                      dgvEntities, sFinCode, chkShowAll)
                    objErrorProvider.Clear()

                    mblnDirty = clsData.Modified.UNCHANGED

                    txtCode.Focus()
                    tabDCFCategory.SelectTab("TabCFSubCategory")
                    iDeleteDirty = 0
                End With
                bIsLoadForm = False

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the sub-category grid through gf_initializeSubCat for the current key and the state
    ''' of Show All. Because the other handlers set Checked to False, this also runs during resets
    ''' whenever the box was ticked; it does not run if the box was already clear.
    ''' </summary>
    Private Sub chkShowAll_CheckedChanged(ByVal sender As Object, _
                                          ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged

        With pclsMDCFCategory
            .gf_initializeSubCat(dgvSubCategory, sFinCode, chkShowAll)
        End With

    End Sub

End Class
