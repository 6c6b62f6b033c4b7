' A maintenance form for records that each pair a code and description with an opening and a
' closing account chosen from two lookups. The summary grid lists the records, and a double-click
' loads one into the details tab. Toolbar buttons save, delete, close and step up or down through
' the grid rows. All data work goes through the shared pclsMSOPLInvtAdj helper. The form keeps
' four pieces of state between handlers: the loaded key, the grid row, a dirty flag and a flag
' that lets delete proceed.
Imports DrateTix
Imports FMergeBusiness.clsData

Public Class M_SOPLInvtAdj
    Private pclsMSOPLInvtAdj As New clsMSOPLInvtAdj
    ''' <summary>
    ''' Key of the record shown in the details tab. It is empty after Add, clear or delete, so
    ''' validate and save receive no existing key for a new entry.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Set to Yes by any edit of the four input controls. Reset after each load, save, clear and
    ''' tab switch, so the close and navigate prompts ask only about unsaved edits.
    ''' </summary>
    Private mblnDirty As Modified
    ''' <summary>
    ''' Set to 1 only when a record has been loaded from the grid, and 0 after Add, clear or delete.
    ''' It is passed to gf_DeleteTrans.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Index in dgvSummary of the loaded record. It is the anchor that NavigateUp and NavigateDown
    ''' move from.
    ''' </summary>
    Private iCurRow As Integer
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Set to 1 only while the Close button handler runs, so that tabpDetails_Leave skips its own
    ''' prompt during that time.
    ''' </summary>
    Private iClickTime As Integer

#Region " Base Class Event "
    Private Sub M_SOPLInvtAdj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsMSOPLInvtAdj
            ' Limits field lengths first, then fills the grid and both lookups. The dirty flag is
            ' cleared last, so the form opens unmodified.
            .gf_SetMaxlength(Me, "M_SOPLInvtAdj", Nothing)
            .gf_IntializeForm(dgvSummary, cboOpenInv, cboCloseInv)
        End With
        mblnDirty = Modified.No
    End Sub
    Private Sub M_SOPLInvtAdj_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' If the user's group may not view the form, it closes as soon as it is shown.
        Dim blnAllow As Boolean = gf_ValidateAllowViewForm("SOPLInvAdjSetup", UserGroupId, False)
        If Not blnAllow Then
            Me.Close()
        End If
    End Sub
#End Region

#Region " Form Events "
    Private Sub cboCOA_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboOpenInv.DataCompleteBinding, cboCloseInv.DataCompleteBinding
        With CType(sender, DrateTix.FMerge_LookUpDGV)
            With .dgvLookUp
                ' Hides the key and row-number columns, so each lookup shows only the renamed
                ' account code.
                .Columns("Fin_COA_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("COA_Code").HeaderText = "Account Code"
                .Columns("COA_Code").Width = 105
            End With
        End With
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' An empty key marks the details as a new record for the next save.
        sFinCode = ""
        iDeleteDirty = 0
        pclsMSOPLInvtAdj.gf_ClearForm(Me)
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        mblnDirty = Modified.No
    End Sub

    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no CurrentRow to read, so the handler leaves here.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Exit Sub
        End If
        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' The key must be set before RetrieveFormData, which loads by it.
        sFinCode = CStr(dgvSummary.dgvData.CurrentRow.Cells("Fin_SOPLInvtAdj_Code").Value)
        RetrieveFormData()
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()
        iDeleteDirty = 1
        mblnDirty = Modified.No
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        With pclsMSOPLInvtAdj
            If .gf_ValidateUserSecurities(False) Then
                ' Runs four checks in order: security, confirmation, key validation, then delete.
                ' A failure at any step leaves the form and its state untouched.
                If gf_DeleteTrans(iDeleteDirty) = Windows.Forms.DialogResult.Yes Then
                    If .gf_Validate(sFinCode) Then
                        If .gf_DeleteRecord(sFinCode, Me.Name) Then
                            .gf_ClearForm(Me)
                            ' The grid is reloaded so the deleted row disappears. The details then
                            ' go back to a new-record state.
                            .gf_IntializeForm(dgvSummary, cboOpenInv, cboCloseInv)
                            sFinCode = ""
                            iDeleteDirty = 0
                            mblnDirty = Modified.No
                            tabInfomation.SelectTab("tabpSummary")
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMSOPLInvtAdj
            If .gf_ValidateUserSecurities(True) Then
                ' The error provider flags invalid controls. sFinCode tells validation whether an
                ' existing record is being edited.
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboOpenInv, cboCloseInv, sFinCode) Then
                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboOpenInv, cboCloseInv, Me.Name) Then
                        mblnDirty = Modified.No
                        Me.Close()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMSOPLInvtAdj
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboOpenInv, cboCloseInv, sFinCode) Then
                    If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboOpenInv, cboCloseInv, Me.Name) Then
                        ' Same as Save and Close, except the form stays open, cleared for the next
                        ' entry.
                        .gf_ClearForm(Me)
                        .gf_IntializeForm(dgvSummary, cboOpenInv, cboCloseInv)
                        sFinCode = ""
                        iDeleteDirty = 0
                        txtCode.Focus()
                        mblnDirty = Modified.No
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        iClickTime = 1
        ' Yes saves through Save and Close. No discards the edits by clearing the dirty flag. Any
        ' other answer leaves the flag as it was.
        Dim dlgClose As Windows.Forms.DialogResult = gf_CloseForm(Me, mblnDirty)
        If dlgClose = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgClose = Windows.Forms.DialogResult.No Then
            ' Cleared only when the user chose not to save.
            mblnDirty = Modified.No
        End If
        ' Cleared again so later tab leaves prompt as usual.
        iClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        Dim ans As Integer
        With pclsMSOPLInvtAdj
            ' Yes means save before moving. If the save fails, the form does not move. Any other
            ' answer moves without saving.
            ans = gf_NavigateRecord(mblnDirty)
            If ans = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    With pclsMSOPLInvtAdj
                        If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboOpenInv, cboCloseInv, sFinCode) Then
                            If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboOpenInv, cboCloseInv, Me.Name) Then
                                .gf_ClearForm(Me)
                                .gf_IntializeForm(dgvSummary, cboOpenInv, cboCloseInv)
                                sFinCode = ""
                                ' The grid has been reloaded, but iCurRow still indexes the row
                                ' that was saved.
                                NavigateDown()
                            End If
                        End If
                    End With
                End If
            Else
                NavigateDown()
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        Dim ans As Integer
        With pclsMSOPLInvtAdj
            ans = gf_NavigateRecord(mblnDirty)
            If ans = Windows.Forms.DialogResult.Yes Then
                If .gf_ValidateUserSecurities(True) Then
                    With pclsMSOPLInvtAdj
                        If .gf_Validate(ErrorProvider, txtCode, txtDescription, cboOpenInv, cboCloseInv, sFinCode) Then
                            If .gf_SaveRecord(sFinCode, txtCode, txtDescription, cboOpenInv, cboCloseInv, Me.Name) Then
                                .gf_ClearForm(Me)
                                .gf_IntializeForm(dgvSummary, cboOpenInv, cboCloseInv)
                                sFinCode = ""
                                ' Mirrors the Down path.
                                NavigateUp()
                            End If
                        End If
                    End With
                End If
            Else
                NavigateUp()
            End If
        End With
    End Sub

    Private Sub NavigateUp()
        Try
            ' On the first row (iCurRow 0) there is nothing above, so nothing changes.
            If iCurRow <= 0 Then
                Exit Sub
            End If
            sFinCode = CType(dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_SOPLInvtAdj_Code").Value, String)
            RetrieveFormData()
            mblnDirty = Modified.No
            ' The index moves only after the load succeeds. If it throws, the handler reports the
            ' error and the position stays where it was.
            iCurRow = iCurRow - 1
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub NavigateDown()
        Try
            ' With 5 rows, the last index is 4, so at iCurRow 4 the call returns without loading.
            If iCurRow >= dgvSummary.dgvData.Rows.Count - 1 Then
                Exit Sub
            End If
            sFinCode = CType(dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_SOPLInvtAdj_Code").Value, String)
            RetrieveFormData()
            ' Reset after the load, so filling the controls does not leave the record marked
            ' modified.
            mblnDirty = Modified.No
            iCurRow = iCurRow + 1
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged, cboOpenInv.TextChanged, cboCloseInv.TextChanged
        ' Any edit marks the record modified and clears earlier validation marks.
        mblnDirty = Modified.Yes
        ErrorProvider.Clear()
    End Sub
#End Region

#Region " Private Methods "
    Private Sub RetrieveFormData()
        With pclsMSOPLInvtAdj
            .gf_RetrieveRecord(sFinCode, txtCode, txtDescription, cboOpenInv, cboCloseInv)
            txtCode.Focus()
        End With
    End Sub
#End Region

#Region " Tab Events "
    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab. Clicking it discards the details and reloads the grid.
        If tabInfomation.SelectedIndex = 0 Then
            With pclsMSOPLInvtAdj
                .gf_ClearForm(Me)
                .gf_IntializeForm(dgvSummary, cboOpenInv, cboCloseInv)
                ErrorProvider.Clear()
                mblnDirty = Modified.No
                iDeleteDirty = 0
                sFinCode = ""
            End With
        Else
            txtCode.Focus()
            mblnDirty = Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        Dim ans As Integer
        ' Skipped while the Close handler runs, so the user is not prompted twice.
        If iClickTime = 1 Then
            Exit Sub
        End If
        ' Acts only when focus has moved to the tab strip. Yes saves through Save and New. Any
        ' other answer discards the details and resets the flags.
        If tabInfomation.Focused = True Then
            ans = gf_CloseForm(mblnDirty)
            If ans = Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                With pclsMSOPLInvtAdj
                    .gf_ClearForm(Me)
                    .gf_IntializeForm(dgvSummary, cboOpenInv, cboCloseInv)
                    iDeleteDirty = 0
                    mblnDirty = Modified.No
                End With
            End If
        End If
    End Sub

#End Region

End Class
