' A Windows form for maintaining a group record: a code, a description and a setup grid of
' selectable rows, with a summary grid listing the saved records. Initializing, validating,
' saving, deleting and retrieving are all handed to the pclsMSOPLInvtAdjGrp business object. The
' form keeps shared state in its fields: sFinCode is the loaded record's code and is empty for a
' new record, mblnDirty tracks unsaved edits, and iCurRow is the summary row used for up and down
' navigation. Each save path runs in the same order: security check, validation, save, and then a
' reset or navigation.
Imports FMergeBusiness

Public Class M_SOPLInvtAdj_Grp

#Region "Private Variables"

    Private pclsMSOPLInvtAdjGrp As New clsMSOPLInvtAdjGrp
    ''' <summary>
    ''' Set to Yes by edits to the text boxes, the setup grid or Select All, and set back to No
    ''' after each load, reset, save or navigation; the close and navigate prompts receive it.
    ''' </summary>
    Dim mblnDirty As clsData.Modified
    ''' <summary>
    ''' Holds the current record's code. Every reset sets it to an empty string, and it is read from
    ''' the summary grid's Fin_SOPLInvtAdjGrp_Code column on double click or navigation.
    ''' </summary>
    Dim sFinCode As String
    ''' <summary>
    ''' Set to 1 once a record has been loaded from the summary and to 0 after a reset; it is passed
    ''' as the first argument to clsData.gf_DeleteInfo.
    ''' </summary>
    Dim iDeleteDirty As Integer
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs; tabpDetails_Leave checks it and returns
    ''' without showing its own prompt.
    ''' </summary>
    Dim iClickTime As Integer
    ''' <summary>
    ''' Index of the loaded record in the summary grid; NavigateUp and NavigateDown move it by one,
    ''' staying within 0 to Rows.Count - 1.
    ''' </summary>
    Dim iCurRow As Integer
    Dim objErrorProvider As New ErrorProvider
    Dim bIsLoadForm As Boolean

#End Region

#Region "Form Event"

    Private Sub M_SOPLInvtAdj_Grp_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' If the setup grid is empty when the form closes, one blank row is added; any
            ' exception is ignored.
            If Me.dgvSetup.Rows.Count = 0 Then
                Me.dgvSetup.Rows.Add()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub M_SOPLInvtAdj_Grp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' bIsLoadForm stays True while gf_IntializeForm fills the grids, and mblnDirty is
            ' reset afterwards so that this initial fill does not count as an edit.
            bIsLoadForm = True
            sFinCode = ""
            chkShowAll.Checked = False
            chkSelectAll.Checked = False

            pclsMSOPLInvtAdjGrp.gf_IntializeForm(dgvSummary, Me.dgvSetup, sFinCode, Me.chkShowAll)
            mblnDirty = Modified.No
            bIsLoadForm = False

            'Check Allow View Form
            If clsData.gf_ValidateAllowViewForm("SOPLInvAdjSetup", clsData.UserGroupId, False) = False Then
                ' The view permission is checked only after initialization, so a user without
                ' access gets a form that loads and then closes; errors are swallowed.
                Me.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvSubCategory_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSetup.CellValueChanged
        ' The dirty flag is set before bIsLoadForm is checked, so cell changes made by
        ' initialization or retrieval also set it; each of those callers sets mblnDirty back to No
        ' afterwards.
        mblnDirty = Modified.Yes
        If bIsLoadForm = False Then
            If e.RowIndex <> -1 Then
                If dgvSetup.SelectedCells.Count > 0 Then
                End If
            End If
        End If
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' Puts the form in new-record state: empty code, delete flag 0, cleared controls, Show All
        ' off, details tab selected and the cursor in the code box.
        bIsLoadForm = True
        sFinCode = ""
        iDeleteDirty = 0

        pclsMSOPLInvtAdjGrp.gf_ClearForm(Me)
        chkShowAll.Checked = False
        pclsMSOPLInvtAdjGrp.gf_IntializeForm(dgvSummary, Me.dgvSetup, sFinCode, Me.chkShowAll)
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.txtCode.Focus()

        Me.bIsLoadForm = True
        Me.mblnDirty = Modified.No

    End Sub

    Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty summary grid has no current row to read.
        If Me.dgvSummary.dgvData.RowCount <= 0 Then Exit Sub
        ' The row index is stored so that the Up and Down buttons step from this row.
        Me.iCurRow = Me.dgvSummary.dgvData.CurrentRow.Index
        Me.sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_SOPLInvtAdjGrp_Code").Value
        Call Me.RetrieveFormData(Me.sFinCode)
        Me.tabInfomation.SelectTab("tabpDetails")
        Me.iDeleteDirty = 1
        ' Cleared after retrieval because filling the controls raises TextChanged and
        ' CellValueChanged, and both of those set the flag.
        mblnDirty = Modified.No
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMSOPLInvtAdjGrp

            ' Each check must pass before the next runs: permission, confirmation based on
            ' iDeleteDirty, gf_Validate on the code, and then the delete. Only a successful delete
            ' resets the form to a blank new record.
            If .gf_ValidateUserSecurities(False) Then
                If clsData.gf_DeleteInfo(Me.iDeleteDirty, False) = Windows.Forms.DialogResult.Yes Then
                    If .gf_Validate(Me.sFinCode) = True Then
                        If .gf_DeleteRecord(Me.sFinCode, True, Me.Name) Then
                            bIsLoadForm = True

                            pclsMSOPLInvtAdjGrp.gf_ClearForm(Me)
                            sFinCode = ""
                            chkShowAll.Checked = False
                            chkSelectAll.Checked = False

                            pclsMSOPLInvtAdjGrp.gf_IntializeForm(dgvSummary, Me.dgvSetup, sFinCode, Me.chkShowAll)
                            Me.mblnDirty = Modified.No
                            Me.iDeleteDirty = 0
                            Me.txtCode.Focus()
                            Me.tabInfomation.SelectTab("tabpDetails")

                            bIsLoadForm = False
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMSOPLInvtAdjGrp

            ' Only a save that passes all three checks clears the dirty flag and closes the form;
            ' any failure leaves the form open with its edits intact.
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(Me.objErrorProvider, Me.txtCode, Me.txtDesc, Me.sFinCode, Me.dgvSetup) = True Then
                    If .gf_SaveRecord(Me.sFinCode, Me.txtCode, Me.txtDesc, Me.dgvSetup, Me.Name) Then
                        Me.mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMSOPLInvtAdjGrp

            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(Me.objErrorProvider, Me.txtCode, Me.txtDesc, Me.sFinCode, Me.dgvSetup) = True Then
                    ' After a successful save the form is reset to a blank new record with delete
                    ' flag 0, so the next save creates a record rather than updating the one just
                    ' saved.
                    If .gf_SaveRecord(Me.sFinCode, Me.txtCode, Me.txtDesc, Me.dgvSetup, Me.Name) Then

                        Me.bIsLoadForm = True

                        pclsMSOPLInvtAdjGrp.gf_ClearForm(Me)
                        Me.sFinCode = ""
                        Me.iDeleteDirty = 0
                        chkShowAll.Checked = False
                        chkSelectAll.Checked = False
                        pclsMSOPLInvtAdjGrp.gf_IntializeForm(dgvSummary, Me.dgvSetup, sFinCode, Me.chkShowAll)
                        Me.txtCode.Focus()

                        Me.mblnDirty = Modified.No
                        Me.bIsLoadForm = False

                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' The flag covers the whole prompt and save, so tabpDetails_Leave does not prompt a second
        ' time while this handler is running.
        iClickTime = 1
        Dim dlgClose As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, Me.mblnDirty)
        ' Yes runs the Save & Close path, and No only clears the flag; any other result leaves
        ' both the form and mblnDirty as they were.
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' The flag is cleared only when the user chose not to save.
            Me.mblnDirty = Modified.No
        End If

        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMSOPLInvtAdjGrp

            ' When gf_NavigateRecord answers Yes, the record is saved before the move, and a
            ' failed validation or save stops the move entirely. Any other answer moves without
            ' saving.
            If clsData.gf_NavigateRecord(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(Me.objErrorProvider, Me.txtCode, Me.txtDesc, Me.sFinCode, Me.dgvSetup) = True Then

                        If .gf_SaveRecord(Me.sFinCode, Me.txtCode, Me.txtDesc, Me.dgvSetup, Me.Name) Then
                            Me.bIsLoadForm = True

                            pclsMSOPLInvtAdjGrp.gf_ClearForm(Me)
                            Me.sFinCode = ""
                            chkShowAll.Checked = False
                            chkSelectAll.Checked = False
                            pclsMSOPLInvtAdjGrp.gf_IntializeForm(dgvSummary, Me.dgvSetup, sFinCode, Me.chkShowAll)

                            Me.bIsLoadForm = False
                            ' iCurRow is not reset by the reset above, so the move is relative to
                            ' the row loaded before the save.
                            Me.NavigateDown()
                        End If
                    End If
                End If
            Else
                Me.NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMSOPLInvtAdjGrp

            ' Follows the same save-then-move logic as the Down button, but moves toward row 0.
            If clsData.gf_NavigateRecord(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(Me.objErrorProvider, Me.txtCode, Me.txtDesc, Me.sFinCode, Me.dgvSetup) = True Then

                        If .gf_SaveRecord(Me.sFinCode, Me.txtCode, Me.txtDesc, Me.dgvSetup, Me.Name) Then
                            Me.bIsLoadForm = True

                            Me.sFinCode = ""
                            pclsMSOPLInvtAdjGrp.gf_ClearForm(Me)
                            chkShowAll.Checked = False
                            chkSelectAll.Checked = False
                            pclsMSOPLInvtAdjGrp.gf_IntializeForm(dgvSummary, Me.dgvSetup, sFinCode, Me.chkShowAll)

                            Me.bIsLoadForm = False
                            Me.NavigateUp()
                        End If
                    End If
                End If
            Else
                Me.NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        Try
            ' Nothing happens at row 0. For example, with iCurRow = 3 the code from row 2 is
            ' loaded and iCurRow becomes 2.
            If Me.iCurRow > 0 Then
                Me.sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_SOPLInvtAdjGrp_Code").Value
                Call Me.RetrieveFormData(Me.sFinCode)
                Me.iDeleteDirty = 1
                mblnDirty = Modified.No
                ' Updated only after retrieval succeeds; an exception goes to gclsError and leaves
                ' iCurRow unchanged.
                Me.iCurRow = Me.iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' With 5 rows the last index is 4, so moving from 3 loads row 4 and moving from 4 does
            ' nothing.
            If Me.iCurRow < Me.dgvSummary.dgvData.Rows.Count - 1 Then
                Me.sFinCode = Me.dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_SOPLInvtAdjGrp_Code").Value
                Call Me.RetrieveFormData(Me.sFinCode)
                Me.iDeleteDirty = 1
                mblnDirty = Modified.No
                Me.iCurRow = Me.iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                                                                     txtCode.TextChanged, txtDesc.TextChanged
        ' Any typing in the code or description marks the form dirty and clears the validation
        ' markers from objErrorProvider.
        Me.mblnDirty = Modified.Yes
        Me.objErrorProvider.Clear()
    End Sub

    Private Sub RetrieveFormData(ByRef sRetrieveCode As String)
        ' The callers set sFinCode before calling, so when unchecking Show All raises
        ' CheckedChanged, gf_initializeSetup rebuilds the setup grid for the new code.
        Me.bIsLoadForm = True

        Me.chkShowAll.Checked = False

        pclsMSOPLInvtAdjGrp.gf_RetrieveRecord(sRetrieveCode, Me.txtCode, Me.txtDesc, Me.dgvSetup, Me.chkShowAll)

        Me.txtCode.Focus()
        Me.bIsLoadForm = False
    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Clicking tab 0 resets the form to a new record and discards edits without a prompt; any
        ' other tab only focuses the code box and clears the dirty flag.
        If Me.tabInfomation.SelectedIndex = 0 Then
            Me.sFinCode = ""
            bIsLoadForm = True
            With pclsMSOPLInvtAdjGrp
                .gf_ClearForm(Me)
                chkShowAll.Checked = False
                chkSelectAll.Checked = False
                .gf_IntializeForm(dgvSummary, Me.dgvSetup, sFinCode, Me.chkShowAll)
            End With
            bIsLoadForm = False
            objErrorProvider.Clear()
            Me.mblnDirty = Modified.No
            iDeleteDirty = 0
        Else
            Me.txtCode.Focus()
            Me.mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        ' A prompt appears only when the tab control itself has focus. Yes runs the Save & New
        ' path, and any other answer resets the form and discards the edits.
        If Me.iClickTime = 1 Then Exit Sub
        If Me.tabInfomation.Focused = True Then
            If clsData.gf_CloseForm(Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                bIsLoadForm = True
                With pclsMSOPLInvtAdjGrp
                    .gf_ClearForm(Me)
                    sFinCode = ""
                    chkShowAll.Checked = False
                    chkSelectAll.Checked = False
                    .gf_IntializeForm(dgvSummary, Me.dgvSetup, sFinCode, Me.chkShowAll)
                End With
                objErrorProvider.Clear()
                Me.mblnDirty = Modified.No
                Me.txtCode.Focus()
                iDeleteDirty = 0
                bIsLoadForm = False
            End If
        End If
    End Sub

    Private Sub chkShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAll.CheckedChanged
        ' Rebuilds the setup grid for the current sFinCode whenever Show All changes, including
        ' the changes made by code during resets, retrievals and Select All.
        pclsMSOPLInvtAdjGrp.gf_initializeSetup(Me.dgvSetup, sFinCode, Me.chkShowAll)
    End Sub

    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Try
            ' The form is marked dirty even when the grid has no rows; errors are swallowed.
            Me.mblnDirty = Modified.Yes
            objErrorProvider.Clear()

            With Me.dgvSetup
                If .Rows.Count > 0 Then
                    For iCount As Integer = 0 To .Rows.Count - 1
                        ' Writes the Select All state into the Select cell of each row.
                        .Rows(iCount).Cells("Select").Value = chkSelectAll.Checked
                    Next
                End If
            End With
            ' Show All follows Select All, which may itself raise chkShowAll_CheckedChanged before
            ' the explicit gf_initializeSetup call below.
            If chkSelectAll.Checked = True Then
                Me.chkShowAll.Checked = True
            Else
                Me.chkShowAll.Checked = False
            End If

            pclsMSOPLInvtAdjGrp.gf_initializeSetup(Me.dgvSetup, sFinCode, Me.chkShowAll)
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
